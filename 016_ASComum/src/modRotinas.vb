' Provides project-wide Win32 API declarations, constant sets for keys, message boxes, printing
' and document automation, shared global objects, and thin wrappers over SULibrary and VBLibrary.
' As a Public Module, its members can be called unqualified from anywhere in the project, and its
' fields exist once for the whole process. The declarations bind ANSI entry points with Integer
' handles and ByVal String buffers. A caller must therefore allocate the buffer before the call
' and cut the result to the returned length. The wrappers forward their arguments, adding only the
' debugger stop in supTrataErro and the empty-string test in fugValidaDiretorio.
Imports System.Runtime.InteropServices

Public Module modRotinas

    ''' <summary>
    ''' These instances are created once when the module initializes and are reached through these
    ''' names by the whole project, so replacing one changes it for every caller.
    ''' </summary>
    Public glbGenericas As New SULibrary.clsGenericas
    Public glbRotinas As New clsRotinas
    ''' <summary>
    ''' glbErro and glbInd are process-wide mutable state that any code may read or write, so their
    ''' values depend on the order of calls across the project.
    ''' </summary>
    Public glbErro As Integer

    Public glbInd As Short

    ''' <summary>
    ''' Each process and thread handle that CreateProcessA returns in PROCESS_INFORMATION must be
    ''' closed here, or it stays open for the life of the program.
    ''' </summary>
    Public Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer
    ''' <summary>
    ''' Pass NORMAL_PRIORITY_CLASS as dwCreationFlags. Then wait on the process handle with
    ''' WaitForSingleObject, read the result with GetExitCodeProcess, and close both handles with
    ''' CloseHandle.
    ''' </summary>
    Public Declare Function CreateProcessA Lib "kernel32" (ByVal lpApplicationName As String, ByVal lpCommandLine As String, ByVal lpProcessAttributes As Integer, ByVal lpThreadAttributes As Integer, ByVal bInheritHandles As Integer, ByVal dwCreationFlags As Integer, ByVal lpEnvironment As Integer, ByVal lpCurrentDirectory As String, ByRef lpStartupInfo As STARTUPINFO, ByRef lpProcessInformation As PROCESS_INFORMATION) As Integer
    Public Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
    Public Declare Function FindWindowEx Lib "user32" Alias "FindWindowExA" (ByVal hWnd1 As Integer, ByVal hWnd2 As Integer, ByVal lpsz1 As String, ByVal lpsz2 As String) As Integer
    ''' <summary>
    ''' nSize is in-out: it goes in as the buffer length and comes back as the number of characters
    ''' written, so trim lpBuffer to that count.
    ''' </summary>
    Public Declare Function GetComputerName Lib "kernel32" Alias "GetComputerNameA" (ByVal lpBuffer As String, ByRef nSize As Integer) As Integer
    Public Declare Function GetCursorPos Lib "user32" (ByRef lpPoint As POINTAPI) As Integer
    Public Declare Function GetExitCodeProcess Lib "kernel32" (ByVal hProcess As Integer, ByRef lpExitCode As Integer) As Integer
    Public Declare Function GetFocus Lib "user32" () As Integer
    ''' <summary>
    ''' The result is a Short whose high bit is set, making the value below zero, while the key is
    ''' down; nVirtKey takes the KEY_ codes declared below.
    ''' </summary>
    Public Declare Function GetKeyState Lib "user32" (ByVal nVirtKey As Integer) As Short
    Public Declare Function GetMenu Lib "user32" (ByVal hWnd As Integer) As Integer
    Public Declare Function GetMenuItemCount Lib "user32" (ByVal hMenu As Integer) As Integer
    Public Declare Function GetMenuItemID Lib "user32" (ByVal hMenu As Integer, ByVal nPos As Integer) As Integer
    ''' <summary>
    ''' With wFlag set to MF_BYPOSITION, wIDItem is read as a zero-based position, the same kind of
    ''' index that GetSubMenu and GetMenuItemID take as nPos.
    ''' </summary>
    Public Declare Function GetMenuString Lib "user32" Alias "GetMenuStringA" (ByVal hMenu As Integer, ByVal wIDItem As Integer, ByVal lpString As String, ByVal nMaxCount As Integer, ByVal wFlag As Integer) As Integer
    Public Declare Function GetMessage Lib "user32" Alias "GetMessageA" (ByRef lpMsg As MSG, ByVal hWnd As Integer, ByVal wMsgFilterMin As Integer, ByVal wMsgFilterMax As Integer) As Integer
    Public Declare Function GetModuleFileName Lib "kernel32" Alias "GetModuleFileNameA" (ByVal hModule As Integer, ByVal lpFileName As String, ByVal nSize As Integer) As Integer
    Public Declare Function GetParent Lib "user32" (ByVal hWnd As Integer) As Integer
    ''' <summary>
    ''' Returns the number of characters copied without the terminating null. For example, a
    ''' Space(255) buffer with nSize 255 and a result of 5 holds the value in Left(buffer, 5).
    ''' </summary>
    Public Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Public Declare Function GetProfileString Lib "kernel32" Alias "GetProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer) As Integer
    Public Declare Function GetSubMenu Lib "user32" (ByVal hMenu As Integer, ByVal nPos As Integer) As Integer
    ''' <summary>
    ''' When wUnique is 0 the system picks the name and creates the empty file; lpTempFileName must
    ''' be preallocated large enough for a full path.
    ''' </summary>
    Public Declare Function GetTempFileName Lib "kernel32" Alias "GetTempFileNameA" (ByVal lpszPath As String, ByVal lpPrefixString As String, ByVal wUnique As Integer, ByVal lpTempFileName As String) As Integer
    Public Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" (ByVal nBufferLength As Integer, ByVal lpBuffer As String) As Integer
    Public Declare Function GetTickCount Lib "kernel32" () As Integer
    Public Declare Function GetVersion Lib "kernel32" () As Integer
    Public Declare Function GetVersionEx Lib "kernel32" Alias "GetVersionExA" (ByRef lpVersionInformation As OSVERSIONINFOEX) As Integer
    Public Declare Function GetWindow Lib "user32" (ByVal hWnd As Integer, ByVal wCmd As Integer) As Integer
    Public Declare Function GetWindowLong Lib "user32" Alias "GetWindowLongA" (ByVal hWnd As Integer, ByVal nIndex As Integer) As Integer
    Public Declare Function GetWindowModuleFileName Lib "user32" Alias "GetWindowModuleFileNameA" (ByVal hModule As Integer, ByVal lpFileName As String, ByVal nSize As Integer) As Integer
    Public Declare Function GetWindowRect Lib "user32" (ByVal hWnd As Integer, ByRef lpRect As RECT) As Integer

    ''' <summary>
    ''' cch counts the terminating null, so size the buffer as GetWindowTextLength(hWnd) + 1. For
    ''' example, a 4-character caption needs cch 5 and returns 4.
    ''' </summary>
    Public Declare Function GetWindowText Lib "user32" Alias "GetWindowTextA" (ByVal hWnd As Integer, ByVal lpString As String, ByVal cch As Integer) As Integer
    Public Declare Function GetWindowTextLength Lib "user32" Alias "GetWindowTextLengthA" (ByVal hWnd As Integer) As Integer

    Public Declare Function HtmlHelp Lib "hhctrl.ocx" Alias "HtmlHelpA" (ByVal hwndCaller As Integer, ByVal pszFile As String, ByVal uCommand As Integer, ByVal dwData As Integer) As Integer

    Public Declare Function OpenFile Lib "kernel32" (ByVal lpFileName As String, ByRef lpReOpenBuff As OFSTRUCT, ByVal wStyle As Integer) As Integer
    ''' <summary>
    ''' Unlike GetMessage, this returns at once. With WM_KEYFIRST and WM_KEYLAST as the filter and
    ''' PM_REMOVE, it takes only messages &amp;H100 through &amp;H108 inclusive out of the queue.
    ''' </summary>
    Public Declare Function PeekMessage Lib "user32" Alias "PeekMessageA" (ByRef lpMsg As MSG, ByVal hWnd As Integer, ByVal wMsgFilterMin As Integer, ByVal wMsgFilterMax As Integer, ByVal wRemoveMsg As Integer) As Integer
    Public Declare Function ReleaseCapture Lib "user32" () As Integer
    Public Declare Function SetCapture Lib "user32" (ByVal hWnd As Integer) As Integer
    Public Declare Function SetFocusAPI Lib "user32" Alias "SetFocus" (ByVal hWnd As Integer) As Integer
    Public Declare Function SetMessageQueue Lib "user32" (ByVal cMessagesMax As Integer) As Integer
    Public Declare Function SetParent Lib "user32" (ByVal hWndChild As Integer, ByVal hWndNewParent As Integer) As Integer
    ''' <summary>
    ''' nIndex also takes negative values such as GWW_HWNDPARENT; the return value is the previous
    ''' value stored at that index.
    ''' </summary>
    Public Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (ByVal hWnd As Integer, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer
    Public Declare Function StretchBlt Lib "gdi32" (ByVal hDC As Integer, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hSrcDC As Integer, ByVal XSrc As Integer, ByVal ySrc As Integer, ByVal nSrcWidth As Integer, ByVal nSrcHeight As Integer, ByVal dwRop As Integer) As Integer
    ''' <summary>
    ''' Returns WAIT_TIMEOUT if dwMilliseconds lapse first; with INFINITE it returns only once the
    ''' object is signalled.
    ''' </summary>
    Public Declare Function WaitForSingleObject Lib "kernel32" (ByVal hHandle As Integer, ByVal dwMilliseconds As Integer) As Integer
    Public Declare Function WinHelp Lib "user32" Alias "WinHelpA" (ByVal hWnd As Integer, ByVal lpHelpFile As String, ByVal wCommand As Integer, ByVal dwData As Integer) As Integer
    ''' <summary>
    ''' Passing Nothing as lpKeyName deletes the whole section, and passing Nothing as lpString
    ''' deletes just the key.
    ''' </summary>
    Public Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    Public Declare Function WriteProfileString Lib "kernel32" Alias "WriteProfileStringA" (ByVal lpszSection As String, ByVal lpszKeyName As String, ByVal lpszString As String) As Integer

    ''' <summary>
    ''' These are Windows virtual-key codes, as taken by GetKeyState. The function keys rise by one
    ''' from KEY_F1 = 112, so KEY_F3 is 114.
    ''' </summary>
    Public Const KEY_BACK As Short = 8
    Public Const KEY_DELETE As Short = 46
    Public Const KEY_DOWN As Short = 40
    Public Const KEY_END As Short = 35
    Public Const KEY_ESCAPE As Short = 27
    Public Const KEY_F1 As Short = 112
    Public Const KEY_F2 As Short = 113
    Public Const KEY_F3 As Short = 114
    Public Const KEY_HOME As Short = 36
    Public Const KEY_LEFT As Short = 37
    Public Const KEY_RETURN As Short = 13
    Public Const KEY_RIGHT As Short = 39
    Public Const KEY_TAB As Short = 9
    Public Const KEY_UP As Short = 38

    ''' <summary>
    ''' These are the button codes a message box returns. Compare a result against these, not
    ''' against the MB_ flags, because the values overlap: IDOK and MB_OKCANCEL are both 1.
    ''' </summary>
    Public Const IDABORT As Short = 3
    Public Const IDCANCEL As Short = 2
    Public Const IDIGNORE As Short = 5
    Public Const IDNO As Short = 7
    Public Const IDOK As Short = 1
    Public Const IDRETRY As Short = 4
    Public Const IDYES As Short = 6

    ''' <summary>
    ''' Style flags are summed into one value: buttons in the low digit, icon in the next, default
    ''' button in the third. For example, MB_YESNO + MB_ICONQUESTION + MB_DEFBUTTON2 = &amp;H4 +
    ''' &amp;H20 + &amp;H100 = &amp;H124. MB_OK, MB_APPLMODAL and MB_DEFBUTTON1 are zero, so they
    ''' apply whenever nothing else is chosen.
    ''' </summary>
    Public Const MB_ABORTRETRYIGNORE As Short = &H2
    Public Const MB_APPLMODAL As Short = &H0
    Public Const MB_DEFBUTTON1 As Short = &H0
    Public Const MB_DEFBUTTON2 As Short = &H100
    Public Const MB_DEFBUTTON3 As Short = &H200
    Public Const MB_ICONEXCLAMATION As Short = &H30
    Public Const MB_ICONINFORMATION As Short = &H40
    Public Const MB_ICONQUESTION As Short = &H20
    Public Const MB_ICONSTOP As Short = &H10
    Public Const MB_OK As Short = &H0
    Public Const MB_OKCANCEL As Short = &H1
    Public Const MB_RETRYCANCEL As Short = &H5
    Public Const MB_SYSTEMMODAL As Short = &H1000
    Public Const MB_YESNO As Short = &H4
    Public Const MB_YESNOCANCEL As Short = &H3

    ''' <summary>
    ''' Same value, 16, as FileAttribute.Directory.
    ''' </summary>
    Public Const ATTR_DIRECTORY As Short = 16

    ''' <summary>
    ''' Font-dialog flags, combined with Or. They are typed Integer because CF_FORCEFONTEXIST,
    ''' 65536, is above the Short maximum of 32767.
    ''' </summary>
    Public Const CF_ANSIONLY As Integer = 1024
    Public Const CF_EFFECTS As Integer = 256
    Public Const CF_FIXEDPITCHONLY As Integer = 16384
    Public Const CF_FORCEFONTEXIST As Integer = 65536
    Public Const CF_PRINTERFONTS As Integer = 2
    Public Const CF_SHOWHELP As Integer = 4

    Public Const COPY_PEN As Short = 13

    Public Const DLG_FONT As Short = 4
    Public Const MODAL As Short = 1
    ''' <summary>
    ''' These type codes reuse small numbers found in other groups, so DB_BOOLEAN and DB_DENYWRITE
    ''' are both 1. A value is only meaningful together with the group it came from.
    ''' </summary>
    Public Const DB_BOOLEAN As Short = 1
    Public Const DB_BYTE As Short = 2
    Public Const DB_CURRENCY As Short = 5
    Public Const DB_DATE As Short = 8
    Public Const DB_DENYWRITE As Short = 1
    Public Const DB_DOUBLE As Short = 7
    Public Const DB_INTEGER As Short = 3
    Public Const DB_LONG As Short = 4
    Public Const DB_LONGBINARY As Short = 11
    Public Const DB_MEMO As Short = 12
    Public Const DB_SINGLE As Short = 6
    Public Const DB_TEXT As Short = 10

    Public Const DB_KEYDUPLICADA As Short = &HBCE
    Public Const DB_REGDELETADO As Short = &HC5F
    Public Const DB_REGMODIFICADO As Short = &HC7D

    ''' <summary>
    ''' HELP and HELP_TABELA equal KEY_F1 and KEY_F2 (&amp;H70 = 112, &amp;H71 = 113), so they
    ''' compare equal to those key codes.
    ''' </summary>
    Public Const HELP As Short = &H70
    Public Const HELP_TABELA As Short = &H71

    Public Const HH_DISPLAY_TOPIC As Short = &H0

    Public Const HWND_BROADCAST As Short = &HFFFFS

    ''' <summary>
    ''' &amp;HFFFFFFFF is the Integer -1, which WaitForSingleObject treats as no time limit.
    ''' </summary>
    Public Const INFINITE As Integer = &HFFFFFFFF

    Public Const MF_BYPOSITION As Short = &H400

    Public Const NORMAL_PRIORITY_CLASS As Integer = &H20

    ''' <summary>
    ''' Flags for PeekMessage's wRemoveMsg, combined with Or. Without PM_REMOVE the message stays in
    ''' the queue and is seen again.
    ''' </summary>
    Public Const PM_NOYIELD As Short = &H2
    Public Const PM_REMOVE As Short = &H1

    Public Const WAIT_TIMEOUT As Short = &H102
    Public Const WM_KEYFIRST As Short = &H100
    Public Const WM_KEYLAST As Short = &H108
    Public Const WM_LBUTTONDOWN As Short = &H201
    ''' <summary>
    ''' Sent to HWND_BROADCAST, this message tells top-level windows that a profile setting changed,
    ''' for instance after WriteProfileString.
    ''' </summary>
    Public Const WM_WININICHANGE As Short = &H1A

    Public Const PLANILHA_EXCEL As Short = 1
    Public Const PLANILHA_OPENOFFICE As Short = 2

    Public Const SW_SHOWMINIMIZED As Short = 2 'Shows the window as minimized
    Public Const SW_SHOWMAXIMIZED As Short = 3 'Shows the window as maximized

    ''' <summary>
    ''' Twelve month names, each padded to nine characters, so month n starts at (n - 1) * 9 + 1.
    ''' For example, month 3 is Mid(DATA_EXTENSO, 19, 9), giving "Março" plus four spaces that Trim
    ''' removes.
    ''' </summary>
    Public Const DATA_EXTENSO As String = "Janeiro  " + "Fevereiro" + "Março    " + "Abril    " + "Maio     " + "Junho    " + "Julho    " + "Agosto   " + "Setembro " + "Outubro  " + "Novembro " + "Dezembro "
    ''' <summary>
    ''' Negative index for GetWindowLong and SetWindowLong: at -8 it reads or replaces the owner
    ''' window handle.
    ''' </summary>
    Public Const GWW_HWNDPARENT As Short = (-8)

    Public Const FORMATADOR_WORD As Short = 1
    Public Const FORMATADOR_JALBENIA As Short = 2
    Public Const FORMATADOR_OPENOFFICE As Short = 3

    ''' <summary>
    ''' wdWindowStateMaximize and wdWindowStateMinimize are 1 and 2, while SW_SHOWMINIMIZED and
    ''' SW_SHOWMAXIMIZED are 2 and 3, so window states from the two groups cannot be swapped.
    ''' </summary>
    Public Const wdCell As Short = 12
    Public Const wdCollapseEnd As Short = 0
    Public Const wdDialogFormFieldOptions As Short = 353
    Public Const wdFormatText As Short = 2
    Public Const wdMove As Short = 0
    Public Const wdPageBreak As Short = 7
    Public Const wdRow As Short = 10
    Public Const wdSeparateByTabs As Short = 1
    Public Const wdStartOfRangeColumnNumber As Short = 16
    Public Const wdWindowStateMaximize As Short = 1
    Public Const wdWindowStateMinimize As Short = 2

    Public Const PP_LEITURA As Short = 1
    Public Const PP_GRAVACAO As Short = 2

    Public Const DMORIENT_PORTRAIT As Short = 1
    Public Const DMORIENT_LANDSCAPE As Short = 2

    ''' <summary>
    ''' A constant may refer to one declared later, so DMPAPER_FIRST resolves to DMPAPER_LETTER,
    ''' which is 1. Standard sizes run without gaps from 1 to 41, and DMPAPER_USER, 256, starts the
    ''' driver-defined sizes.
    ''' </summary>
    Public Const DMPAPER_FIRST As Short = DMPAPER_LETTER
    Public Const DMPAPER_LETTER As Short = 1
    Public Const DMPAPER_LETTERSMALL As Short = 2
    Public Const DMPAPER_TABLOID As Short = 3
    Public Const DMPAPER_LEDGER As Short = 4
    Public Const DMPAPER_LEGAL As Short = 5
    Public Const DMPAPER_STATEMENT As Short = 6
    Public Const DMPAPER_EXECUTIVE As Short = 7
    Public Const DMPAPER_A3 As Short = 8
    Public Const DMPAPER_A4 As Short = 9
    Public Const DMPAPER_A4SMALL As Short = 10
    Public Const DMPAPER_A5 As Short = 11
    Public Const DMPAPER_B4 As Short = 12
    Public Const DMPAPER_B5 As Short = 13
    Public Const DMPAPER_FOLIO As Short = 14
    Public Const DMPAPER_QUARTO As Short = 15
    Public Const DMPAPER_10x14 As Short = 16
    Public Const DMPAPER_11X17 As Short = 17
    Public Const DMPAPER_NOTE As Short = 18
    Public Const DMPAPER_ENV_9 As Short = 19
    Public Const DMPAPER_ENV_10 As Short = 20
    Public Const DMPAPER_ENV_11 As Short = 21
    Public Const DMPAPER_ENV_12 As Short = 22
    Public Const DMPAPER_ENV_14 As Short = 23
    Public Const DMPAPER_CSHEET As Short = 24
    Public Const DMPAPER_DSHEET As Short = 25
    Public Const DMPAPER_ESHEET As Short = 26
    Public Const DMPAPER_ENV_DL As Short = 27
    Public Const DMPAPER_ENV_C5 As Short = 28
    Public Const DMPAPER_ENV_C3 As Short = 29
    Public Const DMPAPER_ENV_C4 As Short = 30
    Public Const DMPAPER_ENV_C6 As Short = 31
    Public Const DMPAPER_ENV_C65 As Short = 32
    Public Const DMPAPER_ENV_B4 As Short = 33
    Public Const DMPAPER_ENV_B5 As Short = 34
    Public Const DMPAPER_ENV_B6 As Short = 35
    Public Const DMPAPER_ENV_ITALY As Short = 36
    Public Const DMPAPER_ENV_MONARCH As Short = 37
    Public Const DMPAPER_ENV_PERSONAL As Short = 38
    Public Const DMPAPER_FANFOLD_US As Short = 39
    Public Const DMPAPER_FANFOLD_STD_GERMAN As Short = 40
    Public Const DMPAPER_FANFOLD_LGL_GERMAN As Short = 41

    Public Const DMPAPER_USER As Short = 256

    ''' <summary>
    ''' DMBIN_FIRST and DMBIN_UPPER both resolve through DMBIN_ONLYONE to 1. The range up to
    ''' DMBIN_LAST (14) skips 12 and 13, so a loop over it meets values that have no name here.
    ''' </summary>
    Public Const DMBIN_FIRST As Short = DMBIN_UPPER
    Public Const DMBIN_UPPER As Short = DMBIN_ONLYONE  'Desc nao divul no API!
    Public Const DMBIN_ONLYONE As Short = 1
    Public Const DMBIN_LOWER As Short = 2
    Public Const DMBIN_MIDDLE As Short = 3
    Public Const DMBIN_MANUAL As Short = 4
    Public Const DMBIN_ENVELOPE As Short = 5
    Public Const DMBIN_ENVMANUAL As Short = 6
    Public Const DMBIN_AUTO As Short = 7
    Public Const DMBIN_TRACTOR As Short = 8
    Public Const DMBIN_SMALLFMT As Short = 9
    Public Const DMBIN_LARGEFMT As Short = 10
    Public Const DMBIN_LARGECAPACITY As Short = 11
    Public Const DMBIN_CASSETTE As Short = 14
    Public Const DMBIN_LAST As Short = DMBIN_CASSETTE

    Public Const DMBIN_USER As Short = 256

    Public Const DMCOLOR_MONOCHROME As Short = 1
    Public Const DMCOLOR_COLOR As Short = 2

    ''' <summary>
    ''' Each flag is a distinct bit of the DEVMODE dmFields mask, combined with Or. For example,
    ''' DM_ORIENTATION Or DM_PAPERSIZE Or DM_COPIES = &amp;H1 + &amp;H2 + &amp;H100 = &amp;H103
    ''' marks exactly those three fields as set.
    ''' </summary>
    Public Const DM_ORIENTATION As Short = &H1
    Public Const DM_PAPERSIZE As Short = &H2
    Public Const DM_PAPERLENGTH As Short = &H4
    Public Const DM_PAPERWIDTH As Short = &H8
    Public Const DM_COPIES As Short = &H100
    Public Const DM_DEFAULTSOURCE As Short = &H200
    Public Const DM_COLOR As Short = &H800

    ''' <summary>
    ''' Forwards the test to SULibrary and returns its result unchanged.
    ''' </summary>
    Public Function IsNull(Value As Object) As Boolean
        Return SULibrary.modSUSQL.supIsNull(Value)
    End Function

    ''' <summary>
    ''' parWait defaults to False and is passed to the library unchanged.
    ''' </summary>
    Public Sub SendKeys(parString As String, Optional parWait As Boolean = False)
        SULibrary.modSULIB.supSendKeys(parString, parWait)
    End Sub

    ''' <summary>
    ''' The library call is fully qualified because this function has the same name; an unqualified
    ''' call would bind to this function and recurse. When the library returns True, Debugger.Break
    ''' halts an attached debugger before True is passed back, and False is returned as is.
    ''' </summary>
    Public Function supTrataErro(parErr As ErrObject, Optional parRotina As Object = Nothing) As Boolean
        If SULibrary.modSULIB.supTrataErro(parErr, parRotina) Then
            Debugger.Break()
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns True when Dir6 yields any name for parCaminho with the Directory attribute included;
    ''' an empty result gives False.
    ''' </summary>
    Public Function fugValidaDiretorio(parCaminho As String) As Boolean
        Return VBLibrary.VB6Methods.Dir6(parCaminho, FileAttribute.Directory) <> ""
    End Function

End Module
