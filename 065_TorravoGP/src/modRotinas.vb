''' <summary>
''' The GP's shared routines module, as each of the suite's systems has one: its single instances
''' (glbRotinas, glbGenericas), the last error code, the Win32 declarations the screens call
''' unqualified, and IsNull, SendKeys and supTrataErro under the names the VB6 code used.
''' </summary>
Public Module modRotinas

    Public glbGenericas As New SULibrary.clsGenericas
    Public glbRotinas As New clsRotinas
    Public glbErro As Integer
    Public glbInd As Short

    Public Declare Function GetComputerName Lib "kernel32" Alias "GetComputerNameA" (ByVal lpBuffer As String, ByRef nSize As Integer) As Integer
    Public Declare Function GetCursorPos Lib "user32" (ByRef lpPoint As POINTAPI) As Integer
    Public Declare Function GetFocus Lib "user32" () As Integer
    Public Declare Function GetKeyState Lib "user32" (ByVal nVirtKey As Integer) As Short
    Public Declare Function GetMenu Lib "user32" (ByVal hWnd As Integer) As Integer
    Public Declare Function GetMenuItemCount Lib "user32" (ByVal hMenu As Integer) As Integer
    Public Declare Function GetMenuString Lib "user32" Alias "GetMenuStringA" (ByVal hMenu As Integer, ByVal wIDItem As Integer, ByVal lpString As String, ByVal nMaxCount As Integer, ByVal wFlag As Integer) As Integer
    Public Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Public Declare Function GetSubMenu Lib "user32" (ByVal hMenu As Integer, ByVal nPos As Integer) As Integer
    Public Declare Function GetVersion Lib "kernel32" () As Integer
    Public Declare Function GetWindowLong Lib "user32" Alias "GetWindowLongA" (ByVal hWnd As Integer, ByVal nIndex As Integer) As Integer
    Public Declare Function HtmlHelp Lib "hhctrl.ocx" Alias "HtmlHelpA" (ByVal hwndCaller As Integer, ByVal pszFile As String, ByVal uCommand As Integer, ByVal dwData As Integer) As Integer
    Public Declare Function PeekMessage Lib "user32" Alias "PeekMessageA" (ByRef lpMsg As MSG, ByVal hWnd As Integer, ByVal wMsgFilterMin As Integer, ByVal wMsgFilterMax As Integer, ByVal wRemoveMsg As Integer) As Integer
    Public Declare Function SetParent Lib "user32" (ByVal hWndChild As Integer, ByVal hWndNewParent As Integer) As Integer
    Public Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (ByVal hWnd As Integer, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer
    Public Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer

    ''' <summary>VB6's IsNull: True for a database null (or Nothing), through the library's test.</summary>
    Public Function IsNull(ByVal Value As Object) As Boolean
        Return SULibrary.modSUSQL.supIsNull(Value)
    End Function

    ''' <summary>VB's Day, which the Day enum of System.Windows.Forms (imported by the project) would
    ''' hide from the calls Day(date).</summary>
    Public Function Day(ByVal DateValue As Date) As Integer
        Return DateAndTime.Day(DateValue)
    End Function

    ''' <summary>VB's SendKeys, through the library's.</summary>
    Public Sub SendKeys(ByVal parString As String, Optional ByVal parWait As Boolean = False)
        SULibrary.modSULIB.supSendKeys(parString, parWait)
    End Sub

    ''' <summary>The library's error report (shown, logged); True when the caller is to stop.</summary>
    Public Function supTrataErro(ByVal parErr As ErrObject, Optional ByVal parRotina As Object = Nothing) As Boolean
        Return SULibrary.modSULIB.supTrataErro(parErr, parRotina)
    End Function

End Module
