' Value structures whose field order and widths follow the Win32 POINT, STARTUPINFO,
' PROCESS_INFORMATION, RECT and MSG layouts, so native calls can read or fill them by position;
' reordering or retyping a field shifts every later one. MSG embeds a POINTAPI by value.
Option Strict Off
Option Explicit On

Public Structure POINTAPI
    Dim X As Integer
    Dim Y As Integer
End Structure 'POINTAPI

Public Structure STARTUPINFO
    ''' <summary>
    ''' Win32 expects cb to hold this structure's byte size before the call.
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
End Structure 'STARTUPINFO

Public Structure PROCESS_INFORMATION
    Dim hProcess As Integer
    Dim hThread As Integer
    Dim dwProcessID As Integer
    Dim dwThreadID As Integer
End Structure 'PROCESS_INFORMATION

Public Structure RECT
    Dim Left As Integer
    Dim Top As Integer
    Dim Right As Integer
    Dim Bottom As Integer
End Structure 'RECT

Public Structure MSG
    Dim hWnd As Integer
    Dim message As Integer
    Dim wParam As Integer
    Dim lParam As Integer
    Dim time As Integer
    Dim pt As POINTAPI
End Structure 'MSG
