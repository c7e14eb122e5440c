''' <summary>
''' Appends timestamped lines to two text logs, one beside the executable and one in the folder held
''' in clsBO_ParametrosSistema.enderecoArquivoXML. Each Initialize method deletes its matching file
''' so later writes start fresh, and each Write call opens its file for append, writes one line and
''' closes it, so no writer stays open between calls.
''' </summary>
Public Class clsHelper_Log

    Private Function GetFileName()
        ' A backslash is added only when the folder does not already end with one, so "C:\App" and
        ' "C:\App\" both give the same file path.
        Return Application.StartupPath & IIf(Right(Application.StartupPath, 1) <> "\", "\", "") & "Log.txt"
    End Function

    Private Function GetFileNameCriticasInternas()
        Return clsBO_ParametrosSistema.enderecoArquivoXML & IIf(Right(clsBO_ParametrosSistema.enderecoArquivoXML, 1) <> "\", "\", "") & "CriticasInternas.txt"
    End Function

    Public Sub Initialize()
        If My.Computer.FileSystem.FileExists(GetFileName()) Then My.Computer.FileSystem.DeleteFile(GetFileName())
    End Sub

    Public Sub InitializeCriticasInternas()
        If My.Computer.FileSystem.FileExists(GetFileNameCriticasInternas()) Then My.Computer.FileSystem.DeleteFile(GetFileNameCriticasInternas())
    End Sub

    Public Sub Write(ByVal parLog As String)
        ' The True argument appends, so the file is created on first use and grows until
        ' Initialize deletes it.
        With My.Computer.FileSystem.OpenTextFileWriter(GetFileName, True)
            .WriteLine("[" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "] " & parLog)
            .Close()
        End With
    End Sub

    Public Sub WriteCriticasInternas(ByVal parLog As String)
        With My.Computer.FileSystem.OpenTextFileWriter(GetFileNameCriticasInternas, True)
            .WriteLine("[" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "] " & parLog)
            .Close()
        End With
    End Sub
End Class
