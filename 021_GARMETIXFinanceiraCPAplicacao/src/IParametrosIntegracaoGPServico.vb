' Declares the storage of the GP integration parameters in a CPC database. Add and update also
' receive the movement database, and Obter takes no key, so it yields one parameter set per CPC
' database. ImportarExercicioAnterior takes the previous exercise's CPC database and the current
' one. IncrementarVersao works on CPC alone.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary

''' <summary>
''' The contract of ParametrosIntegracaoGPServico, as its members implement it.
''' </summary>
Public Interface IParametrosIntegracaoGPServico
    Inherits IDisposable

    Function Adicionar(parParametro As ParametrosIntegracaoGPViewModel, parDataBaseCPC As DAODatabase, parDatabaseMovto As DAODatabase) As Boolean
    Function Atualizar(parParametro As ParametrosIntegracaoGPViewModel, parDataBaseCPC As DAODatabase, parDatabaseMovto As DAODatabase) As Boolean
    Function Obter(parDataBaseCPC As DAODatabase) As ParametrosIntegracaoGPViewModel
    Function ImportarExercicioAnterior(parDatabaseCPCAnterior As DAODatabase, parDatabaseCPC As DAODatabase) As Boolean
    Function IncrementarVersao(parDatabaseCPC As DAODatabase) As Boolean

End Interface
