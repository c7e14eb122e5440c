''' <summary>
''' A window message record in the Win32 MSG layout, with the cursor point held as POINTAPI.
''' </summary>
Public Structure MSG
    Dim hWnd As Integer
    Dim message As Integer
    Dim wParam As Integer
    Dim lParam As Integer
    Dim time As Integer
    Dim pt As POINTAPI
End Structure
