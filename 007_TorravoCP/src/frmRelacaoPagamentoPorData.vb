' Declares the controls and working state of a report form built on SUControls.SUForm. Three
' groups of option buttons are declared one by one with WithEvents and also wrapped into control
' arrays, so handlers can reach each button by name or through its group. Private fields hold the
' recordsets, running decimal totals and selection values the form's report code shares.
' Construction first builds the designer controls, then the arrays, and disposal releases the
' component container before the base form.
Imports VB = Microsoft.VisualBasic
Imports REL = Torravo.CP.frmRelacaoPagamentoPorData
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports VBLibrary
Imports SULibrary

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmRelacaoPagamentoPorData
    Inherits SUControls.SUForm

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each group array is Nothing until InitializeComponents fills it with the buttons built by
    ''' InitializeComponent, so it must not be used before construction ends.
    ''' </summary>
    Public optMovimentacoes As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    Public optDetalhe As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    Public optQuebra As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    ''' <summary>
    ''' WithEvents lets event handlers bind directly to each button; they are the same objects held
    ''' in the group arrays above.
    ''' </summary>
    Public WithEvents optMovimentacoes_000 As SUControls.SUOptionButton
    Public WithEvents optMovimentacoes_003 As SUControls.SUOptionButton
    Public WithEvents optMovimentacoes_002 As SUControls.SUOptionButton
    Public WithEvents optMovimentacoes_001 As SUControls.SUOptionButton
    Public WithEvents optDetalhe_001 As SUControls.SUOptionButton
    Public WithEvents optDetalhe_000 As SUControls.SUOptionButton
    Public WithEvents optQuebra_003 As SUControls.SUOptionButton
    Public WithEvents optQuebra_002 As SUControls.SUOptionButton
    Public WithEvents optQuebra_001 As SUControls.SUOptionButton
    Public WithEvents optQuebra_000 As SUControls.SUOptionButton

    Private locConsultaBancoData As clsContainer = New clsContainer
    ''' <summary>
    ''' Recordsets are declared without a value and stay Nothing until report code assigns them.
    ''' </summary>
    Private snpRelatorio As DAORecordset
    Private snpEmpenhoAcumulado As DAORecordset
    Private snpItensEmpenho As DAORecordset
    Private snpUnidadeGestora As DAORecordset
    Private snpMvtoRetencao As DAORecordset
    Private clsGrupoUnidadeGestora As objGrupoUnidadeGestora = New objGrupoUnidadeGestora
    Private locDia As Short
    Private locMes As Short
    Private locTipoEmpenho As String = ""
    Private locVlTotalOrgao As Decimal
    Private locvlDia As Decimal
    Private locvlMes As Decimal
    Private locvlTotal As Decimal
    Private locvlPago As Decimal
    Private locvlEstorno As Decimal
    Private locVlTotalBanco As Decimal
    Private locidFormaContabilizacao As Short
    Private locOrgao As Short
    Private locMovtoAcumulado As Short
    Private loccdBanco As Integer
    Private locContador As Short
    Private locnrEspecificacao As Short
    Private LocControle As Short
    Private locCdUG As Integer
    Private locExercicio As String = ""
    Private locLinha As String = ""
    Private locAnoMvto As Object
    Private locIndice As Short
    Private loccdRelatorio As Short
    Private locdsTitulo1 As String = ""
    Private glfTodosCodigoAplicacao As Integer
    Private locCodigoAplicacao As Integer
    Private glfIdCodigoAplicacao As Short
    Private loccdFonteRecurso As Object
    ''' <summary>
    ''' Both arrays start as Nothing and need sizing (for example ReDim) before any element is read
    ''' or written.
    ''' </summary>
    Private locResumoRetencao() As typResumoRetencao
    Private glfCategoriaEmpenho() As Short
    Private glfNivelRetorno As Short
    Private glfTodasNaturezaDespesa As String = ""
    Private glfTodasFonteRecurso As String = ""

    ''' <summary>
    ''' The constructor calls InitializeComponents. That method keeps the base ObjectIsInitializing
    ''' flag True while the designer controls and group arrays are built, and resets it only after
    ''' all three arrays exist.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optMovimentacoes = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optMovimentacoes_000, optMovimentacoes_003, optMovimentacoes_002, optMovimentacoes_001})
        optDetalhe = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optDetalhe_001, optDetalhe_000})
        optQuebra = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optQuebra_003, optQuebra_002, optQuebra_001, optQuebra_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container is disposed only on an explicit Dispose call and only if the designer
            ' created it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Running this in Finally means the base form is still disposed even if disposing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
