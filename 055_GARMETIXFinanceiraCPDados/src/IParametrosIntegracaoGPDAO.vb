' Declares add, update, read and version-increment operations for ParametrosIntegracaoGP. Obter
' and IncrementarVersao take only the database argument, so no key selects the record.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary


Public Interface IParametrosIntegracaoGPDAO
    Inherits IDisposable

    Function Adicionar(ByVal parParametro As ParametrosIntegracaoGP, ByVal parDatabaseCPC As DAODatabase) As Boolean
    Function Atualizar(ByVal parParametro As ParametrosIntegracaoGP, ByVal parDatabaseCPC As DAODatabase) As Boolean
    Function Obter(ByVal parDatabaseCPC As DAODatabase) As ParametrosIntegracaoGP
    Function IncrementarVersao(ByVal parDatabaseCPC As DAODatabase) As Boolean


End Interface
