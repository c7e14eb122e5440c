Imports System.Runtime.CompilerServices

''' <summary>
''' The identity a database row receives when it is added: a valid one is above zero.
''' </summary>
Public Module IdentificadorExtensoes

    <Extension()>
    Public Function IsValid(ByVal parId As Integer) As Boolean
        Return parId > 0
    End Function

End Module
