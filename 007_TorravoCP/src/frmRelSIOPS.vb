' Designer half of the frmRelSIOPS form: it builds the form's controls, groups five option buttons
' into one indexed array, releases components on disposal, and declares the class-level fields
' that the form's other code shares. New runs the SUForm constructor, then InitializeComponents,
' which keeps the base ObjectIsInitializing flag set while InitializeComponent creates the
' controls and the array is built. The array lists the buttons in reverse suffix order, so index 0
' is optReceitasDespesasMunicipais_004 and index 4 is optReceitasDespesasMunicipais_000.
Imports VBLibrary
Imports SUControls
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports GARMETIX.Financeira.Dominio

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmRelSIOPS

    Inherits SUForm

    'Required by the Windows Form Designer

    Public optReceitasDespesasMunicipais As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)

    Const RELATORIO_SIOPS As Short = 823

    Dim clsGrupoUnidadeGestora As New objGrupoUnidadeGestora

    'Variável armazenando o Parâmetro do Relatório
    Dim glfParametro As String = ""

    Dim glfLinhaXLS As Integer
    Dim glfMaxLinha As Short
    Dim glfNrColunaFinalXLS As Integer
    ''' <summary>
    ''' Starts at 1, whereas the other position and version fields above and below start at 0 until
    ''' assigned.
    ''' </summary>
    Dim glfNrColunaInicialXLS As Integer = 1
    Dim glfnrChavePrimaria As Short
    Dim glfNrVersao As Short
    Dim glfDtAno1 As Short
    Dim glfDtAno4 As Short

    'Alimentadas ao iniciar o ReportState - executar somente 1 vez
    Dim snpRelatorio As DAORecordset
    Dim snpAcumulado As DAORecordset
    Dim snpCatEconomica As DAORecordset
    Dim locOutrasDedPrev As Decimal
    Dim locvlZero As Decimal

    Dim locCategoriaPrincipal As String = ""
    Dim locCategoria As String = ""
    Dim locCategoriaFaltante As String = ""
    Dim locImprimeValores As Boolean
    Dim glfNomeTabTemp As String = ""

    ''' <summary>
    ''' These Decimal accumulators begin at zero and, being fields, keep their values for the life
    ''' of the form unless reassigned.
    ''' </summary>
    Dim locTotalFundebDeducaoPrevisto As Decimal
    Dim locTotalFundebDeducaoPrevisaoAtualizado As Decimal
    Dim locTotalFundebDeducaoRealizado As Decimal
    Dim locTotalFundebDeducaoPrevistoAnoMais1 As Decimal
    Dim locNivel8 As Short
    Dim locGerouReceitaOrcada As Boolean

    Dim locTotalPrevisto As Decimal
    Dim locTotalPrevistoAtualizado As Decimal
    Dim locTotalRealizado As Decimal
    Dim locTotalPrevistoAnoMais1 As Decimal
    Dim locvlDotacaoInicial As Decimal
    Dim locvlDotacaoAtualizada As Decimal
    Dim locvlDespesaEmpenhada As Decimal
    Dim locvlDespesaLiquidada As Decimal
    Dim locvlDespesaPaga As Decimal
    Dim locvlDespesaOrcadaAnoMais1 As Decimal

    Dim locTotalDotacaoInicial As Decimal
    Dim locTotalDotacaoAtualizada As Decimal
    Dim locTotalDespesaEmpenhada As Decimal
    Dim locTotalDespesaLiquidada As Decimal
    Dim locTotalDespesaPaga As Decimal
    Dim locTotalDespesaOrcadaAnoMais1 As Decimal

    Dim objFiltro As New clsFiltro

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' The SUForm constructor runs first, so base setup is complete before this form's controls
        ' are created.
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optReceitasDespesasMunicipais = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optReceitasDespesasMunicipais_004, optReceitasDespesasMunicipais_003, optReceitasDespesasMunicipais_002, optReceitasDespesasMunicipais_001, optReceitasDespesasMunicipais_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes MyBase.Dispose run even when disposing the component container throws.
        Try
            ' The container is disposed only on an explicit Dispose call and only if the designer
            ' created one; during finalization it is skipped.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
