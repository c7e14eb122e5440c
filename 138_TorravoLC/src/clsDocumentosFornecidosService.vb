''' <summary>
''' Declares the class with no members, so it adds no behavior.
''' </summary>
Public Class clsDocumentosFornecidosService
End Class
