''' <summary>
''' Identifies a bank account by bank, agency and account code plus a name. Bank and agency are
''' Integer here, while the reconciliation and balance objects hold them as Short.
''' </summary>
Public Class ContaBancariaDTO
    Public Property CODIGO_BANCO As Integer
    Public Property CODIGO_AGENCIA_BANCARIA As Integer
    Public Property CODIGO_CONTA_BANCARIA As String
    Public Property NOME_CONTA As String
    Public Sub New()

    End Sub
    Public Sub New(ByVal cdBanco As Int32, ByVal cdAgenciaBancaria As Int32, ByVal cdContaBancaria As String, ByVal nomeConta As String)
        Me.CODIGO_BANCO = cdBanco
        Me.CODIGO_AGENCIA_BANCARIA = cdAgenciaBancaria
        Me.CODIGO_CONTA_BANCARIA = cdContaBancaria
        Me.NOME_CONTA = nomeConta
    End Sub
End Class
