Imports System.IO
Module File_IO
    Dim fname As String = "WD_Tickle.wdc"

    ''' <summary>
    ''' Reads three lines (type tag, time, file name). If the file is missing, unreadable or has the
    ''' wrong tag, the defaults are written and the sub returns without assigning rettime or
    ''' retfname, so the caller's values stay as they were.
    ''' </summary>
    Public Sub OpenCreateFile(ByRef rettime As Integer, ByRef retfname As String)
        Dim fileRead As Boolean = False
        Dim st As String = Nothing
        Dim filetime As String = Nothing
        Dim filefname As String = Nothing

        If File.Exists(fname) Then
            Dim file1 As FileStream = New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim tr1 As StreamReader = New StreamReader(file1)

            Try
                st = tr1.ReadLine
                filetime = tr1.ReadLine
                filefname = tr1.ReadLine

                fileRead = True
            Catch ex As Exception
                fileRead = False
            End Try
            tr1.Close()

        End If

        If (fileRead = False) Then
            WriteNewFile(DefaultTime, DefaultFileName)
            Exit Sub
        End If
        ' An empty file leaves st as Nothing, which VB compares as an empty string, so it fails
        ' this check.
        If st <> FileType Then
            WriteNewFile(DefaultTime, DefaultFileName)
            Exit Sub
        End If

        Dim tmptime As Integer = -1
        If IsNumeric(filetime) Then

            tmptime = filetime
            ' Only whole values from 2 to 50 inclusive are kept. For example, "1" or "51" becomes
            ' -1.
            If tmptime < 2 Or tmptime > 50 Then
                tmptime = -1
            End If
        End If

        ' Even when the defaults are rewritten here, the caller still receives -1 and the file
        ' name that was read.
        If tmptime = -1 Then
            WriteNewFile(DefaultTime, DefaultFileName)
        End If
        rettime = tmptime
        retfname = filefname
    End Sub

    Public Function WriteNewFile(ByVal defTime As String, ByVal defFName As String) As Boolean
        ' FileMode.Create truncates any existing file, so all three lines are replaced.
        Dim file As FileStream = New FileStream(fname, FileMode.Create, FileAccess.Write)
        Dim writ As StreamWriter = New StreamWriter(file)
        WriteNewFile = False
        Try
            writ.WriteLine(FileType)
            writ.WriteLine(defTime)
            writ.WriteLine(defFName)
            ' An empty name is followed by an extra line of spaces.
            If defFName = "" Then
                writ.WriteLine("                  ")
            End If
            WriteNewFile = True
        Catch ex As Exception
            WriteNewFile = False
        End Try
        writ.Close()
    End Function

    Public Const FileType As String = "Ver 1.0"
    Public Const DefaultTime As String = "2"
    Public Const DefaultFileName As String = ""
End Module
