''' <summary>
''' Data holder; CODIGO_BANCO and CODIGO_AGENCIA_BANCARIA are Short, so values above 32767 cannot be
''' stored.
''' </summary>
Public Class SaldoBancarioViewModel

    Public Property CODIGO_BANCO As Short
    Public Property CODIGO_AGENCIA_BANCARIA As Short
    Public Property CODIGO_CONTA_BANCARIA As String
    Public Property VALOR_SALDO As Decimal

End Class
