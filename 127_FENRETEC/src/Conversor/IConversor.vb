' Generic contract that converts a single D item into an L.
Namespace Conversor
Public Interface IConversor(Of D, L)
    Function Converter(ByVal Item As D) As L
End Interface
End Namespace
