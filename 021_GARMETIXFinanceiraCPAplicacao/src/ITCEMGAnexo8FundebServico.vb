' Declares a disposable service that, for the same unit-list string, date range and movement
' database, returns either the raw entry rows or the assembled report view model.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio.Entidade
Imports System.Collections.Generic
Imports VBLibrary

Public Interface ITCEMGAnexo8FundebServico
    Inherits IDisposable

    Function ObterLancamentos(parListacdUnidadeGestora As String, parDataInicial As Date, parDataFinal As Date, parDatabaseMvto As DAODatabase) As ICollection(Of TCEMGAnexo8FundebLancamentoViewModel)
    Function GerarRelatorio(parListacdUnidadeGestora As String, parDataIncial As Date, parDataFinal As Date, parDatabaseMvto As DAODatabase) As TCEMGAnexo8FundebViewModel

End Interface
