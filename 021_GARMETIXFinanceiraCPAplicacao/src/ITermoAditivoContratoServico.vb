' Declares a disposable service for contract addendums that updates, removes or lists them against
' a caller-supplied database.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio.Entidade
Imports System.Collections.Generic
Imports VBLibrary

Public Interface ITermoAditivoContratoServico
    Inherits IDisposable

    Function Atualizar(parTermoAditivo As TermoAditivoContratoViewModel, parDataBasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' Removal identifies an addendum by unit, contract year, contract number and addendum number
    ''' together.
    ''' </summary>
    Function Remover(parUnidadeGestora As Integer, parAnoContrato As Integer, parNumeroContrato As String, parNumeroTermoAditivo As String, parDataBasePPA As DAODatabase) As Boolean
    Function ObterTodos(parDataBasePPA As DAODatabase) As ICollection(Of TermoAditivoContratoViewModel)

End Interface
