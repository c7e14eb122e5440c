' Declares a disposable read service for TipoDocumentoViewModel by Integer code or as a listing.
Imports VBLibrary

Public Interface ITipoDocumentoServico
    Inherits IDisposable

    Function Obter(ByVal parCodigo As Integer, ByVal parDataBaseMovto As DAODatabase) As TipoDocumentoViewModel
    Function Consultar(ByVal parDataBaseMovto As DAODatabase) As TipoDocumentoViewModel
End Interface
