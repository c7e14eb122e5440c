''' <summary>
''' Structures shaped like the Win32 RECT, MSG, POINT, PROCESS_INFORMATION and STARTUPINFO records,
''' with handles and pointer-sized members declared as 32-bit Integer.
''' </summary>
Public Structure RECT
    Dim Left As Integer
    Dim Top As Integer
    Dim Right As Integer
    Dim Bottom As Integer
End Structure

Public Structure MSG
    Dim hWnd As Integer
    Dim message As Integer
    Dim wParam As Integer
    Dim lParam As Integer
    Dim time As Integer
    ''' <summary>
    ''' MSG embeds POINTAPI by value; POINTAPI is declared afterwards, which Visual Basic allows.
    ''' </summary>
    Dim pt As POINTAPI
End Structure
Public Structure POINTAPI
    Dim X As Integer
    Dim Y As Integer
End Structure
Public Structure PROCESS_INFORMATION
    Dim hProcess As Integer
    Dim hThread As Integer
    Dim dwProcessID As Integer
    Dim dwThreadID As Integer
End Structure
Public Structure STARTUPINFO
    ''' <summary>
    ''' In the Win32 STARTUPINFO this field must hold the structure's size in bytes before it is
    ''' passed to the system.
    ''' </summary>
    Dim cb As Integer
    Dim lpReserved As String
    Dim lpDesktop As String
    Dim lpTitle As String
    Dim dwX As Integer
    Dim dwY As Integer
    Dim dwXSize As Integer
    Dim dwYSize As Integer
    Dim dwXCountChars As Integer
    Dim dwYCountChars As Integer
    Dim dwFillAttribute As Integer
    Dim dwFlags As Integer
    Dim wShowWindow As Short
    Dim cbReserved2 As Short
    Dim lpReserved2 As Integer
    Dim hStdInput As Integer
    Dim hStdOutput As Integer
    Dim hStdError As Integer
End Structure
