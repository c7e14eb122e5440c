''' <summary>
''' Holds the balance of one bank account, identified by bank, agency and account code. Bank and
''' agency are Short here, while the account object keeps them as Integer.
''' </summary>
Public Class SaldoBancarioDTO
    Public Property CODIGO_BANCO As Short
    Public Property CODIGO_AGENCIA_BANCARIA As Short
    Public Property CODIGO_CONTA_BANCARIA As String
    Public Property VALOR_SALDO As Decimal

    Public Sub New()

    End Sub


    Public Sub New(ByVal cdBanco As Short, ByVal cdAgenciaBancaria As Short, ByVal cdContaBancaria As String, ByVal vlrSaldo As Decimal)
        Me.CODIGO_BANCO = cdBanco
        Me.CODIGO_AGENCIA_BANCARIA = cdAgenciaBancaria
        Me.CODIGO_CONTA_BANCARIA = cdContaBancaria
        Me.VALOR_SALDO = vlrSaldo
    End Sub
End Class
