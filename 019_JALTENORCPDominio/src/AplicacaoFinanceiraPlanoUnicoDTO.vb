''' <summary>
''' Carries one financial investment row for an accounting account: the account code, its
''' current-account number as text, and the amounts invested, redeemed and earned, all as Decimal.
''' </summary>
Public Class AplicacaoFinanceiraPlanoUnicoDTO

    Public Sub New()

    End Sub

    Public Sub New(ByVal cdContaContabil As String, ByVal cdContaCorrenteContabil As Int16, ByVal vlrAplicado As Decimal, ByVal vlrResgatado As Decimal, ByVal vlrRendimento As Decimal)
        Me.CODIGO_CONTA_CONTABIL = cdContaContabil
        ' The Int16 argument is stored as text, so 7 becomes "7".
        Me.CONTA_CORRENTE_CONTABIL = CStr(cdContaCorrenteContabil)
        Me.VALOR_APLICADO = vlrAplicado
        Me.VALOR_RESGATADO = vlrResgatado
        Me.VALOR_RENDIMENTO = vlrRendimento
    End Sub

    Public Property CODIGO_CONTA_CONTABIL() As String
    Public Property CONTA_CORRENTE_CONTABIL() As String
    Public Property VALOR_APLICADO() As Decimal
    Public Property VALOR_RESGATADO() As Decimal
    Public Property VALOR_RENDIMENTO() As Decimal

End Class
