' Declares disposable storage of MovimentoIntegracaoGP entries on a movement database. It covers
' per-commitment reads and updates, adding entries, value and number updates, and checks and
' deletion by managing unit and posting date. It also provides a totals read and updates of a
' linked id over a date range.
Imports System.Collections.Generic
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary

Public Interface IMovimentoIntegracaoGPDao

    Inherits IDisposable

    Function ObterListaMovimentosEmpenhos(parcdUnidadeGestora As Short, parNrEmpenho As String, parCdDespesa As Integer, parDataBaseMovto As DAODatabase) As List(Of MovimentoIntegracaoGP)
    Function AtualizarDespesaEmpenhos(parMovimentoIntegracaoGP As MovimentoIntegracaoGP, parcdDespesa As Integer, parDataBaseMovto As DAODatabase) As Boolean
    Function AtualizarNumeroLancamento(parID As Integer, parNumeroLancamento As Integer, parDataBaseMovto As DAODatabase) As Boolean

    ''' <summary>
    ''' Looks up an entry by passing an existing MovimentoIntegracaoGP as the key, rather than
    ''' separate fields.
    ''' </summary>
    Function Obter(parMovimentoIntegracaoGP As MovimentoIntegracaoGP, parDataBaseMovto As DAODatabase) As MovimentoIntegracaoGP

    Function Adicionar(parMovimentoIntegracaoGP As MovimentoIntegracaoGP, parDataBaseMovto As DAODatabase) As Boolean

    Function AtualizarValorLancamento(parMovimentoIntegracaoGP As MovimentoIntegracaoGP, parDataBaseMovto As DAODatabase) As Boolean

    ''' <summary>
    ''' Checks for duplicates, checks for postings and deletes, all scoped by managing unit and
    ''' posting date. The existence check can be limited to updated postings only.
    ''' </summary>
    Function ExistemLancamentosDuplicados(parCodigoUnidadeGestora As Integer, parDataLancamento As DateTime, parDataBaseMovto As DAODatabase) As Boolean
    ''' <summary>
    ''' The Boolean is returned separately, and the four totals are written into the caller's
    ''' variables: commitment, discounts, reversed discounts and net.
    ''' </summary>
    Function ObterTotaisImportacao(parDataLancamento As DateTime, parDataBaseMovto As DAODatabase, ByRef parTotalEmpenho As Decimal, ByRef parTotalDescontos As Decimal, ByRef parTotalDescontosEstornos As Decimal, ByRef parTotalLiquido As Decimal) As Boolean
    Function ExistemLancamentos(parCodigoUnidadeGestora As Integer, parDataLancamento As DateTime, parConsideraSomenteAtualizados As Boolean, parDataBaseMovto As DAODatabase) As Boolean
    Function Excluir(parCodigoUnidadeGestora As Integer, parDataLancamento As DateTime, parDataBaseMovto As DAODatabase) As Boolean

    ''' <summary>
    ''' Updates the linked id of entries filtered by a Short managing unit and an
    ''' inclusive-or-exclusive date range that the implementation defines.
    ''' </summary>
    Function AtualizarIDVinculado(parFiltroUG As Short, parDataInicial As Date, parDataFinal As Date, parMovimentoIntegracaoGP As MovimentoIntegracaoGP, parDataBaseMovto As DAODatabase) As Boolean

End Interface
