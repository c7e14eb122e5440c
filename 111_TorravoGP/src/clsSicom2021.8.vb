' Helpers that strip trailing line breaks from a text file and swap accented Latin letters in a
' string for plain ones.
Partial Friend Class clsSicom2021
    Implements ISicomGera
    Private Function funRemoveUltimaQuebraLinhaArquivo(parnmArquivo As String) As Boolean
        Try
            Dim varquivo As String = System.IO.File.ReadAllText(parnmArquivo)

            If varquivo.EndsWith(System.Environment.NewLine) Then
                System.IO.File.WriteAllText(parnmArquivo, varquivo.TrimEnd(New Char(0) {}))

                ' This write replaces the one above and removes every trailing CR and LF
                ' character, not just one newline.
                System.IO.File.WriteAllText(parnmArquivo,
                                            varquivo.TrimEnd(System.Environment.NewLine.ToCharArray()))
            End If
            Return True
        Catch ex As Exception
            ' A read or write failure gives False instead of an exception.
            Return False
        End Try
    End Function

    Private Function retiraAcentuacao(texto As String) As String
        Dim qtde As Integer
        Dim temp As Byte
        qtde = Len(texto)
        i = 1
        Do While i <= qtde
            ' InStr gives the 1-based position in the accented list, or 0. Both lists align by
            ' position, so "Ç" at 7 maps to "C" at 7.
            temp = InStr(1, "ÀÁÂÃÄÅÇÈÉÊËÌÍÎÏÒÓÔÕÖÙÚÛÜàáâãäåçèéêëìíîïòóôõöùúûü", Mid(texto, i, 1), vbBinaryCompare)
            If temp > 0 Then
                ' Mid assignment changes the character in place, so the length stays the same.
                Mid(texto, i, 1) = Mid("AAAAAACEEEEIIIIOOOOOUUUUaaaaaaceeeeiiiiooooouuuu", temp, 1)
            End If
            i = i + 1
        Loop

        Return texto
    End Function
End Class
