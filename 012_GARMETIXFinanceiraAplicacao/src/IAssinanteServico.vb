' Declares a disposable lookup of one signatory by integer code.
Imports VBLibrary

Public Interface IAssinanteServico
    Inherits IDisposable

    Function Obter(parCodigo As Integer, parDatabasePPA As DAODatabase) As AssinanteViewModel
End Interface
