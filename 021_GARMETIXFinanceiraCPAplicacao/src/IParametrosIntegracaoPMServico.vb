' Declares the PM integration parameters through a single Salvar rather than separate add and
' update, plus a keyless Obter from the CPC database. ImportarExercicioAnterior takes the previous
' and current CPC databases plus the movement database. It inherits IDisposable.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

''' <summary>
''' The contract of ParametrosIntegracaoPMServico, as its members implement it.
''' </summary>
Public Interface IParametrosIntegracaoPMServico
    Inherits IDisposable

    Function Salvar(parParametro As ParametrosIntegracaoPMViewModel, parDataBaseCPC As VBLibrary.DAODatabase, parDataBaseMvto As DAODatabase) As Boolean
    Function Obter(parDataBaseCPC As VBLibrary.DAODatabase) As ParametrosIntegracaoPMViewModel
    Function ImportarExercicioAnterior(parDatabaseAnteriorCPC As DAODatabase, parDatabaseAtualCPC As DAODatabase, parDatabaseMvto As DAODatabase) As Boolean

End Interface
