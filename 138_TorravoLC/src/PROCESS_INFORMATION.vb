''' <summary>
''' Handles and ids of a started process and its main thread, in Win32 layout.
''' </summary>
Public Structure PROCESS_INFORMATION
    Dim hProcess As Integer
    Dim hThread As Integer
    Dim dwProcessID As Integer
    Dim dwThreadID As Integer
End Structure
