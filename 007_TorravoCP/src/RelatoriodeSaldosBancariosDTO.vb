' Plain data holder whose public fields describe one line of a bank balance report: fund source,
' application, ledger account and bank account, plus previous, current, bank, ledger and
' reconciliation amounts.
Imports VBLibrary

Public Class RelatoriodeSaldosBancariosDTO

    Public Data As Date
    Public cdGrupoAssunto As Integer
    Public dsGrupoAssunto As String
    Public cdFonteRecAgrupamento As Integer
    Public cdFonteRecurso As Integer
    Public dsFonteRecurso As String
    Public cdGrupoFonteRecurso As Integer
    Public dsGrupoFonteRecurso As String
    Public cdAplicacao As String
    Public nmAplicacao As String
    Public cdContacontabil As Integer
    Public dsContaContabil As String
    Public cdBanco As Integer
    Public cdContaCorrente As String
    Public dgContaCorrente As String
    Public vlSaldoAnterior As Decimal
    Public vlSaldoAtual As Decimal
    Public vlSaldonoBanco As Decimal
    Public vlSaldoContabil As Decimal
    ''' <summary>
    ''' Nothing here derives this from vlSaldonoBanco and vlSaldoContabil. The code that fills the
    ''' object must set it.
    ''' </summary>
    Public vlDifBancoContabil As Decimal
    Public vlSaldoAnteriorConc As Decimal
    Public vlSaldoAtualConc As Decimal
    Public vlConciliado As Decimal
    Public vlAConciliar As Decimal
    Public inGrupoCaixa As Boolean

End Class
