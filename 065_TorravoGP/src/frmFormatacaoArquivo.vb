' Partial designer side of a form built on frmBase. It declares the form's controls, the control
' arrays that group them, and the recordsets and layout state that the rest of the class uses. The
' constructor runs the InitializeComponents override, which creates the designer controls first
' and then wraps them into the arrays, so the arrays can only be used after construction. Dispose
' releases the component container before the base form cleans up.
Imports System.ComponentModel
Imports Torravo.GP.PainelButtonBar

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmFormatacaoArquivo
    Inherits Torravo.GP.frmBase

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each header, detail and trailer array starts with a single element, the _000 control created
    ''' by the designer.
    ''' </summary>
    Public lbldsCampoHeader As VBLibrary.VB6ControlArray(Of SUControls.SUSSPanel)
    Public lblRepeticoesHeader As VBLibrary.VB6ControlArray(Of SUControls.SUSSPanel)
    Public lbldsCampoDetalhe As VBLibrary.VB6ControlArray(Of SUControls.SUSSPanel)
    Public lblRepeticoesDetalhe As VBLibrary.VB6ControlArray(Of SUControls.SUSSPanel)
    Public lbldsCampoTrailer As VBLibrary.VB6ControlArray(Of SUControls.SUSSPanel)
    Public lblRepeticoesTrailer As VBLibrary.VB6ControlArray(Of SUControls.SUSSPanel)
    ''' <summary>
    ''' The lblBanco array is filled in the order lblBanco_006 through lblBanco_000, which is the
    ''' reverse of the name suffixes.
    ''' </summary>
    Public lblBanco As VBLibrary.VB6ControlArray(Of SUControls.SULabel)

    Public WithEvents lblBanco_006 As SUControls.SULabel
    Public WithEvents lblBanco_005 As SUControls.SULabel
    Public WithEvents lblBanco_004 As SUControls.SULabel
    Public WithEvents lblBanco_003 As SUControls.SULabel
    Public WithEvents lblBanco_002 As SUControls.SULabel
    Public WithEvents lblBanco_001 As SUControls.SULabel
    Public WithEvents lblBanco_000 As SUControls.SULabel
    Friend WithEvents hsbHeader As System.Windows.Forms.HScrollBar
    Friend WithEvents vsbHeader As System.Windows.Forms.VScrollBar
    Friend WithEvents hsbDetalhe As System.Windows.Forms.HScrollBar
    Friend WithEvents vsbDetalhe As System.Windows.Forms.VScrollBar
    Friend WithEvents vsbTrailer As System.Windows.Forms.VScrollBar
    Friend WithEvents hsbTrailer As System.Windows.Forms.HScrollBar
    Friend WithEvents picImagemTeclado As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox

    Dim snpFormatacaoArquivo As VBLibrary.DAORecordset
    Dim snpCampoBaseDados As VBLibrary.DAORecordset
    Dim snpFormatacao As VBLibrary.DAORecordset

    Dim locXAnterior As Integer

    Dim locIndexAnterior As Integer

    Dim LocnrTamanhoRegistro As Integer

    Dim locLinha As String = ""

    Dim TabPosicaoCampo() As glbFormatacaoArquivo

    Dim locPrimeiraVez As Boolean
    Dim locParametrosBorderoInvalidos As Boolean
    Dim locTipoRegistro As Integer
    Private Const CN_EXCLUI As String = "EXCLUI"

    ''' <summary>
    ''' Declared without a type, so it holds an Object.
    ''' </summary>
    Dim locNovoForm
    Dim locRegistroExiste As Boolean
    Dim LocCdFormatacao As Integer

    Dim NrMaxColunasVisiveis As Integer = 200
    Dim NrMaxLinhasVisiveis As Integer = 4

    Dim DistanciaDoPapelParaABordaDireita As Integer = 0
    Dim DistanciaDoPapelParaABordaInferior As Integer = 0

    Dim EspacoAdicionalImpressaoDireita As Integer = 40
    Dim EspacoAdicionalImpressaoInferior As Integer = 100

    Dim UltimoMouseDown As System.Drawing.PointF
    Dim barraCampos As PainelFormBarraCampos

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' InitializeComponents is called only after the base constructor returns.
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        'CtrlArrayInCode: Não houver erros
        Me.lbldsCampoHeader = New VBLibrary.VB6ControlArray(Of SUControls.SUSSPanel)(New SUControls.SUSSPanel() {Me.lbldsCampoHeader_000})
        Me.lblRepeticoesHeader = New VBLibrary.VB6ControlArray(Of SUControls.SUSSPanel)(New SUControls.SUSSPanel() {Me.lblRepeticoesHeader_000})
        Me.lbldsCampoDetalhe = New VBLibrary.VB6ControlArray(Of SUControls.SUSSPanel)(New SUControls.SUSSPanel() {Me.lbldsCampoDetalhe_000})
        Me.lblRepeticoesDetalhe = New VBLibrary.VB6ControlArray(Of SUControls.SUSSPanel)(New SUControls.SUSSPanel() {Me.lblRepeticoesDetalhe_000})
        Me.lbldsCampoTrailer = New VBLibrary.VB6ControlArray(Of SUControls.SUSSPanel)(New SUControls.SUSSPanel() {Me.lbldsCampoTrailer_000})
        Me.lblRepeticoesTrailer = New VBLibrary.VB6ControlArray(Of SUControls.SUSSPanel)(New SUControls.SUSSPanel() {Me.lblRepeticoesTrailer_000})
        Me.lblBanco = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Me.lblBanco_006, Me.lblBanco_005, Me.lblBanco_004, Me.lblBanco_003, Me.lblBanco_002, Me.lblBanco_001, Me.lblBanco_000})
        'End CtrlArrayInCode
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the container throws.
        Try
            ' Components are released only when disposing is true, not during finalization, and
            ' only if the container exists.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
