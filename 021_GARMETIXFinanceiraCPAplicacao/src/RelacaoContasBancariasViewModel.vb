''' <summary>
''' Flat row describing a bank account and its ledger account. Agency and account numbers, and their
''' dg counterparts, are strings, so any leading zeros are kept.
''' </summary>
Public Class RelacaoContasBancariasViewModel

    Public Property cdContaContabil() As Int32
    Public Property cdNivelContabil() As String
    Public Property dsConta() As String
    Public Property dsFuncao() As String
    Public Property cdBanco() As Int16
    Public Property nmBanco() As String
    Public Property cdAgencia() As String
    Public Property dgAgencia() As String
    Public Property cdContaCorrente() As String
    Public Property dgContaCorrente() As String

End Class
