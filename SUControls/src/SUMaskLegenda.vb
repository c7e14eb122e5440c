' The three enums map the many names that form designers write for a setting onto a few real
' values: Left, Right or Center for alignment; None, Horizontal, Vertical, Both or Automatic for
' scroll bars; and None or Line for selection. The SUMask part creates its caption label, "..."
' button and description label only when first needed. The caption docks left and the other two
' dock right, and the text box is brought back to the front after each one is added. Alignment,
' scroll bars and the password character are passed on to the inner TextBox. EndInit reapplies the
' scroll bars once the designer has set Multiline and hooks the thousands formatting on Leave;
' that hook writes FormattedText back into Text.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Globalization
Imports System.Windows.Forms
Imports VBLibrary

''' <summary>How an SUMask aligns its text.</summary>
Public Enum SUMaskAlignment
    ''' <summary>
    ''' Only these three values are distinct, and every other member is an alias of one of them.
    ''' Code that compares or switches on the value, as the Alignment setter does, cannot tell an
    ''' alias from its base: Top, Auto or Direita all align right.
    ''' </summary>
    Left = 0
    Right = 1
    Center = 2
    ''' <summary>
    ''' Aliases are grouped by target value, not by name, so a name that suggests another side still
    ''' gets the value written after it.
    ''' </summary>
    maLeft = Left
    RightJustify = Right
    suRight = Right
    suRightJustify = Right
    sutRight = Right
    ''' <summary>The names the forms' designers give these values.</summary>
    Alignment01 = Right
    alignright = Right
    alRight = Right
    amRightJustify = Right
    aRight = Right
    Auto = Right
    Automatic = Right
    Both = Right
    calRight = Right
    CaptionRightOfBox = Right
    ddRight = Right
    Direita = Right
    ES_Right = Right
    Far = Right
    FarRight = Right
    fraRight = Right
    giRightJustify = Right
    hAlignRight = Right
    Horizontal = Right
    horRight = Right
    Jusfied = Right
    Leading = Right
    maRight = Right
    Middle_Right = Right
    miRight = Right
    mskRight = Right
    mskRightJustify = Right
    msRight = Right
    Right_Justify = Right
    RightAlign = Right
    RightAligned = Right
    RightCenter = Right
    RightJust = Right
    RightToLeft = Right
    Rigth = Right
    samRight = Right
    saRightJustify = Right
    sbAlign_Right_Left = Right
    Small = Right
    ssMaskAlignRightCenter = Right
    ssmRight = Right
    SU_Right = Right
    sualRight = Right
    sumaDefault = Right
    sumAlignRight = Right
    sumaRight = Right
    SUMaskAlign_Right = Right
    SUMaskAlignment_Right = Right
    suMaskAlignmentRight = Right
    suMaskAlignmentRigth = Right
    suMaskRight = Right
    SUMaskRightAlign = Right
    suMaskRightAlligment = Right
    sumRight = Right
    supMaskRight = Right
    suRightAlign = Right
    suRightAlignment = Right
    suTop = Right
    sutopRight = Right
    taBottomRight = Right
    taRightJustify = Right
    TextAlignRight = Right
    TextLeftBoxRight = Right
    TextRight = Right
    Top = Right
    TopRight = Right
    umRightJustify = Right
    vbMaskRight = Right
    vbRightAlignment = Right
    vbRightJustify = Right
    Vertical = Right
    viDireitaEsquerda = Right
    wccNone = Right
    alEsquerda = Left
    alLeft = Left
    alLeftJustify = Left
    amaLeft = Left
    amLeftCenter = Left
    asLeftJustify = Left
    asvbLeftJustify = Left
    auLeftJustify = Left
    BottomLeft = Left
    cagTipoAlinhamentoEsquerda = Left
    cdLeft = Left
    Combo_Alignment_1_Esquerda = Left
    DT_LEFT = Left
    enuAlignEsquerda = Left
    esqEsquerda = Left
    Esquerda = Left
    faLeftJustifyLeftAligned = Left
    gmaLeftCenter = Left
    hAlignLeft = Left
    JustifyLeft = Left
    Left_ = Left
    Left__Numeric__ = Left
    Left_Justify = Left
    LeftAlign = Left
    LeftAlignment = Left
    Leftcdescr = Left
    LeftJustify = Left
    Leftt = Left
    LeftText = Left
    maLeftJustify = Left
    malLeft = Left
    MaskAlignmentLeftJustify = Left
    MiddleLeft = Left
    mskEsquerda = Left
    mskLeft = Left
    mskLeftJustify = Left
    MtTextLeft = Left
    muaLeft = Left
    muiLeftJustify = Left
    muLeft = Left
    muTopLeft = Left
    saLeftJustify = Left
    salLeft = Left
    salLeftJustify = Left
    sbAlignLeft = Left
    sbEsquerda = Left
    smaLeftJustify = Left
    smEsquerda = Left
    smLeft = Left
    ssCenterLeft = Left
    suaEsquerda = Left
    suaLeft = Left
    suaLeftJustify = Left
    suAlign_Left = Left
    suAlignLeft = Left
    suAlignmentLeft = Left
    suLeft = Left
    suLeftJustify = Left
    sumaLeft = Left
    SUMaskAlignLeft = Left
    suMaskAlignmentBufferLeft = Left
    suMaskAlignmentLeft = Left
    suMaskAlignmentVBLeft = Left
    suMaskLeft = Left
    suMaskLeftAlligment = Left
    suMaskLeftJustify = Left
    suMEsquerda = Left
    sumLeft = Left
    sumLeftJustify = Left
    supEsquerda = Left
    supLeft = Left
    susaLeftJustify = Left
    susmLeft = Left
    sutopLeft = Left
    taLeftBottom = Left
    taLeftJustify = Left
    umAlignLeft = Left
    vbLeftJustify = Left
    AlignCenterBottom = Center
    cagTipoAlinhamentoMeio = Center
    CENTER_ALIGNMENT = Center
    CenterCenter = Center
    CENTERED = Center
    eCenter = Center
    enuAlignCentro = Center
    Middle = Center
    suAlignCenter = Center
    suAlignmentCenter = Center
    SUHorizontalCenter = Center
    sumaCenter = Center
    suMaskAlignmentCenter = Center
    vbCenter = Center
    vbCenterAlignment = Center
    ''' <summary>
    ''' Brackets escape names that are Visual Basic keywords so they can be used as enum members.
    ''' </summary>
    [TRUE] = Right
    [Default] = Right
    [Single] = Right
    ConstantLeft = Left
End Enum

''' <summary>The scroll bars of a multi-line SUMask.</summary>
Public Enum SUMaskScrollbars
    ''' <summary>
    ''' These four values match the WinForms ScrollBars enum (None 0, Horizontal 1, Vertical 2, Both
    ''' 3), so BarrasDaCaixa can cast them directly. Only Automatic (4) needs translating.
    ''' </summary>
    None = 0
    Horizontal = 1
    Vertical = 2
    Both = 3
    ''' <summary>As the system gives a multi-line box: vertical.</summary>
    System = Vertical
    ''' <summary>
    ''' These few aliases keep their literal meaning. Every alias from All onward, including ones
    ''' named None, Horizontal or Both, resolves to Automatic instead.
    ''' </summary>
    ssNone = None
    suScrollbarNone = None
    sutNone = None
    ssbHorizontal = Horizontal
    suVertical = Vertical
    ''' <summary>The bar the text needs: vertical on a multi-line mask, none on a one-line mask.</summary>
    Automatic = 4
    ''' <summary>The designers write the same setting on every mask, each form under its own name: all of them stand for Automatic.</summary>
    AlignCenter = Automatic
    ''' <summary>
    ''' Because these are all equal to Automatic, a box declared with any of these names shows a
    ''' vertical bar once it is multi-line.
    ''' </summary>
    All = Automatic
    AllScroll = Automatic
    Ambos = Automatic
    amVertical = Automatic
    asHorizontal = Automatic
    auScrollbarBoth = Automatic
    Auto = Automatic
    Autoboth = Automatic
    Bar4 = Automatic
    Blank = Automatic
    BothHorizontal = Automatic
    BothHorizontalAndVertical = Automatic
    BothHorizontalOnly = Automatic
    Bottom = Automatic
    cagScrollDireita = Automatic
    calNone = Automatic
    CenterAlignScrollBars = Automatic
    cmNenhum = Automatic
    Combo_scrollbar_4_Nenhum = Automatic
    csVertical = Automatic
    [Date] = Automatic
    ddVertical = Automatic
    DecimalPlaces = Automatic
    [Default] = Automatic
    DescriptionOnly = Automatic
    Dinamico = Automatic
    Direita = Automatic
    distAll = Automatic
    Divergent = Automatic
    dsInteiro = Automatic
    DT_Day = Automatic
    Dynamic = Automatic
    e_Nenhum = Automatic
    Empty = Automatic
    Enabled = Automatic
    enuScrollNone = Automatic
    [Error] = Automatic
    faHorizontal = Automatic
    fmPrompt = Automatic
    fsNone = Automatic
    FullScrolling = Automatic
    General = Automatic
    gmaMesAno = Automatic
    gmsNone = Automatic
    Hide = Automatic
    hNone = Automatic
    horAutomatic = Automatic
    Horizontal_Only = Automatic
    HorizontalAndVertical = Automatic
    HorizontalBetweenButtons = Automatic
    HorizontalScrollbar = Automatic
    HorizontalVertical = Automatic
    Int = Automatic
    [Integer] = Automatic
    Keyboard = Automatic
    Left = Automatic
    leftBar = Automatic
    Lines = Automatic
    Mais = Automatic
    maNone = Automatic
    MaskIsValue = Automatic
    MaskNone = Automatic
    misbRight = Automatic
    Mode4 = Automatic
    msBoth = Automatic
    msDescription = Automatic
    msHorizontal = Automatic
    mskBoth = Automatic
    mskFill = Automatic
    mskHorizontal = Automatic
    mskNoScrollbar = Automatic
    mskRight = Automatic
    mskScrollbarNone = Automatic
    mskScrollboth = Automatic
    msNone = Automatic
    msNumber = Automatic
    msNumeric = Automatic
    msSuccessors = Automatic
    muBoth = Automatic
    muDescription = Automatic
    muHBoth = Automatic
    muHorizontal = Automatic
    muliNone = Automatic
    muNetNone = Automatic
    muNone = Automatic
    muSouth = Automatic
    ncNone = Automatic
    Neither = Automatic
    Nenhum = Automatic
    Nenhuma = Automatic
    NenhumaSB = Automatic
    Never = Automatic
    No = Automatic
    NoScroll = Automatic
    NoScrollBars = Automatic
    NotSpecified = Automatic
    Numeric = Automatic
    ogHorizontal = Automatic
    OnDemand = Automatic
    One = Automatic
    orHorizontal = Automatic
    orNone = Automatic
    Padrao = Automatic
    pContinuo = Automatic
    ppNone = Automatic
    psmNone = Automatic
    RemoveAll = Automatic
    Revision = Automatic
    Right = Automatic
    salNone = Automatic
    samNone = Automatic
    sb_None = Automatic
    sb_Vertical = Automatic
    sbARMateda = Automatic
    sbBoth = Automatic
    sbCenter = Automatic
    sbeAutom = Automatic
    sbFull = Automatic
    sbHorizontal = Automatic
    sbNone = Automatic
    sbOBrowser = Automatic
    sbrNone = Automatic
    sbScrollbarsHorizontal = Automatic
    sbVertical = Automatic
    sbyHorizontal = Automatic
    scbNone = Automatic
    scBoth = Automatic
    scrBarraNaoVisivel = Automatic
    scrNone = Automatic
    Scrollbar04 = Automatic
    ScrollbarsBoth = Automatic
    ScrollbarsVertical = Automatic
    ScrollBoth = Automatic
    ScrollText = Automatic
    Sem = Automatic
    sgiVertical = Automatic
    sgmscrHorizontal = Automatic
    sgNone = Automatic
    slAutomatico = Automatic
    slNeither = Automatic
    slNone = Automatic
    smBoth = Automatic
    smDataBox = Automatic
    smHorizontal = Automatic
    smNone = Automatic
    smOutsideLimits = Automatic
    smsAutomatic = Automatic
    smsbScrollbarX = Automatic
    smsHorizontal = Automatic
    smsNone = Automatic
    Spin = Automatic
    ssbNone = Automatic
    ssHorizontal = Automatic
    ssmAutomatic = Automatic
    ssmBoth = Automatic
    ssmNone = Automatic
    ssmskScrollbarHorizontal = Automatic
    ssoBoth = Automatic
    ssScrollbarHorizontal = Automatic
    sthNone = Automatic
    SU_Horizontal = Automatic
    SU_None = Automatic
    SU_Off = Automatic
    suAddItem = Automatic
    suAutomatic = Automatic
    suAutomatico = Automatic
    suBoth = Automatic
    suCaptionNone = Automatic
    SUDateScroll = Automatic
    SUDescricao = Automatic
    suEnabledAlways = Automatic
    suEndScroll = Automatic
    sufxBoth = Automatic
    suglButtonsRight = Automatic
    suHaBoth = Automatic
    SUHAndVScroll = Automatic
    suHorizontal = Automatic
    suHorizontal_Both = Automatic
    SULargura = Automatic
    suLeft = Automatic
    SULL = Automatic
    sumANY = Automatic
    SUMask = Automatic
    suMaskNoScrollbar = Automatic
    SUMaskSBNone = Automatic
    suMaskScrollbarBoth = Automatic
    suMaskScrollBarBottom = Automatic
    suMaskScrollbarHorizontal = Automatic
    suMaskScrollbarNone = Automatic
    SUMaskScrollbarRight = Automatic
    SUMaskScrollbars_Horizontal = Automatic
    suMaskScrollbarsNone = Automatic
    suMaskScrollbarVertical = Automatic
    suMaskScrollboth = Automatic
    SUMaskVertical = Automatic
    suMaskWithNoScrollbars = Automatic
    sumbNone = Automatic
    sumBoth = Automatic
    sumNone = Automatic
    sumNoScrolls = Automatic
    sumskHorizontalandVertical = Automatic
    suMskSbHorizontal = Automatic
    sumskScrollBarsNone = Automatic
    sumsNone = Automatic
    sumsVertical = Automatic
    suncControleUnico = Automatic
    suNeither = Automatic
    suNenhum = Automatic
    suNone = Automatic
    suNoScrollbar = Automatic
    sunSemScrollbar = Automatic
    SUNumericUpDown = Automatic
    SUOff = Automatic
    supMaskRight = Automatic
    supmNoScroll = Automatic
    supNoBar = Automatic
    supVertical = Automatic
    suSb_Vertical = Automatic
    susbScrollbarNone = Automatic
    suScrollBarHorizontal = Automatic
    suScrollbarsHorizontal = Automatic
    suScrollbarsNone = Automatic
    suScrollbarVert = Automatic
    suScrollBarVertical = Automatic
    suScrollbarVerticalOnly = Automatic
    suScrollbaVertical = Automatic
    suScrollBoth = Automatic
    suScrollNever = Automatic
    suScrollNone = Automatic
    suScrollVertical = Automatic
    susmHorizontal = Automatic
    susmskNone = Automatic
    susmVertical = Automatic
    suSpinner = Automatic
    sutHorizontal = Automatic
    sutxtNone = Automatic
    SUTypeNone = Automatic
    suVerticalScrollbar = Automatic
    szVertical = Automatic
    TAB = Automatic
    taDefaultColor = Automatic
    Text = Automatic
    Tocomplete = Automatic
    Top = Automatic
    umbNone = Automatic
    umLeft = Automatic
    umScrollbarHorizontalAsNeeded = Automatic
    undefined = Automatic
    UpDown = Automatic
    uwHorizontal = Automatic
    vbBoth = Automatic
    vbHBoth = Automatic
    vbHorizontal = Automatic
    vbLeft = Automatic
    vbNone = Automatic
    vbNoScrollBar = Automatic
    vbScrollBarBoth = Automatic
    vbScrollNone = Automatic
    VertHorzScrollbar = Automatic
    VerticalHorizontal = Automatic
    viNone = Automatic
    vrbNone = Automatic
    vsNone = Automatic
    wccNone = Automatic
    Width = Automatic
    Z = Automatic
    [Nothing] = Automatic
    [False] = Automatic
    SUAdd = Automatic
End Enum

''' <summary>What an SUMask selects when it gets the focus.</summary>
Public Enum SUMaskSelectionMode
    ''' <summary>The caret goes to the end of the text.</summary>
    None = 0
    ''' <summary>The whole text is selected.</summary>
    Line = 1
    ''' <summary>The names the forms' designers give these values.</summary>
    All = Line
    ''' <summary>
    ''' Each alias of Line makes the Enter handler select the whole text.
    ''' </summary>
    Block = Line
    HighlightOnEnter = Line
    msLine = Line
    SelectAll = Line
    smEverything = Line
    suAllText = Line
    suMultiExtended = Line
    suWord = Line
    suWords = Line
    ''' <summary>
    ''' These aliases equal None, so the caret is placed after the last character instead.
    ''' </summary>
    Numeric = None
    sumTERMINATOR = None
    suTimeMinusecond = None
End Enum

Partial Public Interface ISUMask
    Inherits ISUControl
    ''' <summary>
    ''' Caption and Description return an empty string while their labels have not been created.
    ''' </summary>
    Property Caption As String
    Property Description As String
    ReadOnly Property FormattedText As String
    Property MaxLength As Integer
    Sub Clear()
    ''' <summary>
    ''' ButtonClick is raised both by a click on the "..." button and by F2 in the box.
    ''' </summary>
    Event ButtonClick As VBLibrary.Events.VB6EventHandler
    ''' <summary>
    ''' On SUMask this is bound to the control's own Leave through the custom event at the end of
    ''' the class.
    ''' </summary>
    Event Leave As EventHandler
End Interface

''' <summary>
''' The caption, help button and description of an SUMask: Caption is drawn to the left of the
''' box, a HelpButton ("...") to its right raises ButtonClick (as F2 does in the box), and the
''' Description is shown after it, DescriptionLength characters wide.
''' </summary>
Partial Public Class SUMask

    ''' <summary>
    ''' The caption label stays Nothing until Caption is first set, and the getter reads Nothing as
    ''' an empty caption.
    ''' </summary>
    Private _rotulo As Label
    ''' <summary>
    ''' The button is created on the first HelpButton = True. Until then HelpButton reads False.
    ''' </summary>
    Private _botao As Button
    ''' <summary>
    ''' The description label is created by CriaDescricao, either from a positive DescriptionLength
    ''' or from the first Description assignment.
    ''' </summary>
    Private _descricao As Label
    Private _descriptionLength As Integer
    ''' <summary>
    ''' This only records the value. TextBox.TextAlign changes when the Alignment setter runs.
    ''' </summary>
    Private _alignment As SUMaskAlignment = SUMaskAlignment.Left
    ''' <summary>
    ''' Stored separately from TextBox.ScrollBars because a single-line box cannot show the bars
    ''' yet; the value is applied when the box is multi-line.
    ''' </summary>
    Private _scrollbars As SUMaskScrollbars = SUMaskScrollbars.None

    Public Event ButtonClick As VBLibrary.Events.VB6EventHandler Implements ISUMask.ButtonClick

    ''' <summary>Write a numeric value with thousands separators when leaving.</summary>
    Public Property ThousandDelimiter As Boolean Implements ISUMask.ThousandDelimiter
    ''' <summary>A numeric mask whose text is a code: kept as typed (leading zeros too).</summary>
    Public Property ConsiderNumberAsString As Boolean
    ''' <summary>
    ''' With the default None, entering the box puts the caret at the end with nothing selected.
    ''' </summary>
    Public Property SelectionMode As SUMaskSelectionMode = SUMaskSelectionMode.None

    Public Property Caption As String Implements ISUMask.Caption
        Get
            ' Reading the caption does not create the label.
            Return If(_rotulo Is Nothing, "", _rotulo.Text)
        End Get
        Set(value As String)
            If _rotulo Is Nothing Then
                ' The label is docked left and sizes itself to its text; the padding leaves a
                ' small gap between the text and the box.
                _rotulo = New Label With {.Dock = DockStyle.Left, .AutoSize = True, .TextAlign = ContentAlignment.MiddleLeft, .Padding = New Padding(0, 3, 3, 0)}
                Controls.Add(_rotulo)
            End If
            _rotulo.Text = If(value, "")
            ' An empty caption hides the label, so the docked label takes up no width.
            _rotulo.Visible = _rotulo.Text <> ""
        End Set
    End Property

    ''' <summary>Shows the "..." button that raises ButtonClick.</summary>
    Public Property HelpButton As Boolean Implements ISUMask.HelpButton
        Get
            Return _botao IsNot Nothing AndAlso _botao.Visible
        End Get
        Set(value As Boolean)
            If value AndAlso _botao Is Nothing Then
                ' TabStop False keeps Tab from stopping on the button. CausesValidation False
                ' means clicking it does not run validation on the box that loses focus.
                _botao = New Button With {.Text = "...", .Dock = DockStyle.Right, .Width = 20, .TabStop = False, .CausesValidation = False, .FlatStyle = FlatStyle.System}
                AddHandler _botao.Click, Sub(s, e)
                                             ' The event is not raised while the control is
                                             ' disabled or while Locked6 is set.
                                             If Enabled AndAlso Not Locked6 Then RaiseEvent ButtonClick()
                                         End Sub
                Controls.Add(_botao)
                _botao.BringToFront()
                TextBox.BringToFront()
            End If
            ' Setting False before the button exists creates nothing, so the getter still returns
            ' False.
            If _botao IsNot Nothing Then _botao.Visible = value
        End Set
    End Property

    ''' <summary>Width, in characters, of the description shown after the box (0: none).</summary>
    Public Property DescriptionLength As Integer
        Get
            Return _descriptionLength
        End Get
        Set(value As Integer)
            ' Negative values are clamped to 0, and 0 skips the sizing step below.
            _descriptionLength = Math.Max(0, value)
            If _descriptionLength > 0 Then
                CriaDescricao()
                ' The width is the measured width of that many "X" characters in the control's
                ' Font. For example, 10 measures "XXXXXXXXXX".
                _descricao.Width = TextRenderer.MeasureText(New String("X"c, _descriptionLength), Font).Width
            End If
        End Set
    End Property

    Private Sub CriaDescricao()
        ' Only one description label is ever created; later calls leave it as it is.
        If _descricao IsNot Nothing Then Exit Sub
        _descricao = New Label With {.Dock = DockStyle.Right, .AutoSize = False, .TextAlign = ContentAlignment.MiddleLeft,
                                     .BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D, .AutoEllipsis = True}
        Controls.Add(_descricao)
        ' The new right-docked label is brought forward, and then the box again, so the box stays
        ' in front of the side controls.
        _descricao.BringToFront()
        TextBox.BringToFront()
    End Sub

    ''' <summary>The description shown after the box (e.g. the name of the code typed).</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Description As String Implements ISUMask.Description
        Get
            Return If(_descricao Is Nothing, "", _descricao.Text)
        End Get
        Set(value As String)
            ' Assigning a Description creates the label even when DescriptionLength is 0; the
            ' label then keeps its default width.
            CriaDescricao()
            _descricao.Text = If(value, "")
        End Set
    End Property

    Public Property Alignment As SUMaskAlignment Implements ISUMask.Alignment
        Get
            Return _alignment
        End Get
        Set(value As SUMaskAlignment)
            _alignment = value
            Select Case value
                ' Select Case compares numeric values, so every alias of Right or Center lands in
                ' its case, and anything else, including out-of-range values, aligns left.
                Case SUMaskAlignment.Right : TextBox.TextAlign = HorizontalAlignment.Right
                Case SUMaskAlignment.Center : TextBox.TextAlign = HorizontalAlignment.Center
                Case Else : TextBox.TextAlign = HorizontalAlignment.Left
            End Select
        End Set
    End Property

    Public Property Scrollbars As SUMaskScrollbars
        Get
            Return _scrollbars
        End Get
        Set(value As SUMaskScrollbars)
            _scrollbars = value
            ' On a single-line box only the value is stored; EndInit applies it once Multiline is
            ' known.
            If TextBox.Multiline Then TextBox.ScrollBars = BarrasDaCaixa()
        End Set
    End Property

    ''' <summary>The box's bars for Scrollbars (Automatic: vertical, the box being multi-line).</summary>
    Private Function BarrasDaCaixa() As ScrollBars
        ' Example: Automatic (4) gives ScrollBars.Vertical, while Both (3) is cast straight to
        ' ScrollBars.Both.
        Return If(_scrollbars = SUMaskScrollbars.Automatic, ScrollBars.Vertical, CType(CInt(_scrollbars), ScrollBars))
    End Function

    Public Property PasswordChar As Char
        Get
            Return TextBox.PasswordChar
        End Get
        Set(value As Char)
            TextBox.PasswordChar = value
        End Set
    End Property

    ''' <summary>The text as the mask shows it: a date as dd/mm/yyyy, a number with its mask
    ''' (and thousands separators when asked), else the text itself.</summary>
    <Browsable(False)>
    Public ReadOnly Property FormattedText As String Implements ISUMask.FormattedText
        Get
            ' The date and numeric branches work on the trimmed text. The final Case Else returns
            ' Text untrimmed.
            Dim t = Text.Trim()
            Select Case DataType
                Case SUMaskDataType.uscDate
                    Dim d As Date
                    ' Only these three day-first layouts are accepted, read with the invariant
                    ' culture, and the result is always written back with two-digit day and month
                    ' and a four-digit year. Anything that does not parse is returned trimmed but
                    ' unchanged.
                    If Date.TryParseExact(t, {"dd/MM/yyyy", "d/M/yyyy", "dd/MM/yy"}, CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then Return d.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
                    Return t
                Case SUMaskDataType.uscNumeric
                    ' Empty text, text flagged as a code, and non-numeric text come back as typed,
                    ' so leading zeros in a code survive.
                    If t = "" OrElse ConsiderNumberAsString OrElse Not IsNumeric(t) Then Return t
                    ' A non-empty Mask takes priority over ThousandDelimiter; the number is
                    ' formatted by Format6 with that mask.
                    If Mask <> "" Then Return VB6Methods.Format6(CDec(t), Mask)
                    ' Brazilian Portuguese formatting uses "." to group thousands and "," for
                    ' decimals, and shows up to ten decimal places without trailing zeros. For
                    ' example, "1234567" becomes "1.234.567".
                    If ThousandDelimiter Then Return CDec(t).ToString("#,##0.##########", CultureInfo.GetCultureInfo("pt-BR"))
                    Return t
                Case Else
                    Return Text
            End Select
        End Get
    End Property

    ''' <summary>
    ''' This runs on the inner box's KeyDown, giving F2 the same effect as clicking the "..."
    ''' button.
    ''' </summary>
    Private Sub SUMask_KeyDownF2(sender As Object, e As KeyEventArgs) Handles _caixa.KeyDown
        ' F2 acts only while the button is visible, when no earlier handler has already handled
        ' the key, and when Locked6 is not set.
        If e.KeyCode = Keys.F2 AndAlso HelpButton AndAlso Not e.Handled AndAlso Not Locked6 Then
            ' Marking the key as handled stops later handlers and the box from also processing
            ' this F2.
            e.Handled = True
            RaiseEvent ButtonClick()
        End If
    End Sub

    Private Sub SUMask_EnterSelecao(sender As Object, e As EventArgs) Handles _caixa.Enter
        ' This runs every time the box receives focus, so the selection is reset on each entry,
        ' not just the first.
        If SelectionMode = SUMaskSelectionMode.Line Then
            TextBox.SelectAll()
        Else
            ' Placing the caret at TextLength leaves no selection, so typing appends to the text.
            TextBox.SelectionStart = TextBox.TextLength
        End If
    End Sub

    Public Overrides Sub EndInit()
        ' EndInit runs after the designer has set every property, so a Scrollbars value assigned
        ' before Multiline is applied here.
        If TextBox.Multiline Then TextBox.ScrollBars = BarrasDaCaixa()
        ' The condition is checked only once, at this point; setting ThousandDelimiter or DataType
        ' later in code does not add the handler. Each call to EndInit adds another handler.
        If ThousandDelimiter AndAlso DataType = SUMaskDataType.uscNumeric Then AddHandler Leave, Sub(s, e) AplicaMilhar()
    End Sub

    Private Sub AplicaMilhar()
        Dim t = Text.Trim()
        ' Only unmasked numeric text is rewritten, since with a mask FormattedText would use
        ' Format6 instead. With ThousandDelimiter on, "1234567" becomes "1.234.567" when the
        ' control loses focus.
        If t <> "" AndAlso Mask = "" AndAlso IsNumeric(t) Then Text = FormattedText
    End Sub

#Region "ISUControl"
    ''' <summary>
    ''' These members are private explicit implementations: each forwards to the control's own
    ''' member of the same name, so the interface can expose Name, Enabled and Visible without
    ''' clashing with Control's members.
    ''' </summary>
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
        ' Returns the result of Control.Focus, which is False when the control could not take the
        ' focus.
        Return Focus()
    End Function

    Private Property ISU_MaxLength As Integer Implements ISUMask.MaxLength
        Get
            Return MaxLength
        End Get
        Set(value As Integer)
            ' Writes through to the class's own MaxLength, so the limit is the same whichever way
            ' it is set.
            MaxLength = value
        End Set
    End Property

    Private Sub ISU_Clear() Implements ISUMask.Clear
        ' Calls the class's own Clear, so clearing through the interface behaves the same as
        ' calling it directly.
        Clear()
    End Sub

    ''' <summary>
    ''' Handlers added through ISUMask are stored on the control's own Leave event, so they run
    ''' whenever the control raises Leave, including after the thousands formatting hooked in
    ''' EndInit.
    ''' </summary>
    Private Custom Event ISU_Leave As EventHandler Implements ISUMask.Leave
        AddHandler(value As EventHandler)
            AddHandler Leave, value
        End AddHandler
        RemoveHandler(value As EventHandler)
            RemoveHandler Leave, value
        End RemoveHandler
        RaiseEvent(sender As Object, e As EventArgs)
        End RaiseEvent
    End Event
#End Region
End Class
