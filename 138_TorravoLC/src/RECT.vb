''' <summary>
''' A rectangle given by its four edge coordinates, in Win32 RECT order.
''' </summary>
Public Structure RECT
    Dim Left As Integer
    Dim Top As Integer
    Dim Right As Integer
    Dim Bottom As Integer
End Structure
