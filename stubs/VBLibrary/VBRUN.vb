' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.

''' <summary>Back style of a label: transparent lets the container show through.</summary>
''' <summary>MsgBox's styles, by the names the migrated code gives them.</summary>
Public Enum VB6MsgBoxStyle
    OkOnly = 0
    Critical = 16
    Question = 32
    Exclamation = 48
    Information = 64
    vbOKOnly = OkOnly
    vbCritical = Critical
    vbQuestion = Question
    vbExclamation = Exclamation
    vbInformation = Information
End Enum

Public Enum VB6BackStyleConstants
    vb6bsTransparent = 0
    vb6bsOpaque = 1
    VB6Transparent = 0
    VB6Opaque = 1
    Transparent = 0
    Opaque = 1
    vbTransparent = 0
    vbOpaque = 1
    [False] = 0
    vbBSTransparent = 0
    cc0Transparent = 0
    b6Transparent = 0
    ovTransparente = 0
    fvbTransparent = 0
    vb6TransparentBackStyle = 0
    VB6BS_Transparent = 0
    VB6NoBackStyle = 0
    vb6None = 0
    Public_vb6transparent = 0
    VB6vbBSTransparent = 0
    VB6BackStyleTransparent = 0
    VB6_Transparent = 0
    Transparente = 0
    VbBackStyleTransparent = 0
    Trans = 0
    SUTransparent = 0
    vbdTransparent = 0
    vb6StyleTransparent = 0
    _Transparent = 0
    TransparentBackStyle = 0
    System_BackStyle_Transparent = 0
    BKGND_TRANSPARENT = 0
End Enum

Public Enum VB6BorderStyleConstants
    VB6None = 0
    VB6FixedSingle = 1
    vbBSNone = 0
    None = 0
    vbBorderStyleNone = 0
    vbFixedSingle = 1
    FixedSingle = 1
    vbBSSolid = 1
    vbBSSingle = 1
    Solid = 1
    cc1Fixed_Single = 1
    VB6_FixedSingle = 1
    vb6BorderStyleNone = 0
    VB6NoBorder = 0
    Public_vb6FixedSingle = 1
    vb6BSNone = 0
    vb6BorderStyleFixedSingle = 1
    VB6Fixed = 1
    NoBorder = 0
    vb1FixedSingle = 1
    vb0None = 0
    cc0None = 0
    VB6FixedNone = 0
    vbdStatic = 1
    vb6Fixed_Single = 1
    vb6BorderFixedSingle = 1
    ovFixedSingle = 1
    fvbBorderNone = 0
    _Fixed3D = 1
    VB6vbFixedSingle = 1
    System_BorderStyle_Fixed_Single = 1
    FixedNone = 0
    BorderStyleFixedSingle = 1
    Transparent = 0
End Enum

Public Enum VB6AppearanceConstants
    VB6Flat = 0
    VB63D = 1
    vb2D = 0
    vb3D = 1
    vbFlat = 0
    ccFlat = 0
    ssAPPEARANCE_FLAT = 0
    vbAppearFlat = 0
    vb6ButtonStandard = 1
    VB6_Flat = 0
    VB6FlatAppearance = 0
    VB6_Appearance_Flat = 0
    VB6_2D = 0
    v2D = 0
    cbFlat = 0
    Flat = 0
    VB6_OCX_SUCOMCTL_FLATAPPEARANCE = 0
End Enum

Namespace VBRUN

    Public Enum ButtonConstants
        vbButtonStandard = 0
        vbButtonGraphical = 1
        vbGraphical = vbButtonGraphical
        vbbsGraphical = vbButtonGraphical
        Graphical = vbButtonGraphical
        cc3ButtonGraphical = vbButtonGraphical
        VB6_ButtonPicture = vbButtonGraphical
        vbCBS_Graphical = vbButtonGraphical
        VBPicture = vbButtonGraphical
        vbFlat = vbButtonStandard
        vbCBThreeD = vbButtonStandard
        vb6ccFlat = vbButtonStandard
    End Enum

    ''' <summary>VB6 FillStyle; the designer files name the values under several spellings (aliases).</summary>
    Public Enum FillStyleConstants
        vbFSSolid = 0
        vbFSTransparent = 1
        vbHorizontalLine = 2
        [False] = vbFSSolid
        Solid = vbFSSolid
        vbSolid = vbFSSolid
        vb6FillSolid = vbFSSolid
        vb6FSSolid = vbFSSolid
        flFillStandard = vbFSSolid
        back = vbFSSolid
        Transparent = vbFSTransparent
    End Enum

    ''' <summary>VB6 DrawStyle (vbTransparent, as a designer names it: vbInvisible).</summary>
    Public Enum DrawStyleConstants
        vbSolid = 0
        vbInvisible = 5
        vbInsideSolid = 6
        vbTransparent = vbInvisible
    End Enum

    Public Enum ShapeConstants
        vbShapeRectangle = 0
        vbShapeSquare = 1
        vbShapeOval = 2
        vbShapeCircle = 3
        vbShapeRoundedRectangle = 4
        vbShapeRoundedSquare = 5
    End Enum

    Public Enum ComboBoxConstants
        vbComboDropdown = 0
        vbComboSimple = 1
        vbComboDropdownList = 2
        DropDownList = vbComboDropdownList
        vbComboList = vbComboDropdownList
        VB6_CBS_DropDownList = vbComboDropdownList
        cboDropList = vbComboDropdownList
        vb6cboList = vbComboDropdownList
        cc2DropdownList = vbComboDropdownList
        VB6CBSimpleCombo = vbComboSimple
    End Enum

    Public Enum AlignConstants
        vbAlignNone = 0
        vbAlignTop = 1
        vbAlignBottom = 2
        vbAlignLeft = 3
        vbAlignRight = 4
        Align_VbAlignTop = vbAlignTop
        Top = vbAlignTop
        AlignTop = vbAlignTop
        vb6AlignTop = vbAlignTop
        cc1AlignTop = vbAlignTop
        VB6_Top = vbAlignTop
        ALIGN_TOP = vbAlignTop
        VB6PicVScroll = vbAlignTop
    End Enum

    Public Enum DrawModeConstants
        vbInvert = 6
        VbXorPen = 7
        VbCopyPen = 13
    End Enum

    Public Enum FormBorderStyleConstants
        None = 0
        FixedSingle = 1
        Sizable = 2
        FixedDialog = 3
        FixedToolWindow = 4
        SizableToolWindow = 5
        vbBSNone = None
        vbFixedSingle = FixedSingle
        vbSizable = Sizable
        vbFixedDouble = FixedDialog
        vbFixedToolWindow = FixedToolWindow
        vbSizableToolWindow = SizableToolWindow
            vbFixedDialog = FixedDialog
        vbBSDialog = FixedDialog
        fbsFixedDialog = FixedDialog
        vbBSFixedSingle = FixedSingle
        vbThinBorder = FixedSingle
        Fixed_Single = FixedSingle
        fsSingle = FixedSingle
        vbSingle = FixedSingle
        [Single] = FixedSingle
        cc1FixedSingle = FixedSingle
        VB6_FixedSingle = FixedSingle
        FormFixedSingle = FixedSingle
        VbFixedNone = None
End Enum

    ''' <summary>Where a VB6 form first appears.</summary>
    Public Enum StartUpPositionConstants
        vbStartUpManual = 0
        vbStartUpOwner = 1
        vbStartUpScreen = 2
        vbStartUpWindowsDefault = 3
        Manual = vbStartUpManual
        vbManual = vbStartUpManual
        _Inherit = vbStartUpWindowsDefault
    End Enum

    ''' <summary>What Line draws: a line, a box outline or a filled box.</summary>
    ''' <summary>Line's B and BF: a box, a filled box.</summary>
    Public Enum GraphicsOptions
        None = 0
        Box = 1
        BoxFilled = 2
        B = Box
        BF = BoxFilled
        Line = None
        vbCbox = Box
    End Enum

    Public Enum VbMsgBoxStyle
        vbOKOnly = 0
        vbOKCancel = 1
        vbYesNo = 4
        YesNo = vbYesNo
        Question = vbQuestion
        vbCritical = 16
        vbQuestion = 32
        vbExclamation = 48
        vbInformation = 64
    End Enum

    Public Enum ListStyleConstants
        vbListStyleStandard = 0
        vbListStyleCheckbox = 1
    End Enum

    Public Enum MousePointerConstants
        vbDefault = 0
        vbArrow = 1
        vbHourglass = 11
        vbArrowHourglass = 13
        vbCustom = 99
        [Default] = vbDefault
        VB6_OCX_SUCOMCTL_DEFAULT = vbDefault
    End Enum

    ''' <summary>The unit of an object's own scale: the user's (ScaleWidth/ScaleHeight set by hand),
    ''' twips, points, pixels, characters (120 twips wide, 240 high), inches, millimetres, centimetres.</summary>
    Public Enum ScaleModeConstants
        VbUser = 0
        vbTwips = 1
        vbPoints = 2
        vbPixels = 3
        vbCharacters = 4
        vbInches = 5
        vbMillimeters = 6
        vbCentimeters = 7
        vbHimetric = 8
        Custom = VbUser
        vb6Pixels = vbPixels
    End Enum

    ''' <summary>A picture box's border: none or a single line.</summary>
    Public Enum BorderStyleConstants
        vbBSNone = 0
        vbFixedSingle = 1
    End Enum

    ''' <summary>A grid column's value list (VList): none, or its own (typed, edited or shown as pictures).</summary>
    Public Enum VListStyleConstants
        vbVLNone = 0
        vbVLSTypedList = 0
        vbVLEdit = 0
        vbVLPicture = 1
    End Enum

    ''' <summary>How a form is shown: modeless or modal.</summary>
    Public Enum FormShowConstants
        vbModeless = 0
        vbModal = 1
        Modal = vbModal
    End Enum

    ''' <summary>Whether a control accepts OLE drops.</summary>
    Public Enum OLEDropConstants
        vbOLEDropNone = 0
    End Enum

    ''' <summary>The answers of a message box.</summary>
    Public Enum vbMsgBoxResult
        vbOK = 1
        vbCancel = 2
        vbAbort = 3
        vbRetry = 4
        vbIgnore = 5
        vbYes = 6
        vbNo = 7
        Yes = vbYes
        No = vbNo
    End Enum

    ''' <summary>Key codes: the Windows virtual-key codes.</summary>
    Public Enum KeyCodeConstants
        vbKeyBack = 8
        vbKeyTab = 9
        vbKeyReturn = 13
        vbKeyShift = 16
        vbKeyControl = 17
        vbKeyMenu = 18
        vbKeyEscape = 27
        vbKeySpace = 32
        vbKeyPageUp = 33
        vbKeyPageDown = 34
        vbKeyEnd = 35
        vbKeyHome = 36
        vbKeyLeft = 37
        vbKeyUp = 38
        vbKeyRight = 39
        vbKeyDown = 40
        vbKeyDelete = 46
        vbKey0 = 48
        vbKey9 = 57
        vbKeyA = 65
        vbKeyC = 67
        vbKeyE = 69
        vbKeyN = 78
        vbKeyO = 79
        vbKeyR = 82
        vbKeyT = 84
        vbKeyF1 = 112
        vbKeyF2 = 113
        vbKeyF3 = 114
    End Enum

    ''' <summary>Shift-state bits of VB6 key and mouse events.</summary>
    Public Enum ShiftConstants
        vbShiftMask = 1
        vbCtrlMask = 2
        vbAltMask = 4
    End Enum

    ''' <summary>Alignment of a label's text.</summary>
    Public Enum AlignmentConstants
        vbLeftJustify = 0
        vbRightJustify = 1
        vbCenter = 2
    End Enum

    Public Enum CheckBoxConstants
        vbUnchecked = 0
        vbChecked = 1
        vbGrayed = 2
    End Enum

    Public Enum ScrollBarConstants
        vbSBNone = 0
        vbHorizontal = 1
        vbVertical = 2
        vbBoth = 3
    End Enum

    ''' <summary>A form's DDE link mode (none kept here).</summary>
    Public Enum LinkModeConstants
        vbLinkNone = 0
        vbLinkSource = 1
    End Enum

    Public Enum MouseButtonConstants
        vbLeftButton = 1
        vbRightButton = 2
        vbMiddleButton = 4
    End Enum

    ''' <summary>How many items of a list box can be chosen: one, several by click, several with Shift/Ctrl.</summary>
    Public Enum MultiSelectConstants
        vbMultiSelectNone = 0
        vbMultiSelectSimple = 1
        vbMultiSelectExtended = 2
        Extended = vbMultiSelectExtended
    End Enum

    ''' <summary>Whether a control starts a drag by itself (automatic) or by the code's Drag (manual).</summary>
    Public Enum DragModeConstants
        vbManual = 0
        vbAutomatic = 1
    End Enum

    ''' <summary>The action of a VB6 Drag.</summary>
    Public Enum DragConstants
        vbCancel = 0
        vbBeginDrag = 1
        vbEndDrag = 2
    End Enum

    ''' <summary>The cursor driver of a data control (the database's own by default).</summary>
    Public Enum DefaultCursorTypeConstants
        vbUseDefaultCursor = -1
    End Enum

End Namespace

''' <summary>The constants of the VB6 common controls (tree view).</summary>
Namespace MSComctlLib

    ''' <summary>Whether a node's text is edited by a click (automatic) or only by the code (manual).</summary>
    Public Enum LabelEditConstants
        tvwAutomatic = 0
        tvwManual = 1
        vbLabelEditManual = tvwManual
    End Enum

    ''' <summary>Lines between sibling nodes only, or from the root too.</summary>
    Public Enum TreeLineStyleConstants
        tvwTreeLines = 0
        tvwRootLines = 1
    End Enum

    ''' <summary>What a tree draws on each node: lines, plus/minus buttons, pictures, text.</summary>
    Public Enum TreeStyleConstants
        tvwTextOnly = 0
        tvwTreelinesPlusMinusText = 6
        tvwTreelinesPlusMinusPictureText = 7
    End Enum
End Namespace

''' <summary>The constants of the VB6 common controls 2 (month view).</summary>
Namespace MSComCtl2

    Public Enum MonthConstants
        mvwJanuary = 1
        mvwFebruary = 2
        mvwMarch = 3
        mvwApril = 4
        mvwMay = 5
        mvwJune = 6
        mvwJuly = 7
        mvwAugust = 8
        mvwSeptember = 9
        mvwOctober = 10
        mvwNovember = 11
        mvwDecember = 12
    End Enum

    ''' <summary>VB6's day numbers (1 Sunday to 7 Saturday).</summary>
    Public Enum DayConstants
        mvwSunday = 1
        VbSunday = mvwSunday
    End Enum
End Namespace
