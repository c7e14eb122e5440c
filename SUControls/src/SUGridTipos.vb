Imports System.ComponentModel

Public Enum SUGridAlignment
    sugAlignLeft = 0
    sugAlignRight = 1
    sugAlignCenter = 2
    Left = sugAlignLeft
    Right = sugAlignRight
    Center = sugAlignCenter
    LeftJustify = sugAlignLeft
    RightJustify = sugAlignRight
    aLeft = sugAlignLeft
    aCenter = sugAlignCenter
    sgaLeft = sugAlignLeft
    sgaRight = sugAlignRight
    suAlignCenter = sugAlignCenter
    suAlignLeftJustify = sugAlignLeft
    taCenterJustify = sugAlignCenter
    taLeftJustify = sugAlignLeft
End Enum

Public Enum SUGridColumnDataType
    sugText = 0
    sugNumber = 1
    sugCurrency = 2
    sugDate = 3
    sugPicture = 4
    sugCPFCNPJ = 5
    Alphanumeric = sugText
    Numeric = sugNumber
    DateTime = sugDate
    Picture = sugPicture
    ''' <summary>A check mark column (the cell's text is shown as it is).</summary>
    sugCheckBox = 6
    sgctCheckBox = sugCheckBox
    [Integer] = sugNumber
    [Single] = sugNumber
    Float_Type = sugNumber
    suDataTypeNumeric = sugNumber
    sutInteger = sugNumber
    xls_Number = sugNumber
    [Date] = sugDate
    Date_Type = sugDate
    suDataTypeDate = sugDate
End Enum

Public Enum SUGridToolTipType
    None = 0
    ''' <summary>The tooltip of a cell comes from FetchToolTip (its text by default).</summary>
    sugToolTipCell = 1
    Text = sugToolTipCell
    All = sugToolTipCell
    Column = sugToolTipCell
    Custom1 = sugToolTipCell
    suTipValue = sugToolTipCell
End Enum

Public Enum SUGridScrollBar
    None = 0
    Horizontal = 1
    Vertical = 2
    Both = 3
    NoScrollBar = None
    CallerDetermine = None
    sbNone = None
    sgsNone = None
    ssbNone = None
    suScrollbarNONE = None
End Enum

''' <summary>Where a column's value list comes from: its own VList (internal) or the program.</summary>
Public Enum SUGridListStyle
    ExternalList = 0
    InternalList = 1
End Enum

''' <summary>Why the focus is leaving the grid.</summary>
Public Enum SUGridExitReason
    Tab = 0
    ShiftTab = 1
    Enter = 2
    Mouse = 3
End Enum

''' <summary>What Tab and Enter do at the last cell: leave the grid or wrap to the first cell.</summary>
Public Enum SUGridSelectionExitMode
    ExitGrid = 0
    WrapAround = 1
    ''' <summary>Tab or Enter at the last cell of the row or column leaves the grid.</summary>
    Linha = ExitGrid
    ColunaAtual = ExitGrid
End Enum

<Flags>
Public Enum SUGridFontStyle
    Regular = 0
    Bold = 1
    Italic = 2
    Underline = 4
    Strikeout = 8
    fssBold = Bold
End Enum

<Flags>
Public Enum SUGridCellStatusFlags
    None = 0
    CurrentRow = 1
    CurrentCell = 2
    Selected = 4
    Header = 8
End Enum

''' <summary>One entry of a column's value list: the stored data and the text shown for it.</summary>
Public Class SUGridVListItem
    Public Property Data As String = ""
    Public Property Text As String = ""
End Class

''' <summary>A grid column: title, width in characters, alignment, type and edit rules.</summary>
Partial Public Class SUGridColumn
    Public Property Name As String = ""
    ''' <summary>Caption line shown over the column (the grid's Header spans all).</summary>
    Public Property Header As String = ""
    ''' <summary>Width in characters (the grid turns it into pixels with its font).</summary>
    Public Property Width As Short = 10
    Public Property Visible As Boolean = True
    Public Property Align As SUGridAlignment = SUGridAlignment.sugAlignLeft
    Public Property HeaderAlign As SUGridAlignment = SUGridAlignment.sugAlignLeft
    Public Property DataType As SUGridColumnDataType = SUGridColumnDataType.sugText
    Public Property Editable As Boolean = True
    Public Property Required As Boolean
    Public Property Mask As String = ""
    Public Property Order As Integer
    Public Property Button As Boolean
    Public Property CellAttrs As Boolean
    Public Property ToolTipType As SUGridToolTipType = SUGridToolTipType.None
    Public Property FontStyle As SUGridFontStyle = SUGridFontStyle.Regular
    Public Property HeaderFontStyle As SUGridFontStyle = SUGridFontStyle.Bold
    Public Property Scrollbar As SUGridScrollBar = SUGridScrollBar.None
    Public Property VListStyle As SUGridListStyle = SUGridListStyle.ExternalList
    ''' <summary>Show the VList text of the cell's data instead of the data itself.</summary>
    Public Property VListTranslate As Boolean
    Public Property ZeroIsValid As Boolean

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property VList As New List(Of SUGridVListItem)

    Private Function ItemVList(ByVal Index As Integer) As SUGridVListItem
        While VList.Count < Index
            VList.Add(New SUGridVListItem)
        End While
        Return VList(Index - 1)
    End Function

    ''' <summary>Data of the 1-based VList entry.</summary>
    Public Property VListData(ByVal Index As Integer) As String
        Get
            Return ItemVList(Index).Data
        End Get
        Set(value As String)
            ItemVList(Index).Data = value
        End Set
    End Property

    Public Property VListText(ByVal Index As Integer) As String
        Get
            Return ItemVList(Index).Text
        End Get
        Set(value As String)
            ItemVList(Index).Text = value
        End Set
    End Property

    ''' <summary>The text shown for a value: its VList text when translated, else the value.</summary>
    Public Function Traduz(ByVal valor As String) As String
        If Not VListTranslate Then Return valor
        For Each item In VList
            If item.Data = valor Then Return item.Text
        Next
        Return valor
    End Function
End Class

''' <summary>A set of columns the grid can show.</summary>
Public Class SUGridLayout
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property Columns As New List(Of SUGridColumn)
End Class

''' <summary>What SUGrid.Refresh(Flags) does: FetchFromBuffer paints again from the program's data.</summary>
Public Enum GridRefresh
    FetchFromBuffer = 0
    HeaderAndLayout = 1
End Enum

Public Module modSUInformacoes
    ''' <summary>Refresh flags of SUGrid.Refresh: 0 repaints what is shown; this one also
    ''' re-measures the header.</summary>
    Public Const sugGridRefreshIconHeaderDefault As Integer = 1
End Module
