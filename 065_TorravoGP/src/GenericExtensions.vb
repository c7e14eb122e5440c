' Returns the value unchanged unless it is Nothing; the result is Object, so callers cast.
Imports System.Runtime.CompilerServices

Public Module GenericExtensions
    <Extension()>
    Public Function GetValueOrDefault(Of T)(ByVal value As T, ByVal defaultValue As Object) As Object
        If value Is Nothing Then
            Return defaultValue
        Else
            Return value
        End If
    End Function
End Module
