''' <summary>
''' Collects error messages grouped by file name in a two-level container, where each outer row
''' holds a file name and an inner container of message rows. MontaCampos must run before every
''' method except PossuiLogErro, which alone tolerates an uncreated container.
''' </summary>
Public Class clsLog

    Private containerLogErros As SULibrary.clsContainer

    Public Sub LimpaLog()
        containerLogErros.DeleteAll()
    End Sub

    Public Sub MontaCampos()
        containerLogErros = New SULibrary.clsContainer
        containerLogErros.AddField("nomeArquivo", SULibrary.enuContainerDataType.tString)
        containerLogErros.AddField("containerMemErro", SULibrary.enuContainerDataType.tObject)
    End Sub

    Public Function PossuiLogErro() As Boolean
        Return (Not containerLogErros Is Nothing AndAlso containerLogErros.Count > 0)
    End Function

    Public Function AquivoPossuiLogErro(pNomeArquivo As String) As Boolean
        ' The filter is built by quoting the name in single quotes.
        Dim vLocateStr As String = "nomeArquivo='" & pNomeArquivo & "'"
        Return containerLogErros.LocateWhere(vLocateStr, True)
    End Function

    Public Sub AddMemError(pNomeArquivo As String, pMemErro As String)
        Dim vContainerErros As SULibrary.clsContainer
        If AquivoPossuiLogErro(pNomeArquivo) Then
            ' AddMemError reads the inner container right after the search, relying on the matched
            ' row being current.
            vContainerErros = containerLogErros.FieldByName("containerMemErro").AsObject
        Else
            vContainerErros = New SULibrary.clsContainer
            vContainerErros.AddField("memErro", SULibrary.enuContainerDataType.tString)
            ' The new row is inserted first so the following field assignments land on it.
            containerLogErros.Insert()
            containerLogErros.FieldByName("nomeArquivo").asString = pNomeArquivo
            containerLogErros.FieldByName("containerMemErro").AsObject = vContainerErros
        End If
        vContainerErros.Insert()
        vContainerErros.FieldByName("memErro").AsString = pMemErro
    End Sub

    Public Function GetContainerLog() As SULibrary.clsContainer
        Return containerLogErros
    End Function

End Class
