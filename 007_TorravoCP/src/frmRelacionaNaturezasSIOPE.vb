Option Explicit On

Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmRelacionaNaturezasSIOPE
    Inherits SUControls.SUForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Built in InitializeComponents only after InitializeComponent has created the buttons, and it
    ''' stays Nothing until then. Index i holds optRelacionamento_00i, so code that reads an index
    ''' depends on that order.
    ''' </summary>
    Public optRelacionamento As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    ''' <summary>
    ''' Holds a single element, fraFiltro_000, at index 0.
    ''' </summary>
    Public fraFiltro As VBLibrary.VB6ControlArray(Of SUControls.SUFrame)
    Public WithEvents optRelacionamento_000 As SUControls.SUOptionButton
    Public WithEvents optRelacionamento_001 As SUControls.SUOptionButton
    Public WithEvents optRelacionamento_002 As SUControls.SUOptionButton
    Public WithEvents fraFiltro_000 As SUControls.SUFrame
    Friend WithEvents trgRelacionamentoEntidade_M00 As SUControls.SUMenu
    ''' <summary>
    ''' Although it is declared after _002, it is still element 3 of optRelacionamento, because the
    ''' array follows the suffix order and not the order of these declarations.
    ''' </summary>
    Public WithEvents optRelacionamento_003 As SUControls.SUOptionButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' This is element 4 of optRelacionamento. Adding another option button means adding it to the
    ''' array in InitializeComponents too.
    ''' </summary>
    Public WithEvents optRelacionamento_004 As SUControls.SUOptionButton
    Friend WithEvents fraLegendaTexto As SUControls.SUFrame
    Friend WithEvents lblPossuiMovto As SUControls.SULabel

    ''' <summary>
    ''' These two are created with the form, before the constructor body runs. They are therefore
    ''' never Nothing, unlike the fields below that have no New.
    ''' </summary>
    Dim glfGridRelecionamentosEfetuados As New clsGridData
    Dim glfBarraProgresso As New SULibrary.clsProgresso
    Dim glfNaturezaVigencia As clsNaturezaVigencia
    Dim glfNaturezaVigenciaServico As clsNaturezaVigenciaSRV
    Dim glfNaturezasSistemaCollection As Collection
    Dim glfNaturezasNegocioCollection As Collection
    ''' <summary>
    ''' Serviço identificar qual o servico da natureza de negocio
    ''' </summary>
    Dim glfNaturezaNegocioServico As INaturezaNegocioServico
    Dim glfNaturezaSistemaServico As INaturezaNegocioServico
    Dim glfOrigemFormulario As enuOrigemNatureza
    ''' <summary>
    ''' Indica se a Natureza é de Diferido ou Restos a Pagar
    ''' </summary>
    Dim glfOrigemFormularioRestosAPagar As enuOrigemRestosAPagar
    ''' <summary>
    ''' Renomeando o tipo da constante dos relacionamentos.
    ''' </summary>
    Dim glfTipoRelacionamento As enuTipoRelacionamento
    Dim glfLabelNegocio As String = ""
    ''' <summary>
    ''' Variável para importação do relacionamento de naturezas baseado no código que foi usado para identificar a natureza
    ''' e o identificador numérico que é utilizado internamente.
    ''' </summary>
    Private glfImportaRelacionamentoCSV As Dictionary(Of String, String)

    ''' <summary>
    ''' Variável para identificar as naturezas do CSV e vincular com uma específica
    ''' É utilizado um dicionário para guardar as naturezas do CSV utilizando o IDSistema como chave.
    ''' </summary>
    Private glfRelacionamentoBaseOrigemPorIdSistema As Dictionary(Of Integer, INaturezaNegocio)

    ''' <summary>
    ''' Hash que contém os IDs das naturezas do Tipo Sistema Despesa com movimento registrado em lançamentos contábeis.
    ''' </summary>
    Dim glfNaturezasDespesaSistemaIDscomMovimento As HashSet(Of Integer)

    ''' <summary>
    ''' Hash que contém os IDs das naturezas do Tipo Sistema Receita com movimento registrado em lançamentos contábeis.
    ''' </summary>
    Dim glfNaturezasReceitaSistemaIDscomMovimento As HashSet(Of Integer)

    ''' <summary>
    ''' Constante que indica o nome do relacionamento
    ''' </summary>
    Const btnRelacionamentoAutomatico As String = "Relacionamento Padrão (Sugerido)"

    ''' <summary>
    ''' Constante que indica o nome do relacionamento
    ''' </summary>
    Const btnRelacionamentoAutomatico2 As String = "Relacionamento Padrão (Sugerido) e Alterado pelo Usuário (Vigência Anterior)"

    ''' <summary>
    ''' Indica se possui meses bloqueados para movimento retroativo
    ''' </summary>
    Private glfPossuiMesBloqueado As Boolean

    ''' <summary>
    ''' The debugger steps over members with this attribute when Just My Code is on.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' The base form has to be constructed before InitializeComponents adds controls to it.
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optRelacionamento = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optRelacionamento_000, optRelacionamento_001, optRelacionamento_002, optRelacionamento_003, optRelacionamento_004})
        fraFiltro = New VBLibrary.VB6ControlArray(Of SUControls.SUFrame)(New SUControls.SUFrame() {fraFiltro_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base Dispose runs even if disposing the components throws.
        Try
            ' The components field stays Nothing when the designer added no components, so the
            ' check avoids a null reference here.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
