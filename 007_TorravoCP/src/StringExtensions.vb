' Tells whether a string consists only of one or more digits; an empty string gives False.
Imports System.Text.RegularExpressions

Public Module StringExtensions

    <System.Runtime.CompilerServices.Extension()>
    Public Function EhSomenteNumeros(aString As String) As Boolean

        Return Regex.IsMatch(aString, "^\d+$")

    End Function

End Module
