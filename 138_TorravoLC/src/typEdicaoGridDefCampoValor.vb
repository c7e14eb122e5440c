''' <summary>
''' One field and value pair for a grid cell, with its tooltip text.
''' </summary>
Public Structure typEdicaoGridDefCampoValor
    Dim Campo As String
    Dim Valor As String
    Dim ToolTip As String
End Structure
