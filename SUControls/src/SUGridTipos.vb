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
    ''' <summary>The names the forms' designers give these values.</summary>
    _0Esquerda = sugAlignLeft
    agCenterLeft = sugAlignLeft
    agLeft = sugAlignLeft
    agLeftCenter = sugAlignLeft
    agLeftJustify = sugAlignLeft
    agLeftTop = sugAlignLeft
    alEsquerda = sugAlignLeft
    ALIGN_LEFT = sugAlignLeft
    AlignLeft = sugAlignLeft
    AlignLeftBottom = sugAlignLeft
    AlignLeftCenter = sugAlignLeft
    AlignLeftJustify = sugAlignLeft
    AlignLeftMiddle = sugAlignLeft
    AlignLeftTop = sugAlignLeft
    Alignment_Left = sugAlignLeft
    AlignmentLeft = sugAlignLeft
    AlignMiddleLeft = sugAlignLeft
    alLeft = sugAlignLeft
    alLeftJustify = sugAlignLeft
    alLeftNoBorder = sugAlignLeft
    auLeft = sugAlignLeft
    Auto = sugAlignLeft
    Automatic = sugAlignLeft
    cdLeft = sugAlignLeft
    CenterLeft = sugAlignLeft
    cfLeftCenter = sugAlignLeft
    ciAlignLeft = sugAlignLeft
    dbGridAlignLeft = sugAlignLeft
    DefaultAlign = sugAlignLeft
    DT_LEFT = sugAlignLeft
    eLeftTop = sugAlignLeft
    enuGridAlignLeft = sugAlignLeft
    enuGridEsquerda = sugAlignLeft
    enuLeft = sugAlignLeft
    enuSUGridAlignmentLeft = sugAlignLeft
    Esq = sugAlignLeft
    Esquerda = sugAlignLeft
    Esquerdo = sugAlignLeft
    fmLeftJustify = sugAlignLeft
    gagLeftCenter = sugAlignLeft
    gaLeft = sugAlignLeft
    gcEsquerda = sugAlignLeft
    gcLEFT_CENTER = sugAlignLeft
    gdaLeft = sugAlignLeft
    gdLeft = sugAlignLeft
    geLeft = sugAlignLeft
    geLeftCenter = sugAlignLeft
    General = sugAlignLeft
    giLeftJustify = sugAlignLeft
    glEsquerda = sugAlignLeft
    goAlignLeft = sugAlignLeft
    gpLeft = sugAlignLeft
    grdEsquerda = sugAlignLeft
    grdLeft = sugAlignLeft
    GridAlignLeft = sugAlignLeft
    GridAlignLeftJustify = sugAlignLeft
    GridAlignmentLeft = sugAlignLeft
    GridLeft = sugAlignLeft
    Horizontal = sugAlignLeft
    horLeft = sugAlignLeft
    HorzLeft = sugAlignLeft
    Left_ = sugAlignLeft
    LEFT_ALIGN = sugAlignLeft
    LEFT_JUSTIFY = sugAlignLeft
    LeftAlign = sugAlignLeft
    LeftAligned = sugAlignLeft
    LeftAlignment = sugAlignLeft
    LeftCenter = sugAlignLeft
    LeftCenterJustified = sugAlignLeft
    LeftEdge = sugAlignLeft
    LeftJustified = sugAlignLeft
    LeftMargin = sugAlignLeft
    lefttop = sugAlignLeft
    LeftTopJustified = sugAlignLeft
    lft = sugAlignLeft
    lgLeft = sugAlignLeft
    MiddleLeft = sugAlignLeft
    mskLeft = sugAlignLeft
    muhaLeft = sugAlignLeft
    near = sugAlignLeft
    No = sugAlignLeft
    None = sugAlignLeft
    pgAlignLeft = sugAlignLeft
    Roght = sugAlignLeft
    saLeft = sugAlignLeft
    sbAlign_left = sugAlignLeft
    sbgLeft = sugAlignLeft
    sgaEsquerda = sugAlignLeft
    sgaLeftTop = sugAlignLeft
    sgAlignLeft = sugAlignLeft
    sgcaLeft = sugAlignLeft
    sgLeftCenter = sugAlignLeft
    sgrAlignLeft = sugAlignLeft
    sGRGeneral = sugAlignLeft
    sGRLeftMiddle = sugAlignLeft
    ssAlignLeft = sugAlignLeft
    ssAlignLeftTop = sugAlignLeft
    ssgAlignLeft = sugAlignLeft
    ssgrdAlignLeftTop = sugAlignLeft
    sual_Left = sugAlignLeft
    suAlignLeft = sugAlignLeft
    suAlignMaskDefault = sugAlignLeft
    suegaLeft = sugAlignLeft
    sug_Left = sugAlignLeft
    sugaLeft = sugAlignLeft
    sugAlignLeftCenter = sugAlignLeft
    sugAlignLeftTop = sugAlignLeft
    sugAlignmentLeft = sugAlignLeft
    sugalLeft = sugAlignLeft
    suGeneral = sugAlignLeft
    sugEsquerda = sugAlignLeft
    suggaGeneral = sugAlignLeft
    suggaLeft = sugAlignLeft
    sugLeft = sugAlignLeft
    suglLeft = sugAlignLeft
    sugrAlignLeft = sugAlignLeft
    sugrdAlignLeft = sugAlignLeft
    SUGridAlign_Left = sugAlignLeft
    SUGridAlignHeaderLeft = sugAlignLeft
    SUGridAlignLeft = sugAlignLeft
    suGridAlignLeftCenter = sugAlignLeft
    SUGridAlignLeftJustify = sugAlignLeft
    suGridAlignLeftTop = sugAlignLeft
    sugridAlignmentLeft = sugAlignLeft
    suGridLeft = sugAlignLeft
    suLeft = sugAlignLeft
    suLeftAlign = sugAlignLeft
    suLeftAlignment = sugAlignLeft
    suLeftJustify = sugAlignLeft
    sulnLeft = sugAlignLeft
    sumLeft = sugAlignLeft
    supgLeftAlign = sugAlignLeft
    supHorizontalEsquerda = sugAlignLeft
    supLeft = sugAlignLeft
    supLeftAligned = sugAlignLeft
    taLeftBottom = sugAlignLeft
    taLeftMiddle = sugAlignLeft
    TextAlignLeft = sugAlignLeft
    tgrnrLeft = sugAlignLeft
    TopLeft = sugAlignLeft
    tpAliEsquerda = sugAlignLeft
    TYPE_ALIGN_LEFT = sugAlignLeft
    ugaLeft = sugAlignLeft
    ugaLeftTop = sugAlignLeft
    ugDAlignLeft = sugAlignLeft
    ugEsquerda = sugAlignLeft
    ugrdAlignLeft = sugAlignLeft
    ugTAlignLeft = sugAlignLeft
    uLeft = sugAlignLeft
    undefined = sugAlignLeft
    vbGridAlignLeft = sugAlignLeft
    VBLeft = sugAlignLeft
    vbLeftJustify = sugAlignLeft
    vbLeftJutify = sugAlignLeft
    vbSGAlignLeft = sugAlignLeft
    vtAlignLeft = sugAlignLeft
    wccLeft = sugAlignLeft
    agRightCenter = sugAlignRight
    ALIGN_RIGHT = sugAlignRight
    Alignment_Right = sugAlignRight
    AlignmentRight = sugAlignRight
    AlignRight = sugAlignRight
    AlignRightCenter = sugAlignRight
    AlignRightJustify = sugAlignRight
    AlignRightMiddle = sugAlignRight
    alRight = sugAlignRight
    alRightJustify = sugAlignRight
    aRight = sugAlignRight
    cdRigth = sugAlignRight
    ciAlignRight = sugAlignRight
    dbGridAlignRight = sugAlignRight
    ddRight = sugAlignRight
    Direita = sugAlignRight
    enuRight = sugAlignRight
    far = sugAlignRight
    fmRightJustify = sugAlignRight
    gaRight = sugAlignRight
    geRightCenter = sugAlignRight
    glDireita = sugAlignRight
    goAlignRight = sugAlignRight
    grdDireita = sugAlignRight
    GridAlignRightJustify = sugAlignRight
    GridRight = sugAlignRight
    horRight = sugAlignRight
    HorzRight = sugAlignRight
    MiddleRight = sugAlignRight
    muhaRight = sugAlignRight
    Right_ = sugAlignRight
    RIGHT_ALIGN = sugAlignRight
    Right_Justify = sugAlignRight
    RightAlign = sugAlignRight
    RightAligned = sugAlignRight
    RightAlignment = sugAlignRight
    RightCenter = sugAlignRight
    RightEdge = sugAlignRight
    RightJust = sugAlignRight
    RightJustified = sugAlignRight
    Rigth = sugAlignRight
    saRight = sugAlignRight
    sbAlign_right = sugAlignRight
    sgAlignRight = sugAlignRight
    sgaRightJustify = sugAlignRight
    sgaRightTop = sugAlignRight
    sGRRightMiddle = sugAlignRight
    ssAlignRightTop = sugAlignRight
    SU_ALIGNMENT_RIGHT = sugAlignRight
    suAlignRight = sugAlignRight
    sugDireita = sugAlignRight
    suglRight = sugAlignRight
    sugridAlignmentRight = sugAlignRight
    SUGridAlignRight = sugAlignRight
    SUGridAlignRightJustify = sugAlignRight
    suGridAlignRightTop = sugAlignRight
    suGridRight = sugAlignRight
    sumRight = sugAlignRight
    supgRightAlign = sugAlignRight
    supHorizontalDireita = sugAlignRight
    supRight = sugAlignRight
    supRightAligned = sugAlignRight
    suRight = sugAlignRight
    suRightAlign = sugAlignRight
    suRightJustify = sugAlignRight
    taRightJustify = sugAlignRight
    TextAlignRight = sugAlignRight
    tpAliRigth = sugAlignRight
    ugaRight = sugAlignRight
    ugaRightTop = sugAlignRight
    ugDireita = sugAlignRight
    vbGridAlignRight = sugAlignRight
    vbRightJustify = sugAlignRight
    _2Centro = sugAlignCenter
    __SUCENTER = sugAlignCenter
    adCenter = sugAlignCenter
    alCenter = sugAlignCenter
    alCentro = sugAlignCenter
    AlignCenter = sugAlignCenter
    AlignCenterBottom = sugAlignCenter
    AlignCenterCenter = sugAlignCenter
    AlignCenterMiddle = sugAlignCenter
    Alignment_Center = sugAlignCenter
    AlignmentCenter = sugAlignCenter
    auCenter = sugAlignCenter
    cdCenter = sugAlignCenter
    CENTER_JUSTIFY = sugAlignCenter
    CenterAlign = sugAlignCenter
    CenterAlignment = sugAlignCenter
    CenterCenter = sugAlignCenter
    CENTERED = sugAlignCenter
    CenterJustify = sugAlignCenter
    Central = sugAlignCenter
    Centralizado = sugAlignCenter
    Centro = sugAlignCenter
    ciAlignCenter = sugAlignCenter
    DataAlignmentHCenter = sugAlignCenter
    eCenterTop = sugAlignCenter
    enuCenter = sugAlignCenter
    enuGridAlignCenter = sugAlignCenter
    gaCenter = sugAlignCenter
    gcCentro = sugAlignCenter
    gdaCenter = sugAlignCenter
    gdCenter = sugAlignCenter
    geCenter = sugAlignCenter
    geCenterCenter = sugAlignCenter
    giCenter = sugAlignCenter
    gpCenter = sugAlignCenter
    grdCenter = sugAlignCenter
    grdCentro = sugAlignCenter
    GridCenter = sugAlignCenter
    HorizonalCenter = sugAlignCenter
    HorizontalCenter = sugAlignCenter
    lgCenter = sugAlignCenter
    Middle = sugAlignCenter
    MiddleCenter = sugAlignCenter
    mskCenter = sugAlignCenter
    ppCenter = sugAlignCenter
    saCenter = sugAlignCenter
    sgaCenter = sugAlignCenter
    sgaCenterTop = sugAlignCenter
    sgAlignCenter = sugAlignCenter
    sgrAlignCenter = sugAlignCenter
    ssAlignCenter = sugAlignCenter
    ssAlignmentCenter = sugAlignCenter
    ssgAlignCenter = sugAlignCenter
    SU_ALIGNMENT_CENTER = sugAlignCenter
    sual_Center = sugAlignCenter
    suCenter = sugAlignCenter
    SUCenterAlign = sugAlignCenter
    suCenterAlignment = sugAlignCenter
    suegaCenter = sugAlignCenter
    sugaCenter = sugAlignCenter
    sugalCenter = sugAlignCenter
    sugAlignmentCenter = sugAlignCenter
    sugCenter = sugAlignCenter
    sugHCenter = sugAlignCenter
    sugrAlignCentre = sugAlignCenter
    sugrdAlignCenter = sugAlignCenter
    SUGridAlign_Center = sugAlignCenter
    SUGridAlignCenter = sugAlignCenter
    SUGridAlignHeaderCenter = sugAlignCenter
    SUGridAlignmentCenter = sugAlignCenter
    SUGridAlignmentCentre = sugAlignCenter
    SUGridCenter = sugAlignCenter
    sulnCenter = sugAlignCenter
    supCenter = sugAlignCenter
    supHorizontalCentro = sugAlignCenter
    taCenterBottom = sugAlignCenter
    taCenterMiddle = sugAlignCenter
    taMiddleCenter = sugAlignCenter
    TextoCentro = sugAlignCenter
    TopCenter = sugAlignCenter
    TYPE_ALIGN_CENTER = sugAlignCenter
    uCenter = sugAlignCenter
    ugaCenter = sugAlignCenter
    ugCentralizado = sugAlignCenter
    ugDAlignCenter = sugAlignCenter
    ugrdAlignCenter = sugAlignCenter
    ugTAlignCenter = sugAlignCenter
    vbCenter = sugAlignCenter
    vtAlignCenter = sugAlignCenter
    wccCenter = sugAlignCenter
    [Default] = sugAlignLeft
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
    ''' <summary>The names the forms' designers give these values.</summary>
    _1Numerico = sugNumber
    CDN_NUMERICO = sugNumber
    cdNumbers = sugNumber
    CGLong = sugNumber
    DataTypeInt = sugNumber
    ddNumeric = sugNumber
    [Decimal] = sugNumber
    Decimal_real = sugNumber
    dgLong = sugNumber
    [Double] = sugNumber
    dtINT = sugNumber
    dtLNumber = sugNumber
    dtNumber = sugNumber
    dtNumeric = sugNumber
    dtNumericInteger = sugNumber
    dtType_Numeric_Integer = sugNumber
    eHyphenNumeric = sugNumber
    enuGridColumnIntegerData = sugNumber
    gcdNumeric = sugNumber
    gcdtLong = sugNumber
    gcFloat = sugNumber
    gcInteiro = sugNumber
    gcNumeric = sugNumber
    gdNumeric = sugNumber
    GENERIC_INTEGER = sugNumber
    geNumber = sugNumber
    gpEditLong = sugNumber
    grdInteger = sugNumber
    GRID_CDTYPE_Integer = sugNumber
    GridInteger = sugNumber
    gsNumeric = sugNumber
    gtNumeric = sugNumber
    Int = sugNumber
    Int2 = sugNumber
    Int32 = sugNumber
    INTEGER_NUMBER = sugNumber
    Integer_Renamed = sugNumber
    INTEGER_TYPE = sugNumber
    INTEGERTYPE = sugNumber
    Inteiro = sugNumber
    [Long] = sugNumber
    LONG_ = sugNumber
    LongDataType = sugNumber
    mskNumeric = sugNumber
    muDecimal = sugNumber
    ncInteger = sugNumber
    Number = sugNumber
    NumberColumn = sugNumber
    NumberDataType = sugNumber
    NumericColumn = sugNumber
    numerico = sugNumber
    NumericType = sugNumber
    Numero = sugNumber
    Número = sugNumber
    ppIntegerUnsigned = sugNumber
    sbdtNumeric = sugNumber
    sgcdtInteger = sugNumber
    sgcInteger = sugNumber
    sgcIntNullZero = sugNumber
    sgcNumeric = sugNumber
    sgcTypeNumeric = sugNumber
    sgcTypeNumericInt = sugNumber
    sgDataTypeNumeric = sugNumber
    sgdtLong = sugNumber
    sgIntegerType = sugNumber
    sgNumeric = sugNumber
    sgrDataLong = sugNumber
    SmallInt = sugNumber
    ssgDataTypeInteger = sugNumber
    ssgrdNumeric = sugNumber
    ssInteger = sugNumber
    ssNumber = sugNumber
    SU_Integer = sugNumber
    sucInteger = sugNumber
    suColumnTypeNumeric = sugNumber
    SUDataInt = sugNumber
    sudtLong = sugNumber
    suDTNumeric = sugNumber
    sug_Integer = sugNumber
    sugcd_INTEGER = sugNumber
    sugCDTInteger = sugNumber
    sugcdtNumeric = sugNumber
    sugcNumeric = sugNumber
    sugcNumerico = sugNumber
    sugDTNumeric = sugNumber
    sugInteger = sugNumber
    suglInteger = sugNumber
    sugNumeric = sugNumber
    SUGridInteger = sugNumber
    SUGridLong = sugNumber
    suGridNumeric = sugNumber
    sugTypeNumeric = sugNumber
    suInteger = sugNumber
    suLong = sugNumber
    suNumber = sugNumber
    suNumberColumn = sugNumber
    suNumeric = sugNumber
    supgInteger = sugNumber
    supNumber = sugNumber
    supNumeric = sugNumber
    suTypeLong = sugNumber
    suTypeNumber = sugNumber
    szInteger = sugNumber
    taNumeric = sugNumber
    tgrnrLONG = sugNumber
    TypeNumeric = sugNumber
    ufiNumeric = sugNumber
    ugdtInteger = sugNumber
    ugtInteger = sugNumber
    UInt = sugNumber
    uMaskedNumeric = sugNumber
    vbFloat = sugNumber
    vbGridInteger = sugNumber
    vbLong = sugNumber
    vtInteger = sugNumber
    wccInteger = sugNumber
    WholeNumber = sugNumber
    _0Alfa = sugText
    AlfaNumerico = sugText
    AllCharacters = sugText
    AutoRelacionamento = sugText
    Caracter = sugText
    cdText = sugText
    [Char] = sugText
    Character = sugText
    CharacterMask = sugText
    CP_DTYPE_STRING = sugText
    ctAmount = sugText
    ctUndefined = sugText
    dtString = sugText
    dtVarChar = sugText
    gcdCharacter = sugText
    gcHour = sugText
    gcMaskEdBox = sugText
    gcString = sugText
    geString = sugText
    giCTCharacter = sugText
    giGrid_Char = sugText
    graString = sugText
    gsString = sugText
    Mask = sugText
    MultipeChoice = sugText
    pgDataString = sugText
    Raw = sugText
    sbgVarChar = sugText
    sdtString = sugText
    sgcCharacter = sugText
    sgcMask = sugText
    sgDataTypeString = sugText
    sgVariant = sugText
    Str = sugText
    [String] = sugText
    su_String = sugText
    suChar = sugText
    suColumnTypeText = sugText
    sudtString = sugText
    sug_Alphanumeric = sugText
    sug_String = sugText
    sugcChar = sugText
    sugcdtString = sugText
    sugcString = sugText
    sugcText = sugText
    suglTrueFalse = sugText
    SUGRID_TEXT = sugText
    SUGridString = sugText
    sugridStringData = sugText
    SUGridText = sugText
    supAlfaNumerico = sugText
    suStatic = sugText
    suString = sugText
    sut_string = sugText
    suTexto = sugText
    System_String = sugText
    szString = sugText
    Text = sugText
    Texto = sugText
    TypeMask = sugText
    TypeString = sugText
    TypeText = sugText
    ugrdDataTypeCharacter = sugText
    ugtFormattedText = sugText
    ugtText = sugText
    Value = sugText
    varchar = sugText
    VList = sugText
    Currency = sugCurrency
    CurrencyNumber = sugCurrency
    GridCurrency = sugCurrency
    gsgTypeCurrency = sugCurrency
    sgCurrency = sugCurrency
    supMonetario = sugCurrency
    Data = sugDate
    Date_DMY = sugDate
    DateColumn = sugDate
    DateSlash = sugDate
    DateType = sugDate
    DateWithoutValidate = sugDate
    dtType_Date = sugDate
    gcDate = sugDate
    gtDate = sugDate
    mskDateTime = sugDate
    ncDate = sugDate
    PASDATA = sugDate
    ppDate = sugDate
    sdtDate = sugDate
    sgcdtDate = sugDate
    ShortDate = sugDate
    ssgDataTypeDate = sugDate
    ssgrdDate = sugDate
    suDate = sugDate
    sugcDate = sugDate
    sugcDateTime = sugDate
    sugcdtDate = sugDate
    suglDate = sugDate
    suGridAttribute = sugDate
    suGridDate = sugDate
    sugridDATETIME = sugDate
    SUMaskDate = sugDate
    supData = sugDate
    supDateTime = sugDate
    TypeDate = sugDate
    vbDate = sugDate
    vbGridDate = sugDate
    wccDate = sugDate
    [Boolean] = sugCheckBox
    Logic = sugCheckBox
    suColumnDataCheckBox = sugCheckBox
    SUGRID_BOOLEAN = sugCheckBox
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
    ''' <summary>The names the forms' designers give these values.</summary>
    ActiveCellContent = sugToolTipCell
    At_X_0 = sugToolTipCell
    Automatic = sugToolTipCell
    Between = sugToolTipCell
    ByFormat = sugToolTipCell
    Caption = sugToolTipCell
    Cell = sugToolTipCell
    Constant = sugToolTipCell
    Data = sugToolTipCell
    ddToolTipMessage = sugToolTipCell
    Description = sugToolTipCell
    EntireContents = sugToolTipCell
    Fetch = sugToolTipCell
    FixedText = sugToolTipCell
    G_TOOLTIP_EXECUTE = sugToolTipCell
    goData = sugToolTipCell
    grdToolTipFull = sugToolTipCell
    GridToolTip = sugToolTipCell
    gttFetch = sugToolTipCell
    gtttFunction = sugToolTipCell
    HelpUserDefinable = sugToolTipCell
    Inform = sugToolTipCell
    Lookup = sugToolTipCell
    MaskText = sugToolTipCell
    OnCell = sugToolTipCell
    sbSameTip = sugToolTipCell
    sdtfModelAjustes = sugToolTipCell
    sgToolTipInfoBalloon = sugToolTipCell
    sgTTFromText = sugToolTipCell
    showAsCellContents = sugToolTipCell
    ssgToolTipAutoOnFieldWidth = sugToolTipCell
    Standard = sugToolTipCell
    sthDescription = sugToolTipCell
    SUColumn = sugToolTipCell
    SUGRID_TOOLTIP_VLIST = sugToolTipCell
    suGridToolTipDynamic = sugToolTipCell
    sugToolTipHeader = sugToolTipCell
    sugToolTipText = sugToolTipCell
    sugTTFULL = sugToolTipCell
    sugtttContent = sugToolTipCell
    suToolTipValueSmaller = sugToolTipCell
    toolTipColumn = sugToolTipCell
    ToolTipCustom = sugToolTipCell
    ToolTipPopup = sugToolTipCell
    ToolTipType_Cell = sugToolTipCell
    ToolTipTypeField = sugToolTipCell
    Truncated = sugToolTipCell
    ttAuto = sugToolTipCell
    tttOver = sugToolTipCell
    Variable = sugToolTipCell
    Yes = sugToolTipCell
    NoDataBox = None
    [ReadOnly] = sugToolTipCell
    [Public] = sugToolTipCell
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
    ''' <summary>The names the forms' designers give these values.</summary>
    Auto = None
    Automatic = None
    cfNone = None
    ddAsNecessary = None
    [Default] = None
    delScrollNone = None
    eNoScrollBar = None
    enuAutomatico = None
    G_SBR_NONE = None
    GB_None = None
    gbNone = None
    gcNone = None
    General = None
    goNone = None
    grdNone = None
    Grid = None
    gsbAutomatic = None
    gsbNenhum = None
    gsbNever = None
    gsbNone = None
    gsNone = None
    Hidden = None
    Hide = None
    Leitura = None
    lmNone = None
    mskScrollNone = None
    muesNone = None
    Nenhum = None
    Nenhuma = None
    Never = None
    No = None
    NoScroll = None
    NoSuchBar = None
    sbAuto = None
    sbFixed = None
    sbhDisabled = None
    sbNenhum = None
    sbOBrowser = None
    sbrNone = None
    sbVisible = None
    scrNone = None
    ScrollBarNone = None
    SemScroll = None
    seNone = None
    sgcScrollbarNone = None
    sgNone = None
    sgrScrollNone = None
    sgsbNone = None
    sgsbNão = None
    sgscrNone = None
    ssgrdSBNone = None
    ssgScrollNone = None
    ssNone = None
    ssScrollBarNone = None
    sthNone = None
    su_NoScrollbar = None
    SUAotomatico = None
    suAutomatic = None
    suDisabled = None
    sugBarAutomatic = None
    sugBarNone = None
    sugbAutomatic = None
    suggsbNone = None
    suglNone = None
    sugNone = None
    SUGRID_SCROLLBAR_NONE = None
    SUGridNoScrollBar = None
    SUGridSBNone = None
    suGridScrollBarNone = None
    suGridScrollNone = None
    sugrScrollBarNone = None
    sugs_NO = None
    sugsbDefault = None
    sugsbNone = None
    sugScrollBarNone = None
    sugScrollNone = None
    suGSNone = None
    sumDisabled = None
    suNone = None
    suNoScrollBar = None
    supgNoScrollBar = None
    supNone = None
    susbNone = None
    suscrNone = None
    suScrollAuto = None
    suScrollNever = None
    suScrollNone = None
    SUScrollOff = None
    suSmall = None
    SUVariable = None
    taScrollbarsAutomatic = None
    tgrnrNoScrollBar = None
    ufiScrollWhenNeeded = None
    ugrdScrollbarNone = None
    ugsbFont = None
    ugsbNone = None
    undefined = None
    Unknown = None
    uNone = None
    vbGridScrollBarNone = None
    vbNone = None
    vbNoScroll = None
    vbNoScrollBar = None
    vbSBNone = None
    vbScrollBarNone = None
    vsNone = None
    vtNone = None
    wccGridScrollNone = None
    ppHScroll = Horizontal
    sbHorizontal = Horizontal
    sgsbHorizontal = Horizontal
    sug_sbHorizontal = Horizontal
    sugrScrollBarHorizontal = Horizontal
    suHorizontal = Horizontal
    vbHorizontal = Horizontal
    gsbVertical = Vertical
    sgsbVertical = Vertical
    sugrScrollBarVertical = Vertical
    sugVScroll = Vertical
    suSB_Vertical = Vertical
    suVertical = Vertical
    VScrollBar = Vertical
    suScrollBarBoth = Both
    [False] = None
    [In] = None
End Enum

''' <summary>Where a column's value list comes from: its own VList (internal) or the program.</summary>
Public Enum SUGridListStyle
    ExternalList = 0
    InternalList = 1
    ''' <summary>The names the forms' designers give these values.</summary>
    glsListButton = ExternalList
    vbVirtualGridVListFFE8h = ExternalList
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
    ''' <summary>The names the forms' designers give these values.</summary>
    AnyKey = ExitGrid
    Automatic = ExitGrid
    ByArrows = ExitGrid
    ByTabKeyOrMouse = ExitGrid
    Cell = ExitGrid
    Cima = ExitGrid
    Column = ExitGrid
    CurrentCell = ExitGrid
    DoNothing = ExitGrid
    Down = ExitGrid
    DownArrow = ExitGrid
    EndOfRow = ExitGrid
    EnterToExit = ExitGrid
    ExitByRight = ExitGrid
    ExitColumn = ExitGrid
    ExitExtend = ExitGrid
    ExitIfNullOrContextHelp = ExitGrid
    ExitMode_EX = ExitGrid
    ExitOnBottom = ExitGrid
    ExitOnLeftRightKey = ExitGrid
    ExitOnRightKey = ExitGrid
    ExitWhenLastRowReached = ExitGrid
    ExtendLastCell = ExitGrid
    Fetch = ExitGrid
    FetchAll = ExitGrid
    Free = ExitGrid
    Freeze = ExitGrid
    geTab = ExitGrid
    goRow = ExitGrid
    GridHasFocus = ExitGrid
    GridSelectionExitMode_None = ExitGrid
    HorizontalMode = ExitGrid
    LeaveRow = ExitGrid
    Legacy = ExitGrid
    modeExitNone = ExitGrid
    MvLeft = ExitGrid
    NextControl = ExitGrid
    NextRowCurColumn = ExitGrid
    None = ExitGrid
    Normal = ExitGrid
    OnExitGrid = ExitGrid
    OnMove = ExitGrid
    Outside = ExitGrid
    Row = ExitGrid
    RowChange = ExitGrid
    RowExit = ExitGrid
    SelectCell = ExitGrid
    SelectedCellSpecialGroup = ExitGrid
    SelectRight = ExitGrid
    sgemNone = ExitGrid
    sgeSelection = ExitGrid
    sgExitDataField = ExitGrid
    sgTab = ExitGrid
    Simple = ExitGrid
    smExitEditNext = ExitGrid
    ssValidateEachCell = ExitGrid
    SUColumn = ExitGrid
    suegmExitMove = ExitGrid
    sueMoveFocus = ExitGrid
    sugemExitOnAnySelection = ExitGrid
    sugRecordset = ExitGrid
    SUGridExitBehaviorLeaveSelected = ExitGrid
    SUGridExitByNone = ExitGrid
    sugridExitCell = ExitGrid
    SUGridExitModeFinish = ExitGrid
    sugridExitModeFromHere = ExitGrid
    SUGridExitMoveBeyondLastCell = ExitGrid
    SUGridExitWithArrow = ExitGrid
    SUGridNextCell = ExitGrid
    SUGridSelectionExitFar = ExitGrid
    SUGridSelectionExitModeMoveToNextControl = ExitGrid
    supGridExitModeFromNavigation = ExitGrid
    supGridSelChangeCell = ExitGrid
    suRight = ExitGrid
    suSelectionExitFree = ExitGrid
    TreatLikeTAB = ExitGrid
    ugFromAnyCell = ExitGrid
    VariantSelectionOrCancel = ExitGrid
    veMoveActiveCell = ExitGrid
    Vertical = ExitGrid
    xtGridExitWhenChange = ExitGrid
    ExcludeFirstRow = WrapAround
    gesTabFirstCell = WrapAround
    gsFirstColumn = WrapAround
    MoveToNextRowFirstColumn = WrapAround
    suRoll = WrapAround
    Wrap = WrapAround
End Enum

<Flags>
Public Enum SUGridFontStyle
    Regular = 0
    Bold = 1
    Italic = 2
    Underline = 4
    Strikeout = 8
    fssBold = Bold
    ''' <summary>The names the forms' designers give these values.</summary>
    _0Normal = Regular
    cdRegular = Regular
    FontStyleRegular = Regular
    fsNoBold = Regular
    fsNormal = Regular
    geRegular = Regular
    gfNone = Regular
    giFontNormal = Regular
    giNormal = Regular
    Normal = Regular
    pgFontNormal = Regular
    RegularFont = Regular
    sbgRegular = Regular
    sgFontStyleRegular = Regular
    sgNormal = Regular
    suFontStyleRegular = Regular
    sufsRegular = Regular
    sugfDisabled = Regular
    sugNone = Regular
    sugridFontRegular = Regular
    SUGridMedium = Regular
    suGridRegular = Regular
    suNone = Regular
    suNormal = Regular
    suRegular = Regular
    ugFontRegular = Regular
    gfBold = Bold
    goBold = Bold
    gsBold = Bold
    suBold = Bold
    suFontBold = Bold
    sugFontStyleBold = Bold
    suGridFontStyleBold = Bold
    suGridStyleBlack = Bold
    ugStrikeThrough = Strikeout
    BoldUnderline = Bold Or Underline
    sgfsBoldUnderline = Bold Or Underline
    suBoldUnderline = Bold Or Underline
    fsUnderline = Underline
    [Default] = Regular
End Enum

<Flags>
Public Enum SUGridCellStatusFlags
    None = 0
    CurrentRow = 1
    CurrentCell = 2
    Selected = 4
    Header = 8
    ''' <summary>The names the forms' designers give these values.</summary>
    GridNothingStatus = None
    suGridCellNormal = None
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

    ''' <summary>The column as text: its Header.</summary>
    Public Overrides Function ToString() As String
        Return Header
    End Function

    ''' <summary>Takes every setting and the value list of another column (not its grid).</summary>
    Public Sub CopyFrom(ByVal Origem As SUGridColumn)
        For Each p In GetType(SUGridColumn).GetProperties(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)
            If p.CanRead AndAlso p.CanWrite AndAlso p.GetIndexParameters().Length = 0 Then p.SetValue(Me, p.GetValue(Origem))
        Next
        VList.Clear()
        For Each item In Origem.VList
            VList.Add(New SUGridVListItem With {.Data = item.Data, .Text = item.Text, .Picture = item.Picture})
        Next
    End Sub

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
    Public ReadOnly Property Columns As New SUGridColumns

    Public ReadOnly Property ColumnCount As Integer
        Get
            Return Columns.Count
        End Get
    End Property
End Class

''' <summary>A layout's columns, numbered from 1 as the programs number them: Item(1) is the
''' first, Insert(Position, Column) puts the column in that place (Count + 1 appends).</summary>
Public Class SUGridColumns
    Inherits List(Of SUGridColumn)

    Default Public Shadows Property Item(ByVal Index As Integer) As SUGridColumn
        Get
            Return MyBase.Item(Index - 1)
        End Get
        Set(value As SUGridColumn)
            MyBase.Item(Index - 1) = value
        End Set
    End Property

    Public Shadows Sub Insert(ByVal Position As Integer, ByVal Column As SUGridColumn)
        MyBase.Insert(Position - 1, Column)
    End Sub
End Class

''' <summary>The grid's layouts, numbered from 1 as the programs number them.</summary>
Public Class SUGridLayouts
    Inherits List(Of SUGridLayout)

    Default Public Shadows Property Item(ByVal Index As Integer) As SUGridLayout
        Get
            Return MyBase.Item(Index - 1)
        End Get
        Set(value As SUGridLayout)
            MyBase.Item(Index - 1) = value
        End Set
    End Property
End Class

''' <summary>What SUGrid.Refresh(Flags) does: FetchFromBuffer paints again from the program's data.</summary>
Public Enum GridRefresh
    FetchFromBuffer = 0
    HeaderAndLayout = 1
End Enum

''' <summary>SUGrid.Refresh's flag under the name some controllers give it: Normal repaints what is shown.</summary>
Public Enum Acao
    Normal = GridRefresh.FetchFromBuffer
End Enum

Public Module modSUInformacoes
    ''' <summary>The row index that reads the grid's ReferenceRow: grid(SULIDX, col) is ColumnText(col).</summary>
    Public Const SULIDX As Integer = -1
    ''' <summary>Refresh flags of SUGrid.Refresh: 0 repaints what is shown; this one also
    ''' re-measures the header.</summary>
    Public Const sugGridRefreshIconHeaderDefault As Integer = 1
    ''' <summary>ColumnEditAttributes flag: the value is shown left-aligned while edited.</summary>
    Public Const sulEditDisplayLeft As Integer = SUGridEditAttributesFlags.suEditDisplayLeft

    ''' <summary>The grid's alignments under the names the programs give them.</summary>
    Public Const sutgrAlignmentLeft As SUGridAlignment = SUGridAlignment.sugAlignLeft
    Public Const sutgrAlignmentRight As SUGridAlignment = SUGridAlignment.sugAlignRight
    Public Const SUGridAlignmentLeft As SUGridAlignment = SUGridAlignment.sugAlignLeft
    Public Const SUGridAlignmentCenter As SUGridAlignment = SUGridAlignment.sugAlignCenter
    Public Const SUGridAlignmentRight As SUGridAlignment = SUGridAlignment.sugAlignRight
    Public Const SUGridTabelaEsquerda As SUGridAlignment = SUGridAlignment.sugAlignLeft
    Public Const SUGridTabelaCentro As SUGridAlignment = SUGridAlignment.sugAlignCenter
    Public Const SUGridTabelaDireita As SUGridAlignment = SUGridAlignment.sugAlignRight

    ''' <summary>A column's data types under the names the programs give them.</summary>
    Public Const sutgrColumnDataTypeChar As SUGridColumnDataType = SUGridColumnDataType.sugText
    Public Const sutgrColumnDataTypeNumeric As SUGridColumnDataType = SUGridColumnDataType.sugNumber
    Public Const sutgrColumnDataTypeDate As SUGridColumnDataType = SUGridColumnDataType.sugDate
    Public Const sulGridColDataChar As SUGridColumnDataType = SUGridColumnDataType.sugText
    Public Const sulGridColDataNumeric As SUGridColumnDataType = SUGridColumnDataType.sugNumber
    Public Const sulGridColDataDate As SUGridColumnDataType = SUGridColumnDataType.sugDate

    ''' <summary>A column's value-list type and scroll bar under the names the programs give them.</summary>
    Public Const sutgrVListTypeCombo As SUGridVListType = SUGridVListType.Combo
    Public Const sugScrollbarNone As SUGridScrollBar = SUGridScrollBar.None
    Public Const csNone As SUGridScrollBar = SUGridScrollBar.None
End Module

''' <summary>What a column allows while its cells are edited (SUGrid.ColumnEditAttributes):
''' suChangeAllowed makes the column editable; the others are the program's settings of the
''' editor, kept with the column.</summary>
<Flags>
Public Enum SUGridEditAttributesFlags
    suDecimalEntry = 1
    suEditDisplayLeft = 2
    suChangeAllowed = 32
End Enum
