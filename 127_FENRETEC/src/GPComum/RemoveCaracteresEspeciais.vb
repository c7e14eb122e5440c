' Three independent text cleaners: one strips accents, one turns CRLF into spaces, and one drops
' punctuation.
Imports System.Text.RegularExpressions
Namespace GPComum
Public Class RemoveCaracteresEspeciais

#Region "Remove acentuação "
    Public Function removeAcentos(ByVal parTexto As String) As String
        Dim qtdeCaracteres As Integer
        Dim strAux As String
        strAux = parTexto
        Dim caracterAtual As Byte
        qtdeCaracteres = Len(strAux)

        For i As Integer = 1 To qtdeCaracteres
            ' The position found in the accented string picks the letter at the same position in
            ' the plain one, so "é" at 33 becomes the "e" at 33.
            caracterAtual = InStr(1, "ÀÁÂÃÄÅÇÈÉÊËÌÍÎÏÒÓÔÕÖÙÚÛÜàáâãäåçèéêëìíîïòóôõöùúûü", Mid(strAux, i, 1))
            If caracterAtual > 0 Then
                Mid(strAux, i, 1) = Mid("AAAAAACEEEEIIIIOOOOOUUUUaaaaaaceeeeiiiiooooouuuu", caracterAtual, 1)
            End If
        Next i

        Return strAux
    End Function
#End Region
#Region "Remove quebra de linha"


    Public Function removePulaLinha(ByVal parTexto As String) As String

        While (InStr(parTexto, ControlChars.CrLf) > 0)
            parTexto = Replace(parTexto, ControlChars.CrLf, " ")
        End While
        Return parTexto
    End Function
#End Region
#Region "Remove caracteres especiais (;:)"
    Public Function removeCaracteresEspeciais(ByVal parTexto As String) As String
        ' This keeps digits, letters, whitespace and the listed accented letters in either case.
        ' "ü" is removed here, but removeAcentos turns it into "u", so call order matters.
        Dim regex As Regex = New Regex("(?i)[^0-9a-záéíóúàèìòùâêîôûãõç\s]")
        Return regex.Replace(parTexto, "")
    End Function
#End Region
End Class
End Namespace
