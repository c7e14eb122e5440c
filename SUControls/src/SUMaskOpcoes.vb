Imports System.ComponentModel
Imports System.Drawing
Imports System.Globalization
Imports System.Windows.Forms
Imports VBLibrary

''' <summary>The look version of a mask's button: the designers set version 1 on the date
''' masks, each form under its own name.</summary>
Public Enum SUMaskButton
    None = 0
    Version1 = 1
    ''' <summary>The names the forms' designers give version 1.</summary>
    ActiveVersion = Version1
    All_Buttons = Version1
    AllowCalendar = Version1
    Anterior = Version1
    Basic = Version1
    BtnCalendar = Version1
    Button = Version1
    Button01 = Version1
    Button1 = Version1
    ButtonSemFuncao = Version1
    ButtonVersao1 = Version1
    Calendar = Version1
    CalendarButton = Version1
    CalendarCombo = Version1
    CalendarEdit = Version1
    Calendario = Version1
    Corel = Version1
    CrossPlatform = Version1
    Current = Version1
    Data = Version1
    DataBase = Version1
    [Date] = Version1
    DateCalendar = Version1
    DateSearch = Version1
    DateTimePicker = Version1
    Datepicker = Version1
    [Default] = Version1
    Demetra = Version1
    Down = Version1
    DropDownCalendar = Version1
    Dynamic = Version1
    Ellipsis = Version1
    Execute = Version1
    Faixa = Version1
    Form = Version1
    Help = Version1
    HelpButton = Version1
    Institutional = Version1
    IsCombo = Version1
    MDI = Version1
    Mask2003 = Version1
    MaskDefault = Version1
    MonthYear = Version1
    Month_Year = Version1
    NewStyle = Version1
    NewVersion = Version1
    NovaVersao = Version1
    Novo = Version1
    Number_1 = Version1
    [Object] = Version1
    PadraoVersao7 = Version1
    Password = Version1
    Pasta = Version1
    Pesquisa = Version1
    Plus = Version1
    Push = Version1
    STR2 = Version1
    SUButtonCalendar = Version1
    SUCalculator = Version1
    SUCustom = Version1
    SUDates = Version1
    SUMask = Version1
    SUMaskButtonVersion_70 = Version1
    SUMaskNew = Version1
    SUMonthCalendar = Version1
    SUShow = Version1
    SUVersion2 = Version1
    SearchButton = Version1
    SemHelp = Version1
    Six = Version1
    Spin = Version1
    Standard = Version1
    Traditional = Version1
    VB6 = Version1
    Versao1 = Version1
    Version2 = Version1
    Version20 = Version1
    Version4 = Version1
    Version8 = Version1
    VersionHelpCtx = Version1
    Version_1972 = Version1
    Version_4 = Version1
    _Button = Version1
    byBdwDate = Version1
    byHr = Version1
    cagMask = Version1
    cdCalendar = Version1
    dbDate = Version1
    ddV1 = Version1
    enuTipoCalendario = Version1
    gmbCalendar = Version1
    gmbDoisBotoes = Version1
    hDate = Version1
    msCalendar = Version1
    msk3States = Version1
    mskButtonCalendar = Version1
    mskButtonFile = Version1
    mskData = Version1
    mskPesquisa = Version1
    muSUMask1 = Version1
    psmSimple = Version1
    samsbMonthCalendar = Version1
    sbButton = Version1
    sbNone = Version1
    sbtCalendar = Version1
    sbtHelp = Version1
    spcButton = Version1
    ssButtonXPTheme = Version1
    ssWithButton = Version1
    suBtnZoom = Version1
    suButton = Version1
    suButtonCombo = Version1
    suCalendar = Version1
    suCalendario = Version1
    suDateCalendar = Version1
    suDateTime = Version1
    suDropDown = Version1
    suEllipsis = Version1
    suMaskButtonCalendar = Version1
    suMaskButtonTypeCalendar = Version1
    suMaskCalendar = Version1
    suOne = Version1
    suPadraoVersao01 = Version1
    suPasswordHelp = Version1
    suText = Version1
    suVersion01 = Version1
    sub1 = Version1
    subcCalendario = Version1
    sugDropDown = Version1
    suglHistory = Version1
    sugrafica = Version1
    sumEnhanced = Version1
    sumNormal = Version1
    sumb97 = Version1
    sumbCalendar = Version1
    sumbData = Version1
    sumbTwoButtons = Version1
    sumbVersion1 = Version1
    supMaskWith9 = Version1
    txtCalendar = Version1
    ufbTodos = Version1
    v2 = Version1
    vbGetData = Version1
    vbfDateCombo = Version1
    vrLupa = Version1
    [New] = Version1
End Enum

''' <summary>How a mask changes the case of what is typed.</summary>
Public Enum SUMaskStringCase
    Normal = 0
    Lower = 1
    Upper = 2
    ''' <summary>The names the forms' designers give upper case.</summary>
    UpperCase = Upper
    sbcUpperCase = Upper
    smcUpperCase = Upper
    suStringCaseUpperCase = Upper
    suTitleCase = Upper
    suUpper = Upper
End Enum

''' <summary>The box of a mask drawn flat or sunken.</summary>
Public Enum SUMaskAppearance
    Flat = 0
    Appearance3D = 1
    affect3D = Appearance3D
    sb3D = Appearance3D
End Enum

''' <summary>Whether the box of a mask has a border.</summary>
Public Enum SUMaskBorderStyle
    None = 0
    Flat = 1
End Enum

Partial Public Interface ISUMask
    Property Required As Boolean
    Property Left As Single
    Property Top As Single
    Property Width As Single
    Property Height As Single
    Property ThousandDelimiter As Boolean
    Property Alignment As SUMaskAlignment
    Property ForeColor As Color
    Property BackColor As Color
    Property HelpButton As Boolean
    ReadOnly Property TextBox As VBLibrary.VB6TextBox
    ReadOnly Property ValueMask As String
End Interface

''' <summary>
''' The mask's further settings: Required marks a field the program must have filled; Sign lets
''' a numeric mask take a minus; StringCase turns what is typed to upper (or lower) case;
''' RejectedCharacters are refused when typed; StripFormatation makes Text the typed characters
''' without the mask's literals (ValueMask); DescriptionSpace (twips) separates the description
''' from the box; Appearance and BorderStyle draw the box.
''' </summary>
Partial Public Class SUMask
    Private _stringCase As SUMaskStringCase = SUMaskStringCase.Normal
    Private _rejeitados As String = ""
    Private _descriptionSpace As Integer
    Private _espaco As Control
    Private _toolTip As ToolTip
    Private _toolTipText As String = ""

    Public Property Version As SUMaskButton = SUMaskButton.None
    Public Property Required As Boolean Implements ISUMask.Required
    Public Property Sign As Boolean
    ''' <summary>The designers' setting for the caption and description of a disabled mask.</summary>
    Public Property DisableCaptionDescription As Boolean = True
    ''' <summary>The designers' setting for entering dates; a partly typed date is completed on
    ''' leaving in any case (SUMask.Settings).</summary>
    Public Property AutomaticDateEntry As Boolean
    Public Property StripFormatation As Boolean

    ''' <summary>Locked: the user can't change the text (VB6's Locked, as Locked6).</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Locked As Boolean
        Get
            Return Locked6
        End Get
        Set(value As Boolean)
            Locked6 = value
        End Set
    End Property

    ''' <summary>The colour around the box (the control's own BackColor).</summary>
    Public Property BackgroundColor As Color
        Get
            Return BackColor
        End Get
        Set(value As Color)
            BackColor = value
        End Set
    End Property

    Public Property StringCase As SUMaskStringCase
        Get
            Return _stringCase
        End Get
        Set(value As SUMaskStringCase)
            _stringCase = value
            TextBox.CharacterCasing = If(value = SUMaskStringCase.Upper, CharacterCasing.Upper, If(value = SUMaskStringCase.Lower, CharacterCasing.Lower, CharacterCasing.Normal))
        End Set
    End Property

    ''' <summary>Characters refused when typed: written one after the other, or separated by commas.</summary>
    Public Property RejectedCharacters As String
        Get
            Return _rejeitados
        End Get
        Set(value As String)
            _rejeitados = If(value, "")
        End Set
    End Property

    Private Function Rejeitado(ByVal c As Char) As Boolean
        If _rejeitados = "" Then Return False
        Dim lista = If(System.Text.RegularExpressions.Regex.IsMatch(_rejeitados, "^.(,.)+$"), _rejeitados.Replace(",", ""), _rejeitados)
        Return lista.IndexOf(c) >= 0
    End Function

    Public Property DescriptionSpace As Integer
        Get
            Return _descriptionSpace
        End Get
        Set(value As Integer)
            _descriptionSpace = Math.Max(0, value)
            If _espaco Is Nothing Then
                _espaco = New Control With {.Dock = DockStyle.Right, .TabStop = False}
                Controls.Add(_espaco)
                TextBox.BringToFront()
            End If
            _espaco.Width = VB6Support.TwipsToPixelsX(_descriptionSpace)
        End Set
    End Property

    Public Property Appearance As SUMaskAppearance
        Get
            Return If(TextBox.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D, SUMaskAppearance.Appearance3D, SUMaskAppearance.Flat)
        End Get
        Set(value As SUMaskAppearance)
            If TextBox.BorderStyle = System.Windows.Forms.BorderStyle.None Then Exit Property
            TextBox.BorderStyle = If(value = SUMaskAppearance.Flat, System.Windows.Forms.BorderStyle.FixedSingle, System.Windows.Forms.BorderStyle.Fixed3D)
        End Set
    End Property

    Public Shadows Property BorderStyle As SUMaskBorderStyle
        Get
            Return If(TextBox.BorderStyle = System.Windows.Forms.BorderStyle.None, SUMaskBorderStyle.None, SUMaskBorderStyle.Flat)
        End Get
        Set(value As SUMaskBorderStyle)
            TextBox.BorderStyle = If(value = SUMaskBorderStyle.None, System.Windows.Forms.BorderStyle.None, System.Windows.Forms.BorderStyle.FixedSingle)
        End Set
    End Property

    Public Property ToolTipText As String
        Get
            Return _toolTipText
        End Get
        Set(value As String)
            _toolTipText = If(value, "")
            SUFontes.MostraDica(TextBox, _toolTip, _toolTipText)
        End Set
    End Property

    ''' <summary>The typed characters without the mask's literals (a date's slashes, say).</summary>
    <Browsable(False)>
    Public ReadOnly Property ValueMask As String Implements ISUMask.ValueMask
        Get
            Dim t = TextBox.Text
            If Mask = "" Then Return If(DataType = SUMaskDataType.uscDate, t.Replace("/", ""), t)
            Dim literais = Mask.Where(Function(m) "#90Aa?&CdDmMyY".IndexOf(m) < 0).Distinct().ToArray()
            Return New String(t.Where(Function(c) Array.IndexOf(literais, c) < 0).ToArray())
        End Get
    End Property

    ''' <summary>The value typed: a date on a date mask, a number on a numeric one (when the text
    ''' is one), else the text.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Value As Object
        Get
            Dim t = Text.Trim()
            Dim d As Date
            If DataType = SUMaskDataType.uscDate AndAlso Date.TryParseExact(t, {"dd/MM/yyyy", "d/M/yyyy"}, CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then Return d
            If DataType = SUMaskDataType.uscNumeric AndAlso t <> "" AndAlso IsNumeric(t) Then Return CDec(t)
            Return t
        End Get
        Set(value As Object)
            If TypeOf value Is Date Then
                Text = CDate(value).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
            Else
                Text = If(value Is Nothing OrElse IsDBNull(value), "", CStr(value))
            End If
        End Set
    End Property

    Public Sub SetFocus()
        Focus()
    End Sub

    Private Property ISU_Tag As Object Implements ISUControl.Tag
        Get
            Return Tag
        End Get
        Set(value As Object)
            Tag = value
        End Set
    End Property

    Private Property ISU_ForeColor As Color Implements ISUMask.ForeColor
        Get
            Return ForeColor
        End Get
        Set(value As Color)
            ForeColor = value
        End Set
    End Property

    Private Property ISU_BackColor As Color Implements ISUMask.BackColor
        Get
            Return BackColor
        End Get
        Set(value As Color)
            BackColor = value
        End Set
    End Property
End Class

''' <summary>A mask stands for its text where VB6 code uses the control as a value (its default
''' property): as a string, a date or a number.</summary>
Partial Public Class SUMask
    Public Shared Widening Operator CType(ByVal Mascara As SUMask) As String
        Return If(Mascara Is Nothing, "", Mascara.Text)
    End Operator

    Public Shared Narrowing Operator CType(ByVal Mascara As SUMask) As Date
        Return CDate(Mascara.Text)
    End Operator

    Public Shared Narrowing Operator CType(ByVal Mascara As SUMask) As Long
        Return CLng(Mascara.Text)
    End Operator

    Public Shared Operator &(ByVal Texto As String, ByVal Mascara As SUMask) As String
        Return Texto & CStr(Mascara)
    End Operator

    Public Shared Operator &(ByVal Mascara As SUMask, ByVal Texto As String) As String
        Return CStr(Mascara) & Texto
    End Operator
End Class
