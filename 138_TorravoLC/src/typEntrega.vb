''' <summary>
''' One delivery: material, date and quantity, all kept as text.
''' </summary>
Public Structure typEntrega
    Dim Material As String
    Dim dtEntrega As String
    Dim qtdeEntrega As String
End Structure
