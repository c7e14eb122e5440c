''' <summary>
''' Holds a single table column name and nothing else.
''' </summary>
Public Structure glbTotalCampo
    Dim nmCampoTabela As String
End Structure
