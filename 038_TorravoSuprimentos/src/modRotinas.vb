' Gathers shared declarations for the project: Win32, printer and Word constants, Windows API
' entry points bound through Declare, tag strings and numeric selectors, helpers that forward to
' SULibrary, and two process-wide objects. Apart from the public fields glbErro, glbInd,
' glbGenericas and glbRotinas, which any project code can read and replace, the module holds no
' state. The two structures at the end are marshaling layouts for OpenFile and GetVersionEx; each
' allocates its buffer member only in its Boolean constructor or InitializeUDT.
Imports System.Runtime.InteropServices

Module modRotinas
    ''' <summary>
    ''' These are the Windows virtual-key codes, the numbers GetKeyState accepts as nVirtKey, so
    ''' GetKeyState(KEY_ESCAPE) &lt; 0 tests whether Escape is held down.
    ''' </summary>
    Public Const KEY_BACK As Short = &H8
    Public Const KEY_DELETE As Short = &H2E
    Public Const KEY_DOWN As Short = &H28
    Public Const KEY_END As Short = &H23
    Public Const KEY_ESCAPE As Short = &H1B
    Public Const KEY_F1 As Short = &H70
    Public Const KEY_F2 As Short = &H71
    Public Const KEY_F3 As Short = &H72
    Public Const KEY_HOME As Short = &H24
    Public Const KEY_LEFT As Short = &H25
    Public Const KEY_RETURN As Short = &HD
    Public Const KEY_RIGHT As Short = &H27
    Public Const KEY_TAB As Short = &H9
    Public Const KEY_UP As Short = &H26

    ''' <summary>
    ''' Button results of a Windows message box; callers compare the returned number, for example 6
    ''' for IDYES, not a caption.
    ''' </summary>
    Public Const IDABORT As Short = 3
    Public Const IDCANCEL As Short = 2
    Public Const IDIGNORE As Short = 5
    Public Const IDNO As Short = 7
    Public Const IDOK As Short = 1
    Public Const IDRETRY As Short = 4
    Public Const IDYES As Short = 6

    ''' <summary>
    ''' Style bits combined with Or: the button set, icon and default button use separate bit
    ''' ranges, so MB_YESNO Or MB_ICONQUESTION Or MB_DEFBUTTON2 gives &amp;H4 + &amp;H20 + &amp;H100
    ''' = &amp;H124. MB_OK, MB_APPLMODAL and MB_DEFBUTTON1 are all zero, which makes them what an
    ''' unspecified style means.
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

    Public Const ATTR_DIRECTORY As Short = &H10

    ''' <summary>
    ''' Single-bit font-dialog flags combined with Or; Integer is needed here since
    ''' CF_FORCEFONTEXIST at &amp;H10000 exceeds the Short maximum of &amp;H7FFF.
    ''' </summary>
    Public Const CF_ANSIONLY As Integer = &H400
    Public Const CF_EFFECTS As Integer = &H100
    Public Const CF_FIXEDPITCHONLY As Integer = &H4000
    Public Const CF_FORCEFONTEXIST As Integer = &H10000
    Public Const CF_PRINTERFONTS As Integer = &H2
    Public Const CF_SHOWHELP As Integer = &H4

    Public Const COPY_PEN As Short = &HD

    Public Const DLG_FONT As Short = &H4

    Public Const MODAL As Short = &H1

    Public Const DB_BOOLEAN As Short = &H1
    Public Const DB_BYTE As Short = &H2
    Public Const DB_CURRENCY As Short = &H5
    Public Const DB_DATE As Short = &H8
    Public Const DB_DENYWRITE As Short = &H1&
    Public Const DB_DOUBLE As Short = &H7
    Public Const DB_INTEGER As Short = &H3
    Public Const DB_LONG As Short = &H4
    Public Const DB_LONGBINARY As Short = &HB
    Public Const DB_MEMO As Short = &HC
    Public Const DB_SINGLE As Short = &H6
    Public Const DB_TEXT As Short = &HA
    Public Const DB_KEYDUPLICADA As Short = 3022
    Public Const DB_REGDELETADO As Short = 3167
    Public Const DB_REGMODIFICADO As Short = 3197

    Public Const HELP As Short = &H70
    Public Const HELP_TABELA As Short = &H71
    Public Const HH_DISPLAY_TOPIC As Short = &H0

    Public Const HWND_BROADCAST As Short = &HFFFFS

    ''' <summary>
    ''' As the dwMilliseconds of WaitForSingleObject, INFINITE makes the wait never time out; a
    ''' finite wait that elapses before the handle is signaled returns WAIT_TIMEOUT, &amp;H102.
    ''' </summary>
    Public Const INFINITE As Integer = -1

    Public Const MF_BYPOSITION As Short = &H400

    Public Const NORMAL_PRIORITY_CLASS As Integer = &H20

    ''' <summary>
    ''' PM_REMOVE takes the retrieved message off the queue instead of leaving it there; PM_NOYIELD
    ''' can be added to it with Or.
    ''' </summary>
    Public Const PM_NOYIELD As Short = &H2
    Public Const PM_REMOVE As Short = &H1

    Public Const WAIT_TIMEOUT As Short = &H102
    ''' <summary>
    ''' WM_KEYFIRST and WM_KEYLAST bound the keyboard message range, so passing them as
    ''' wMsgFilterMin and wMsgFilterMax restricts PeekMessage or GetMessage to messages &amp;H100
    ''' through &amp;H108 inclusive.
    ''' </summary>
    Public Const WM_KEYFIRST As Short = &H100
    Public Const WM_KEYLAST As Short = &H108
    Public Const WM_LBUTTONDOWN As Short = &H201
    Public Const WM_WININICHANGE As Short = &H1A

    Public Const CRYPT_PWD As String = "CRYPT_PASSWORD_PLACEHOLDER"

    ''' <summary>
    ''' Tag strings in angle brackets, each distinct from the others; this module defines them but
    ''' does not parse them.
    ''' </summary>
    Public Const DESCONSIDERAR_COPIAS As String = "<DESCONSIDERAR_COPIAS>"
    Public Const IMPRIME_PCL As String = "<PCL>"
    Public Const NAO_DESCONTA_LINHAS As String = "<NDL>"
    Public Const NAO_RETIRA_LINHA As String = "<NRL>"
    Public Const NAO_SALTA_PAGINA As String = "<NP>"
    Public Const NEGRITO As String = "<N>"
    Public Const NUNCA_IMPRIME_PCL As String = "<NUNCAIMPRIMEPCL>"
    Public Const NUNCA_FAZ_COMPOSICAO As String = "<NUNCA_FAZ_COMPOSICAO>"
    ''' <summary>
    ''' Unlike its neighbours SALTA_PAGINA is a Short, not a tag string; &amp;HC is the ASCII
    ''' form-feed code, so it needs ChrW to become a character before joining text.
    ''' </summary>
    Public Const SALTA_PAGINA As Short = &HC
    Public Const SEM_CONCEITO_DE_LINHAS As String = "<SCL>"
    Public Const SEM_PARAMETROS As String = ""
    Public Const SEM_RODAPE As String = "<SR>"
    Public Const UM_SEXTO As String = "<1/6>"
    Public Const UM_QUARTO As String = "<1/4>"
    Public Const UM_OITAVO As String = "<1/8>"
    Public Const VOLTA_INICIO_LINHA As String = "<CR>"

    Public Const PLANILHA_EXCEL As Short = 1
    Public Const PLANILHA_OPENOFFICE As Short = 2

    ''' <summary>
    ''' Public module fields are process-wide, so every caller sees and may overwrite the same
    ''' glbErro and glbInd; nothing in this module assigns them.
    ''' </summary>
    Public glbErro As Integer
    Public glbInd As Short


    ''' <summary>
    ''' The process and thread handles CreateProcessA returns in PROCESS_INFORMATION belong to the
    ''' caller and stay open until passed here.
    ''' </summary>
    Public Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer

    ''' <summary>
    ''' This is the ANSI entry point, so String arguments are marshaled as ANSI text; the returned
    ''' process handle can be waited on with WaitForSingleObject and then queried with
    ''' GetExitCodeProcess for the child's exit code.
    ''' </summary>
    Public Declare Function CreateProcessA Lib "kernel32" (ByVal lpApplicationName As String, ByVal lpCommandLine As String, ByVal lpProcessAttributes As Integer, ByVal lpThreadAttributes As Integer, ByVal bInheritHandles As Integer, ByVal dwCreationFlags As Integer, ByVal lpEnvironment As Integer, ByVal lpCurrentDirectory As String, ByRef lpStartupInfo As STARTUPINFO, ByRef lpProcessInformation As PROCESS_INFORMATION) As Integer

    Public Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer

    Public Declare Function FindWindowEx Lib "user32" Alias "FindWindowExA" (ByVal hWnd1 As Integer, ByVal hWnd2 As Integer, ByVal lpsz1 As String, ByVal lpsz2 As String) As Integer

    ''' <summary>
    ''' Functions taking a ByVal String buffer, such as this one, GetModuleFileName,
    ''' GetPrivateProfileString and GetWindowText, write into memory the caller supplies, so the
    ''' string must already be padded to its capacity, e.g. Space(255), with that length passed
    ''' alongside; the returned count, or here the updated nSize, tells how many characters are
    ''' valid.
    ''' </summary>
    Public Declare Function GetComputerName Lib "kernel32" Alias "GetComputerNameA" (ByVal lpBuffer As String, ByRef nSize As Integer) As Integer

    Public Declare Function GetCursorPos Lib "user32" (ByRef lpPoint As POINTAPI) As Integer

    Public Declare Function GetExitCodeProcess Lib "kernel32" (ByVal hProcess As Integer, ByRef lpExitCode As Integer) As Integer

    Public Declare Function GetFocus Lib "user32" () As Integer

    ''' <summary>
    ''' The returned Short is negative while the key is down, because the high bit is set, and has
    ''' its low bit set while a toggle key such as Caps Lock is on.
    ''' </summary>
    Public Declare Function GetKeyState Lib "user32" (ByVal nVirtKey As Integer) As Short

    Public Declare Function GetMenu Lib "user32" (ByVal hWnd As Integer) As Integer

    Public Declare Function GetMenuItemCount Lib "user32" (ByVal hMenu As Integer) As Integer

    Public Declare Function GetMenuItemID Lib "user32" (ByVal hMenu As Integer, ByVal nPos As Integer) As Integer

    ''' <summary>
    ''' With wFlag = MF_BYPOSITION, wIDItem is read as a zero-based position rather than a command
    ''' ID, so valid positions run from 0 to GetMenuItemCount - 1.
    ''' </summary>
    Public Declare Function GetMenuString Lib "user32" Alias "GetMenuStringA" (ByVal hMenu As Integer, ByVal wIDItem As Integer, ByVal lpString As String, ByVal nMaxCount As Integer, ByVal wFlag As Integer) As Integer

    Public Declare Function GetMessage Lib "user32" Alias "GetMessageA" (ByRef lpMsg As MSG, ByVal hWnd As Integer, ByVal wMsgFilterMin As Integer, ByVal wMsgFilterMax As Integer) As Integer

    Public Declare Function GetModuleFileName Lib "kernel32" Alias "GetModuleFileNameA" (ByVal hModule As Integer, ByVal lpFileName As String, ByVal nSize As Integer) As Integer

    Public Declare Function GetParent Lib "user32" (ByVal hWnd As Integer) As Integer

    Public Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    Public Declare Function GetProfileString Lib "kernel32" Alias "GetProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer) As Integer

    Public Declare Function GetSubMenu Lib "user32" (ByVal hMenu As Integer, ByVal nPos As Integer) As Integer

    ''' <summary>
    ''' With wUnique = 0 the system picks the number and creates the empty file; lpTempFileName
    ''' needs room for a full path, and GetTempPath supplies the directory for lpszPath.
    ''' </summary>
    Public Declare Function GetTempFileName Lib "kernel32" Alias "GetTempFileNameA" (ByVal lpszPath As String, ByVal lpPrefixString As String, ByVal wUnique As Integer, ByVal lpTempFileName As String) As Integer

    Public Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" (ByVal nBufferLength As Integer, ByVal lpBuffer As String) As Integer

    Public Declare Function GetTickCount Lib "kernel32" () As Integer

    Public Declare Function GetVersion Lib "kernel32" () As Integer

    ''' <summary>
    ''' GetVersionEx reads dwOSVersionInfoSize to learn which structure it was handed, so that field
    ''' must hold the byte size of OSVERSIONINFOEX before the call.
    ''' </summary>
    Public Declare Function GetVersionEx Lib "kernel32" Alias "GetVersionExA" (ByRef lpVersionInformation As OSVERSIONINFOEX) As Integer

    Public Declare Function GetWindow Lib "user32" (ByVal hWnd As Integer, ByVal wCmd As Integer) As Integer

    Public Declare Function GetWindowLong Lib "user32" Alias "GetWindowLongA" (ByVal hWnd As Integer, ByVal nIndex As Integer) As Integer

    Public Declare Function GetWindowModuleFileName Lib "user32" Alias "GetWindowModuleFileNameA" (ByVal hModule As Integer, ByVal lpFileName As String, ByVal nSize As Integer) As Integer

    Public Declare Function GetWindowRect Lib "user32" (ByVal hWnd As Integer, ByRef lpRect As RECT) As Integer

    Public Declare Function GetWindowText Lib "user32" Alias "GetWindowTextA" (ByVal hWnd As Integer, ByVal lpString As String, ByVal cch As Integer) As Integer

    Public Declare Function GetWindowTextLength Lib "user32" Alias "GetWindowTextLengthA" (ByVal hWnd As Integer) As Integer

    ''' <summary>
    ''' With uCommand = HH_DISPLAY_TOPIC, HtmlHelp opens the help file or topic named in pszFile.
    ''' </summary>
    Public Declare Function HtmlHelp Lib "hhctrl.ocx" Alias "HtmlHelpA" (ByVal hwndCaller As Integer, ByVal pszFile As String, ByVal uCommand As Integer, ByVal dwData As Integer) As Integer

    ''' <summary>
    ''' The OFSTRUCT passed here should come from New OFSTRUCT(True) or have InitializeUDT called
    ''' first, so szPathName already has the 129 bytes its MarshalAs attribute declares.
    ''' </summary>
    Public Declare Function OpenFile Lib "kernel32" (ByVal lpFileName As String, ByRef lpReOpenBuff As OFSTRUCT, ByVal wStyle As Integer) As Integer

    Public Declare Function PeekMessage Lib "user32" Alias "PeekMessageA" (ByRef lpMsg As MSG, ByVal hWnd As Integer, ByVal wMsgFilterMin As Integer, ByVal wMsgFilterMax As Integer, ByVal wRemoveMsg As Integer) As Integer

    Public Declare Function ReleaseCapture Lib "user32" () As Integer

    ''' <summary>
    ''' Mouse input goes to hWnd until ReleaseCapture is called, so each successful SetCapture needs
    ''' a matching ReleaseCapture, typically when the button that started it is released.
    ''' </summary>
    Public Declare Function SetCapture Lib "user32" (ByVal hWnd As Integer) As Integer

    Public Declare Function SetFocusAPI Lib "user32" Alias "SetFocus" (ByVal hWnd As Integer) As Integer

    Public Declare Function SetMessageQueue Lib "user32" (ByVal cMessagesMax As Integer) As Integer

    Public Declare Function SetParent Lib "user32" (ByVal hWndChild As Integer, ByVal hWndNewParent As Integer) As Integer

    Public Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (ByVal hWnd As Integer, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer

    Public Declare Function StretchBlt Lib "gdi32" (ByVal hDC As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hSrcDC As Integer, ByVal XSrc As Integer, ByVal YSrc As Integer, ByVal nSrcWidth As Integer, ByVal nSrcHeight As Integer, ByVal dwRop As Integer) As Integer

    Public Declare Function WaitForSingleObject Lib "kernel32" (ByVal hHandle As Integer, ByVal dwMilliseconds As Integer) As Integer

    Public Declare Function WinHelp Lib "user32" Alias "WinHelpA" (ByVal hWnd As Integer, ByVal lpHelpFile As String, ByVal wCommand As Integer, ByVal dwData As Integer) As Integer

    Public Declare Function WriteProfileString Lib "kernel32" Alias "WriteProfileStringA" (ByVal lpszSection As String, ByVal lpszKeyName As String, ByVal lpszString As String) As Integer

    Public Const PP_LEITURA As Short = 1
    Public Const PP_GRAVACAO As Short = 2

    ''' <summary>
    ''' DEVMODE values for orientation, paper size, paper source and colour. Some names share a
    ''' number, such as DMPAPER_FIRST and DMPAPER_LETTER (1) or DMBIN_FIRST, DMBIN_UPPER and
    ''' DMBIN_ONLYONE (1), because the FIRST and LAST names mark range bounds; 256, the USER names,
    ''' starts driver-defined values.
    ''' </summary>
    Public Const DMORIENT_PORTRAIT As Short = 1
    Public Const DMORIENT_LANDSCAPE As Short = 2

    Public Const DMPAPER_FIRST As Short = 1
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

    Public Const DMBIN_FIRST As Short = 1
    Public Const DMBIN_UPPER As Short = 1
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
    Public Const DMBIN_LAST As Short = 14
    Public Const DMBIN_USER As Short = 256

    Public Const DMCOLOR_MONOCHROME As Short = 1
    Public Const DMCOLOR_COLOR As Short = 2

    ''' <summary>
    ''' Bits for the DEVMODE dmFields mask, which tells a driver which members are meaningful;
    ''' setting orientation and paper size together gives DM_ORIENTATION Or DM_PAPERSIZE = &amp;H3.
    ''' </summary>
    Public Const DM_ORIENTATION As Short = &H1
    Public Const DM_PAPERSIZE As Short = &H2
    Public Const DM_PAPERLENGTH As Short = &H4
    Public Const DM_PAPERWIDTH As Short = &H8
    Public Const DM_COPIES As Short = &H100
    Public Const DM_DEFAULTSOURCE As Short = &H200
    Public Const DM_COLOR As Short = &H800

    Public Const SW_SHOWMINIMIZED As Short = 2
    Public Const SW_SHOWMAXIMIZED As Short = 3

    ''' <summary>
    ''' Twelve month names, each padded with spaces to exactly 9 characters, so month n starts at
    ''' position (n - 1) * 9 + 1; for March, n = 3 gives position 19 and "Março    ", which needs
    ''' trimming.
    ''' </summary>
    Public Const DATA_EXTENSO As String = "Janeiro  FevereiroMarço    Abril    Maio     Junho    Julho    Agosto   Setembro Outubro  Novembro Dezembro "

    Public Const GWW_HWNDPARENT As Short = (-8)

    Public Const FORMATADOR_WORD As Short = 1
    Public Const FORMATADOR_JALBENIA As Short = 2
    Public Const FORMATADOR_OPENOFFICE As Short = 3

    ''' <summary>
    ''' Microsoft Word object-model enumeration values drawn from several enumerations, which is why
    ''' numbers repeat: wdCollapseEnd and wdMove are both 0, and wdFormatText and
    ''' wdWindowStateMinimize are both 2.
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

    ''' <summary>
    ''' Returns SULibrary's supIsNull answer unchanged, so the null test used across the project is
    ''' whatever that library decides.
    ''' </summary>
    Function IsNull(Value As Object) As Boolean
        Return SULibrary.modSUSQL.supIsNull(Value)
    End Function

    Public Sub SendKeys(parString As String, Optional parWait As Boolean = False)
        SULibrary.modSULIB.supSendKeys(parString, parWait)
    End Sub


    ''' <summary>
    ''' Returns the library handler's verdict unchanged; when it is True, Debugger.Break runs first,
    ''' so with a debugger attached execution pauses here before the caller receives True.
    ''' </summary>
    Public Function supTrataErro(parErr As ErrObject, Optional parRotina As String = Nothing) As Boolean
        Dim res As Boolean = SULibrary.modSULIB.supTrataErro(parErr, parRotina)
        If res Then
            Debugger.Break()
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Both objects are created once, when the module is first used, and are shared by the whole
    ''' process; replacing either changes what every caller sees.
    ''' </summary>
    Public glbGenericas As SULibrary.clsGenericas = New SULibrary.clsGenericas()
    Public glbRotinas As TorravoSuprimentos.clsRotinas = New TorravoSuprimentos.clsRotinas()
End Module

Public Structure OFSTRUCT
    Implements System.ICloneable

    Public cBytes As Byte
    Public fFixedDisk As Byte
    Public nErrCode As Short
    Public Reserved1 As Short
    Public Reserved2 As Short
    ''' <summary>
    ''' SizeConst 129 makes the marshaler treat szPathName as an inline block of 129 bytes, not a
    ''' pointer; ReDim szPathName(128) in InitializeUDT creates indices 0 to 128, exactly 129
    ''' elements.
    ''' </summary>
    <MarshalAs(UnmanagedType.ByValArray, SizeConst:=129, ArraySubType:=UnmanagedType.U1)> Public szPathName() As Byte

    ''' <summary>
    ''' dummyArg is ignored and the constructor only runs InitializeUDT; a plain New OFSTRUCT()
    ''' leaves szPathName as Nothing, since a structure's default value runs no user code.
    ''' </summary>
    Public Sub New(dummyArg As Boolean)
        InitializeUDT()
    End Sub

    Public Sub InitializeUDT()
        ReDim szPathName(128)
    End Sub

    ''' <summary>
    ''' Assigning Me copies every field, but the copy's szPathName still refers to the original's
    ''' array until it is replaced with the array CloneArray6 returns.
    ''' </summary>
    Public Function Clone() As OFSTRUCT
        Dim result As OFSTRUCT = Me
        result.szPathName = VBLibrary.VB6Support.CloneArray6(Of Byte)(szPathName, False)
        Return result
    End Function

    ''' <summary>
    ''' Explicit ICloneable implementation; it boxes the result of the typed Clone, so interface
    ''' callers receive an Object to unbox.
    ''' </summary>
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function
End Structure

Public Structure OSVERSIONINFOEX
    Implements System.ICloneable

    Public dwOSVersionInfoSize As Integer
    Public dwMajorVersion As Integer
    Public dwMinorVersion As Integer
    Public dwBuildNumber As Integer
    Public dwPlatformId As Integer
    ''' <summary>
    ''' Allocated as a 128-character fixed string only by InitializeUDT; before that it keeps its
    ''' default value.
    ''' </summary>
    Public szCSDVersion As VBLibrary.VB6FixedString
    Public wServicePackMajor As Short
    Public wServicePackMinor As Short
    Public wSuiteMask As Short
    Public wProductType As Byte
    Public wReserved As Byte

    Public Sub New(dummyArg As Boolean)
        InitializeUDT()
    End Sub

    Public Sub InitializeUDT()
        szCSDVersion = New VBLibrary.VB6FixedString(128)
    End Sub

    Public Function Clone() As OSVERSIONINFOEX
        Dim result As OSVERSIONINFOEX = Me
        ' The copy's szCSDVersion is replaced with what szCSDVersion.Clone() returns, mirroring
        ' the array handling in OFSTRUCT.Clone.
        result.szCSDVersion = szCSDVersion.Clone()
        Return result
    End Function

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function
End Structure
