''' <summary>
''' One minutes-book entry: date, book number and page number, all as text.
''' </summary>
Public Structure glbRegistroAtas
    Dim dtAtaRA As String
    Dim dsNumeroLivroRA As String
    Dim dsNumeroFolhaRA As String
End Structure
