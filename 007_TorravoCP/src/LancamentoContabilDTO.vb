''' <summary>
''' Plain data holder passed to Lancar, checked by LancamentoValidacao and posted by the legacy
''' adapter. It pairs a debit account and a credit account with their indicators and carries the
''' amount, document and history details; its string fields start as empty strings rather than
''' Nothing.
''' </summary>
Public Class LancamentoContabilDTO
    Public cdUnidadeGestora As Short
    Public dtMovimento As Date
    Public idLancamento As Integer
    Public cdContaContabilDebito As Integer
    Public indSuperavitDebito As String = ""
    Public cdContaContabilCredito As Integer
    Public indSupervitCredito As String = ""
    Public nrDocumento As Integer
    Public dtDocumento As String = ""
    Public vlLancamento As Decimal
    Public cdHistorico As Short
    Public dsComplementoHistorico As String = ""
    Public nrArtigoCaixa As Integer
    Public inImplantacaoSaldo As Boolean
    Public cdFonteRecurso As Integer
    Public cdFonteRecurso2 As Integer

    Public cdAplicacao As Integer
    Public cdAplicacao2 As Integer

    Public idSistema As Integer
    Public cdHistoricoSistema As Short
End Class
