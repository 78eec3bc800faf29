/* Stand-in for the watchdog board's native library MIDETRADog-Int.DLL: a plain stand-in that
 * simulates one watchdog board in memory, for the life of the process, so that the Declare calls
 * of src/EU_VD_DLL_Int.vb run unchanged. It is no driver and reaches no device or network.
 * Build: gcc -shared -fPIC -o stubs/MIDETRADog-Int.DLL stubs/MIDETRADog-Int.c
 * No board is plugged in while the environment variable WD_STUB_NO_DEVICE is set.
 * The board powers up with its watchdog enabled and a watchdog time of 60 s (NV time 60 s),
 * DIP switch 13, packed version 33 (software 2, hardware 1), internal temperature 29.0 C,
 * USB user code of USB_CODE_LEN (8) bytes, Ethernet off with no address set,
 * UDP port 5000, fixed default addresses 169.254.0.10 / 255.255.0.0 / 0.0.0.0. */
#include <stdlib.h>
#include <string.h>
#include <stdio.h>
#include <time.h>

#define WD_OK 0
#define WD_DEVICE_NOT_FOUND 3
#define WD_DEVICE_NOT_OPENED 4
#define WD_INVALID_HANDLE 5
#define WD_INVALID_COMMAND 12
#define USB_CODE_LEN 8
#define INFO_ERR_BUFF_MAXSIZE 196

static const char *status_names[] = {"WD_OK", "WD_FTD2XX_DLL_NOT_FOUND", "WD_FTD2XX_DLL_VER_ERR",
    "WD_DEVICE_NOT_FOUND", "WD_DEVICE_NOT_OPENED", "WD_INVALID_HANDLE", "WD_FAIL_COMM_INIT",
    "WD_IO_ERROR", "WD_IO_READ_FAILED", "WD_IO_WRITE_FAILED", "WD_RX_CHECKSUM_ERROR",
    "WD_TX_CHECKSUM_ERROR", "WD_INVALID_COMMAND", "WD_INVALID_INFO_STRUCTURE", "WD_INVALID_IP_ADDRESS"};

typedef struct { unsigned char ip[4], mask[4], gw[4]; } ip_set;

static const int handle = 0x5744;
static int opened, last_error;
static int wd_enabled = 1, wd_time = 60, nv_wd_time = 60, reset_count;
static double span_start;
static int tick_count, temp_offset = 62, pod, nv_pod;
static const int dip_sw = 13, version = 33, diag = 7;   /* diag: TEMP_OK | NVMEM_OK | ETHER_OK */
static int dig_in1, dig_edge;
static int aux_relay, relay_pulse = 100, buzz_time, nv_buzz_time, pc_reset = 1;
static int susp_ignore, susp_time;
static unsigned char usb_code[USB_CODE_LEN], eth_allowed[2] = {255, 255};
static const unsigned char mac[6] = {2, 0, 0, 0, 0, 1};
static ip_set cur_ip, nv_ip, fixed_ip = {{169, 254, 0, 10}, {255, 255, 0, 0}, {0, 0, 0, 0}};
static int eth_on, ip_set_done, udp_port = 5000, nv_udp_port = 5000;

static double now(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return ts.tv_sec + ts.tv_nsec / 1e9;
}

static int done(int status)
{
    if (status != WD_OK) last_error = status;
    return status;
}

/* The watchdog is armed while enabled with a nonzero time. */
static int armed(void)
{
    return wd_enabled && wd_time;
}

/* The handle check of every call that takes one; it also counts a watchdog reset for a span
 * longer than the watchdog time without a tickle, and starts the span again. */
static int check(int h)
{
    if (!opened) return WD_DEVICE_NOT_OPENED;
    if (h != handle) return WD_INVALID_HANDLE;
    if (armed() && now() - span_start > wd_time) {
        reset_count++;
        span_start = now();
    }
    return WD_OK;
}

#define CHECK(h) do { int s_ = check(h); if (s_ != WD_OK) return done(s_); } while (0)

int WD_Open(int *pwdHandle)
{
    if (getenv("WD_STUB_NO_DEVICE")) return done(WD_DEVICE_NOT_FOUND);
    opened = 1;
    span_start = now();
    *pwdHandle = handle;
    return WD_OK;
}

int WD_Close(int wdHandle)
{
    CHECK(wdHandle);
    opened = 0;
    return WD_OK;
}

int WD_GetDllVersion(int *pDllVersion)
{
    *pDllVersion = 100;
    return WD_OK;
}

int WD_GetErrorInfoMsg(unsigned char *ErrorMsg, unsigned char *InfoMsg)
{
    snprintf((char *)ErrorMsg, INFO_ERR_BUFF_MAXSIZE, "%s (%d)", status_names[last_error], last_error);
    snprintf((char *)InfoMsg, INFO_ERR_BUFF_MAXSIZE, "MIDETRADog-Int stand-in: one simulated board");
    return WD_OK;
}

int WD_GetDeviceInfo(int wdHandle, int *pStat, int *pDipSw, int *pVer, int *pTick, int *pDiag)
{
    CHECK(wdHandle);
    *pStat = armed() | (eth_on ? 32 : 0) | (ip_set_done ? 64 : 0);
    *pDipSw = dip_sw;
    *pVer = version;
    *pTick = tick_count;
    *pDiag = diag;
    return WD_OK;
}

int WD_GetTempTickle(int wdHandle, int *pTempw, int *pTempf, int *pTick)
{
    CHECK(wdHandle);
    span_start = now();
    *pTick = ++tick_count;
    *pTempw = 290 + (temp_offset - 62) * 10;
    *pTempf = 1000;
    return WD_OK;
}

int WD_SetWdogTimes(int wdHandle, int iWdTime, int iNvWdTime, int iFlag)
{
    CHECK(wdHandle);
    if (iFlag & 1) { wd_time = iWdTime; span_start = now(); }
    if (iFlag & 2) nv_wd_time = iNvWdTime;
    return WD_OK;
}

int WD_GetWdogTimes(int wdHandle, int *pWdTime, int *pNvWdTime, int *pHoldRegTime, int *pDipSwTime)
{
    CHECK(wdHandle);
    *pWdTime = wd_time;
    *pNvWdTime = nv_wd_time;
    *pHoldRegTime = 5;
    *pDipSwTime = dip_sw & 7;
    return WD_OK;
}

int WD_SetPowerOnDlyTimes(int wdHandle, int iPod, int iNvPod, int iSetFlag, int *pResFlag)
{
    CHECK(wdHandle);
    if (iSetFlag < 0 || iSetFlag > 2) return done(WD_INVALID_COMMAND);
    pod = iPod & 255;
    if (iSetFlag == 2) nv_pod = iNvPod & 255;
    return WD_OK;
}

int WD_GetPowerOnDlyTimes(int wdHandle, int *pPod, int *pNvPod)
{
    CHECK(wdHandle);
    *pPod = pod;
    *pNvPod = nv_pod;
    return WD_OK;
}

int WD_EnableDisable(int wdHandle, int iFlagSet)
{
    CHECK(wdHandle);
    if (iFlagSet == 2) { wd_enabled = 1; span_start = now(); }
    if (iFlagSet == 1) wd_enabled = 0;
    return WD_OK;
}

int WD_GetResetCount(int wdHandle, int iFlag, int *pRstCnt)
{
    CHECK(wdHandle);
    *pRstCnt = reset_count;
    if (iFlag == 1) reset_count = 0;
    return WD_OK;
}

int WD_GetAnalogDigitalIn(int wdHandle, int *pAi, int *pDi, int iFlag)
{
    CHECK(wdHandle);
    if (iFlag == 0) *pAi = 1000;
    if (iFlag == 1) *pDi = dig_in1;
    if (iFlag == 2) { *pDi = dig_edge; dig_edge = 0; }
    return WD_OK;
}

int WD_GetSetAuxRelay(int wdHandle, int iRelaySet, int *pRelayGet)
{
    CHECK(wdHandle);
    if (iRelaySet == 0 || iRelaySet == 1) aux_relay = iRelaySet;
    *pRelayGet = aux_relay;
    return WD_OK;
}

int WD_GetSetNvRelayPulse(int wdHandle, int iFlag, int iNvRelayPulse, int *pCurRelayPulse)
{
    CHECK(wdHandle);
    if (iFlag & 1) relay_pulse = iNvRelayPulse & 255;
    *pCurRelayPulse = relay_pulse;
    return WD_OK;
}

int WD_SetBuzzer(int wdHandle, int iBuzzTime, int iNvBuzzTime, int iFlags)
{
    CHECK(wdHandle);
    if (!(iFlags & 1)) buzz_time = iBuzzTime;
    if (iFlags & 2) nv_buzz_time = iNvBuzzTime;
    return WD_OK;
}

int WD_GetBuzzer(int wdHandle, int *pBuzzTime, int *pNvBuzzTime)
{
    CHECK(wdHandle);
    *pBuzzTime = buzz_time;
    *pNvBuzzTime = nv_buzz_time;
    return WD_OK;
}

int WD_GetSetNvTempOffset(int wdHandle, int iFlag, int iNvOffset, int *pCurOffset)
{
    CHECK(wdHandle);
    if (iFlag & 1) temp_offset = iNvOffset;
    *pCurOffset = temp_offset - 62;
    return WD_OK;
}

int WD_GetSetNvUsbUserCode(int wdHandle, int iFlag, unsigned char *pNvUserCode, unsigned char *pCurNvUserCode)
{
    CHECK(wdHandle);
    if (iFlag & 1) memcpy(usb_code, pNvUserCode, USB_CODE_LEN);
    memcpy(pCurNvUserCode, usb_code, USB_CODE_LEN);
    return WD_OK;
}

int WD_EnableDisablePcReset(int wdHandle, int iFlag, int iResetTime, int *pGetTime)
{
    CHECK(wdHandle);
    if (iFlag == 1) pc_reset = 1;
    if (iFlag == 2) pc_reset = 0;
    *pGetTime = pc_reset;
    return WD_OK;
}

int WD_GetSetUsbSuspendMode(int wdHandle, int iFlag, int iSuspTime, int *pCurFlag, int *pCurSuspTime)
{
    CHECK(wdHandle);
    if (iFlag & 2) susp_ignore = iFlag & 4;
    if (iFlag & 1) susp_time = iSuspTime;
    *pCurFlag = susp_ignore;
    *pCurSuspTime = susp_time;
    return WD_OK;
}

int WD_GetSetEtherAllowed(int wdHandle, int iFlag, unsigned char *pNvCmdAllow, unsigned char *pNvCurCmdAllow)
{
    CHECK(wdHandle);
    if (iFlag & 1) memcpy(eth_allowed, pNvCmdAllow, 2);
    memcpy(pNvCurCmdAllow, eth_allowed, 2);
    return WD_OK;
}

int WD_SetIpAddresses(int wdHandle, int iFlag, unsigned char *pIpAddress, unsigned char *pSubMskAddress,
                      unsigned char *pGwAddress, int *pUnUsed)
{
    ip_set given;
    CHECK(wdHandle);
    memcpy(given.ip, pIpAddress, 4);
    memcpy(given.mask, pSubMskAddress, 4);
    memcpy(given.gw, pGwAddress, 4);
    if (iFlag & 2) nv_ip = given;
    if (iFlag & 1) { cur_ip = given; eth_on = ip_set_done = 1; }
    return WD_OK;
}

int WD_GetIpAddresses(int wdHandle, int iFlag, unsigned char *pIpAddress, unsigned char *pSubMskAddress,
                      unsigned char *pGwAddress, int *pUnUsed)
{
    CHECK(wdHandle);
    const ip_set *s = (iFlag & 1) ? &nv_ip : &cur_ip;
    memcpy(pIpAddress, s->ip, 4);
    memcpy(pSubMskAddress, s->mask, 4);
    memcpy(pGwAddress, s->gw, 4);
    return WD_OK;
}

int WD_GetSetNvUdpPortNum(int wdHandle, int iFlag, int iPort, int *pCurPort)
{
    CHECK(wdHandle);
    if (iFlag & 1) nv_udp_port = iPort;
    *pCurPort = udp_port;
    return WD_OK;
}

int WD_GetMacAddress(int wdHandle, unsigned char *pMacAddress)
{
    CHECK(wdHandle);
    memcpy(pMacAddress, mac, 6);
    return WD_OK;
}

/* Applies the NV port and the chosen addresses; there is no DHCP server, so DHCP sets none. */
int WD_ResetRebootEthernet(int wdHandle, int iFlag)
{
    CHECK(wdHandle);
    if (!(iFlag & 3)) return WD_OK;
    udp_port = nv_udp_port;
    switch (iFlag & 192) {
    case 128: cur_ip = nv_ip; ip_set_done = 1; break;
    case 64: cur_ip = fixed_ip; ip_set_done = 1; break;
    case 192: memset(&cur_ip, 0, sizeof cur_ip); ip_set_done = 0; break;
    }
    return WD_OK;
}
