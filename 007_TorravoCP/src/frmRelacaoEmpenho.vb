' Declares the controls, working state and constants of a report form that inherits SUForm.
' Construction runs InitializeComponents, which sets the base class's ObjectIsInitializing flag,
' calls InitializeComponent, and only then groups the eight optRelatorio_0xx buttons into one
' control array before clearing the flag. Dispose frees the component container and then always
' defers to the base form.
Imports VBLibrary
Imports Torravo.PL
Imports SUControls
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Aplicacao

Imports GARMETIX.Financeira.CP.Aplicacao.Servicos
Imports GARMETIX.Financeira.CP.Aplicacao.Consulta
Imports GARMETIX.Financeira.CP.Aplicacao.Servicos.Relatorios

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmRelacaoEmpenho
    Inherits SUControls.SUForm

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Filled in InitializeComponents with optRelatorio_001 through optRelatorio_008 in that order,
    ''' so it stays Nothing until InitializeComponent has created those buttons.
    ''' </summary>
    Public optRelatorio As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    ''' <summary>
    ''' WithEvents on these control fields lets handlers in the class bind to them through Handles
    ''' clauses.
    ''' </summary>
    Public WithEvents fraFiltros As SUControls.SUFrame
    Public WithEvents fraOpcoes As SUControls.SUFrame
    Public WithEvents chkAgruparContrapartidaFonte As SUControls.SUCheckBox
    Public WithEvents fraOpcao As SUControls.SUFrame
    Public WithEvents optRelatorio_001 As SUControls.SUOptionButton
    Public WithEvents optRelatorio_002 As SUControls.SUOptionButton
    Public WithEvents optRelatorio_003 As SUControls.SUOptionButton
    Public WithEvents optRelatorio_004 As SUControls.SUOptionButton
    Public WithEvents optRelatorio_005 As SUControls.SUOptionButton
    Public WithEvents optRelatorio_006 As SUControls.SUOptionButton
    Public WithEvents optRelatorio_007 As SUControls.SUOptionButton
    Public WithEvents optRelatorio_008 As SUControls.SUOptionButton
    Public WithEvents fraDados As SUControls.SUFrame
    Public WithEvents SpndtMes As VBLibrary.VB6UpDown
    Public WithEvents mskdtMes As SUControls.SUMask
    Public WithEvents mskdtInicial As SUControls.SUMask
    Public WithEvents mskdtFinal As SUControls.SUMask
    Public WithEvents fraListar As SUControls.SUFrame
    Public WithEvents chkListaItens As SUControls.SUCheckBox
    Public WithEvents chkOrdemNumerica As SUControls.SUCheckBox
    Public WithEvents chkAnulacaoInsuficiencia As SUControls.SUCheckBox
    Public WithEvents Frame3D3 As SUControls.SUFrame
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgSelecao As SUControls.SUGrid

    ''' <summary>
    ''' Recordsets held at form level, so their contents persist between calls on the same form
    ''' instance.
    ''' </summary>
    Private snpRelatorio As DAORecordset
    Private snpItensEmpenho As DAORecordset
    Private snpUnidadeGestora As DAORecordset
    ''' <summary>
    ''' Created by the field initializer, before the constructor body calls InitializeComponents.
    ''' </summary>
    Private clsGrupoUnidadeGestora As New objGrupoUnidadeGestora
    Private locDia As Short
    Private locMes As Short
    Private locTipoEmpenho As String = ""
    Private locTipoRelatorio As String = ""
    Private locvlDia As Decimal
    Private locvlMes As Decimal
    Private locvlTotal As Decimal
    Private locvlApagarLiquidar As Decimal
    Private locidFormaContabilizacao As Short
    Private glfTodasFonteRecurso As Integer
    Private locContador As Short
    Private locnrEspecificacao As Short
    Private PorFonteRecurso As Short
    Private PorCodigoAplicacao As Short
    Private glfTodosCodigoAplicacao As Integer
    Private locCodigoAplicacao As Integer
    Private locCdUG As Integer
    Private locExercicio As String = ""
    Private locLinha As String = ""
    ''' <summary>
    ''' Declared with no As clause, so its type is Object.
    ''' </summary>
    Private locAnoMvto
    Private locIndice As Short
    Private locAnoContrato As Short
    Private locNroContrato As String = ""
    Private locNroAditivo As String = ""
    Private locContadorAditivo As Integer
    Private locContadorContrato As Integer
    Private locVlContrato As Decimal
    Private locVlAditivo As Decimal
    Private locVlTotalContrato As Decimal
    Private PorContrapartidaFonte As Short
    Private locContrapartidaFonte As Integer
    Private locvlContrapartidaFonte As Decimal
    Private PorCaracteristicaPeculiar As Boolean
    Private locCaracteristicaPeculiar As Integer
    Private locvlCaracteristicaPeculiar As Decimal
    Private loccdRelatorio As Short
    Private locdsTitulo1 As String = ""
    Private glfAgrupamentoEspecial As Boolean
    Private glfIdCodigoAplicacao As Short
    Private glfMascaraNaturezaDespesa As String = ""
    Private glfNivelRetorno As Short
    Private glfTodasNaturezaDespesa As String = ""

    ''' <summary>
    ''' Eight distinct movement codes from 1 to 8; the names give the kind of movement each value
    ''' stands for.
    ''' </summary>
    Private Const MOVIMENTO_EMITIDOS As Short = 1
    Private Const MOVIMENTO_LIQUIDADOS As Short = 2
    Private Const MOVIMENTO_PAGOS As Short = 3
    Private Const MOVIMENTO_ANULADOS As Short = 4
    Private Const MOVIMENTO_A_LIQUIDAR As Short = 5
    Private Const MOVIMENTO_A_PAGAR As Short = 6
    Private Const MOVIMENTO_LIQUIDADOS_NAO_PAGOS As Short = 7
    Private Const MOVIMENTO_EM_LIQUIDACAO As Short = 8

    ''' <summary>
    ''' Listing choices, with 0 meaning no extra listing and 1 and 2 choosing contracts or
    ''' covenants.
    ''' </summary>
    Private Const OPTION_LISTAR_NENHUM As Short = 0
    Private Const OPTION_LISTAR_CONTRATO As Short = 1
    Private Const OPTION_LISTAR_CONVENIO As Short = 2

    ''' <summary>
    ''' WithEvents lets the filter object's events be handled in this class.
    ''' </summary>
    Public WithEvents glfFiltro As clsFiltro

    Private glfUgAnterior As Integer
    Private glfUltimaUGConsultada As Short
    Private glfPrimeiraPagina As Boolean

    ''' <summary>
    ''' The constructor does no work of its own and hands everything to InitializeComponents, where
    ''' the flag is raised before the controls are created and lowered only after the option-button
    ''' array is built.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optRelatorio = New VB6ControlArray(Of SUOptionButton)(New SUOptionButton() {optRelatorio_001, optRelatorio_002, optRelatorio_003, optRelatorio_004, optRelatorio_005, optRelatorio_006, optRelatorio_007, optRelatorio_008})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally ensures the base form's Dispose still runs if disposing the components
        ' throws.
        Try
            ' Managed components are released only on an explicit Dispose, when disposing is True,
            ' and only if the container was ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs last, so the base form is torn down after the components it may still
            ' reference.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
