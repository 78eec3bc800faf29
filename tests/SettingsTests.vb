<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Job 1: WD_Tickle.wdc in the current folder.
Public Class SettingsTests
    ''' <summary>
    ''' The text OpenCreateFile writes when no usable settings exist: the version line, interval 2,
    ''' an empty line and a line of 18 spaces.
    ''' </summary>
    Const Defaults As String = "Ver 1.0" & vbLf & "2" & vbLf & vbLf & "                  " & vbLf

    ' Runs OpenCreateFile in a new temp folder holding the given settings file (Nothing: none).
    Private Shared Function Read(content As String, ByRef interval As Integer, ByRef name As String) As String
        Dim dir As String = Directory.CreateTempSubdirectory().FullName
        Dim before As String = Directory.GetCurrentDirectory()
        Directory.SetCurrentDirectory(dir)
        Try
            If content IsNot Nothing Then File.WriteAllText("WD_Tickle.wdc", content)
            interval = 7
            name = "unchanged"
            OpenCreateFile(interval, name)
            Return File.ReadAllText("WD_Tickle.wdc").Replace(vbCr, "")
        Finally
            Directory.SetCurrentDirectory(before)
        End Try
    End Function

    <Fact>
    Public Sub ReadsValidSettingsAndWritesDefaultsOtherwise()
        Dim interval As Integer, name As String = Nothing
        Dim valid As String = "Ver 1.0" & vbLf & "50" & vbLf & "notes.txt" & vbLf

        Assert.Equal(valid, Read(valid, interval, name))
        Assert.Equal(50, interval)
        Assert.Equal("notes.txt", name)

        Assert.Equal(Defaults, Read(Nothing, interval, name))
        Assert.Equal(7, interval)
        Assert.Equal("unchanged", name)

        ' A wrong version line rewrites the defaults and leaves the interval untouched.
        Assert.Equal(Defaults, Read("Ver 2.0" & vbLf & "10" & vbLf & "notes.txt" & vbLf, interval, name))
        Assert.Equal(7, interval)

        ' A rejected interval comes back as -1, and a longer old file leaves no tail behind.
        Assert.Equal(Defaults, Read("Ver 1.0" & vbLf & "51" & vbLf & "a-much-longer-file-name-than-the-defaults.txt" & vbLf, interval, name))
        Assert.Equal(-1, interval)
        Assert.Equal(Defaults, Read("Ver 1.0" & vbLf & "fast" & vbLf & "notes.txt" & vbLf, interval, name))
        Assert.Equal(-1, interval)
    End Sub
End Class
