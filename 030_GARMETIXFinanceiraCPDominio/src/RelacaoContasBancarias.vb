' Mutable record pairing a contabil account and level with its description and the bank, agencia
' and conta corrente data, each set through an auto-implemented property.
Imports GARMETIX.Financeira.Dominio

Public Class RelacaoContasBancarias
    Inherits Core.EntidadeBase(Of RelacaoContasBancarias)

    Public Property cdContaContabil() As Integer
    Public Property cdNivelContabil() As String
    Public Property dsConta() As String
    Public Property dsFuncao() As String
    Public Property cdBanco() As Short
    Public Property nmBanco() As String
    Public Property cdAgencia() As String
    Public Property dgAgencia() As String
    Public Property cdContaCorrente() As String
    Public Property dgContaCorrente() As String


    Public Overrides Function EhValido() As Boolean
        Throw New NotImplementedException
    End Function
End Class
