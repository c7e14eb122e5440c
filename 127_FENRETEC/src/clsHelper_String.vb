' Cleans strings character by character and reshapes a compact date. Accent removal maps each
' character by its position in a source list to the same position in a target list. The digit and
' alphanumeric filters build a new string from only the listed characters. FormatDate turns
' yyyyMMdd text into yyyy-MM-dd, or returns empty text when parsing fails.
Imports System.Globalization

Public Class clsHelper_String

    Private Function RemoveCaractere(ByVal parProcurar As String, ByVal parTrocarPor As String, ByVal parConteudo As String) As String
        Dim intIndice As Integer
        Dim bytIndice1 As Byte
        For intIndice = 1 To Len(parConteudo)
            ' InStr gives the 1-based position of the character in parProcurar, or 0 when it is
            ' absent, and that position indexes parTrocarPor, so both lists must stay aligned
            ' character for character.
            bytIndice1 = InStr(1, parProcurar, Mid(parConteudo, intIndice, 1), vbBinaryCompare)

            ' The Mid statement overwrites one character of the local copy in place, so "Ação"
            ' becomes "Acao" while the length is kept.
            If bytIndice1 > 0 Then Mid(parConteudo, intIndice, 1) = Mid(parTrocarPor, bytIndice1, 1)
        Next
        Return parConteudo
    End Function

    Public Function RemoveAcentos(ByVal parString As String) As String
        Return RemoveCaractere("ÀÁÂÃÄÅÇÈÉÊËÌÍÎÏÒÓÔÕÖÙÚÛÜàáâãäåçèéêëìíîïòóôõöùúûü", "AAAAAACEEEEIIIIOOOOOUUUUaaaaaaceeeeiiiiooooouuuu", parString)
    End Function

    Public Function RemoveNaoDigitos(ByVal parString As String) As String
        Dim strConteudo As String = ""

        For I As Integer = 1 To Len(parString)
            ' Binary compare keeps only ASCII 0 to 9; "12.345-6" gives "123456".
            If InStr("0123456789", Mid(parString, I, 1), vbBinaryCompare) > 0 Then strConteudo &= Mid(parString, I, 1)
        Next
        Return strConteudo
    End Function

    Public Function RemoveNaoAlfanumerico(ByVal parString As String) As String
        Dim strConteudo As String = ""

        For I As Integer = 1 To Len(parString)
            ' Text compare lets lowercase letters match the uppercase list, and the trailing space
            ' in the list keeps spaces, so "Ab c-1" gives "Ab c1".
            If InStr("0123456789ABCDEFGHIJKLMNOPQRSTUVXWYZ ", Mid(parString, I, 1), vbTextCompare) > 0 Then strConteudo &= Mid(parString, I, 1)
        Next
        Return strConteudo
    End Function

    Public Shared Function FormatDate(ByVal str As String) As String
        Dim valorPattenFormatDate As String = str
        Dim valorFormatDate As String = String.Empty
        Dim date1 As Date

        ' Only exactly eight digits in year, month, day order parse; input with separators or an
        ' invalid day yields String.Empty.
        If Date.TryParseExact(valorPattenFormatDate, "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, date1) Then

            valorFormatDate = date1.ToString("yyyy-MM-dd")

        End If
        Return valorFormatDate
    End Function

End Class
