' Formats decimal amounts as strings with exactly two places and a dot separator.
Imports System.Math
Imports SU
Imports SU.BancoDados
Imports SU.Extensions
Imports SU.Versao
Imports SU.Utilitarios
Imports SU.Utilitarios.Arquivos
Imports SUTexto.Utilitarios
Imports SUTexto

Partial Class frmSiprevGeraXML
    Inherits frmBase

    Private Function TratarValorDecimal(ByVal valor As Decimal) As String
        ' The current culture may write a comma, e.g. 12.5 gives "12,50" then "12.50"; the pattern
        ' has no group separators to disturb.
        Return String.Format("{0:0.00}", valor).Replace(",", ".")
    End Function

End Class
