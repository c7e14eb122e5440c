' Sets up a form derived from SUControls.SUForm: the constructor runs InitializeComponents, which
' builds the designer controls and then groups them into VB6ControlArray collections so they can
' be addressed by index. The base ObjectIsInitializing flag stays raised until every array is
' built. Private recordset, string and Short fields hold form state, and Dispose releases the
' components container before the base form.
Imports VBLibrary

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmGeracaoArquivosPortal
    Inherits SUControls.SUForm

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Index order follows the array literal in InitializeComponents, which lists picMarc1_011
    ''' first, so element 0 is picMarc1_011 and element 11 is picMarc1_000.
    ''' </summary>
    Public picMarc1 As VB6ControlArray(Of SUControls.SUPictureBox)
    ''' <summary>
    ''' Built in the same reversed order, so element 0 is lbl01_011.
    ''' </summary>
    Public lbl01 As VB6ControlArray(Of SUControls.SULabel)
    ''' <summary>
    ''' Each lblMes array wraps exactly one control, so 0 is its only index, whatever the control's
    ''' _000 or _001 suffix.
    ''' </summary>
    Public lblMes12 As VB6ControlArray(Of SUControls.SULabel)
    Public lblMes11 As VB6ControlArray(Of SUControls.SULabel)
    Public lblMes10 As VB6ControlArray(Of SUControls.SULabel)
    Public lblMes09 As VB6ControlArray(Of SUControls.SULabel)
    Public lblMes08 As VB6ControlArray(Of SUControls.SULabel)
    Public lblMes07 As VB6ControlArray(Of SUControls.SULabel)
    Public lblMes06 As VB6ControlArray(Of SUControls.SULabel)
    Public lblMes05 As VB6ControlArray(Of SUControls.SULabel)
    Public lblMes04 As VB6ControlArray(Of SUControls.SULabel)
    Public lblMes03 As VB6ControlArray(Of SUControls.SULabel)
    Public lblMes02 As VB6ControlArray(Of SUControls.SULabel)
    Public lblMes01 As VB6ControlArray(Of SUControls.SULabel)
    Public lblSituacao As VB6ControlArray(Of SUControls.SULabel)
    Public lblEnviar As VB6ControlArray(Of SUControls.SULabel)
    Public lblMeses As VB6ControlArray(Of SUControls.SULabel)

    Private snpParametros As DAORecordset
    Private snpPMParametro As DAORecordset
    Private LocName1 As String = ""
    Private locName2 As String = ""
    Private locName3 As String = ""
    Private locName4 As String = ""
    Private locName5 As String = ""
    Private locRetorno As Short
    Private locArquivoDir As String = ""
    Private locidSituacaoMes As New VB6FixedString(12)
    Private parUG As New VB6FixedString(4)
    Private locTA() As Short
    Private locOARP As Short
    Private locOAD1 As Short
    Private locOAD2 As Short
    Private locOAD3 As Short
    Private locOAD4 As Short
    Private locOAD5 As Short
    Private locOAD6 As Short
    Private locOAD7 As Short
    Private locEOR() As Short
    Private locEX1() As Short
    Private locEX2() As Short
    Private locEX3() As Short
    Private locEX4() As Short
    Private locEX5() As Short
    Private locEX6() As Short
    Private locEX7() As Short
    Private locBO As Short
    Private locDM As Short
    Private locCampos As String = ""
    Private locDsCaminho As String = ""
    Private locLinha As String = ""
    Private locContador As Short
    Private locErro As Short
    Private locTipoInstituicao As Short
    Private loccdRelatorio As Short

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' The base form is constructed before InitializeComponents sets its ObjectIsInitializing
        ' flag.
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        picMarc1 = New VB6ControlArray(Of SUControls.SUPictureBox)(New SUControls.SUPictureBox() {picMarc1_011, picMarc1_010, picMarc1_009, picMarc1_008, picMarc1_007, picMarc1_006, picMarc1_005, picMarc1_004, picMarc1_003, picMarc1_002, picMarc1_001, picMarc1_000})
        lbl01 = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lbl01_011, lbl01_010, lbl01_009, lbl01_008, lbl01_007, lbl01_006, lbl01_005, lbl01_004, lbl01_003, lbl01_002, lbl01_001, lbl01_000})
        lblMes12 = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblMes12_000})
        lblMes11 = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblMes11_001})
        lblMes10 = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblMes10_000})
        lblMes09 = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblMes09_001})
        lblMes08 = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblMes08_000})
        lblMes07 = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblMes07_001})
        lblMes06 = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblMes06_000})
        lblMes05 = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblMes05_001})
        lblMes04 = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblMes04_000})
        lblMes03 = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblMes03_001})
        lblMes02 = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblMes02_000})
        lblMes01 = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblMes01_001})
        lblSituacao = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblSituacao_001})
        lblEnviar = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblEnviar_001})
        lblMeses = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblMeses_001})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components can be Nothing, and it is released only on an explicit Dispose, not from
            ' a finalizer.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
