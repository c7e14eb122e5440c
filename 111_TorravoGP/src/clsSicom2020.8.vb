' Private helpers for file generation: one strips trailing line breaks from a file, the other
' replaces accented letters with plain ones.
Imports System.IO

Partial Friend Class clsSicom2020
    Implements ISicomGera

#Region "Métodos Privados"

    Private Function funRemoveUltimaQuebraLinhaArquivo(parnmArquivo As String) As Boolean
        Try
            ' removendo nova linha do final do arquivo
            Dim text As String = System.IO.File.ReadAllText(parnmArquivo)
            If text.EndsWith(Environment.NewLine) Then
                System.IO.File.WriteAllText(parnmArquivo, text.TrimEnd(vbNullChar))
                ' TrimEnd drops every trailing CR and LF, not only the last pair.
                System.IO.File.WriteAllText(parnmArquivo, text.TrimEnd(Environment.NewLine.ToCharArray()))
            End If
            Return True
        Catch ex As Exception
            ' Read or write errors yield False instead of throwing.
            Return False
        End Try
    End Function

    Private Function retiraAcentuacao(ByVal texto As String) As String

        Dim A As Byte

        For i = 1 To Len(texto)
            ' The match position indexes the parallel plain string, e.g. "É" at 9 gives "E";
            ' binary compare keeps case and unlisted characters stay.
            A = InStr(1, "ÀÁÂÃÄÅÇÈÉÊËÌÍÎÏÒÓÔÕÖÙÚÛÜàáâãäåçèéêëìíîïòóôõöùúûü", Mid$(texto, i, 1), vbBinaryCompare)
            If A > 0 Then Mid$(texto, i, 1) = Mid$("AAAAAACEEEEIIIIOOOOOUUUUaaaaaaceeeeiiiiooooouuuu", A, 1)
        Next i

        retiraAcentuacao = texto

    End Function

#End Region

End Class
