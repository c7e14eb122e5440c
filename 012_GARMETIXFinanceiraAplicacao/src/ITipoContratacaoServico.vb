' Declares a disposable read service for TipoContratacaoViewModel by Short code or as a listing.
Imports VBLibrary

Public Interface ITipoContratacaoServico
    Inherits IDisposable

    Function Obter(ByVal parCodigo As Short, ByVal parDataBasePA As DAODatabase) As TipoContratacaoViewModel
    Function Consultar(ByVal parDatabasePA As DAODatabase) As TipoContratacaoViewModel

End Interface
