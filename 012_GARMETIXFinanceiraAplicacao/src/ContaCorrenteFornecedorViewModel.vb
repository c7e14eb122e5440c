''' <summary>
''' Holds a supplier's bank account details and builds a display label from them, adding each check
''' digit after a hyphen only when that digit is not blank.
''' </summary>
Public Class ContaCorrenteFornecedorViewModel

    Public Property CodigoUnidadeGestora As Integer
    Public Property CodigoFornecedor As Integer
    Public Property CodigoBanco As Integer
    Public Property CodigoAgencia As Integer
    Public Property DigitoAgencia As String = ""
    Public Property NumeroContaCorrente As Decimal
    Public Property DigitoContaCorrente As String = ""
    Public Property TipoContaCorrente As Integer
    Public Property idDepositoIdentificado As Integer
    Public Property CodigoDepositoIdentificado As String = ""
    Public Property Padrao As String = ""

    Public ReadOnly Property Descricao As String
        Get
            ' For example, CodigoAgencia 1234 with DigitoAgencia "5" gives "1234-5", while a
            ' Nothing, empty or whitespace digit leaves just "1234"; the account number follows
            ' the same rule.
            Dim agencia As String = CodigoAgencia & If(Not String.IsNullOrWhiteSpace(DigitoAgencia), "-" & DigitoAgencia, String.Empty)
            Dim contaCorrente As String = NumeroContaCorrente & If(Not String.IsNullOrWhiteSpace(DigitoContaCorrente), "-" & DigitoContaCorrente, String.Empty)
            Return String.Format("Agência: {0}   C/C: {1}", agencia, contaCorrente)
        End Get
    End Property

End Class
