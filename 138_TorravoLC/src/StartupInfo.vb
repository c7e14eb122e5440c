''' <summary>
''' Mirrors the Win32 STARTUPINFO record used when starting a process. cb holds the record size, and
''' dwFlags tells which position, size, fill, show and handle fields apply.
''' </summary>
Public Structure STARTUPINFO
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
