' Disposable contract for the RelatorioQuebraOrdemCronologica report: ObterLancamentos returns the
' entry rows for a filter, GerarRelatorio takes the same filter plus parUnidadeGestora and an ST
' handle and returns the report view model, and ObterInformacoesRelatorio takes no arguments.
Imports VBLibrary
Imports System
Imports System.Collections.Generic

Public Interface IRelatorioQuebraOrdemCronologicaServico
    Inherits IDisposable

    Function ObterInformacoesRelatorio() As RelatorioQuebraOrdemCronologicaViewModel
    Function ObterLancamentos(ByVal parListacdUnidadeGestora As String, ByVal parFonteRecurso As Int32, ByVal parCodigoAplicacao As Int32, ByVal parcdOrdemCronologica As Int32, ByVal parDataInicial As Date, ByVal parDataFinal As Date, ByVal parPrefixoPPA As String, ByVal parDatabasePPA As DAODatabase, ByVal parDatabaseCPC As DAODatabase, ByVal parDatabaseMvto As DAODatabase) As ICollection(Of RelatorioQuebraOrdemCronologicaLancamentoViewModel)
    ''' <summary>
    ''' Apart from the leading parUnidadeGestora and the trailing parDatabaseST, its arguments
    ''' follow ObterLancamentos in the same order.
    ''' </summary>
    Function GerarRelatorio(ByVal parUnidadeGestora As String, ByVal parListacdUnidadeGestora As String, ByVal parFonteRecurso As Int32, ByVal parCodigoAplicacao As Int32, ByVal parcdOrdemCronologica As Int32, ByVal parDataInicial As Date, ByVal parDataFinal As Date, ByVal parPrefixoPPA As String, ByVal parDatabasePPA As DAODatabase, ByVal parDatabaseCPC As DAODatabase, ByVal parDatabaseMvto As DAODatabase, ByVal parDatabaseST As DAODatabase) As RelatorioQuebraOrdemCronologicaViewModel
End Interface
