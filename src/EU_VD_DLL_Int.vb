''' <summary>
''' Every Declare below returns one of the WD_ status codes, and WD_OK is the only success value.
''' Byte arrays passed ByVal still hand the DLL a pointer to their elements, and no length goes with
''' them. The DLL therefore fills the caller's arrays directly, so each one must be allocated, large
''' enough, before the call. Error and info message buffers use INFO_ERR_BUFF_MAXSIZE.
''' </summary>
Module EU_VD_DLL_Int

'      Declare Visual Basic function prototypes for WatchDogs Ethernet

    Public wdStatus As Integer
    ''' <summary>
    ''' Filled by WD_Open through its ByRef argument and then passed by value to every other call.
    ''' Its value means nothing unless WD_Open returned WD_OK. Being a single module field, it holds
    ''' one device handle for the whole program.
    ''' </summary>
    Public wdHandle As Integer
    ''' <summary>
    ''' All failures are nonzero and WD_OTHER_ERROR is negative, so test "status &lt;&gt; WD_OK"
    ''' rather than "status &gt; 0".
    ''' </summary>
    Public Const WD_OK As Integer = 0
    Public Const WD_FTD2XX_DLL_NOT_FOUND As Integer = 1
    Public Const WD_FTD2XX_DLL_VER_ERR As Integer = 2
    Public Const WD_DEVICE_NOT_FOUND As Integer = 3
    Public Const WD_DEVICE_NOT_OPENED As Integer = 4
    Public Const WD_INVALID_HANDLE As Integer = 5
    Public Const WD_FAIL_COMM_INIT As Integer = 6
    Public Const WD_IO_ERROR As Integer = _
          7
    Public Const WD_IO_READ_FAILED As Integer = _
          8
    Public Const WD_IO_WRITE_FAILED As Integer = _
          9
    Public Const WD_RX_CHECKSUM_ERROR As Integer = _
          10
    Public Const WD_TX_CHECKSUM_ERROR As Integer = _
          11
    Public Const WD_INVALID_COMMAND As Integer = _
          12
    Public Const WD_INVALID_INFO_STRUCTURE As Integer = 13                            'User passed back wrong info structure or wrong info structure revision
    Public Const WD_INVALID_IP_ADDRESS As Integer = 14                                'IP address required 
    ''' <summary>
    ''' The only code outside the range 0 to 14.
    ''' </summary>
    Public Const WD_OTHER_ERROR As Integer = -1
    'WD stat byte definitions
    Public Const WD_STAT_ETH_IP_SET As Integer = 64           '  EUWD-ETH: 1 => Ethrnet IP has been set
    ''' <summary>
    ''' Each WD_STAT_ value is one bit of pStat from WD_GetDeviceInfo, so test it with And. For
    ''' example, pStat = 65 has WD_STAT_ETH_IP_SET (64) and WD_STAT_ACTIVE_ARMED (1) set. pVer from
    ''' the same call splits as (pVer &gt;&gt; 4) And 15 for software and pVer And 15 for hardware,
    ''' so 33 gives 2 and 1.
    ''' </summary>
    Public Const WD_STAT_ETH_ENABLED As Integer = 32          '  EUWD-ETH: 1 => Ethernet is enabled on WDog
    Public Const WD_STAT_RESET_PEND As Integer = 16
    Public Const WD_STAT_CMD_DISABLED As Integer = 8
    Public Const WD_STAT_POD_DSW_DELAY As Integer = 4
    Public Const WD_STAT_POD_ACTIVE As Integer = 2
    Public Const WD_STAT_ACTIVE_ARMED As Integer = 1

    'WD Dip-Switch definitions
    Public Const WD_DSW_ETH_OPTION1 As Integer = 128            '  ET-EU: 1 => EUWD-ETH has been set on DSW1-7
    Public Const WD_DSW_ETH_OPTION2 As Integer = 64             '  ET-EU: not used with EUWD-ETH-VD device
    Public Const WD_DSW_BUZZER_DISABLE As Integer = 32
    Public Const WD_DSW_OVERTEMP_RESET As Integer = 16
    Public Const WD_DSW_POWER_ON_DELAY As Integer = 8
    ''' <summary>
    ''' WD_DSW_WDOG_TIME4, TIME2 and TIME1 weigh 4, 2 and 1, so dipSw And 7 gives a setting from 0
    ''' to 7. For example, dipSw = 13 has WD_DSW_POWER_ON_DELAY (8) set and a time setting of 5.
    ''' </summary>
    Public Const WD_DSW_WDOG_TIME4 As Integer = 4
    Public Const WD_DSW_WDOG_TIME2 As Integer = 2
    Public Const WD_DSW_WDOG_TIME1 As Integer = 1

    'Diagnostic Info Definitions
    Public Const WD_DIAG_ARP_ERROR As Integer = 64         ' (Ethernet version only!!)   0= OK, 1= ARP  Error. Unable to setup Ethernet
    ''' <summary>
    ''' The diagnostic bits mix polarities: WD_DIAG_ARP_ERROR is set on failure, while
    ''' WD_DIAG_ETHER_OK is set on success. One mask compare cannot judge health, so test each bit
    ''' on its own.
    ''' </summary>
    Public Const WD_DIAG_NV_WRITE_FAIL As Integer = 32
    Public Const WD_DIAG_MAC_INVALID As Integer = 16
    Public Const WD_DIAG_NV_CORRUPTED As Integer = 8
    Public Const WD_DIAG_ETHER_OK As Integer = 4          ' (Ethernet version only!!)   0= No Ethernet Hardware, 4= Ethernet OK
    Public Const WD_DIAG_NVMEM_OK As Integer = 2
    Public Const WD_DIAG_TEMP_OK As Integer = 1

    'Information Error Buffer Size
    Public Const INFO_ERR_BUFF_MAXSIZE As Integer = 196

    'WD_SetPowerOnDlyTimes defines
    Public Const WD_POD_SETNVPOD As Integer = 2
    ''' <summary>
    ''' With iSetFlag 0 or WD_POD_SETPOD, only the current delay changes. WD_POD_SETNVPOD also
    ''' stores it for power-up. The delay range of 0 to 255 seconds fits in one byte.
    ''' </summary>
    Public Const WD_POD_SETPOD As Integer = 1
    'WD_SetWdogTimes defines
    Public Const WD_POD_SET_IGNORE As Integer = 1
    ''' <summary>
    ''' In WD_SetWdogTimes, an iWdTime of 0 disables the watchdog function rather than meaning "no
    ''' change".
    ''' </summary>
    Public Const WD_SETNV_TIMEOUT As Integer = 2
    ''' <summary>
    ''' WD_POD_SET_IGNORE and WD_SET_TIMEOUT share the value 1. The function receives only the
    ''' number, so it cannot tell which name the caller used.
    ''' </summary>
    Public Const WD_SET_TIMEOUT As Integer = 1

    'WD_GetAnalogDigitalIn defines
    Public Const WD_DIG_IN_EDGE_EN As Integer = 128
    Public Const WD_DIG_IN_EDGE As Integer = 64
    Public Const WD_DIG_IN_NVWR_EN As Integer = 32
    Public Const WD_DIG_IN_NVEDGE As Integer = 16
    ''' <summary>
    ''' WD_DIG_IN_EDGE_ACT and WD_DIG_IN_NVEDGE_ACT reuse the values 128 and 64 of WD_DIG_IN_EDGE_EN
    ''' and WD_DIG_IN_EDGE. The documented combination WD_DIG_IN_EDGE_EN Or WD_DIG_IN_NVEDGE_ACT is
    ''' 192.
    ''' </summary>
    Public Const WD_DIG_IN_EDGE_ACT As Integer = 128
    Public Const WD_DIG_IN_NVEDGE_ACT As Integer = 64
    ''' <summary>
    ''' An iFlag of 0 returns the external analog temperature in pAi. A read with WD_DIGITAL_IN_EDGE
    ''' also clears the latched edge flag, so a second read shows it clear until the next
    ''' low-to-high edge.
    ''' </summary>
    Public Const WD_DIGITAL_IN_EDGE As Integer = 2
    Public Const WD_DIGITAL_IN_HIGH As Integer = 1
    'WD_GetSetAuxRelay defines
    Public Const WD_AUX_WRRB_NV_EN As Integer = 128
    Public Const WD_AUX_ONOFF_EN As Integer = 64
    Public Const WD_AUX_RST_LTCH As Integer = 4
    Public Const WD_AUX_RST_PULS As Integer = 2
    ''' <summary>
    ''' The relay-on time comes from WD_GetSetNvRelayPulse in 0.01 s units, so 150 gives 1.50 s and
    ''' the maximum of 255 gives 2.55 s.
    ''' </summary>
    Public Const WD_AUX_RLY_ON As Integer = 1
    'WD_EnableDisable defines
    Public Const WD_WDOG_ENABLE As Integer = 2
    ''' <summary>
    ''' WD_EnableDisable ignores any iFlagSet other than these two, so such a call leaves the enable
    ''' state unchanged.
    ''' </summary>
    Public Const WD_WDOG_DISABLE As Integer = 1
    'WD_GetResetCount defines
    Public Const WD_CLEAR_RST_CNT As Integer = 1
    'WD_GetSetNvTempOffset defines
    Public Const WD_TEMP_OFF_WREN As Integer = 1
    'WD_SetBuzzer defines
    Public Const WD_BUZZ_NV_WREN As Integer = 2
    Public Const WD_BUZZ_ON_EN As Integer = 1
    'WD_GetSetNvRelayPulse defines
    Public Const WD_RLY_PLS_WREN As Integer = 1
    'WD_GetSetNvUsbUserCode defines
    Public Const WD_USB_SCOD_WREN As Integer = 1
    'WD_EnableDisablePcReset defines
    Public Const WD_PC_RESET_DIS As Integer = 2
    ''' <summary>
    ''' Here enable is 1 and disable is 2, the reverse of WD_WDOG_ENABLE (2) and WD_WDOG_DISABLE
    ''' (1). Passing one function's constant to the other inverts the action.
    ''' </summary>
    Public Const WD_PC_RESET_EN As Integer = 1
    'WN_SetIpAddresses defines
    Public Const WD_NV_IPADD_WREN As Integer = 2
    ''' <summary>
    ''' WD_GetIpAddresses uses the same value 1 under the name WD_NV_IPADD_RDEN. Keep each constant
    ''' with its own function.
    ''' </summary>
    Public Const WD_IP_ACTIVATE_NOW As Integer = 1
    'WD_GetIpAddresses defines
    Public Const WD_NV_IPADD_RDEN As Integer = 1
    'WD_GetSetNvUdpPortNum defines
    Public Const WD_NV_UDP_PORT_WREN As Integer = 1
    'WD_ResetRebootEthernet defines
    Public Const WD_OVRR_DHCP_IP As Integer = 192         '/* Use DHCP Supplied IP Add. */
    ''' <summary>
    ''' WD_OVRR_DHCP_IP is 192, which is 128 Or 64, so it has both the WD_OVRR_NVMEM_IP and
    ''' WD_OVRR_FIXED_IP bits set. Testing "iFlag And WD_OVRR_NVMEM_IP" alone also matches DHCP.
    ''' Compare (iFlag And 192) against each of the three values instead.
    ''' </summary>
    Public Const WD_OVRR_NVMEM_IP As Integer = 128        '/* Use IP Address from Non-Volatile Memory */
    Public Const WD_OVRR_FIXED_IP As Integer = 64         '/* Use Default Fixed IP Address */
    ''' <summary>
    ''' The reset and reboot bits (2 and 1) lie below the override field (bits 6 and 7) and do not
    ''' overlap it. One iFlag can carry both, for example WD_OVRR_NVMEM_IP Or WD_REBOOT_ETHERNET =
    ''' 130.
    ''' </summary>
    Public Const WD_REBOOT_ETHERNET As Integer = 2
    Public Const WD_RESET_ETHERNET As Integer = 1
    'WD_GetSetUsbSuspendMode defines
    Public Const WD_SUSPEND_IGNORE As Integer = 4
    ''' <summary>
    ''' WD_SUSPEND_IGNORE, WN_NV_IGNORE_WREN and WN_NV_SUSP_TIME_WREN are the distinct bits 4, 2 and
    ''' 1, so all three fit in one iFlag as 7.
    ''' </summary>
    Public Const WN_NV_IGNORE_WREN As Integer = 2         '/* Enable Write access to NV Suspend Ignore Flag */
    Public Const WN_NV_SUSP_TIME_WREN As Integer = 1      '/* Enable Write access to NV Suspend Time */
    'Enables bits for Eth allow feature
    Public Const WD_ETH_ALLOW_WREN As Integer = 1
    'Allowed commands
    Public Const E_Allow_WD_GetDeviceInfo As Integer = 1            'bit 0
    ''' <summary>
    ''' Combine allowed commands with Or. Allowing only WD_GetDeviceInfo and WD_GetTempTickle gives
    ''' 1 Or 2 = 3. All sixteen commands together give 65535, which needs two bytes in the arrays of
    ''' WD_GetSetEtherAllowed.
    ''' </summary>
    Public Const E_Allow_WD_GetTempTickle As Integer = 2            'bit 1
    Public Const E_Allow_WD_SetPowerOnDlyTimes As Integer = 4      'bit 2
    Public Const E_Allow_WD_GetPowerOnDlyTimes As Integer = 8      'bit 3
    Public Const E_Allow_WD_SetWdogTimes As Integer = 16            'bit 4
    Public Const E_Allow_WD_GetWdogTimes As Integer = 32            'bit 5
    Public Const E_Allow_WD_GetAnalogDigitalIn As Integer = 64      'bit 6
    Public Const E_Allow_WD_GetSetAuxRelay As Integer = 128         'bit 7
    Public Const E_Allow_WD_EnableDisable As Integer = 256         'bit 8
    Public Const E_Allow_WD_GetResetCount As Integer = 512         'bit 9
    Public Const E_Allow_WD_GetSetNvTempOffset As Integer = 1024     'bit, 10
    Public Const E_Allow_WD_SetBuzzer As Integer = 2048            'bit 11
    Public Const E_Allow_WD_GetBuzzer As Integer = 4096            'bit 12
    Public Const E_Allow_WD_GetSetNvRelayPulse As Integer = 8192    'bit 13
    Public Const E_Allow_WD_GetSetNvUsbUserCode As Integer = 16384   'bit 14
    ''' <summary>
    ''' Bit 15 stays positive as 32768 only because these are Integer. In a 16-bit Short it would be
    ''' out of range.
    ''' </summary>
    Public Const E_Allow_WD_EnableDisablePcReset As Integer = 32768   'bit 15

    'MIDETRADog_Open Disconnects all Ethernet MIDETRADog devices and finds all USB MIDETRADog devices.
    'Returns the status and wdHandle to be used in any other WD functions
    'If no USB MIDETRADog interface present the status is WD_DEVICE_NOT_FOUND
    Declare Function WD_Open Lib "MIDETRADog-Int.DLL" (ByRef pwdHandle As Integer) As Integer

    'MIDETRADog_Close
    'wdHandle isn't used will be setup to the first Handle for this version of the DLL
    'Closes USB MIDETRADog device handle and disconnects any Ethernet Browsers on the Ethernet port
    'w/ an MIDETRADog device at the Ethernet address
    Declare Function WD_Close Lib "MIDETRADog-Int.DLL" (ByVal wdHandle As Integer) As Integer

    'MIDETRADog_GetDllVersion
    'Returns Visual Basic DLL version
    Declare Function WD_GetDllVersion Lib "MIDETRADog-Int.DLL" (ByRef pDllVersion As Integer) As Integer

    'MIDETRADog_GetErrorInfoMsg
    Declare Function WD_GetErrorInfoMsg Lib "MIDETRADog-Int.DLL" (ByVal ErrorMsg() As Byte, ByVal InfoMsg() As Byte) As Integer

    'MIDETRADog_GetDeviceInfo
    'General status, Dip Switch setting, Version Control and Diagnostic Information
    'Each of these parameters are described in the user's manual for the device
    'The Version number is returned in a packed byte.  The high nibble is the
    '   software version of the MIDETRADog software.  The low nibble is the hardware version.
    Declare Function WD_GetDeviceInfo Lib "MIDETRADog-Int.DLL" (ByVal wdHandle As Integer, ByRef pStat As Integer, ByRef pDipSw As Integer, _
                                                               ByRef pVer As Integer, ByRef pTick As Integer, ByRef pDiag As Integer) As Integer

    'MIDETRADog_GetTempTickle
    'TempW is the internal temp (e.g. 290 -> 29.0 C)
    'TempF is the external Passive temp (e.g. 78 -> 78 F)
    'TempF for the EUWD-VD0 device is always set to 1000
    'Tick is the number of times the MIDETRADog has seen a tickle
    Declare Function WD_GetTempTickle Lib "MIDETRADog-Int.DLL" (ByVal wdHandle As Integer, ByRef pTempw As Integer, ByRef pTempf As Integer, ByRef pTick As Integer) As Integer

    'MIDETRADog_SetPowerOnDelay
    'Sets the Power On Delay time in seconds, the PowerOn Delay is from
    '0 to 255 seconds, with an iFlag that currently has a value of either 0 or one of
    '   WD_POD_SETPOD.  A value of 0 or 1 ensures only the value setup will be used.
    'A value of WD_POD_SETNVPOD will set this value in the non-volatile memory (EEROM)
    '   of the MIDETRADog and this value will be used whenever the MIDETRADog is powered up.
    'Will return one of WD_OK, WD_INVALID_COMMAND, other errors. pResFlag parameter not used.
    Declare Function WD_SetPowerOnDlyTimes Lib "MIDETRADog-Int.DLL" (ByVal wdHandle As Integer, ByVal iPod As Integer, ByVal iNvPod As Integer, _
                                ByVal iSetFlag As Integer, ByRef pResFlag As Integer) As Integer

    'MIDETRADog_GetPowerOnDelay
    'Returns the PowerOnDelay present value and the PowerOnDelay power on
    'value saved in non-volatile memory.
    Declare Function WD_GetPowerOnDlyTimes Lib "MIDETRADog-Int.DLL" (ByVal wdHandle As Integer, ByRef pPod As Integer, ByRef pNvPod As Integer) As Integer

    'MIDETRADog_SetWdogTimes
    'This command sets the current Watchdog Time as well as the NV memory watchdog time.
    '   The iWdTime is set into the MIDETRADog as the current watchdog time.
    '       If this time is 0 then the WatchDog function is disabled if not 0 enabled.
    '   If the NvWdTime is not 0 then the value of NvWdTime is written into non-volatile memory of the MIDETRADog.
    'Will return one of WD_OK, WD_INVALID_COMMAND, other errors for Hardware Ver 16-17.
    Declare Function WD_SetWdogTimes Lib "MIDETRADog-Int.DLL" (ByVal wdHandle As Integer, ByVal iWdTime As Integer, ByVal iNvWdTime As Integer, _
                        ByVal iFlag As Integer) As Integer

    'WD_GetWdogTimes
    'Returns the 4 times currently supported the current WatchDog time,
    '   the NvWatchDog time, the 5 second hold register reset time and the
    '   time specified by the device Dip Switch.
    'Will return one of WD_OK, WD_INVALID_COMMAND, other errors.
    Declare Function WD_GetWdogTimes Lib "MIDETRADog-Int.DLL" (ByVal wdHandle As Integer, ByRef pWdTime As Integer, ByRef pNvWdTime As Integer, _
                          ByRef pHoldRegTime As Integer, ByRef pDipSwTime As Integer) As Integer

    'WD_GetAnalogDigitalIn
    'This command returns the value of the analog external temp sensor, the digital input 1 or
    '   the digital input 0 pins.  The flag is used to determine what this function should
    '   do.  If the flag is 0 then return the external temperature sensors temperature.
    '   If the flag is WD_DIGITAL_IN_HIGH then return the state of digital input 1.  If
    '   the flags is WD_DIGITAL_IN_EDGE then return the state of digital input 2 and clear
    '   the edge triggered digital input flag.  The edge triggered digital input flag is set if the
    '   lo-to-hi transition of digital input 0 occurs. If the iFlags is WD_DIG_IN_EDGE_EN then set the
    '   edge triggered input mode.  If the iFlags is WD_DIG_IN_NVEDGE_ACT then save the edge mode as
    '   as the NV Edge condition, example iFlags = (WD_DIG_IN_EDGE_EN | WD_DIG_IN_NVEDGE_ACT).
    'Returns one of WD_OK, WD_INVALID_COMMAND, other errors for Hardware Ver 16-17.
    Declare Function WD_GetAnalogDigitalIn Lib "MIDETRADog-Int.DLL" (ByVal wdHandle As Integer, ByRef pAi As Integer, ByRef pDi As Integer, _
                                                                 ByVal iFlag As Integer) As Integer

    'WD_GetSetAuxRelay
    'The auxilary relay is set if the iRelaySet = 1 (WD_AUX_RLY_ON),
    '   it is cleared if iRelaySet = 0.  If iRelaySet does not match
    'Returns one of WD_OK, WD_INVALID_COMMAND, other errors for Hardware Ver 16-17.
    Declare Function WD_GetSetAuxRelay Lib "MIDETRADog-Int.DLL" (ByVal wdHandle As Integer, ByVal iRelaySet As Integer, ByRef pRelayGet As Integer) As Integer

    'WD_EnableDisable
    'This function will enable or disable the MIDETRADog, if iFlagSet = WD_WDOG_ENABLE
    'then the MIDETRADog will be enabled, a value of WD_WDOG_DISABLE will Disable the MIDETRADog,
    'if the iFlagSet bit field does not match this request will be ignored.
    'Returns one of WD_OK, WD_INVALID_COMMAND, other errors for Hardware Ver 16-17.
    Declare Function WD_EnableDisable Lib "MIDETRADog-Int.DLL" (ByVal wdHandle As Integer, ByVal iFlagSet As Integer) As Integer

    'WD_GetResetCount
    'This function returns the number of Watchdog resets since the counter was
    'cleared.  If iFlag is set to WD_CLEAR_RST_CNT the counter will be cleared
    'after the current value is returned.
    'Returns one of WD_OK, WD_INVALID_COMMAND, other errors for Hardware Ver 16-17.
    Declare Function WD_GetResetCount Lib "MIDETRADog-Int.DLL" (ByVal wdHandle As Integer, ByVal iFlag As Integer, ByRef pRstCnt As Integer) As Integer

    'WD_GetSetNvTempOffset
    'This function will adjust the internal temp sensor reading by either up to 62 C
    'or up to 126 F counts (a count is one least significant bit of temp sensors reading).
    'Setting of the offset is done by setting a iFlag to the value of WD_TEMP_OFF_W0EN,
    'send the value to be set in the iCurOffset.  The value being stores is the real offset +62 (F or C).
    'The resulting value of the offset adjustment (in C or F depending on the Tmode) is returned in pCurOffset
    'Returns one of WD_OK, WD_INVALID_COMMAND, other errors for Hardware Ver 16-17.
    Declare Function WD_GetSetNvTempOffset Lib "MIDETRADog-Int.DLL" (ByVal wdHandle As Integer, ByVal iFlag As Integer, ByVal iNvOffset As Integer, _
                                                                     ByRef pCurOffset As Integer) As Integer

    'WD_SetBuzzer
    'Command the MIDETRADog device to turn the buzzer on for the iBuzzTime.  If this call is
    'successful but at least one of NV buzzer bits are set then the to be set value will be set in the non-volatile
    'memory of the MIDETRADog.
    '   iFlags bits
    'iBuzzTime - Current buzzer time
    'iNvBuzzTime - Non-volatile buzzer time
    '<WC>iFlags - <C> iFlags      <BR>
    '           - <WC> Bit 7 - When set reads or writes the current buzzer ON/OFF enable state
    '                          When reading or writing the NV buzzer time, this bit is set when
    '                          The buzzer is enabled to turn ON when the WatchDog times out.
    '                          If it is cleared the buzzer is disabled when the WatchDog times out.       <BR>
    '           - <WC> Bit 1 - When set writes the NV Buzzer time to the device NV memory.               <BR>
    '           - <WC> Bit 0 - When set make buzzer ON/OFF cmd ignore the iBuzzTime passed by user.<BR>
    'Returns one of WD_OK, WD_INVALID_COMMAND, other errors for Hardware Ver 16-17.
    Declare Function WD_SetBuzzer Lib "MIDETRADog-Int.DLL" (ByVal wdHandle As Integer, ByVal iBuzzTime As Integer, ByVal iNvBuzzTime As Integer, _
                                                           ByVal iFlags As Integer) As Integer

    'WD_GetBuzzer
    'Used to find out the current buzzer time.
    'Hardware Ver 16-17.
    Declare Function WD_GetBuzzer Lib "MIDETRADog-Int.DLL" (ByVal wdHandle As Integer, ByRef pBuzzTime As Integer, ByRef pNvBuzzTime As Integer) As Integer

    'WD_GetSetNvRelayPulse
    'The iNvRelayPulse is the 8 bit value which specifies the real time measured in 0.01 sec
    '   that the auxilary relay remains on before it is turned back off. If the iFlag is
    '   WD_RLY_PLS_WREN the iNvRelayPulse time (pNvRelayPuls) is written into the Non-Volatile
    '   memory of the MIDETRADog.  The last relay pulse value written powers up in the auxilary registers.
    '   The current relay time in seconds between 0.00 and 2.55 seconds is returned in pRelayPuls<BR>
    '   regardless of the iFlag.
    'pRelayPuls = iRelayPulse * 0.01 sec
    'Returns one of WD_OK, WD_INVALID_COMMAND, other errors for Hardware Ver 16-17.
    Declare Function WD_GetSetNvRelayPulse Lib "MIDETRADog-Int.DLL" (ByVal wdHandle As Integer, ByVal iFlag As Integer, ByVal iNvRelayPulse As Integer, _
                                                                               ByRef pCurRelayPulse As Integer) As Integer

    'WD_GetSetNvUsbUserCode
    'This function either reads the non-volatile User Code from memory if iFlag = 0<BR>
    'or writes the non-volatile User Code if the iFlag = WD_USB_SCOD_WREN<BR>
    'The NV User Code from the MIDETRADog is returned in pCurNvUserCode.
    'Returns one of WD_OK, WD_INVALID_COMMAND, other errors for Hardware Ver 16-17.
    Declare Function WD_GetSetNvUsbUserCode Lib "MIDETRADog-Int.DLL" (ByVal wdHandle As Integer, ByVal iFlag As Integer, ByVal pNvUserCode() As Byte, _
                                                                           ByVal pCurNvUserCode() As Byte) As Integer

    'WD_EnableDisablePcReset
    'This function either disables or enables the PC reset capability of the MIDETRADog.
    '   If the iFlag parameter is WD_PC_RESET_DIS then disable the PC being reset from<BR>
    '      the MIDETRADog's WatchDog time.<BR>
    '   If the iFlag parameter is WD_PC_RESET_EN then enable the PC being reset from <BR>
    '      the MIDETRADog's WatchDog time.<BR>
    'The state of the Microsoft Windows OS rebooting capability of the MIDETRADog is read
    '   into the pCstate parameter.  If pCstate as returned by this function is<BR>
    '       TRUE  enable Windows being reset from the WatchDogs time..<BR>
    '       FALSE disable Windows being reset from the WatchDogs time.<BR>
    'Returns one of WD_OK, WD_INVALID_COMMAND, other errors for Hardware Ver 16-17.
    Declare Function WD_EnableDisablePcReset Lib "MIDETRADog-Int.DLL" (ByVal wdHandle As Integer, ByVal iFlag As Integer, ByVal iResetTime As Integer, _
                                                                               ByRef pGetTime As Integer) As Integer

    '/* Function WD_GetSetEtherAllowed: Get or Set Allowed Commands for Ethernet Browsing Accesses. *
    Declare Function WD_GetSetEtherAllowed Lib "MIDETRADog-Int.DLL" (ByVal wdHandle As Integer, ByVal iFlag As Integer, ByVal pNvCmdAllow() As Byte, _
                                                     ByVal pNvCurCmdAllow() As Byte) As Integer

    '/* Function WD_SetIpAddresses: Set EUWD-ETH Ethernet IP, Subnet Mask and Geteway Addresses plus turn ON Ethernet. *
    Declare Function WD_SetIpAddresses Lib "MIDETRADog-Int.DLL" (ByVal wdHandle As Integer, ByVal iFlag As Integer, ByVal pIpAddress() As Byte, _
                                    ByVal pSubMskAddress() As Byte, ByVal pGwAddress() As Byte, ByRef pUnUsed As Integer) As Integer

    '/* Function WD_GetIpAddresses: Get Currently used IP and Non-Volatile Memory IP, Subnet Mask
    '                             and Geteway Addresses plus Ethernet ON/OFF status. *
    Declare Function WD_GetIpAddresses Lib "MIDETRADog-Int.DLL" (ByVal wdHandle As Integer, ByVal iFlag As Integer, ByVal pIpAddress() As Byte, _
                                      ByVal pSubMskAddress() As Byte, ByVal pGwAddress() As Byte, ByRef pUnUsed As Integer) As Integer

    '/* Function WD_GetSetNvUdpPortNum: Get Current UDP Port and Set Next Power ON value in NV Memory. *
    Declare Function WD_GetSetNvUdpPortNum Lib "MIDETRADog-Int.DLL" (ByVal wdHandle As Integer, ByVal iFlag As Integer, ByVal iPort As Integer, _
                                                                      ByRef pCurPort As Integer) As Integer

    '/* Function WD_GetMacAddress: Get Device MAC Address. *
    Declare Function WD_GetMacAddress Lib "MIDETRADog-Int.DLL" (ByVal wdHandle As Integer, ByVal pMacAddress() As Byte) As Integer

    '/* Function WD_ResetRebootEthernet: Reset/Reboot Ethernet boardm program MAC, UDP Port, DHCP, Default or Non-Volatile IP if requested. *
    Declare Function WD_ResetRebootEthernet Lib "MIDETRADog-Int.DLL" (ByVal wdHandle As Integer, ByVal iFlag As Integer) As Integer

    '/* Function WD_GetSetUsbSuspendMode: Get or Set The USB Suspend Mode Ignore flag, set a new NV Suspend Time. *
    Declare Function WD_GetSetUsbSuspendMode Lib "MIDETRADog-Int.DLL" (ByVal wdHandle As Integer, ByVal iFlag As Integer, ByVal iSuspTime As Integer, _
                                                                   ByRef pCurFlag As Integer, ByRef pCurSuspTime As Integer) As Integer

End Module
