Imports System.ComponentModel

''' <summary>How the grid shows its current cell and row.</summary>
Public Enum SUGridMarqueeStyle
    DottedCellBorder = 0
    SolidCellBorder = 1
    HighlightCell = 2
    HighlightRow = 3
    HighlightRowRaiseCell = 4
    NoMarquee = 5
    FloatingEditor = 6
    DottedRowBorder = 7
    ''' <summary>The names the forms' designers give these values.</summary>
    _3HighlightRow = HighlightRow
    AutoSearch = HighlightRow
    Both = HighlightRow
    cdDashedCell = DottedCellBorder
    Celula = HighlightCell
    Complete = HighlightRow
    dbgHighlightCell = HighlightCell
    dgHeaderHighlightWithLevels = HighlightRow
    Disabled = NoMarquee
    Dotted = DottedCellBorder
    DottedHeaders = DottedCellBorder
    DottedIdle = DottedCellBorder
    DottedRectangleCellBorder = DottedCellBorder
    DottedRow = DottedRowBorder
    flexHighlightWithFocus = HighlightRow
    Free = HighlightRow
    frmGridMarqueeStyle = HighlightRow
    FullRowNoEdit = HighlightRow
    FullRowSelect = HighlightRow
    giBold = HighlightRow
    giDottedCellBorder = DottedCellBorder
    gmFree = HighlightRow
    gmsRow = HighlightRow
    gsMarqueeRowHighlighting = HighlightRow
    HeaderAndDataCellBorder = SolidCellBorder
    HeaderColumnAndDataCell = HighlightCell
    HeaderOnly = HighlightRow
    HeaderText = HighlightRow
    HeavyBorder = SolidCellBorder
    heBoundBox = SolidCellBorder
    HighlightCellBar = HighlightCell
    HighlightCellOnly = HighlightCell
    HighlightCellText = HighlightCell
    HighlightControl = HighlightRow
    HighlightRowEx = HighlightRow
    HighlightRowHeaderDotted = DottedRowBorder
    HighlightRowOnly = HighlightRow
    HighlightRowScrollKeepLastWhenPossible = HighlightRow
    KeepEnd = HighlightRow
    KeepHighlight = HighlightRow
    KeepHighlightHorizontal = HighlightRow
    MarqueeGridRows = HighlightRow
    mgrBoxMarquee = SolidCellBorder
    mqNoMarquee = NoMarquee
    msHighlightRow = HighlightRow
    msNoMarquee = NoMarquee
    None = NoMarquee
    pgMarqueeHighlightRowMoveCurrentCell = HighlightCell
    RaisedLight = HighlightRowRaiseCell
    RaisedSolid = HighlightRowRaiseCell
    Row = HighlightRow
    RowBorder = SolidCellBorder
    RowOutline = SolidCellBorder
    RowSelect = HighlightRow
    sbgDottedCellBorder = DottedCellBorder
    sgBorderThickLight = SolidCellBorder
    sgHighlightCell = HighlightCell
    sgMarqueeHighlightCell = HighlightCell
    sgMarqueeLine = HighlightRow
    sgmqRowColumnHeading = HighlightRow
    sgmsNenhum = NoMarquee
    sgNone = NoMarquee
    SingleRow = HighlightRow
    suDottedCellBorder = DottedCellBorder
    SUExBlank = NoMarquee
    suFloatingCells = FloatingEditor
    sugDottedCellBorder = DottedCellBorder
    sugMqNoSelect = NoMarquee
    SUGridHeavyBorder = SolidCellBorder
    SUGridMarqueeHeavyBorder = SolidCellBorder
    suGridMarqueeNone = NoMarquee
    suGridMarqueeRange = SolidCellBorder
    sugridMarqueeRow = HighlightRow
    suGridMqBoth = HighlightRow
    suHeaderAndRowHighlight = HighlightRow
    suHighlightRowRaiseCell = HighlightRowRaiseCell
    suMarqueeHighlightCell = HighlightCell
    suMarqueeHighlightRowNoOutline = SolidCellBorder
    suMqCell = HighlightCell
    sumsSolidCellBorder = SolidCellBorder
    suNone = NoMarquee
    suRowColumnHeader = HighlightRow
    SUSimpleRow = HighlightRow
    suSpreadsheet = HighlightRow
    TextSelection = HighlightRow
    tgrnrMarqueSPBGColor = HighlightRow
    Unset = NoMarquee
    vbHighlightCell = HighlightCell
    wccMarqueeStyleFree = HighlightRow
End Enum

''' <summary>A column's value-list style (SUGridListStyle) under the name some forms give it.</summary>
Public Enum SUGridVListStyleConstants
    ''' <summary>The names the forms' designers give these values.</summary>
    goNone = SUGridListStyle.ExternalList
    goPicture = SUGridListStyle.InternalList
    vtVListStyleNormal = SUGridListStyle.ExternalList
    vtVListStyleTextList = SUGridListStyle.InternalList
End Enum

''' <summary>A column's value-list style (SUGridListStyle) under the name some forms give it.</summary>
Public Enum SUGridVListStyles
    ''' <summary>The names the forms' designers give these values.</summary>
    ssgVListKeyMode = SUGridListStyle.ExternalList
    vlsStandard = SUGridListStyle.ExternalList
End Enum

''' <summary>A column's value-list style (SUGridListStyle) under the name some forms give it.</summary>
Public Enum SUGridVListStyleType
    ''' <summary>The names the forms' designers give these values.</summary>
    stComboBox = SUGridListStyle.InternalList
End Enum

''' <summary>A column's value-list style (SUGridListStyle) under the name some forms give it.</summary>
Public Enum SUGridColumnVListStyle
    ''' <summary>The names the forms' designers give these values.</summary>
    None = SUGridListStyle.ExternalList
    suVListComboBox = SUGridListStyle.InternalList
End Enum

''' <summary>A column's value-list style (SUGridListStyle) under the name some forms give it.</summary>
Public Enum SUGridStyle
    ''' <summary>The names the forms' designers give these values.</summary>
    sugAutomatic = SUGridListStyle.ExternalList
    sugDropDown_Style = SUGridListStyle.InternalList
    suggtsPlain = SUGridListStyle.ExternalList
    suggtsSimple = SUGridListStyle.InternalList
End Enum

''' <summary>A column's value-list style (SUGridListStyle) under the name some forms give it.</summary>
Public Enum SUGridAppearance
    ''' <summary>The names the forms' designers give these values.</summary>
    SUListStandard = SUGridListStyle.ExternalList
End Enum

''' <summary>A column's value-list style (SUGridListStyle) under the name some forms give it.</summary>
Public Enum VListStyles
    ''' <summary>The names the forms' designers give these values.</summary>
    vlsFlat = SUGridListStyle.ExternalList
End Enum

''' <summary>A column's value-list style (SUGridListStyle) under the name some forms give it.</summary>
Public Enum SUGridColumnVListStyles
    ''' <summary>The names the forms' designers give these values.</summary>
    VLIST_COMPLETE = SUGridListStyle.InternalList
End Enum

''' <summary>A column's value-list style (SUGridListStyle) under the name some forms give it.</summary>
Public Enum SUVListStyle
    ''' <summary>The names the forms' designers give these values.</summary>
    [Default] = SUGridListStyle.ExternalList
    Dropdown = SUGridListStyle.InternalList
    suVListCombo = SUGridListStyle.InternalList
    vbVLDropDown = SUGridListStyle.InternalList
End Enum

''' <summary>A column's value-list style (SUGridListStyle) under the name some forms give it.</summary>
Public Enum SUVListStyleConstants
    ''' <summary>The names the forms' designers give these values.</summary>
    enuVlistSimples = SUGridListStyle.InternalList
    suVListStyleVListPicture = SUGridListStyle.InternalList
End Enum

''' <summary>A column's value-list style (SUGridListStyle) under the name some forms give it.</summary>
Public Enum SUGridTextVListStyle
    ''' <summary>The names the forms' designers give these values.</summary>
    VList = SUGridListStyle.InternalList
    [Default] = SUGridListStyle.ExternalList
End Enum

''' <summary>A column's value-list style (SUGridListStyle) under the name some forms give it.</summary>
Public Enum SUGridColumnListStyle
    ''' <summary>The names the forms' designers give these values.</summary>
    None = SUGridListStyle.ExternalList
    SUList_Standard = SUGridListStyle.ExternalList
End Enum

''' <summary>A column's value-list style (SUGridListStyle) under the name some forms give it.</summary>
Public Enum SUGridColumnVLine
    ''' <summary>The names the forms' designers give these values.</summary>
    vlVariable = SUGridListStyle.ExternalList
End Enum

''' <summary>A column's value-list style (SUGridListStyle) under the name some forms give it.</summary>
Public Enum VListEditStyle
    ''' <summary>The names the forms' designers give these values.</summary>
    lListViewStyle = SUGridListStyle.InternalList
End Enum

''' <summary>A column's value-list style (SUGridListStyle) under the name some forms give it.</summary>
Public Enum SUGridVerbList
    ''' <summary>The names the forms' designers give these values.</summary>
    Suggest = SUGridListStyle.InternalList
End Enum

''' <summary>A column's value-list style (SUGridListStyle) under the name some forms give it.</summary>
Public Enum SUGridVListStlye
    ''' <summary>The names the forms' designers give these values.</summary>
    sugVListStylePopUp = SUGridListStyle.InternalList
End Enum

''' <summary>A column's value-list style (SUGridListStyle) under the name some forms give it.</summary>
Public Enum SUGridColumnVLStyle
    ''' <summary>The names the forms' designers give these values.</summary>
    Simple = SUGridListStyle.InternalList
End Enum

''' <summary>A column's value-list style (SUGridListStyle) under the name some forms give it.</summary>
Public Enum SUGridVListBoxStyle
    ''' <summary>The names the forms' designers give these values.</summary>
    sgvlsbAutomatic = SUGridListStyle.ExternalList
End Enum

''' <summary>A column's value-list style (SUGridListStyle) under the name some forms give it.</summary>
Public Enum SUGridVListFlags
    ''' <summary>The names the forms' designers give these values.</summary>
    sgVListComboList = SUGridListStyle.InternalList
End Enum

''' <summary>Where the grid's rows come from (the grid here always asks the program, Fetch).</summary>
Public Enum SUGridDataMode
    Bound = 0
    Unbound = 1
    ''' <summary>The names the forms' designers give these values.</summary>
    AddIn = Unbound
    BoundMode = Bound
    Data = Bound
    Disconnected = Bound
    Grid = Bound
    Manual = Unbound
    Normal = Unbound
    [Object] = Bound
    Snapshot = Bound
    suNone = Unbound
    supgListAndEdit = Unbound
    TrgDataMode = Unbound
    TypeTable = Bound
    UseColumnDatabinding = Bound
    UserValidation = Unbound
    vbGridDataModeMemory = Unbound
End Enum

''' <summary>The decimal separator of the grid's numbers: Brazilian (comma) or US (point).</summary>
Public Enum SUGridNumberFormat
    BR = 0
    US = 1
    ''' <summary>The names the forms' designers give these values.</summary>
    [Default] = BR
    DefaultFormat = BR
    English = US
    enuNumberFormatDecimalBr = BR
    FieldsInMask = BR
    Standard = BR
    suDesktop = BR
    sugIgnoreComma = US
    suGridNumberFormatUS = US
    suGridUS = US
    Value = BR
End Enum

''' <summary>The ColumnStyle flags a program sets on a column: 8192 makes it read-only.</summary>
Public Enum SUColumnStyle
    csEditable = 0
    csReadOnly = 8192
    ''' <summary>The column's cells show a button (ButtonClick).</summary>
    csButton = 64
End Enum

''' <summary>A grid's value-list style (SUGridVListStyle) under the name some forms give it.</summary>
Public Enum ISUGridStyles
    ''' <summary>The cell is edited in a text box, with no list.</summary>
    giGridTextBox = SUGridVListStyle.None
End Enum

Partial Public Class SUGrid
    ''' <summary>A column's value-list style (SUGridVListStyle) under the name some forms give it.</summary>
    Public Enum VListStyleConstants
        vbVLNone = SUGridVListStyle.None
    End Enum
End Class

''' <summary>Holds the combo style a grid column's value list takes, under the name some forms give it.</summary>
Public NotInheritable Class SUCombo
    Public Enum SUComboStyle
        DropDownList = SUGridVListStyle.DropDownList
    End Enum
End Class

''' <summary>The 1-based value-list entry a column offers first (SUGridColumn.VListDefault).</summary>
Public Enum SUGridDefaultVList
    Item1 = 1
End Enum

''' <summary>The grid's FillStyle under the name some forms give it: sgfNone is the plain fill, the default.</summary>
Public Enum SUGridFillStyle
    sgfNone = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
End Enum

''' <summary>A cell's state in its row, under the name some forms give SUGridCellStatusFlags.</summary>
<Flags>
Public Enum SUGridRowStateCell
    None = SUGridCellStatusFlags.None
End Enum
