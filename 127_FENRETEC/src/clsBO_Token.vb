' Stores one token string in Token.txt in the application's startup folder. Write deletes any
' existing file before writing, so the file always holds just the latest token. Read returns the
' file's first line, or "" when there is no file.
Imports System.IO

Public Class clsBO_Token

    Private Function GetFileName()
        ' A "\" is added only when StartupPath does not already end with one, so the file name is
        ' never joined with a doubled separator.
        GetFileName = Application.StartupPath & IIf(Right$(Application.StartupPath, 1) <> "\", "\", "") & "Token.txt"
    End Function

    Function Read() As String
        If File.Exists(GetFileName) = True Then
            Dim locReader As StreamReader = My.Computer.FileSystem.OpenTextFileReader(GetFileName)
            ' Only the first line is returned. An empty file makes ReadLine return Nothing.
            Read = locReader.ReadLine
            locReader.Close()
        Else
            Read = ""
        End If
    End Function

    Sub Write(ByVal parToken As String)
        If My.Computer.FileSystem.FileExists(GetFileName) Then
            ' The writer below opens in append mode, so deleting first is what stops an old token
            ' from staying above the new one.
            My.Computer.FileSystem.DeleteFile(GetFileName)
        End If

        Dim locReader As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(GetFileName, True)

        locReader.WriteLine(parToken)
        locReader.Close()
    End Sub
End Class
