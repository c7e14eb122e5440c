''' <summary>
''' Plain data holder with four auto-properties and no logic; unset strings stay Nothing and the
''' integers stay zero.
''' </summary>
Public Class ContaBancariaViewModel

    Public Property CODIGO_BANCO As Integer
    Public Property CODIGO_AGENCIA_BANCARIA As Integer
    Public Property CODIGO_CONTA_BANCARIA As String
    Public Property NOME_CONTA As String

End Class
