' Provides a masked entry field as a user control that wraps one TextBox, _caixa. The control
' relays the box's key, mouse, text and validation events as VB6-style events, and filters each
' typed character by its DataType and Mask. In KeyPress the caller's handler may cancel the key
' first; AceitaCaractere then lets the character through, inserts a replacement itself, or refuses
' it, and it types a mask's literals ahead of the user. On leaving, Completa rewrites a date or
' numeric entry into its full form, taking missing date parts from the shared SUMaskSettings.
' SUMaskDataType has many alias names for three values, and only the value matters to the code.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Globalization
Imports System.Windows.Forms
Imports VBLibrary

''' <summary>What an SUMask accepts.</summary>
Public Enum SUMaskDataType
    ''' <summary>
    ''' Only three values exist: 0 is free text checked against Mask, 1 is numeric and 2 is a date.
    ''' Every later member is an alias of one of them.
    ''' </summary>
    uscAlphanumeric = 0
    uscNumeric = 1
    uscDate = 2
    ''' <summary>The name the eSocial Extrator's designer gives a day/month/year date.</summary>
    ufecDDMMAAAA = uscDate
    ''' <summary>
    ''' Because aliases share values, the name shown for a value, for example by ToString or in the
    ''' designer, may be any alias of it rather than the one the form used.
    ''' </summary>
    suString = uscAlphanumeric
    Numeric = uscNumeric
    cpCharacter = uscAlphanumeric
    suMaskAlphaNumeric = uscAlphanumeric
    Number = uscNumeric
    [Integer] = uscNumeric
    [Single] = uscNumeric
    isDecimal = uscNumeric
    suCodigo = uscNumeric
    sudtNumeric = uscNumeric
    sutInteger = uscNumeric
    [Date] = uscDate
    DataHora = uscDate
    cpDate = uscDate
    isDate = uscDate
    suData = uscDate
    ''' <summary>The names the designers give the types. A form's name goes with the Mask it sets: digits make it numeric, day/month/year a date.</summary>
    adDtDDMMYYYY = uscDate
    Alpha = uscDate
    ANSIVarChar = uscDate
    asDateType = uscDate
    billDate = uscDate
    cagTypeDate = uscDate
    CampoData = uscDate
    cdDates = uscDate
    Combo_DataType_1_Inteiro = uscDate
    Combo_DataType_2_Competencia = uscDate
    CommonDate = uscDate
    ConstBDData = uscDate
    ctdtCompleteDate = uscDate
    Custom = uscDate
    daDate = uscDate
    Dado = uscDate
    Data = uscDate
    Data02 = uscDate
    Data6 = uscDate
    DataCompleta = uscDate
    DataMesAno = uscDate
    DataTypeDateMaskable = uscDate
    Date1 = uscDate
    Date_ = uscDate
    DATE_BR = uscDate
    DATE_DD_ESBARRABARRAMM_ESBARRABARRAYYYY = uscDate
    Date_DDMMYYYY = uscDate
    Date_DMY = uscDate
    DATE_TYPE = uscDate
    DATE_VALUE = uscDate
    Date_YMD = uscDate
    DateDB = uscDate
    DateDDMMYYYY = uscDate
    DateField = uscDate
    DateIntegerYearMonth = uscDate
    DateMask = uscDate
    DateMonthYear = uscDate
    DateNoValidate = uscDate
    DateS = uscDate
    DateShort = uscDate
    DateString = uscDate
    DateTime = uscDate
    DateTimeOffset = uscDate
    DateType = uscDate
    DateTypeMMYYYY = uscDate
    DateValue = uscDate
    DateVersion = uscDate
    Day = uscDate
    DD_MM_YYYY = uscDate
    ddByte = uscDate
    ddmm = uscDate
    DMA = uscDate
    DoAnoData = uscDate
    dscDate = uscDate
    DT_Date = uscDate
    dtData = uscDate
    dtDate = uscDate
    dtDateTime = uscDate
    dtMaskDate = uscDate
    dtmDate = uscDate
    dtmonthyeardate = uscDate
    enuMaskCheck = uscDate
    FormattedString = uscDate
    gdMesAno = uscDate
    gdtDate = uscDate
    hDate = uscDate
    Hora = uscDate
    isData = uscDate
    maDate = uscDate
    Mask = uscDate
    MaskDataNumeric = uscDate
    MaskDate = uscDate
    MES_ANO = uscDate
    MesAno = uscDate
    miDate = uscDate
    mskData = uscDate
    mskDateTime = uscDate
    mskDateType = uscDate
    muData = uscDate
    muDate = uscDate
    muiData = uscDate
    musDateTime = uscDate
    Numeric_Date = uscDate
    NumericWithoutDecimals = uscDate
    ogDate = uscDate
    ONLY_DATE = uscDate
    orDate = uscDate
    pDate = uscDate
    Periodo = uscDate
    psmDate = uscDate
    sadDate = uscDate
    sbDataTypeDate = uscDate
    sbdtData = uscDate
    sbTipoData = uscDate
    sbyDtm = uscDate
    SDate = uscDate
    sdtData = uscDate
    sdtDate = uscDate
    sdtHora = uscDate
    sgData = uscDate
    sgiDate = uscDate
    ShortDate = uscDate
    slMesAno = uscDate
    smDateBritish = uscDate
    smdtData = uscDate
    smdtDate = uscDate
    smDtMesAno = uscDate
    ssDate = uscDate
    ssDtDate = uscDate
    stDate = uscDate
    sucmMES_ANO = uscDate
    suDataTypeDate = uscDate
    suDate = uscDate
    SUDateTime = uscDate
    suDTChar = uscDate
    suDTDataDiaMesAno = uscDate
    sudtDate = uscDate
    sudtDateMonthYear = uscDate
    sudtDateTime = uscDate
    sudtDateYear = uscDate
    sudtString = uscDate
    sugDate = uscDate
    suglDate = uscDate
    sugpDate = uscDate
    suHora = uscDate
    suMaskDataDate = uscDate
    suMaskDataNumeric = uscDate
    suMaskDataTypeDate = uscDate
    suMaskDataTypeString = uscDate
    suMaskDate = uscDate
    suMaskDTDateTime = uscDate
    suMaskDtMonthYear = uscDate
    suMaskMonth_Year = uscDate
    suMaskTypeDate = uscDate
    suMaskTypeMonthYear = uscDate
    sumDate = uscDate
    sumDateEuro = uscDate
    sumdtDate = uscDate
    suMesAnoTipo = uscDate
    suMk_Formatted = uscDate
    SUMonthYear = uscDate
    sumskDDMMYY = uscDate
    sungDateTime = uscDate
    supData = uscDate
    supDate = uscDate
    supMaskDate = uscDate
    sutDate = uscDate
    suTime = uscDate
    SUTypeDate = uscDate
    suTypeDateTime = uscDate
    suTypeTime = uscDate
    tgrnrDT_DATE = uscDate
    Time = uscDate
    TipoData = uscDate
    tipoTextoFormatado = uscDate
    TypeDate = uscDate
    TypeMasked = uscDate
    UserData = uscDate
    UsLegacyDate = uscDate
    VBDataDate = uscDate
    vbDate = uscDate
    vbDateDDMMYYYY = uscDate
    vbDateType = uscDate
    vbLegacyDate = uscDate
    vbNumberField = uscDate
    vrtDate = uscDate
    WideString = uscDate
    ''' <summary>
    ''' A name from here on behaves exactly like uscNumeric, whatever the name suggests.
    ''' </summary>
    adSmallInt = uscNumeric
    AllCaps = uscNumeric
    AllowNumbers = uscNumeric
    Alphanumeric = uscNumeric
    asvbCaracteres = uscNumeric
    [Byte] = uscNumeric
    ByteData = uscNumeric
    cagTypeInteger = uscNumeric
    calDecimal = uscNumeric
    Caracter = uscNumeric
    Caractere = uscNumeric
    CDN_NUMERICO = uscNumeric
    cdNumbers = uscNumeric
    [Char] = uscNumeric
    Character = uscNumeric
    ConsiderAsString = uscNumeric
    Constant = uscNumeric
    ConvertToNumeric = uscNumeric
    Cpf = uscNumeric
    CTLong = uscNumeric
    Currency = uscNumeric
    daInt = uscNumeric
    daNumeric = uscNumeric
    Data01 = uscNumeric
    DataTypeCurrency = uscNumeric
    DataTypeInteger = uscNumeric
    datNumerico_INT = uscNumeric
    ddWord = uscNumeric
    [Decimal] = uscNumeric
    Decimal_Positivo = uscNumeric
    dmtNumber = uscNumeric
    DoNumeros = uscNumeric
    [Double] = uscNumeric
    DoubleType = uscNumeric
    dscInteger = uscNumeric
    dtInteger = uscNumeric
    dtNumeric = uscNumeric
    dtNumericInteger = uscNumeric
    dtString = uscNumeric
    dtVariant = uscNumeric
    edtNumerico = uscNumeric
    eHyphenNumeric = uscNumeric
    Empty = uscNumeric
    enuMaskNumerico = uscNumeric
    ES_ALFANUM = uscNumeric
    Fonelist = uscNumeric
    gdtlong = uscNumeric
    giMaskCodeType = uscNumeric
    giMaskDataLong = uscNumeric
    hInteger = uscNumeric
    HoraAlfaNumerica = uscNumeric
    Int = uscNumeric
    Int32 = uscNumeric
    Integer_Positive = uscNumeric
    Integer_Renamed = uscNumeric
    INTEGER_TYPE = uscNumeric
    integernumber = uscNumeric
    Integers = uscNumeric
    IntegerType = uscNumeric
    Inteiro = uscNumeric
    InteiroSemSinal = uscNumeric
    Intero = uscNumeric
    [Long] = uscNumeric
    LONG_ = uscNumeric
    LongDataType = uscNumeric
    LongInteger = uscNumeric
    LongNumber = uscNumeric
    LOVTYPE = uscNumeric
    lsiDECIMAL = uscNumeric
    maCode = uscNumeric
    maNumeric = uscNumeric
    MaskInteger = uscNumeric
    maskIntegerNumber = uscNumeric
    MD_STRING = uscNumeric
    mdNumber = uscNumeric
    miInteger = uscNumeric
    msCode = uscNumeric
    msInteiro = uscNumeric
    mskCharacters = uscNumeric
    mskDataTypeNumericInteger = uscNumeric
    mskDecimal = uscNumeric
    mskEditInteger = uscNumeric
    mskInteger = uscNumeric
    mskLookUpType = uscNumeric
    mskNumeric = uscNumeric
    mskStandard = uscNumeric
    mskString = uscNumeric
    mskTypeInteger = uscNumeric
    msNumber = uscNumeric
    msNumeric = uscNumeric
    muiCodigo = uscNumeric
    muInteger = uscNumeric
    Mumber = uscNumeric
    musLong = uscNumeric
    muString = uscNumeric
    muText = uscNumeric
    muTipoInteiro = uscNumeric
    N = uscNumeric
    NaturalNumber = uscNumeric
    ncInteger = uscNumeric
    None = uscNumeric
    Num = uscNumeric
    NumberMask = uscNumeric
    NumbersOnly = uscNumeric
    NumberString = uscNumeric
    NumberType = uscNumeric
    NumberZeroIsValid = uscNumeric
    NUMERIC_VALUE = uscNumeric
    Numerica = uscNumeric
    NumericAndLetters = uscNumeric
    NumericDataType = uscNumeric
    NumericField = uscNumeric
    NumericMask = uscNumeric
    Numerico = uscNumeric
    Numericos = uscNumeric
    NumericPositive = uscNumeric
    NumericPositivo = uscNumeric
    Numerics = uscNumeric
    NumericType = uscNumeric
    Numero = uscNumeric
    Numérico = uscNumeric
    ONLY_NUMBER = uscNumeric
    OnlyNumbers = uscNumeric
    orNumber = uscNumeric
    pNumber = uscNumeric
    ppIntegerUnsigned = uscNumeric
    precInteger = uscNumeric
    psmNumeric = uscNumeric
    rs_Int = uscNumeric
    sadInteger = uscNumeric
    salNumeric = uscNumeric
    saLong = uscNumeric
    sbaNumeric = uscNumeric
    sbDataTypeString = uscNumeric
    sbdtNumeric = uscNumeric
    sbInteger = uscNumeric
    sbrDataTypeIntegerPositive = uscNumeric
    sbTipoNumeric = uscNumeric
    sdtCharacter = uscNumeric
    sdtInteger = uscNumeric
    sdtLong = uscNumeric
    sdtString = uscNumeric
    sgiNumeric = uscNumeric
    sgmdtLong = uscNumeric
    sgmNumerico = uscNumeric
    sgTexto = uscNumeric
    ShortInteger = uscNumeric
    SignedLong = uscNumeric
    Smallint = uscNumeric
    smdtNumber = uscNumeric
    smdtNumeric = uscNumeric
    smInt = uscNumeric
    sNumeric = uscNumeric
    ssDtString = uscNumeric
    ssInteger = uscNumeric
    ssmInteger = uscNumeric
    ssmskDTypeNumeric = uscNumeric
    stInteger = uscNumeric
    stNumber = uscNumeric
    stNumeric = uscNumeric
    Str = uscNumeric
    [String] = uscNumeric
    StringNumber = uscNumeric
    StringType = uscNumeric
    Striped = uscNumeric
    SU_Integer = uscNumeric
    suAlphaNumeric = uscNumeric
    SUBytes = uscNumeric
    sucmNUMERICO = uscNumeric
    suCodigoType = uscNumeric
    suCPF = uscNumeric
    suDataTypeInteger = uscNumeric
    suDataTypeNumber = uscNumeric
    suDataTypeNumeric = uscNumeric
    SUDecimal = uscNumeric
    sudInteger = uscNumeric
    sudtInteger = uscNumeric
    sudtLong = uscNumeric
    sudtNumber = uscNumeric
    sudtNumerico = uscNumeric
    suEdFormat = uscNumeric
    sugpCurrency = uscNumeric
    suInteger = uscNumeric
    SUIntegerDataType = uscNumeric
    suIntegerPositive = uscNumeric
    suInteiro = uscNumeric
    SuLong = uscNumeric
    sumaInteger = uscNumeric
    SUMaskData_Int = uscNumeric
    suMaskDataString = uscNumeric
    suMaskDataTypeInteger = uscNumeric
    suMaskDataTypeNumber = uscNumeric
    suMaskDataTypeNumberDecimalPonto = uscNumeric
    suMaskDataTypeNumbers = uscNumeric
    suMaskDataTypeNumeric = uscNumeric
    suMaskInteger = uscNumeric
    suMaskNumeric = uscNumeric
    suMaskTypeInteger = uscNumeric
    suMaskTypeLong = uscNumeric
    suMaskTypeNumeric = uscNumeric
    sumDataTypeStringNumeric = uscNumeric
    sumdCodigo = uscNumeric
    sumdtInteger = uscNumeric
    sumdtNumber = uscNumeric
    sumInteger = uscNumeric
    sumIntegerPositive = uscNumeric
    sumLong = uscNumeric
    sumNRECORD = uscNumeric
    sumNumber = uscNumeric
    suN = uscNumeric
    sungInteger = uscNumeric
    sunType_NumericaInteira = uscNumeric
    suNum = uscNumeric
    SUNumber = uscNumeric
    SUNumberReal = uscNumeric
    suNumeric = uscNumeric
    supDTText = uscNumeric
    supLong = uscNumeric
    supMaskDataInteger = uscNumeric
    supmInteger = uscNumeric
    supNumber = uscNumeric
    supNumeric = uscNumeric
    sutDataInteger = uscNumeric
    suText = uscNumeric
    sutNumber = uscNumeric
    sutNumeric = uscNumeric
    SUType1 = uscNumeric
    suTypeNumberNaturals = uscNumeric
    SUTypeNumeric = uscNumeric
    suVar50 = uscNumeric
    suWholeNumber = uscNumeric
    sysCurrency = uscNumeric
    szDataTypeStringZERO = uscNumeric
    T_Text = uscNumeric
    taCharacter = uscNumeric
    Text = uscNumeric
    Texto = uscNumeric
    TextType = uscNumeric
    tipoNumerico = uscNumeric
    TipoNumero = uscNumeric
    TypeInteger = uscNumeric
    TypeNumeric = uscNumeric
    TypeText = uscNumeric
    ugmdtInteger = uscNumeric
    [UInteger] = uscNumeric
    umDataTypeCharacter = uscNumeric
    UnsignedInteger = uscNumeric
    UpperCase = uscNumeric
    uscNONE = uscNumeric
    uscString = uscNumeric
    utLong = uscNumeric
    Valor = uscNumeric
    Varchar = uscNumeric
    [Variant] = uscNumeric
    vbInteger = uscNumeric
    vbIntegerType = uscNumeric
    vbLegacyInteger = uscNumeric
    vbLong = uscNumeric
    vbLowerCase = uscNumeric
    vbNormal = uscNumeric
    vbNumeric = uscNumeric
    viNumeroCurto = uscNumeric
    vrtInteger = uscNumeric
    Whole = uscNumeric
    Whole_Number = uscNumeric
    WholeNumber = uscNumeric
    WholeNumber_Optional_Change = uscNumeric
    ''' <summary>
    ''' These last names give free text.
    ''' </summary>
    mskAplicacao = uscAlphanumeric
    sgmNenhum = uscAlphanumeric
    suChar = uscAlphanumeric
End Enum

''' <summary>Settings that masks consult; a program may replace them (SUMask.Settings).</summary>
Public Class SUMaskSettings
    ''' <summary>The date a partly typed date is completed from (day only: its month and year;
    ''' day and month: its year). Today by default.</summary>
    Public Overridable Function AutoCompleteDate() As Date
        ' Completa calls this once per completion and reads only its Month and Year.
        Return Today
    End Function
End Class

Public Interface ISUMask
    Property Mask As String
    Property DataType As SUMaskDataType
End Interface

''' <summary>
''' A text box that masks what is typed: a Mask of placeholders (# 9 0 digit, A a letter or
''' digit, ? letter, &amp; C any character; anything else is a literal put in by itself), or
''' a numeric (digits, one decimal comma, leading minus) or date (dd/mm/yyyy, completed on
''' leaving from SUMask.Settings) data type. KeyDown is raised VB6-style before the key acts.
''' </summary>
<VB6Object("suMask.ocxMask")>
Public Class SUMask
    Inherits VB6UserControl
    Implements ISUMask

    ''' <summary>
    ''' The inner box receives all typing; WithEvents lets the Handles clauses below relay its
    ''' events.
    ''' </summary>
    Private WithEvents _caixa As TextBox
    ''' <summary>
    ''' Never Nothing, because the setter turns Nothing into ""; "" means there is no mask.
    ''' </summary>
    Private _mask As String = ""
    Private _dataType As SUMaskDataType = SUMaskDataType.uscAlphanumeric

    ''' <summary>
    ''' Shared by every SUMask in the process, so replacing it affects all masks from their next
    ''' completion.
    ''' </summary>
    Public Shared Property Settings As SUMaskSettings = New SUMaskSettings()

    ''' <summary>Puts the program's settings in force for every mask.</summary>
    Public Shared Sub ApplyGlobalSettings(ByVal parSettings As SUMaskSettings)
        ' Passing Nothing restores the default settings instead of leaving none.
        Settings = If(parSettings, New SUMaskSettings())
    End Sub

    Public Shadows Event KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
    Public Shadows Event KeyPress(ByRef KeyAscii As Short)
    Public Shadows Event KeyUp(ByRef KeyCode As Short, ByRef Shift As Short)
    Public Shadows Event MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
    ''' <summary>VB6 Validate: raised before the focus leaves the mask; Cancel keeps it here.</summary>
    Public Shadows Event Validate(ByRef Cancel As Boolean)
    ''' <summary>
    ''' Raised for every change of the box's text, whether typed or set by code, including rewrites
    ''' by Completa and InsereTexto.
    ''' </summary>
    Public Shadows Event Change As VBLibrary.Events.VB6EventHandler

    Public Sub New()
        ' The box fills the control, so the control's size is the box's size.
        _caixa = New VBLibrary.VB6TextBox With {.Dock = DockStyle.Fill, .BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D}
        Controls.Add(_caixa)
        ' Sizes the control to one line of the box's font.
        Height = _caixa.PreferredHeight
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property TextBox As VBLibrary.VB6TextBox Implements ISUMask.TextBox
        Get
            ' This is the inner box itself; text set on it directly skips the date handling of
            ' this control's Text setter.
            Return CType(_caixa, VBLibrary.VB6TextBox)
        End Get
    End Property

    <Browsable(True), EditorBrowsable(EditorBrowsableState.Always), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Public Overrides Property Text As String Implements ISUMask.Text
        Get
            ' The base constructor reads Text before the box exists.
            If _caixa Is Nothing Then Return ""
            ' When StripFormatation is on, Text gives ValueMask instead of the box's raw text.
            Return If(StripFormatation, ValueMask, _caixa.Text)
        End Get
        Set(value As String)
            ' A set that arrives before the box exists is ignored.
            If _caixa Is Nothing Then Exit Property
            ' A date mask holds the date as it shows it (dd/mm/yyyy), not the time a Date's text carries.
            Dim data As Date
            ' Only text longer than 10 characters that parses is rewritten, so a value that
            ' carries a time keeps just its date part. Parsing follows the current culture's day
            ' and month order; shorter text is stored as given.
            If _dataType = SUMaskDataType.uscDate AndAlso Len(value) > 10 AndAlso Date.TryParse(value, data) Then value = data.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
            _caixa.Text = If(value, "")
        End Set
    End Property

    Public Property Mask As String Implements ISUMask.Mask
        Get
            Return _mask
        End Get
        Set(value As String)
            _mask = If(value, "")
            ' MaxLength follows the mask length only for free text, so the order of setting
            ' matters. A Mask set while DataType is still numeric or date does not limit the
            ' length, and clearing the mask leaves the last limit in place.
            If _mask <> "" AndAlso _dataType = SUMaskDataType.uscAlphanumeric Then _caixa.MaxLength = _mask.Length
        End Set
    End Property

    Public Property DataType As SUMaskDataType Implements ISUMask.DataType
        Get
            Return _dataType
        End Get
        Set(value As SUMaskDataType)
            _dataType = value
            ' dd/mm/yyyy fits in 10 characters; switching away from date does not lift this limit.
            If value = SUMaskDataType.uscDate Then _caixa.MaxLength = 10
            _caixa.TextAlign = If(value = SUMaskDataType.uscNumeric, HorizontalAlignment.Right, HorizontalAlignment.Left)
        End Set
    End Property

    ''' <summary>
    ''' When set, a numeric mask left empty is filled with zero on leaving (see Completa).
    ''' </summary>
    Public Property ConsiderNullAsZero As Boolean

    Public Property MaxLength As Integer
        Get
            Return _caixa.MaxLength
        End Get
        Set(value As Integer)
            ' Mask and DataType also set this limit, and whichever is set last wins.
            _caixa.MaxLength = value
        End Set
    End Property

    Public Property MultiLine As Boolean
        Get
            Return _caixa.Multiline
        End Get
        Set(value As Boolean)
            _caixa.Multiline = value
            ' Turning multiline off leaves the scroll bars as they were.
            If value Then _caixa.ScrollBars = ScrollBars.Vertical
        End Set
    End Property

    Public Property Locked6 As Boolean
        Get
            Return _caixa.ReadOnly
        End Get
        Set(value As Boolean)
            ' A read-only box still raises KeyPress, but _caixa_KeyPress then skips the filtering.
            _caixa.ReadOnly = value
        End Set
    End Property

    ''' <summary>The handle of the box the text is typed in.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows ReadOnly Property hWnd As Integer
        Get
            ' Reading this creates the box's window if it does not exist yet.
            Return _caixa.Handle.ToInt32()
        End Get
    End Property

    Public Sub Clear()
        _caixa.Clear()
    End Sub

    Protected Overrides Sub OnGotFocus(e As EventArgs)
        MyBase.OnGotFocus(e)
        ' Passes the focus straight on to the box, since the user control itself takes no typing.
        _caixa.Focus()
    End Sub

    Private Sub _caixa_KeyDown(sender As Object, e As KeyEventArgs) Handles _caixa.KeyDown
        Dim codigo As Short = CShort(e.KeyCode)
        Dim shift As Short = SUCommandButton.Shift6()
        RaiseEvent KeyDown(codigo, shift)
        ' A handler that set KeyCode to 0 swallows the key. SuppressKeyPress also stops the
        ' KeyPress, so the character is neither filtered nor typed.
        If codigo = 0 Then e.Handled = True : e.SuppressKeyPress = True
    End Sub

    Private Sub _caixa_KeyUp(sender As Object, e As KeyEventArgs) Handles _caixa.KeyUp
        Dim codigo As Short = CShort(e.KeyCode), shift = SUCommandButton.Shift6()
        RaiseEvent KeyUp(codigo, shift)
        If codigo = 0 Then e.Handled = True
    End Sub

    ''' <summary>MouseUp over the box, x and y in twips from the mask's corner.</summary>
    ''' <summary>VB6 DragMode: automatic drags the mask (VB6-style) when the box is pressed.</summary>
    Public Property DragMode As VBRUN.DragModeConstants = VBRUN.DragModeConstants.vbManual

    Private Sub _caixa_MouseDown(sender As Object, e As MouseEventArgs) Handles _caixa.MouseDown
        ' Only a left press starts the automatic drag, and the mask, not the inner box, is the
        ' control being dragged.
        If DragMode = VBRUN.DragModeConstants.vbAutomatic AndAlso e.Button = MouseButtons.Left Then VB6Support.Drag6(Me)
    End Sub

    Private Sub _caixa_MouseUp(sender As Object, e As MouseEventArgs) Handles _caixa.MouseUp
        Dim b = SUCommandButton.Botao6(e.Button), s = SUCommandButton.Shift6()
        ' The box's offset is added so that x and y are measured from the mask rather than from
        ' the box.
        Dim x = VB6Support.PixelsToTwipsX(e.X + _caixa.Left), y = VB6Support.PixelsToTwipsY(e.Y + _caixa.Top)
        RaiseEvent MouseUp(b, s, x, y)
    End Sub

    Protected Overrides Sub OnValidating(e As CancelEventArgs)
        ' Starts from the current Cancel, so an earlier cancellation stays unless the handler
        ' clears it. The handler's answer is written back before the base raises the WinForms
        ' Validating event.
        Dim cancela = e.Cancel
        RaiseEvent Validate(cancela)
        e.Cancel = cancela
        MyBase.OnValidating(e)
    End Sub

    Private Sub _caixa_TextChanged(sender As Object, e As EventArgs) Handles _caixa.TextChanged
        ' Raises the control's own TextChanged first, so handlers of the WinForms event see the
        ' box's changes, then the VB6 Change.
        OnTextChanged(e)
        RaiseEvent Change()
    End Sub

    Private Sub _caixa_KeyPress(sender As Object, e As KeyPressEventArgs) Handles _caixa.KeyPress
        Dim ascii As Short = CShort(AscW(e.KeyChar))
        RaiseEvent KeyPress(ascii)
        ' A handler that set KeyAscii to 0 cancels the character before any filtering.
        If ascii = 0 Then e.Handled = True : Exit Sub
        ' Control characters such as Backspace pass unfiltered, and so does every key while the
        ' box is read-only.
        If Char.IsControl(e.KeyChar) OrElse _caixa.ReadOnly Then Exit Sub
        ' A character that Rejeitado refuses is dropped before the check for the data type.
        If Rejeitado(e.KeyChar) Then e.Handled = True : Exit Sub
        ' Handled is True both when AceitaCaractere refuses the key and when it has already put
        ' the text in itself.
        e.Handled = Not AceitaCaractere(e.KeyChar)
    End Sub

    ''' <summary>Puts a typed character in, with the mask's literals before it; False when the
    ''' mask refuses it (the text is left as it was).</summary>
    Private Function AceitaCaractere(ByVal c As Char) As Boolean
        Select Case _dataType
            Case SUMaskDataType.uscNumeric
                ' Typing "." after "12" inserts "," at the caret, giving "12,", and returns False
                ' so that the dot is not typed as well. Once a comma is present, any further comma
                ' or dot is refused.
                If Char.IsDigit(c) Then Return True
                If (c = ","c OrElse c = "."c) AndAlso Not _caixa.Text.Contains(",") Then
                    InsereTexto(",")
                    Return False
                End If
                ' A minus is taken only when Sign is True, the caret is at the start and no minus
                ' is present yet.
                Return Sign AndAlso c = "-"c AndAlso _caixa.SelectionStart = 0 AndAlso Not _caixa.Text.Contains("-")
            Case SUMaskDataType.uscDate
                If Not Char.IsDigit(c) Then Return False
                ' Digits are counted without the slashes. At 8 digits (ddmmyyyy) further typing is
                ' refused, unless a selection is about to be overwritten.
                Dim semBarras = _caixa.Text.Replace("/", "")
                If semBarras.Length >= 8 AndAlso _caixa.SelectionLength = 0 Then Return False
                ' Typing at the end after 2 or 5 characters adds the slash first: "25" followed by
                ' 0 gives "25/0", and "25/06" followed by 2 gives "25/06/2".
                If _caixa.SelectionStart = _caixa.TextLength AndAlso (_caixa.TextLength = 2 OrElse _caixa.TextLength = 5) Then _caixa.AppendText("/")
                Return True
            Case Else
                ' With no mask, any character is accepted.
                If _mask = "" Then Return True
                Dim pos = _caixa.SelectionStart
                While pos < _mask.Length AndAlso Not EhMarcador(_mask(pos))
                    ' Literals are appended only while typing at the end: under "(##)-###", text
                    ' "(12" with a digit typed becomes "(12)-" before the digit is checked against
                    ' the next #. With the caret inside the text the loop stops on the literal,
                    ' and CaracterePermitido then accepts any character there.
                    If _caixa.SelectionStart = _caixa.TextLength Then _caixa.AppendText(_mask(pos).ToString()) Else Exit While
                    pos += 1
                End While
                ' Past the end of the mask nothing more is accepted, so the mask's length also
                ' limits typing.
                If pos >= _mask.Length Then Return False
                Return CaracterePermitido(_mask(pos), c)
        End Select
    End Function

    Private Sub InsereTexto(ByVal s As String)
        Dim pos = _caixa.SelectionStart
        ' Replaces the selection, or inserts at the caret when there is none, and moves the caret
        ' past the new text. Setting Text raises TextChanged and Change.
        _caixa.Text = _caixa.Text.Remove(pos, _caixa.SelectionLength).Insert(pos, s)
        _caixa.SelectionStart = pos + s.Length
    End Sub

    Private Shared Function EhMarcador(ByVal m As Char) As Boolean
        ' These are the placeholders; any other mask character is a literal.
        Return "#90Aa?&C".IndexOf(m) >= 0
    End Function

    Private Shared Function CaracterePermitido(ByVal m As Char, ByVal c As Char) As Boolean
        Select Case m
            Case "#"c, "9"c, "0"c : Return Char.IsDigit(c)
            Case "A"c, "a"c : Return Char.IsLetterOrDigit(c)
            Case "?"c : Return Char.IsLetter(c)
            ' & and C, like any other character, accept everything.
            Case Else : Return True
        End Select
    End Function

    ''' <summary>On leaving, a date is completed (day, or day and month) and a numeric value
    ''' is written with the mask.</summary>
    Protected Overrides Sub OnLeave(e As EventArgs)
        ' Runs before the base, so Leave handlers already see the completed text.
        Completa()
        MyBase.OnLeave(e)
    End Sub

    Private Sub Completa()
        Dim t = _caixa.Text.Trim()
        Select Case _dataType
            Case SUMaskDataType.uscDate
                If t = "" Then Exit Sub
                ' Empty pieces are dropped, so "5//" counts as a day only.
                Dim partes = t.Split(New Char() {"/"c}, StringSplitOptions.RemoveEmptyEntries)
                Dim baseData = Settings.AutoCompleteDate()
                Dim dia, mes, ano As Integer
                ' A day that is not a whole number leaves the text as typed.
                If Not Integer.TryParse(partes(0), dia) Then Exit Sub
                ' Val reads the leading digits of a piece, so a month with no digits gives 0 and
                ' fails the range check below.
                mes = If(partes.Length > 1, CInt(Val(partes(1))), baseData.Month)
                ano = If(partes.Length > 2, CInt(Val(partes(2))), baseData.Year)
                ' Two-digit years pivot at 50: 49 becomes 2049, 50 becomes 1950 and 0 becomes
                ' 2000. "5/7/24" thus completes to "05/07/2024", while "5" alone takes the month
                ' and year of AutoCompleteDate.
                If ano < 100 Then ano += If(ano < 50, 2000, 1900)
                ' An impossible date, such as day 31 in month 4, leaves the text unchanged. The
                ' month is checked first so that DaysInMonth only ever gets 1 to 12.
                If mes >= 1 AndAlso mes <= 12 AndAlso dia >= 1 AndAlso dia <= Date.DaysInMonth(ano, mes) Then
                    ' The invariant culture keeps the slash separator whatever the machine's
                    ' settings.
                    _caixa.Text = New Date(ano, mes, dia).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
                End If
            Case SUMaskDataType.uscNumeric
                If t = "" Then
                    ' An empty numeric box becomes zero only with ConsiderNullAsZero, formatted
                    ' through the mask when there is one.
                    If ConsiderNullAsZero Then _caixa.Text = If(_mask <> "", VB6Methods.Format6(0D, _mask), "0")
                ElseIf _mask <> "" AndAlso IsNumeric(t) Then
                    ' IsNumeric and CDec follow the current culture. Numeric text is rewritten
                    ' through VB6Methods.Format6, and text that is not numeric stays as typed.
                    _caixa.Text = VB6Methods.Format6(CDec(t), _mask)
                End If
        End Select
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Left As Single Implements ISUMask.Left
        Get
            ' Twips conversion works as in SUListBox: values are converted on each access and
            ' rounded to whole pixels.
            Return VB6Support.PixelsToTwipsX(MyBase.Left)
        End Get
        Set(value As Single)
            MyBase.Left = VB6Support.TwipsToPixelsX(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Top As Single Implements ISUMask.Top
        Get
            Return VB6Support.PixelsToTwipsY(MyBase.Top)
        End Get
        Set(value As Single)
            MyBase.Top = VB6Support.TwipsToPixelsY(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Width As Single Implements ISUMask.Width
        Get
            Return VB6Support.PixelsToTwipsX(MyBase.Width)
        End Get
        Set(value As Single)
            MyBase.Width = VB6Support.TwipsToPixelsX(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Height As Single Implements ISUMask.Height
        Get
            Return VB6Support.PixelsToTwipsY(MyBase.Height)
        End Get
        Set(value As Single)
            MyBase.Height = VB6Support.TwipsToPixelsY(value)
        End Set
    End Property

    ''' <summary>VB6 Move: Left, Top, Width, Height in twips; one left out stays.</summary>
    Public Shadows Sub Move(ByVal Left As Single, Optional ByVal Top As Single = Single.NaN, Optional ByVal Width As Single = Single.NaN, Optional ByVal Height As Single = Single.NaN)
        ' Left is always applied. The other three default to NaN, which marks them as left out, so
        ' their current pixel values are kept. A single SetBounds moves and resizes the control in
        ' one step.
        SetBounds(VB6Support.TwipsToPixelsX(Left), If(Single.IsNaN(Top), MyBase.Top, VB6Support.TwipsToPixelsY(Top)),
                  If(Single.IsNaN(Width), MyBase.Width, VB6Support.TwipsToPixelsX(Width)), If(Single.IsNaN(Height), MyBase.Height, VB6Support.TwipsToPixelsY(Height)))
    End Sub
End Class
