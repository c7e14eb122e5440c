' Declares the Win32 entry points and constants needed to build a common-controls tooltip window
' by hand, plus enums for its delays and margins and for grid, filter and chronological-order
' control slots. Win32 needs this order: InitCommonControls, then CreateWindowEx with the
' tooltips_class32 class, then SendMessageT calls on the returned handle, then DestroyWindow.
Imports System.Windows.Forms

Friend Module modToolTip

    ''' <summary>
    ''' Tooltip control messages are numbered upward from WM_USER, which is 1024 (&amp;H400).
    ''' </summary>
    Public Const WM_USER As Short = 1024
    Public Declare Sub InitCommonControls Lib "comctl32.dll" ()
    Public Declare Function SendMessageT Lib "user32" Alias "SendMessageA" (ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As TOOLINFO) As Integer
    ''' <summary>
    ''' All three SendMessageT overloads call SendMessageA. The lParam type at the call site picks
    ''' the overload, which passes a TOOLINFO, a plain Integer or a RECTS.
    ''' </summary>
    Public Declare Function SendMessageT Lib "user32" Alias "SendMessageA" (ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Public Declare Function SendMessageT Lib "user32" Alias "SendMessageA" (ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As RECTS) As Integer
    Public Declare Function CreateWindowEx Lib "user32" Alias "CreateWindowExA" (ByVal dwExStyle As Integer, ByVal lpClassName As String, ByVal lpWindowName As String, ByVal dwStyle As Integer, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hwndParent As Integer, ByVal hMenu As Integer, ByVal hInstance As Integer, ByVal lpParam As Integer) As Integer
    Public Declare Function DestroyWindow Lib "user32" (ByVal hWnd As Integer) As Integer
    Public Declare Sub MoveMemory Lib "kernel32" Alias "RtlMoveMemory" (ByRef pDest As Short, ByRef pSource As Integer, ByVal dwLength As Integer)
    Public Const TOOLTIPS_CLASS As String = "tooltips_class32"
    Public Const TTS_ALWAYSTIP As Short = 1
    Public Const TTS_NOPREFIX As Short = 2
End Module

''' <summary>
''' These values match the Win32 TTDT_ delay codes, 0 to 3. ttDelayMask shares value 3 with
''' ttDelayInitial.
''' </summary>
Public Enum ttDelayTimeConstants
    ttDelayDefault = 0
    ttDelayInitial = 3
    ttDelayShow = 2
    ttDelayReshow = 1
    ttDelayMask = 3
End Enum

Public Enum ttMarginConstants
    ttMarginLeft
    ttMarginTop
    ttMarginRight
    ttMarginBottom
End Enum

''' <summary>
''' Tipos de campos de filtro de pesquisa genéricos para interface
''' </summary>
Public Enum typFiltroPesquisa
    ClasseFiltro = 1
    GridFiltros = 2
    Formulario = 3
    BarraBotoes = 4
    Treeview1 = 5
    Treeview2 = 6
    Treeview3 = 7
    Treeview4 = 8
    ClasseGridData = 9
    GridData = 10
    OptionButton = 11
End Enum

''' <summary>
''' Tipos de Controle da Ordem Cronológica
''' </summary>
Public Enum typOrdemCronologica
    dtVencimentoInicial = 1
    dtVencimentoFinal = 2
    PosicaoAteData = 3
    Situacao = 4
    UnidadeGestoraOrdemCronologica = 5
    GridFiltros = 6
    GridDados = 7
    CredorOrdemCronologica = 8
    ''' <summary>
    ''' The values skip 9 and 10 after CredorOrdemCronologica.
    ''' </summary>
    ValorInicial = 11
    ValorFinal = 12
    dtEmissaoInicial = 13
    dtEmissaoFinal = 14
    DesconsideraCadastroOCP = 15
    OrdemCronologica = 16
    ImageList = 17
End Enum

Public Enum typOrdemCronologicaExcecoes
    TipoCadastro = 1
    FrameCadastro = 2
    GridDados = 3
End Enum

Public Enum typOrdemCronologicaCadastroExcecoes
    CadastroExcecao_NaturezaDespesa = 1
    CadastroExcecao_CategoriaEmpenho = 2
End Enum
