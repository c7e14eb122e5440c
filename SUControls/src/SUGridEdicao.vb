Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports VBLibrary

''' <summary>Whether and where the user may add rows to an editable grid.</summary>
Public Enum SUGridLineInsertType
    ''' <summary>The user adds no rows.</summary>
    None = 0
    ''' <summary>New rows go after the last one (Down on the last row, or Insert).</summary>
    AddLine = 1
    ''' <summary>New rows go before the first one.</summary>
    AtBegin = 2
    ''' <summary>New rows go below the current one.</summary>
    ltBelow = 3
    Automatic = AddLine
    sglInsertAtEnd = AddLine
    suLineInsertAPPEND = AddLine
    glCurrent = ltBelow
    ''' <summary>The names the forms' designers give these values.</summary>
    Add = AddLine
    AddAtBottom = AddLine
    AddLines = AddLine
    agLITAddRow = AddLine
    Always = AddLine
    Append = AddLine
    AppendLine = AddLine
    Ascending = AddLine
    AtBottom = AddLine
    AtEnd = AddLine
    AtTheEnd = AddLine
    AUTO = AddLine
    Bottom = AddLine
    BottomGrid = AddLine
    cfEndOnly = AddLine
    [End] = AddLine
    End_of_grid = AddLine
    EndOrEmpty = AddLine
    enuInsertAtEnd = AddLine
    Fim = AddLine
    Final = AddLine
    G_LINES_ADD_END = AddLine
    giAutomatic = AddLine
    gliAtEnd = AddLine
    iEnd = AddLine
    iInEndOfList = AddLine
    InsertAtEnd = AddLine
    InsertEnd = AddLine
    itAppend = AddLine
    Last = AddLine
    ligAppended = AddLine
    LineEnd = AddLine
    LineInEnd = AddLine
    NewLine = AddLine
    OnEndOfGrid = AddLine
    sbLineInsertAtBottom = AddLine
    sgiAutomatico = AddLine
    sgitLast = AddLine
    sgLineInsertAlways = AddLine
    sgLineInsertEnd = AddLine
    sgrLineInsertUseLast = AddLine
    stNewLine = AddLine
    suAddItemAtEnd = AddLine
    suAlways = AddLine
    suAppend = AddLine
    suAtEnd = AddLine
    suBottom = AddLine
    suEndOfGrid = AddLine
    suEndOfTarget = AddLine
    sugAddLineAtEnd = AddLine
    sugEnd = AddLine
    suglAppend = AddLine
    sugliInsertAppend = AddLine
    suGridLineInsertTypeAddGetList = AddLine
    suInsertAppend = AddLine
    suInsertInLast = AddLine
    suInsertLast = AddLine
    suLast = AddLine
    sulinConfirmAppend = AddLine
    sulitEnd__Editing = AddLine
    sumLast = AddLine
    supgAddItem = AddLine
    taLineInsertAtEnd = AddLine
    ufiInsertLastEmpty = AddLine
    uFKAutoNum = AddLine
    ugiltBottom = AddLine
    uglitEnd = AddLine
    vbLineInsertLast = AddLine
    after = ltBelow
    AfterActiveLine = ltBelow
    AfterCurrent = ltBelow
    AfterCurrentLine = ltBelow
    AfterCurrentRow = ltBelow
    AfterLine = ltBelow
    AfterRecord = ltBelow
    AfterSelected = ltBelow
    AfterSelectedLine = ltBelow
    AfterSelectedRow = ltBelow
    AtCurrentLine = ltBelow
    AtCurrentPosition = ltBelow
    Baixo = ltBelow
    Baixo_ = ltBelow
    Bellow = ltBelow
    Belove = ltBelow
    Below = ltBelow
    BelowCurrent = ltBelow
    BelowCurrentLine = ltBelow
    BelowCursor = ltBelow
    BelowSelected = ltBelow
    BelowSelectedRow = ltBelow
    ByCurrentRow = ltBelow
    cdWithIncrement = ltBelow
    Current = ltBelow
    CurrentLine = ltBelow
    CurrentRowIndependent = ltBelow
    ddInsertAfter = ltBelow
    DOWN = ltBelow
    eiAfter = ltBelow
    goInsertAfter = ltBelow
    gpDown = ltBelow
    gtAfterCurrentRow = ltBelow
    HappensAfterLastColumnFromAnyLine = ltBelow
    InsereLinhaAbaixo = ltBelow
    Insert = ltBelow
    InsertAfter = ltBelow
    InsertBelow = ltBelow
    liBellow = ltBelow
    Lin_Ins_After = ltBelow
    LINE_BELOW = ltBelow
    LineBelow = ltBelow
    LineInsertTypeAfterCurrentRow = ltBelow
    lintAfterCurrentLine = ltBelow
    litAfterLastLine = ltBelow
    ltCurrent = ltBelow
    MoveBelow = ltBelow
    [Next] = ltBelow
    onGoDown = ltBelow
    pgiEofOrCurrent = ltBelow
    Position = ltBelow
    ppLineInsertAfter = ltBelow
    sbLineInsertAfter = ltBelow
    sgAfterActualLine = ltBelow
    sgAftertab = ltBelow
    sgiAftercurrentRow = ltBelow
    sgiAfterLine = ltBelow
    sgInsertAfterLine = ltBelow
    sgLineInsertAfter = ltBelow
    sglInsertAfterFocus = ltBelow
    sglPositional = ltBelow
    sgpAfter = ltBelow
    sliSelected = ltBelow
    SomeWhere = ltBelow
    su_afterCurrent = ltBelow
    suAfter = ltBelow
    suAfterCurrent = ltBelow
    suAfterLast = ltBelow
    suBellow = ltBelow
    suCurrentLine = ltBelow
    sugAfter = ltBelow
    suggInsertAfterCurrent = ltBelow
    sugLineInsertAfterCurrent = ltBelow
    suGridInsertAfter = ltBelow
    suGridInsertAtCursor = ltBelow
    SUGridLineInsertAfter = ltBelow
    sugt_DOWN = ltBelow
    suLineInsertAfter = ltBelow
    suLineInsertHere = ltBelow
    sulinsDown = ltBelow
    SUPosition = ltBelow
    susgLineInsertTypeBelow = ltBelow
    tgrnrInsertAfter = ltBelow
    ugrdAddLineBelow = ltBelow
    vbBelow = ltBelow
    vbgrLineInsertsAfter = ltBelow
    vbInsertAfter = ltBelow
    vtLineInsertWithinGroup = ltBelow
    _0Vazio = None
    AllLayouts = None
    Allow = None
    AllowBlank = None
    Away = None
    Back = None
    Bof = None
    ByNoResult = None
    CampoMandatorio = None
    CarriageReturnKey = None
    Child = None
    [Default] = None
    Depois = None
    Divided = None
    Edit = None
    eLikePrevious = None
    Empty = None
    FollowLine = None
    Form = None
    Forward = None
    FromUnderlying = None
    geDefault = None
    gitDefault = None
    Grid = None
    GridLine = None
    InEmptyLine = None
    InsertUp = None
    KeepNone = None
    KeyB = None
    Keyboard = None
    LeaveEmptyLine = None
    Line = None
    Linear = None
    LineDefault = None
    lineFixed = None
    LineInsertNone = None
    LineInsertNotAllowed = None
    LineInsertTypeNone = None
    Lines = None
    LinhaEmBranco = None
    List = None
    litCustom = None
    lmLineInsert = None
    lnInsertNone = None
    luiExpand = None
    Manual = None
    Multiple = None
    No = None
    NoInsert = None
    Normal = None
    NotAllowed = None
    Over = None
    ParentRow = None
    pctLimpaLinha = None
    Pos = None
    Previous = None
    Questions = None
    ReferenceRow = None
    Replace = None
    Row = None
    sbgNone = None
    Sequence = None
    Sequential = None
    sgcLimited = None
    sgLineInsertMove = None
    sgLineInsertNone = None
    [Single] = None
    ssgLineInsertDisabled = None
    Standard = None
    suDefault = None
    suFollowingRow = None
    sug_ltNone = None
    sugAllLines = None
    sugDoNotInsert = None
    sugInsertEmptyLine = None
    sugNoInsert = None
    sugNone = None
    sugReplace = None
    SUGridNoLine = None
    sugSingleLine = None
    suinsDisabled = None
    suInsertToFind = None
    suInsertWithSearch = None
    suLineInsertDisabled = None
    suLineInsertInEmptyRow = None
    suLineInsertNo = None
    suLineInsertNone = None
    sulinInsertsWithoutReorder = None
    sulLineInsertNone = None
    supInsertNone = None
    Tab = None
    Target = None
    TgLineInsertPos = None
    [True] = None
    Ultima = None
    undefined = None
    Vazia = None
    vbGridLineInsertDisabled = None
    vbViewElastic = None
    wccLineInsertNone = None
    Above = AtBegin
    AboveCurrent = AtBegin
    AddLineAtTopSetChildVariable = AtBegin
    AtBeginning = AtBegin
    AtTop = AtBegin
    Before = AtBegin
    BeforeCurrent = AtBegin
    BeforeCurrentLine = AtBegin
    BeforeCurrentRow = AtBegin
    BelowBeforeInsert = AtBegin
    FirstLine = AtBegin
    giBefore = AtBegin
    gilitBefore = AtBegin
    InsertBefore = AtBegin
    LastBeforeBlank = AtBegin
    litTop = AtBegin
    lnInsertBefore = AtBegin
    muinBefore = AtBegin
    sgliBefore = AtBegin
    ssBeforeLine = AtBegin
    suAlwaysAtTop = AtBegin
    SUGridBeforeCurrentLine = AtBegin
    suGridInsertLineAbove = AtBegin
    suGridInsertLineBefore = AtBegin
    TopRow = AtBegin
    [New] = AddLine
    [Class] = None
End Enum

''' <summary>How a column offers its value list while editing.</summary>
Public Enum SUGridVListStyle
    None = 0
    ''' <summary>A drop-down list of the VList texts.</summary>
    vlsDropdown = 1
    ''' <summary>A combo: a VList text or any value typed.</summary>
    suVListStyleSimpleCombo = 2
    ''' <summary>The names the forms' designers give these values.</summary>
    Abrev = None
    CheckBox = None
    Constant_VListNone = None
    [False] = None
    GridVListStyleNone = None
    Label_ = None
    Normal = None
    Sem = None
    sgVLSNone = None
    sugVListNone = None
    suVListBlank = None
    vbsNone = None
    vbvlTextOnly = None
    vlsClosed = None
    vlsNone = None
    AlwaysDropdown = vlsDropdown
    AlwaysEnabled = vlsDropdown
    [Default] = vlsDropdown
    DropDown = vlsDropdown
    DropDownAddItem = vlsDropdown
    DropDownList = vlsDropdown
    GridVListStylePictures = vlsDropdown
    gvlLista = vlsDropdown
    List = vlsDropdown
    Ordered = vlsDropdown
    ppVListButton = vlsDropdown
    ppVListNormal = vlsDropdown
    [Select] = vlsDropdown
    Standard = vlsDropdown
    Standard_type = vlsDropdown
    suGridVListFixed = vlsDropdown
    sugVLSDropDownList = vlsDropdown
    sugVLSNormal = vlsDropdown
    sumVLDefault = vlsDropdown
    susgVListByProgram = vlsDropdown
    suVList_NoEdit = vlsDropdown
    suVListOnly = vlsDropdown
    ugvlsSortedList = vlsDropdown
    vbPictureList = vlsDropdown
    VLBaseGridNoEdit = vlsDropdown
    VList = vlsDropdown
    VlistNormal = vlsDropdown
    VListStylePopup = vlsDropdown
    vlsSelect = vlsDropdown
    ComboBox = suVListStyleSimpleCombo
    ComboBoxForClick = suVListStyleSimpleCombo
    Editable = suVListStyleSimpleCombo
    eVListSimple = suVListStyleSimpleCombo
    FillInVListType = suVListStyleSimpleCombo
    ppVListTypedWithDefault = suVListStyleSimpleCombo
    sgcCombo = suVListStyleSimpleCombo
    sgcVListStyleSimple = suVListStyleSimpleCombo
    sgrVlistSimple = suVListStyleSimpleCombo
    sgvlListaSimples = suVListStyleSimpleCombo
    Simple = suVListStyleSimpleCombo
    SUGridVListCombo = suVListStyleSimpleCombo
    supgComboStyle = suVListStyleSimpleCombo
    suVListStyleSimple = suVListStyleSimpleCombo
    vlCombo = suVListStyleSimpleCombo
    VlistCombo = suVListStyleSimpleCombo
    VListComboList = suVListStyleSimpleCombo
    VListDRComboPage = suVListStyleSimpleCombo
    vlSimple = suVListStyleSimpleCombo
End Enum

''' <summary>What the user picks from a column's value list: the code (Data) or the text.</summary>
Public Enum SUGridVListType
    Text = 0
    Code = 1
    ''' <summary>The names the forms' designers give these values.</summary>
    _0Nenhum = Text
    Alpha = Text
    Alphanumerical = Text
    AutoIncremento = Text
    cdStatic = Text
    Cell = Text
    Combo = Text
    ComboBox = Text
    Continuous = Text
    Custom = Text
    CustomList = Text
    D_VLIST = Text
    [Default] = Text
    Dictionary = Text
    Editable = Text
    eLetterLetter = Text
    eNoVListIcon = Text
    Fixed = Text
    FixedList = Text
    Free = Text
    FromLabel = Text
    gcAutoIncrement = Text
    geNone = Text
    giFixedList = Text
    gsNoVList = Text
    gvlNone = Text
    Itens = Text
    Left = Text
    Letter = Text
    LimitToList = Text
    List = Text
    ListTrueFalse = Text
    Load = Text
    Manual = Text
    Multiline = Text
    Nenhum = Text
    Nenhuma = Text
    NoList = Text
    None = Text
    Normal = Text
    NoVList = Text
    Numberic = Text
    Numerico = Text
    Off = Text
    [Optional] = Text
    pgVListNone = Text
    PopupList = Text
    ppVListByText = Text
    ReadOnlyList = Text
    Response = Text
    sbgExtended = Text
    sgButtonVList = Text
    sgcvTypeList = Text
    sgvLista = Text
    sgvListList = Text
    sgVListNone = Text
    sgvllText = Text
    sgVlNoVList = Text
    sgvltAutoComplete = Text
    [Short] = Text
    Simple = Text
    SingleCharacter = Text
    slsComboList = Text
    [String] = Text
    suAlways = Text
    sug_Local = Text
    sugFreeText = Text
    suglFixed = Text
    sugManual = Text
    SUGRID_VLIST_COMBO = Text
    SUGRID_VLIST_NONE = Text
    SUGridComboList = Text
    SUGridVListNone = Text
    suGridVListUserDefined = Text
    sugvlBase = Text
    sugVLTFixed = Text
    sugVLTText = Text
    suList = Text
    suNoList = Text
    suPick = Text
    suVListFixed = Text
    suVListFull = Text
    suVListList = Text
    suVListNone = Text
    suVListString = Text
    suVLSimples = Text
    tgrnrVListComp = Text
    uDinamica = Text
    ufiListaVariavel = Text
    ugcVLFixedList = Text
    UserDefined = Text
    UserList = Text
    vbStringList = Text
    Visual = Text
    VL_FIXED = Text
    VL_None = Text
    VListHotList = Text
    VListItem = Text
    VListNone = Text
    VlistPadrão = Text
    vlItens = Text
    vlNormal = Text
    vltNone = Text
    vltSUPANUM = Text
    vtVListTypeText = Text
    wccArray = Text
    ByData = Code
    Coded = Code
    CodeLongName = Code
    ColumnData = Code
    Data = Code
    DataDefined = Code
    fgvtData = Code
    giVList_Values = Code
    giVList_Values_and_Return = Code
    ItemData = Code
    ListPair = Code
    sgCodeView = Code
    ssVListItemData = Code
    StringGrid = Code
    sugvltListId = Code
    suListaExibeCodigoEDescricao = Code
    suVListNameData = Code
    ugvltAsItemData = Code
    Value = Code
    ValueOnly = Code
    vbUseData = Code
    VListData = Code
End Enum

Public Enum SUGridColumnType
    Text = 0
    CheckBox = 1
    ''' <summary>The names the forms' designers give these values.</summary>
    _1Readonly = Text
    Automatic = Text
    Bound = Text
    BoundField = Text
    CaixaTexto = Text
    Calculated = Text
    CalculatedField = Text
    Caracter = Text
    cCK = Text
    cdColConstant = Text
    ColumnMask = Text
    ColumnText = Text
    ColumnVerticalList = Text
    ComboBox = Text
    Common = Text
    Control = Text
    ctEdit = Text
    ctString = Text
    ctText = Text
    Custom = Text
    Data = Text
    DataField = Text
    dropdownlist = Text
    Edit = Text
    Field = Text
    gctNormal = Text
    gcVLIST = Text
    geText = Text
    giCaption = Text
    gtEdit = Text
    [Integer] = Text
    Integers = Text
    Label = Text
    ListBox = Text
    MaskColumn = Text
    Masked = Text
    MaskEdit = Text
    mskAny = Text
    None = Text
    Normal = Text
    NormalColumn = Text
    NormalWithVList = Text
    Numeric = Text
    pgColumnText = Text
    RegularColumn = Text
    sbgEntry = Text
    sgColumnTypeEdit = Text
    [String] = Text
    suColumnTypeData = Text
    suColumnTypeVList = Text
    sucyLabel = Text
    suEdit = Text
    sug_text = Text
    sugLabel = Text
    sugridColumnSingleLine = Text
    suGridColumnText = Text
    SUGridColumnTypeMask = Text
    SUGridColumnTypeRowNumber = Text
    suGridColumnVList = Text
    suGridText = Text
    SUGridTextColumn = Text
    suGridTypeList = Text
    SUGridValueList = Text
    suNormal = Text
    supCombo = Text
    suVirtual = Text
    TextBox = Text
    TextColumn = Text
    Texto = Text
    [True] = Text
    ugcCombo = Text
    ValueList = Text
    vbGridIn = Text
    giCTCheckBox = CheckBox
    gsCheckBoxColumn = CheckBox
    sgCheckBox = CheckBox
    sugCheckBox = CheckBox
End Enum

Public Interface ISUGrid
    Inherits ISUControl
    Property Rows As Integer
    Property RowIndex As Integer
    Property ColumnIndex As Integer
    Property Header As String
    Function Column(ByVal Index As Integer) As SUGridColumn
    Function Column() As SUGridColumns
    Property ColumnText(ByVal Index As Integer) As String
    Property ColumnVisible(ByVal Index As Integer) As Boolean
    Property Editable As Boolean
    Sub Refresh()
    Sub Refresh(ByVal Flags As Integer)
    Sub Clear()
    Event Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)
    Event CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)
    Event CellChange()
    Event RowInsert(ByVal Row As Integer)
    Event RowDelete(ByVal Row As Integer)
    Event ButtonClick()
    Event RowChange()
    Event FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String)
    Event ClickOnPoint(ByVal Row As Integer, ByVal Col As Short, ByVal Botao As Short, ByRef Cancel As Boolean)
    Event FetchUnBound(ByRef Row As Integer, ByRef Col As Short, ByRef BookMark As Object, ByRef Value As String)
    Property Left As Single
    Property Top As Single
    Property Width As Single
    Property Height As Single
    Property HelpContextID As Integer
    Property ExitMode As SUGridSelectionExitMode
    Property ExtendLastColumn As Boolean
    Property AllowTabs As Boolean
    Property MarqueeStyle As SUGridMarqueeStyle
    Property HeaderFontStyle As SUGridFontStyle
    Property RefreshColumn As Integer
    Property ReferenceRow As Integer
    Property FirstVisibleColumn As Integer
    ReadOnly Property ColumnAtPoint As Short
    ReadOnly Property CellRectTop As Single
    ReadOnly Property CellRectLeft As Single
    ReadOnly Property CellRectWidth As Single
    Property VListColumn As Integer
    Property VListStyle As Integer
    Property VListCount As Integer
    Property VListDefault As Integer
    Property VListData(ByVal Index As Integer) As String
    Property VListText(ByVal Index As Integer) As String
    Property VListPicture(ByVal Index As Integer) As Drawing.Image
    Property ColumnStyle(ByVal Index As Integer) As Integer
    Property ColumnEditable(ByVal Index As Integer) As Boolean
    Property ColumnButton(ByVal Index As Integer) As Boolean
    Property ColumnLocked(ByVal Index As Integer) As Boolean
    Property ColumnScrollbar(ByVal Index As Integer) As SUGridScrollBar
    Property ColumnFontStyle(ByVal Index As Integer) As SUGridFontStyle
    Property ColumnHeaderFontStyle(ByVal Index As Integer) As SUGridFontStyle
    Property ColumnDoNotFormat(ByVal Index As Integer) As Boolean
    Property ColumnEditAttributes(ByVal Index As Integer, ByVal Flag As SUGridEditAttributesFlags) As Boolean
    Property LineInsertType As SUGridLineInsertType
End Interface

Partial Public Class SUGridColumn
    ''' <summary>The alignment of the cells (the same as Align).</summary>
    Public Property Alignment As SUGridAlignment
        Get
            Return Align
        End Get
        Set(value As SUGridAlignment)
            Align = value
        End Set
    End Property

    ''' <summary>A button in the cell that raises ButtonClick (the same as Button).</summary>
    Public Property HelpButton As Boolean
        Get
            Return Button
        End Get
        Set(value As Boolean)
            Button = value
        End Set
    End Property

    Public Property ColumnType As SUGridColumnType = SUGridColumnType.Text
    ''' <summary>The data field the column shows (for the program's own use).</summary>
    Public Property Field As String = ""
    ''' <summary>Most characters the user may type in a cell (0: no limit).</summary>
    Public Property Length As Integer
    ''' <summary>Tab or Enter on an empty (or zero) cell of this column leaves the grid.</summary>
    Public Property LeaveIfEmpty As Boolean
    Public Property LeaveIfZero As Boolean
    Public Property VListType As SUGridVListType = SUGridVListType.Text
    ''' <summary>1-based VList entry offered first when a cell of this column is empty.</summary>
    Public Property VListDefault As Integer
    ''' <summary>The title drawn over the column: Name, or Header when there is no Name.</summary>
    Friend ReadOnly Property Titulo As String
        Get
            Return If(Name <> "", Name, Header)
        End Get
    End Property
End Class

Partial Public Class SUGridVListItem
    Public Property Picture As Image
End Class

''' <summary>
''' The editing side of SUGrid that the framework's forms use: the rows the user adds (Down on
''' the last row or Insert, as LineInsertType says) and removes (Ctrl+Delete) are asked of the
''' program through RowInsert and RowDelete, which change their data and set Rows; an empty
''' editable grid asks for a row when entered (InsertEmptyRowOnEnter) and an empty last row is
''' given back when leaving (RemoveEmptyRowOnExit). A column with a value list edits in a
''' drop-down of its texts.
''' </summary>
Partial Public Class SUGrid
    Implements ISUGrid

    Private _selBack As Color = SystemColors.Highlight
    Private _selFore As Color = SystemColors.HighlightText
    Private _headerBack As Color = SystemColors.Control
    Private WithEvents _lista As ComboBox

    Public Property HelpContextID As Integer Implements ISUGrid.HelpContextID
    Public Property HorzScrollBar As SUGridScrollBar = SUGridScrollBar.None
    Public Property LineInsertType As SUGridLineInsertType = SUGridLineInsertType.None Implements ISUGrid.LineInsertType
    Public Property InsertEmptyRowOnEnter As Boolean
    ''' <summary>The column whose value list the grid-level VListStyle applies to.</summary>
    Public Property VListColumn As Integer Implements ISUGrid.VListColumn
    Public Property VListStyle As Integer Implements ISUGrid.VListStyle
    ''' <summary>Kept for the program (the grid is always unbound here).</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property DataMode As Integer
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Recordset As Object

    Public Property SelectedBackColor As Color
        Get
            Return _selBack
        End Get
        Set(value As Color)
            _selBack = value
            Invalidate()
        End Set
    End Property

    Public Property SelectedForeColor As Color
        Get
            Return _selFore
        End Get
        Set(value As Color)
            _selFore = value
            Invalidate()
        End Set
    End Property

    Public Property HeaderBackColor As Color
        Get
            Return _headerBack
        End Get
        Set(value As Color)
            _headerBack = value
            Invalidate()
        End Set
    End Property

    Public Property HeaderFontStyle As SUGridFontStyle Implements ISUGrid.HeaderFontStyle
        Get
            Return If(Columns > 0, Column(1).HeaderFontStyle, SUGridFontStyle.Bold)
        End Get
        Set(value As SUGridFontStyle)
            For Each l In Layouts
                For Each c In l.Columns
                    c.HeaderFontStyle = value
                Next
            Next
            Invalidate()
        End Set
    End Property

    ''' <summary>The text of a column in the current row: while that cell is edited, what is
    ''' typed. Setting the current column's text puts it in the cell's editor, to be validated
    ''' as if typed.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ColumnText(ByVal Index As Integer) As String Implements ISUGrid.ColumnText
        Get
            Dim linha = If(_referenceRow > 0, _referenceRow, RowIndex)
            If Index = ColumnIndex AndAlso linha = RowIndex Then Return Text
            If linha < 1 Then Return ""
            Return CellText(linha, Index)
        End Get
        Set(value As String)
            If RowIndex < 1 Then Exit Property
            If Index <> ColumnIndex Then ColumnIndex = Index
            If ColumnIndex <> Index Then Exit Property
            If _lista IsNot Nothing AndAlso _lista.Visible Then
                _lista.Text = value
            ElseIf EditorAberto Then
                Text = value
            Else
                EditCell(value)
            End If
        End Set
    End Property

    ''' <summary>A cell's text by row and column; the row SULIDX is the ReferenceRow, read as ColumnText reads it.</summary>
    <Browsable(False)>
    Default Public ReadOnly Property Item(ByVal Row As Integer, ByVal Col As Integer) As String Implements ISUGrid.Item
        Get
            If Row = SULIDX Then Return ColumnText(Col)
            Return CellText(Row, Col)
        End Get
    End Property

    Private ReadOnly Property EditorAberto As Boolean
        Get
            Return Controls.OfType(Of TextBox)().Any(Function(t) t.Visible)
        End Get
    End Property

    ''' <summary>Empties the grid: no rows, no current cell.</summary>
    Public Sub Clear() Implements ISUGrid.Clear
        Rows = 0
        Refresh()
    End Sub

    ''' <summary>Asks the program for a new row (RowInsert) where LineInsertType says, and makes
    ''' it current when the program added it.</summary>
    Private Sub PedeLinha()
        If Not Editable OrElse LineInsertType = SUGridLineInsertType.None Then Exit Sub
        Dim antes = Rows
        Dim linha As Integer
        Select Case LineInsertType
            Case SUGridLineInsertType.AtBegin : linha = 1
            Case SUGridLineInsertType.ltBelow : linha = Math.Max(1, RowIndex + 1)
            Case Else : linha = Rows + 1
        End Select
        RaiseEvent RowInsert(linha)
        If Rows > antes Then
            RowIndex = Math.Min(linha, Rows)
            ColumnIndex = Math.Max(1, PrimeiraColunaEditavel())
        End If
    End Sub

    Private Function PrimeiraColunaEditavel() As Integer
        For i = 1 To Columns
            If Column(i).Visible AndAlso Column(i).Editable Then Return i
        Next
        Return If(Columns > 0, 1, 0)
    End Function

    Private Function LinhaVazia(ByVal linha As Integer) As Boolean
        If linha < 1 OrElse linha > Rows Then Return False
        For i = 1 To Columns
            If Column(i).Visible AndAlso CellText(linha, i).Trim() <> "" Then Return False
        Next
        Return True
    End Function

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        If Focused AndAlso Editable AndAlso LineInsertType <> SUGridLineInsertType.None Then
            Select Case keyData
                Case Keys.Insert
                    PedeLinha()
                    Return True
                Case Keys.Down
                    If RowIndex = Rows Then
                        PedeLinha()
                        Return True
                    End If
                Case Keys.Control Or Keys.Delete
                    If RowIndex > 0 Then RaiseEvent RowDelete(RowIndex)
                    Return True
            End Select
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Protected Overrides Sub OnEnter(e As EventArgs)
        MyBase.OnEnter(e)
        If InsertEmptyRowOnEnter AndAlso Rows = 0 Then PedeLinha()
        If RowIndex = 0 AndAlso Rows > 0 Then
            RowIndex = 1
            ColumnIndex = Math.Max(1, PrimeiraColunaEditavel())
        End If
    End Sub

    Protected Overrides Sub OnLeave(e As EventArgs)
        If RemoveEmptyRowOnExit AndAlso Editable AndAlso Rows > 0 AndAlso LinhaVazia(Rows) Then
            RaiseEvent RowDelete(Rows)
        End If
        MyBase.OnLeave(e)
    End Sub

    ''' <summary>Opens the drop-down of the current column's value list, if it has one.</summary>
    Private Function AbreLista() As Boolean
        If ColumnIndex < 1 OrElse RowIndex < 1 Then Return False
        Dim c = Column(ColumnIndex)
        Dim estilo = c.VListStyle
        If c.VList.Count = 0 OrElse (CInt(estilo) = 0 AndAlso Not (VListColumn = ColumnIndex AndAlso VListStyle <> 0)) Then Return False
        If _lista Is Nothing Then
            _lista = New ComboBox With {.Visible = False, .DropDownStyle = ComboBoxStyle.DropDownList}
            Controls.Add(_lista)
        End If
        _lista.Items.Clear()
        For Each elemento In c.VList
            _lista.Items.Add(elemento.Text)
        Next
        Dim atual = CellText(RowIndex, ColumnIndex)
        Dim pos = c.VList.FindIndex(Function(v) v.Text = atual OrElse v.Data = atual)
        If pos < 0 AndAlso c.VListDefault > 0 Then pos = Math.Min(c.VListDefault, c.VList.Count) - 1
        _lista.SelectedIndex = pos
        _lista.Bounds = CellBounds(RowIndex, ColumnIndex)
        _lista.Visible = True
        _lista.Focus()
        Return True
    End Function

    ''' <summary>Ends the drop-down: the chosen entry (its code or its text, as VListType says)
    ''' goes through CellValidate and CellChange.</summary>
    Private Sub FechaLista(ByVal grava As Boolean)
        If _lista Is Nothing OrElse Not _lista.Visible Then Exit Sub
        Dim c = Column(ColumnIndex)
        _lista.Visible = False
        If grava AndAlso _lista.SelectedIndex >= 0 Then
            Dim item = c.VList(_lista.SelectedIndex)
            Dim valor = If(c.VListType = SUGridVListType.Code OrElse c.VListTranslate, item.Data, item.Text)
            Dim cancela = False
            Dim l = RowIndex, col = CShort(ColumnIndex)
            RaiseEvent CellValidate(l, col, valor, cancela)
            If Not cancela Then RaiseEvent CellChange()
        End If
        If CanFocus Then Focus()
        Invalidate()
    End Sub

    Private Sub _lista_KeyDown(sender As Object, e As KeyEventArgs) Handles _lista.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter, Keys.Tab
                e.SuppressKeyPress = True
                FechaLista(True)
            Case Keys.Escape
                e.SuppressKeyPress = True
                FechaLista(False)
        End Select
    End Sub

    Private Sub _lista_Leave(sender As Object, e As EventArgs) Handles _lista.Leave
        FechaLista(True)
    End Sub

#Region "ISUGrid"
    Private Property ISU_Rows As Integer Implements ISUGrid.Rows
        Get
            Return Rows
        End Get
        Set(value As Integer)
            Rows = value
        End Set
    End Property

    Private Property ISU_RowIndex As Integer Implements ISUGrid.RowIndex
        Get
            Return RowIndex
        End Get
        Set(value As Integer)
            RowIndex = value
        End Set
    End Property

    Private Property ISU_ColumnIndex As Integer Implements ISUGrid.ColumnIndex
        Get
            Return ColumnIndex
        End Get
        Set(value As Integer)
            ColumnIndex = value
        End Set
    End Property

    Private Property ISU_Header As String Implements ISUGrid.Header
        Get
            Return Header
        End Get
        Set(value As String)
            Header = value
        End Set
    End Property

    Private Function ISU_Column(ByVal Index As Integer) As SUGridColumn Implements ISUGrid.Column
        Return Column(Index)
    End Function

    Private Property ISU_ColumnVisible(ByVal Index As Integer) As Boolean Implements ISUGrid.ColumnVisible
        Get
            Return ColumnVisible(Index)
        End Get
        Set(value As Boolean)
            ColumnVisible(Index) = value
        End Set
    End Property

    Private Property ISU_Editable As Boolean Implements ISUGrid.Editable
        Get
            Return Editable
        End Get
        Set(value As Boolean)
            Editable = value
        End Set
    End Property

    Private Sub ISU_Refresh() Implements ISUGrid.Refresh
        Refresh()
    End Sub

    Private Sub ISU_Refresh(ByVal Flags As Integer) Implements ISUGrid.Refresh
        Refresh(Flags)
    End Sub

    Private Property ISU_Name As String Implements ISUControl.Name
        Get
            Return Name
        End Get
        Set(value As String)
            Name = value
        End Set
    End Property

    Private Property ISU_Enabled As Boolean Implements ISUControl.Enabled
        Get
            Return Enabled
        End Get
        Set(value As Boolean)
            Enabled = value
        End Set
    End Property

    Private Property ISU_Visible As Boolean Implements ISUControl.Visible
        Get
            Return Visible
        End Get
        Set(value As Boolean)
            Visible = value
        End Set
    End Property

    Private Function ISU_Focus() As Boolean Implements ISUControl.Focus
        Return Focus()
    End Function
#End Region
End Class
