' Declares disposable persistence for ParametrosIntegracaoPP. Records are keyed by a Short unit
' code for Obter, Remover and RemoverStatusPendente, and ObterTodos returns a List. Adicionar and
' Atualizar declare their parameters without ByVal, which VB treats as ByVal anyway.
Imports System.Collections.Generic
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary


Public Interface IParametrosIntegracaoPPDAO
    Inherits IDisposable

    Function Adicionar(parParametro As ParametrosIntegracaoPP, parDatabaseCPC As DAODatabase) As Boolean
    Function Atualizar(parParametro As ParametrosIntegracaoPP, parDatabaseCPC As DAODatabase) As Boolean
    Function Obter(ByVal parCdUG As Short, ByVal parDatabaseCPC As DAODatabase) As ParametrosIntegracaoPP
    Function Remover(ByVal parCdUG As Short, ByVal parDatabaseCPC As DAODatabase) As Boolean
    Function RemoverStatusPendente(ByVal parCdUG As Short, ByVal parDatabaseCPC As DAODatabase) As Boolean
    Function ObterTodos(ByVal parDatabaseCPC As DAODatabase) As List(Of ParametrosIntegracaoPP)
    ''' <summary>
    ''' Unlike the other members, this one runs against a parDatabasePPODBC argument. It takes a
    ''' path string plus the Short unit and exercise that identify the target.
    ''' </summary>
    Function AtualizarIntegracaoPP(ByVal parcdUnidadeGestora As Short, ByVal parExercicio As Short, ByVal parCaminhoCPODBC As String,
                             ByVal parDatabasePPODBC As DAODatabase) As Boolean
End Interface
