''' <summary>
''' Reads the tickle interval and a log file name through OpenCreateFile, falling back to the
''' default interval when the settings are rejected. It then opens the watchdog board into the
''' shared wdHandle and prints the DLL version and decoded device information. Next it calls
''' WD_GetTempTickle once per interval, printing the tick count and temperature, until a background
''' reader sees a line on standard input. Finally it closes the board. Every failing call is
''' reported through ErrorText. A failed WD_Open ends the process with exit code 1.
''' </summary>
Module WD_Tickle

    Public Sub Main()
        Dim interval As Integer = DefaultTime
        Dim logName As String = DefaultFileName
        OpenCreateFile(interval, logName)
        ' OpenCreateFile hands back -1 for a rejected interval.
        If interval = -1 Then
            interval = DefaultTime
        End If
        Console.WriteLine("Interval: " & interval & " s, file name: " & logName)

        wdStatus = WD_Open(wdHandle)
        If wdStatus <> WD_OK Then
            Console.WriteLine("WD_Open status " & wdStatus & ": " & ErrorText())
            Environment.Exit(1)
        End If

        Dim dllVersion, stat, dipSw, pVer, tick, diag, tempW, tempF As Integer
        WD_GetDllVersion(dllVersion)
        Console.WriteLine("DLL version: " & dllVersion)
        WD_GetDeviceInfo(wdHandle, stat, dipSw, pVer, tick, diag)
        ' Only the low three DIP bits make up the time setting, so a DIP value of 13 prints 5.
        Console.WriteLine("Status: " & stat & ", DIP switch: " & dipSw & " (time setting " & (dipSw And 7) & ")")
        ' pVer packs the software version in bits 4 to 7 and the hardware version in bits 0 to 3,
        ' so 33 (hex 21) prints software 2 and hardware 1.
        Console.WriteLine("Software version: " & ((pVer >> 4) And 15) & ", hardware version: " & (pVer And 15) & _
                          ", diagnostics: " & diag)

        ' A line on standard input stops the tickling; the end of input does not.
        Dim stopped As New Threading.ManualResetEvent(False)
        Dim reader As New Threading.Thread(Sub()
                                               If Console.ReadLine() IsNot Nothing Then stopped.Set()
                                           End Sub)
        ' As a background thread, a ReadLine still waiting does not keep the process alive after
        ' Main returns.
        reader.IsBackground = True
        reader.Start()
        Console.WriteLine("Press Enter to stop.")
        Do
            wdStatus = WD_GetTempTickle(wdHandle, tempW, tempF, tick)
            If wdStatus = WD_OK Then
                ' tempW is in tenths of a degree, so 320 prints 32.0.
                Console.WriteLine("Tickle " & tick & ", internal temperature " & Format(tempW / 10, "0.0") & " C")
            Else
                Console.WriteLine("WD_GetTempTickle status " & wdStatus & ": " & ErrorText())
            End If
        Loop Until stopped.WaitOne(interval * 1000)

        WD_Close(wdHandle)
        Console.WriteLine("Board closed.")
    End Sub

    ' The error text of WD_GetErrorInfoMsg, up to its terminating NUL.
    Function ErrorText() As String
        Dim errorMsg(INFO_ERR_BUFF_MAXSIZE - 1) As Byte
        Dim infoMsg(INFO_ERR_BUFF_MAXSIZE - 1) As Byte
        WD_GetErrorInfoMsg(errorMsg, infoMsg)
        ' Splitting at NUL keeps only the text before the first NUL; a buffer with no NUL comes
        ' back whole.
        Return Text.Encoding.ASCII.GetString(errorMsg).Split(ChrW(0))(0)
    End Function
End Module
