' Declares add, update and read operations for ParametrosIntegracaoPM. Obter takes no key, only
' the database argument, and implementers must also be disposable.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary


Public Interface IParametrosIntegracaoPMDAO
    Inherits IDisposable

    Function Adicionar(ByVal parParametro As ParametrosIntegracaoPM, ByVal parDatabaseCPC As DAODatabase) As Boolean
    Function Atualizar(ByVal parParametro As ParametrosIntegracaoPM, ByVal parDatabaseCPC As DAODatabase) As Boolean
    Function Obter(ByVal parDatabaseCPC As DAODatabase) As ParametrosIntegracaoPM
End Interface
