<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProgramaOrgaoUnidade
    Inherits SUControls.SUForm

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public optOpcaoRelatorio As VBLibrary.VB6ControlArray(Of Global.SUControls.SUOptionButton)
    Public optPrograma As VBLibrary.VB6ControlArray(Of Global.SUControls.SUOptionButton)
    Public WithEvents optOpcaoRelatorio_001 As SUControls.SUOptionButton
    Public WithEvents optOpcaoRelatorio_000 As SUControls.SUOptionButton
    Public WithEvents optOpcaoRelatorio_002 As SUControls.SUOptionButton
    Public WithEvents optPrograma_001 As SUControls.SUOptionButton
    Public WithEvents optPrograma_000 As SUControls.SUOptionButton

    Private snpValores As VBLibrary.DAORecordset
    Private snpFuncao As VBLibrary.DAORecordset
    Private snpSubprograma As VBLibrary.DAORecordset
    Private snpObjetivo As VBLibrary.DAORecordset
    Private snpDespesaCorrecao As VBLibrary.DAORecordset
    Private clsGrupoUnidadeGestora As New objGrupoUnidadeGestora()
    Private locAnoMvto As String = ""
    Private locOpcao As Short
    Private locOrgao As Short
    Private locUnidade As Short
    Private locDepartamento As Short
    Private locFuncao As Short
    Private locPrograma As Short
    Private locSubprograma As Short
    Private locProjetoAtividade As String = ""
    Private locSubProjetoSubAtividade As String = ""
    Private locFuncional As String = ""
    Private locFuncionalAnterior As String = ""
    Private locExisteUG As New VBLibrary.VB6FixedString(3)
    Private locdsProjetoAtividade As String = ""
    Private locTemCorrecao As Short
    Private locLinha As String = ""
    Private locCategoria As String = ""
    Private locExercicio As String = ""
    Private locChavePrev As Byte()
    Private locTodosOrgaos As Short
    Private locTodasUnidades As Short
    Private locTodosDepartamentos As Short
    Private locPeloOrcamento As Short
    Private locImprimiuCabecalho As Short
    Private x As Short
    Private locVlOrcadoProjeto As Decimal
    Private locVlOrcadoAtividade As Decimal
    Private locVlOrcadoOperEsp As Decimal
    Private locVlRealizadoAtividade As Decimal
    Private locVlRealizadoProjeto As Decimal
    Private locVlRealizadoOperEsp As Decimal
    Private locTotalOrgaoOrcadoProjeto As Decimal
    Private locTotalOrgaoOrcadoAtividade As Decimal
    Private locTotalOrgaoOrcadoOperEsp As Decimal
    Private locTotalOrgaoRealizadoProjeto As Decimal
    Private locTotalOrgaoRealizadoAtividade As Decimal
    Private locTotalOrgaoRealizadoOperEsp As Decimal
    Private locTotalUnidadeOrcadoProjeto As Decimal
    Private locTotalUnidadeOrcadoAtividade As Decimal
    Private locTotalUnidadeOrcadoOperEsp As Decimal
    Private locTotalUnidadeRealizadoProjeto As Decimal
    Private locTotalUnidadeRealizadoAtividade As Decimal
    Private locTotalUnidadeRealizadoOperEsp As Decimal
    Private locTotalDeptoOrcadoProjeto As Decimal
    Private locTotalDeptoOrcadoAtividade As Decimal
    Private locTotalDeptoOrcadoOperEsp As Decimal
    Private locTotalDeptoRealizadoProjeto As Decimal
    Private locTotalDeptoRealizadoAtividade As Decimal
    Private locTotalDeptoRealizadoOperEsp As Decimal
    Private clsNivelCategoria As New SULibrary.clsContainer()
    Private clsNivelCategoriaTotal As New SULibrary.clsContainer()
    Private locDeletarNivel As Boolean
    Private locDeletarNivelTotal As Boolean
    Private loccdRelatorio As Short
    Private locdsTitulo1 As String = ""
    Private locdsTitulo2 As String = ""

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optOpcaoRelatorio = New VBLibrary.VB6ControlArray(Of Global.SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optOpcaoRelatorio_001, optOpcaoRelatorio_000, optOpcaoRelatorio_002})
        optPrograma = New VBLibrary.VB6ControlArray(Of Global.SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optPrograma_001, optPrograma_000})
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
