' Job 2: the built program, started as the README starts it, in a folder of its own.
Public Class StartTests
    ''' <summary>
    ''' Runs the built program in a new temp folder with a 2-second settings file and redirected
    ''' input and output; when noDevice is set, WD_STUB_NO_DEVICE makes WD_Open fail.
    ''' </summary>
    Private Shared Function Start(noDevice As Boolean) As Process
        Dim dir As String = Directory.CreateTempSubdirectory().FullName
        File.WriteAllText(Path.Combine(dir, "WD_Tickle.wdc"), "Ver 1.0" & vbLf & "2" & vbLf & "notes.txt" & vbLf)
        Dim info As New ProcessStartInfo("dotnet", Path.Combine(AppContext.BaseDirectory, "TorbeRel.dll"))
        info.WorkingDirectory = dir
        info.RedirectStandardInput = True
        info.RedirectStandardOutput = True
        If noDevice Then info.Environment("WD_STUB_NO_DEVICE") = "1"
        Return Process.Start(info)
    End Function

    <Fact>
    Public Sub TicklesUntilEnterAndFailsWithoutBoard()
        Using program As Process = Start(False)
            Dim ticks As New List(Of Integer)
            Do While ticks.Count < 2
                Dim line As String = program.StandardOutput.ReadLine()
                Assert.NotNull(line)
                ' Splitting "Tickle N, internal …" at spaces and commas puts N at index 1.
                If line.StartsWith("Tickle ") Then ticks.Add(CInt(line.Split(" "c, ","c)(1)))
            Loop
            Assert.True(ticks(1) > ticks(0))
            ' An empty line still counts as a line, so the reader sets the event and the loop
            ' ends.
            program.StandardInput.WriteLine()
            Assert.Contains("Board closed.", program.StandardOutput.ReadToEnd())
            Assert.True(program.WaitForExit(10000))
            Assert.Equal(0, program.ExitCode)
        End Using

        Using program As Process = Start(True)
            ' Without a board, Main prints status 3 with its error text and exits through
            ' Environment.Exit(1).
            Assert.Contains("WD_Open status 3: WD_DEVICE_NOT_FOUND", program.StandardOutput.ReadToEnd())
            Assert.True(program.WaitForExit(10000))
            Assert.Equal(1, program.ExitCode)
        End Using
    End Sub
End Class
