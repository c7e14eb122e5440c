' Declares the handling of movements imported through the GP integration: listing by commitment,
' setting an expense code or entry number, validating, importing, checking for duplicates or for
' any entries on a date, totals, deleting a day's entries and linking IDs. Every member returns a
' value and takes the movement database. ImportarLancamento also takes a CPC database.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

''' <summary>
''' The contract of MovimentoIntegracaoGPServico, as its members implement it.
''' </summary>
Public Interface IMovimentoIntegracaoGPServico
    Inherits IDisposable

    Function ObterListaMovimentosEmpenhos(parcdUnidadeGestora As Short, parNrEmpenho As String, parCdDespesa As Integer, parDataBaseMovto As DAODatabase) As List(Of MovimentoIntegracaoGPViewModel)
    Function AtualizarDespesaEmpenhos(parMovimentoIntegracaoGP As MovimentoIntegracaoGPViewModel, parcdDespesa As Integer, parDataBaseMovto As DAODatabase) As Boolean
    Function AtualizarNumeroLancamento(parID As Integer, parNumeroLancamento As Integer, parDataBaseMovto As DAODatabase) As Boolean
    Function ValidarLancamentosImportados(parCodigoUnidadeGestora As Integer, parDataLancamento As Date, parPeriodoSemLancamentos As Boolean, parDataBaseMovto As DAODatabase) As Boolean
    Function ImportarLancamento(parMovimento As MovimentoIntegracaoGPViewModel, parDataBaseMovto As DAODatabase, parDataBaseCPC As DAODatabase) As Boolean
    Function ExistemLancamentosDuplicados(parCodigoUnidadeGestora As Integer, parDataLancamento As Date, parDataBaseMovto As DAODatabase) As Boolean
    ''' <summary>
    ''' Returns a Boolean and hands back four totals for the date through ByRef parameters:
    ''' commitment, discounts, discount reversals and net.
    ''' </summary>
    Function ObterTotaisImportacao(parDataLancamento As Date, parDataBaseMovto As DAODatabase, ByRef parTotalEmpenho As Decimal, ByRef parTotalDescontos As Decimal, ByRef parTotalDescontosEstornos As Decimal, ByRef parTotalLiquido As Decimal) As Boolean
    Function ExistemLancamentos(parCodigoUnidadeGestora As Integer, parDataLancamento As Date, parConsideraSomenteAtualizados As Boolean, parDataBaseMovto As DAODatabase) As Boolean
    Function Excluir(parCodigoUnidadeGestora As Integer, parDataLancamento As Date, parDataBaseMovto As DAODatabase) As Boolean
    ''' <summary>
    ''' Unlike the other date-based members, this one filters by a Short unit and a date range
    ''' rather than an Integer unit and one date.
    ''' </summary>
    Function AtualizarIDVinculado(parFiltroUG As Short, parDataInicial As Date, parDataFinal As Date, parMovimento As MovimentoIntegracaoGPViewModel, parDataBaseMovto As DAODatabase) As Boolean

End Interface
