' Jobs 3 to 7: the board's calls as the program makes them, against the stand-in board.
Public Class BoardTests
    ''' <summary>
    ''' These are ByRef targets for the board calls and are overwritten by each call that reports
    ''' into them.
    ''' </summary>
    Private stat, dipSw, pVer, tick, diag, tempW, tempF As Integer

    ''' <summary>
    ''' xUnit runs the constructor before every fact, so each test starts with a newly opened handle
    ''' in the shared wdHandle.
    ''' </summary>
    Public Sub New()
        Assert.Equal(WD_OK, WD_Open(wdHandle))
    End Sub

    <Fact>
    Public Sub ReportsInfoTicklesAndChecksHandles()
        Assert.Equal(WD_OK, WD_GetDeviceInfo(wdHandle, stat, dipSw, pVer, tick, diag))
        Assert.Equal(33, pVer)
        Assert.Equal(2, (pVer >> 4) And 15)
        Assert.Equal(1, pVer And 15)
        Dim before As Integer = tick
        Assert.Equal(WD_OK, WD_GetTempTickle(wdHandle, tempW, tempF, tick))
        ' Each successful tickle advances the tick count by exactly one.
        Assert.Equal(before + 1, tick)
        Assert.Equal(1000, tempF)

        ' One past the open handle is not an open handle, so the call fails, and ErrorText then
        ' names the failure status.
        Assert.Equal(WD_INVALID_HANDLE, WD_GetTempTickle(wdHandle + 1, tempW, tempF, tick))
        Assert.StartsWith("WD_INVALID_HANDLE", ErrorText())
        Assert.Equal(WD_OK, WD_Close(wdHandle))
        ' The same handle stops working once WD_Close has succeeded.
        Assert.Equal(WD_DEVICE_NOT_OPENED, WD_GetDeviceInfo(wdHandle, stat, dipSw, pVer, tick, diag))
        Assert.StartsWith("WD_DEVICE_NOT_OPENED", ErrorText())
    End Sub

    <Fact>
    Public Sub SetsWatchdogTimesDelaysAndCountsResets()
        Dim wdTime, nvTime, holdTime, dipTime, pod, nvPod, unused, resets As Integer
        ' Or-ing both flags sets the current time to 1 s and the non-volatile time to 30 s in one
        ' call; the hold and DIP times read back as 5.
        Assert.Equal(WD_OK, WD_SetWdogTimes(wdHandle, 1, 30, WD_SET_TIMEOUT Or WD_SETNV_TIMEOUT))
        Assert.Equal(WD_OK, WD_GetWdogTimes(wdHandle, wdTime, nvTime, holdTime, dipTime))
        Assert.Equal({1, 30, 5, 5}, {wdTime, nvTime, holdTime, dipTime})

        ' One reset for a span past the watchdog time without a tickle; the clear comes after the read.
        WD_GetResetCount(wdHandle, WD_CLEAR_RST_CNT, resets)
        ' 2.1 s without a tickle passes the 1 s watchdog time twice over, but the test expects
        ' exactly one reset.
        Threading.Thread.Sleep(2100)
        Assert.Equal(WD_OK, WD_GetResetCount(wdHandle, WD_CLEAR_RST_CNT, resets))
        Assert.Equal(1, resets)
        ' Flag 0 reads without clearing, which shows that the clear made during the earlier read
        ' took effect.
        WD_GetResetCount(wdHandle, 0, resets)
        Assert.Equal(0, resets)

        WD_EnableDisable(wdHandle, WD_WDOG_DISABLE)
        ' Command value 3 must leave the disabled watchdog disarmed.
        WD_EnableDisable(wdHandle, 3)
        WD_GetDeviceInfo(wdHandle, stat, dipSw, pVer, tick, diag)
        Assert.Equal(0, stat And WD_STAT_ACTIVE_ARMED)
        WD_EnableDisable(wdHandle, WD_WDOG_ENABLE)
        ' Re-enabling with a 60 s timeout arms the watchdog, and the long timeout keeps it from
        ' firing during the rest of the test.
        WD_SetWdogTimes(wdHandle, 60, 0, WD_SET_TIMEOUT)
        WD_GetDeviceInfo(wdHandle, stat, dipSw, pVer, tick, diag)
        Assert.Equal(WD_STAT_ACTIVE_ARMED, stat And WD_STAT_ACTIVE_ARMED)

        Assert.Equal(WD_OK, WD_SetPowerOnDlyTimes(wdHandle, 10, 20, WD_POD_SETNVPOD, unused))
        Assert.Equal(WD_OK, WD_SetPowerOnDlyTimes(wdHandle, 300, 40, WD_POD_SETPOD, unused))
        ' Command 4 is rejected and changes nothing.
        Assert.Equal(WD_INVALID_COMMAND, WD_SetPowerOnDlyTimes(wdHandle, 50, 50, 4, unused))
        WD_GetPowerOnDlyTimes(wdHandle, pod, nvPod)
        ' A power-on delay of 300 keeps only its low byte, 300 And 255 = 44, while the
        ' non-volatile value stays at the 20 written earlier.
        Assert.Equal({300 And 255, 20}, {pod, nvPod})
    End Sub

    <Fact>
    Public Sub ReadsInputsAndSetsRelayBuzzerAndTempOffset()
        Dim ai, di, relay, pulse, buzz, nvBuzz, offset As Integer
        Assert.Equal(WD_OK, WD_GetAnalogDigitalIn(wdHandle, ai, di, 0))
        Assert.Equal(1000, ai)
        ' Presetting di to 1 shows that the edge read overwrites it with 0.
        di = 1
        WD_GetAnalogDigitalIn(wdHandle, ai, di, WD_DIGITAL_IN_EDGE)
        Assert.Equal(0, di)

        WD_GetSetAuxRelay(wdHandle, WD_AUX_RLY_ON, relay)
        ' Command 7 must leave the relay on; command 0 then switches it off.
        WD_GetSetAuxRelay(wdHandle, 7, relay)
        Assert.Equal(1, relay)
        WD_GetSetAuxRelay(wdHandle, 0, relay)
        Assert.Equal(0, relay)

        WD_GetSetNvRelayPulse(wdHandle, WD_RLY_PLS_WREN, 150, pulse)
        ' Without the write-enable flag, 20 is ignored and the stored 150 is reported.
        WD_GetSetNvRelayPulse(wdHandle, 0, 20, pulse)
        Assert.Equal(150, pulse)

        WD_SetBuzzer(wdHandle, 3, 4, WD_BUZZ_NV_WREN)
        ' The values 9 and 9 sent with only the on flag are not stored; the 3 and 4 written with
        ' the non-volatile flag read back.
        WD_SetBuzzer(wdHandle, 9, 9, WD_BUZZ_ON_EN)
        WD_GetBuzzer(wdHandle, buzz, nvBuzz)
        Assert.Equal({3, 4}, {buzz, nvBuzz})

        WD_GetSetNvTempOffset(wdHandle, WD_TEMP_OFF_WREN, 62 + 3, offset)
        WD_GetTempTickle(wdHandle, tempW, tempF, tick)
        WD_GetSetNvTempOffset(wdHandle, WD_TEMP_OFF_WREN, 62, 0)
        ' The offset is stored as 62 more than the value reported, so writing 65 reads back as 3.
        ' Writing 62 restores an offset of zero before the asserts.
        Assert.Equal(3, offset)
        Assert.Equal(320, tempW)
    End Sub

    <Fact>
    Public Sub KeepsUsbUserCodePcResetAndSuspendMode()
        Dim code() As Byte = {1, 2, 3, 4, 5, 6, 7, 8}
        Dim current(7) As Byte
        Dim pcReset, flag, suspTime As Integer
        WD_GetSetNvUsbUserCode(wdHandle, WD_USB_SCOD_WREN, code, current)
        ' Flag 0 reads without writing, so the zeroed array is ignored and the code written before
        ' comes back.
        WD_GetSetNvUsbUserCode(wdHandle, 0, New Byte(7) {}, current)
        Assert.Equal(code, current)

        WD_EnableDisablePcReset(wdHandle, WD_PC_RESET_DIS, 0, pcReset)
        ' Command 3 leaves PC reset disabled.
        WD_EnableDisablePcReset(wdHandle, 3, 0, pcReset)
        Assert.Equal(0, pcReset)
        WD_EnableDisablePcReset(wdHandle, WD_PC_RESET_EN, 0, pcReset)
        Assert.Equal(1, pcReset)

        WD_GetSetUsbSuspendMode(wdHandle, WD_SUSPEND_IGNORE Or WN_NV_IGNORE_WREN Or WN_NV_SUSP_TIME_WREN, 30, flag, suspTime)
        ' Without write-enable bits, the 90 is not kept and the earlier 30 stays.
        WD_GetSetUsbSuspendMode(wdHandle, WD_SUSPEND_IGNORE, 90, flag, suspTime)
        Assert.Equal({WD_SUSPEND_IGNORE, 30}, {flag, suspTime})
    End Sub

    <Fact>
    Public Sub SetsAddressesPortAndAllowedCommands()
        Dim ip() As Byte = {127, 0, 0, 5}, mask() As Byte = {255, 0, 0, 0}, gw() As Byte = {127, 0, 0, 1}
        Dim gotIp(3), gotMask(3), gotGw(3), mac(5), allowed(1) As Byte
        Dim unused, port As Integer
        ' The non-volatile write with activate-now makes the addresses current at once and sets
        ' the enabled and IP-set status bits.
        Assert.Equal(WD_OK, WD_SetIpAddresses(wdHandle, WD_NV_IPADD_WREN Or WD_IP_ACTIVATE_NOW, ip, mask, gw, unused))
        WD_GetIpAddresses(wdHandle, 0, gotIp, gotMask, gotGw, unused)
        Assert.Equal({ip, mask, gw}, {gotIp, gotMask, gotGw})
        WD_GetDeviceInfo(wdHandle, stat, dipSw, pVer, tick, diag)
        Assert.Equal(WD_STAT_ETH_ENABLED Or WD_STAT_ETH_IP_SET, stat And (WD_STAT_ETH_ENABLED Or WD_STAT_ETH_IP_SET))

        ' The NV port comes into use at a reset; the fixed default set replaces the current one.
        WD_GetSetNvUdpPortNum(wdHandle, WD_NV_UDP_PORT_WREN, 6001, port)
        Assert.NotEqual(6001, port)
        ' The fixed-IP override alone does not reset, so the old port stays in use.
        WD_ResetRebootEthernet(wdHandle, WD_OVRR_FIXED_IP)
        WD_GetSetNvUdpPortNum(wdHandle, 0, 0, port)
        Assert.NotEqual(6001, port)
        WD_ResetRebootEthernet(wdHandle, WD_OVRR_FIXED_IP Or WD_RESET_ETHERNET)
        WD_GetSetNvUdpPortNum(wdHandle, 0, 0, port)
        Assert.Equal(6001, port)
        WD_GetIpAddresses(wdHandle, 0, gotIp, gotMask, gotGw, unused)
        ' After the reset the current address is the fixed default, while a read with
        ' WD_NV_IPADD_RDEN still returns the stored ip.
        Assert.NotEqual(ip, gotIp)
        WD_GetIpAddresses(wdHandle, WD_NV_IPADD_RDEN, gotIp, gotMask, gotGw, unused)
        Assert.Equal(ip, gotIp)
        ' Rebooting with the DHCP override clears the IP-set status bit.
        WD_ResetRebootEthernet(wdHandle, WD_OVRR_DHCP_IP Or WD_REBOOT_ETHERNET)
        WD_GetDeviceInfo(wdHandle, stat, dipSw, pVer, tick, diag)
        Assert.Equal(0, stat And WD_STAT_ETH_IP_SET)

        Assert.Equal(WD_OK, WD_GetMacAddress(wdHandle, mac))
        Assert.NotEqual(New Byte(5) {}, mac)
        WD_GetSetEtherAllowed(wdHandle, WD_ETH_ALLOW_WREN, {3, 0}, allowed)
        ' Flag 0 only reads, so {255, 255} is ignored and the written {3, 0} comes back.
        WD_GetSetEtherAllowed(wdHandle, 0, {255, 255}, allowed)
        Assert.Equal(New Byte() {3, 0}, allowed)
    End Sub
End Class
