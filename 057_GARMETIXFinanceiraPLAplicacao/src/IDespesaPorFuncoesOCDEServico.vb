' Declares a disposable contract that reads DespesaPorFuncoesOCDEViewModel rows for a date range
' and UG group, and builds a report container from a current and a previous exercise range.
Imports System.Collections.Generic
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Interface IDespesaPorFuncoesOCDEServico
    Inherits IDisposable

    Function Obter(parDtInicial As Date, parDtFinal As Date, parGrupoUG As String, parDatabaseCPE As DAODatabase,
                   parPrefixoPPA As String) As ICollection(Of DespesaPorFuncoesOCDEViewModel)

    ''' <summary>
    ''' Takes two CPE databases, one for the current exercise and one for the previous exercise's
    ''' date range.
    ''' </summary>
    Function GerarContainer(parExercicio As Integer, parTipoRelatorio As Integer, parDtInicial As Date, parDtFinal As Date, parDtInicialExercicioAnterior As Date,
                            parDtFinalExercicioAnterior As Date, parGrupoUG As String, parDatabaseCPE As DAODatabase, parDatabaseCPEExercicioAnterior As DAODatabase, parPrefixoPPA As String) As SULibrary.clsContainer

End Interface
