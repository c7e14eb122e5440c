' Declares persistence of CampoGerador records by integer code: add, update and delete, plus two
' lookups.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary

Public Interface ICampoGeradorDao

    Inherits IDisposable

    Function Adicionar(ByVal parCampo As CampoGerador, ByVal parDatabasePPA As DAODatabase) As Boolean
    Function Atualizar(ByVal parCampo As CampoGerador, ByVal parDatabasePPA As DAODatabase) As Boolean

    ''' <summary>
    ''' This lookup selects by code together with a validity date. The overload below selects by
    ''' code alone.
    ''' </summary>
    Function Obter(ByVal parCodigo As Integer, ByVal parVigencia As DateTime, ByVal parDatabasePPA As DAODatabase) As CampoGerador
    Function Obter(ByVal parCodigo As Integer, ByVal parDatabasePPA As DAODatabase) As CampoGerador

    Function Excluir(ByVal parCodigo As Integer, ByVal parDatabasePPA As DAODatabase) As Boolean

End Interface
