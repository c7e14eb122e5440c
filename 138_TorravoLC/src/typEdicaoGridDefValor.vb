''' <summary>
''' Holds a single string value of a grid definition.
''' </summary>
Public Structure typEdicaoGridDefValor
    Dim Valor As String
End Structure
