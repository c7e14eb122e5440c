''' <summary>
''' Validates a processo judicial number. After dots and hyphens are removed it needs 20 characters:
''' a 7-digit part, 2 check digits, a 4-digit year and a 7-digit tail. The check digits must equal
''' 98 minus a mod-97 remainder, and any parse error or null input yields False.
''' </summary>
Public NotInheritable Class Validacoes
    Public Shared Function ValidarNumeroProcessoJudicial(numeroProcessoJudicial As String) As Boolean
        Try
            Dim strNumeroProcessoJudicial As String = numeroProcessoJudicial.Replace(".", String.Empty)
            strNumeroProcessoJudicial = strNumeroProcessoJudicial.Replace("-", String.Empty)

            If strNumeroProcessoJudicial.Length <> 20 Then Return False

            Dim parte1 As String = strNumeroProcessoJudicial.Substring(0, 7)
            Dim digito As String = strNumeroProcessoJudicial.Substring(7, 2)
            Dim ano As String = strNumeroProcessoJudicial.Substring(9, 4)
            Dim parte2 As String = strNumeroProcessoJudicial.Substring(13, 7)

            ' For example, with parte1 1, ano 2020 and parte2 0: resto1 = 12020 mod 97 = 89,
            ' resto2 = 89000000000 mod 97 = 19, so digito must be 79.
            Dim resto1 As Long = (CLng(parte1) * 10000 + CInt(ano)) Mod 97
            Dim resto2 As Long = ((resto1 * 1000000000) + (CLng(parte2) * 100)) Mod 97

            Return (98 - resto2) = CInt(digito)
        Catch
            Return False
        End Try
    End Function
End Class
