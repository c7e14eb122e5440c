''' <summary>
''' A screen point made of two Integer coordinates, as held inside MSG.
''' </summary>
Public Structure POINTAPI
    Dim X As Integer
    Dim Y As Integer
End Structure
