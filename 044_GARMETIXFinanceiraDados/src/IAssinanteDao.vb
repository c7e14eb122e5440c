' Declares a single lookup of an Assinante by its integer code.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Interface IAssinanteDao
    Inherits IDisposable

    Function Obter(parCodigo As Integer, parDatabasePPA As DAODatabase) As Assinante
End Interface
