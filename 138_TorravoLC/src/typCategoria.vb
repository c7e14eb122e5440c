''' <summary>
''' A category held as a code and a name, both strings.
''' </summary>
Public Structure typCategoria
    Dim cdCategoria As String
    Dim nmCategoria As String
End Structure
