' Private text helpers for the SICOM generator: one strips trailing line breaks from a file, the
' other swaps accented letters for plain ones.
Imports GP.DAO.ServicorDB
Imports System.IO
Imports SUGeral
Imports System.String
Imports GP.Comum

Partial Friend Class clsSicom2022
    Implements ISicomGera

#Region "Métodos Privados"

    Private Function funRemoveUltimaQuebraLinhaArquivo(ByVal parnmArquivo As String) As Boolean
        Try
            Dim lstrTexto As String = System.IO.File.ReadAllText(parnmArquivo)
            If lstrTexto.EndsWith(Environment.NewLine) Then

                System.IO.File.WriteAllText(parnmArquivo, lstrTexto.TrimEnd(""))
                ' Trims every trailing CR and LF, not just one, so several blank lines at the end
                ' go too.
                System.IO.File.WriteAllText(parnmArquivo, lstrTexto.TrimEnd(Environment.NewLine.ToCharArray))

            End If

            Return True
        Catch ex As Exception
            ' Any failure, such as a missing file, yields False instead of throwing.
            Return False
        End Try
    End Function


    Private Function retiraAcentuacao(ByVal texto As String) As String
        Dim x As Byte, c As Integer
        c = Len(texto)
        For i = 1 To c
            ' Both lists align by position; "é" is 33rd, and the 33rd plain letter is "e".
            x = InStr(1, "ÀÁÂÃÄÅÇÈÉÊËÌÍÎÏÒÓÔÕÖÙÚÛÜàáâãäåçèéêëìíîïòóôõöùúûü", Mid(texto, i, 1))
            If x > 0 Then Mid(texto, i, 1) = Mid("AAAAAACEEEEIIIIOOOOOUUUUaaaaaaceeeeiiiiooooouuuu", x, 1)
        Next
        retiraAcentuacao = texto
    End Function
#End Region

End Class
