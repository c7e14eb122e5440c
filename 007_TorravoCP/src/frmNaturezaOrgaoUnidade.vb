' Declares the designer half of a form built on SUForm, with its option buttons, two indexed
' arrays that group those buttons, and a large set of form-level recordset, level-tracking and
' running-total fields. The constructor calls InitializeComponents. That method marks the base as
' initializing, creates the designer controls, wraps the buttons into arrays, and then clears the
' flag. Dispose releases the components container before handing off to the base cleanup.
Imports VBRuntime
Imports VBLibrary
Imports VBAuxiliares
Imports CP.Base
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmNaturezaOrgaoUnidade
    Inherits SUControls.SUForm

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The array is built from the buttons in the order 003, 002, 001, 000, not in ascending suffix
    ''' order.
    ''' </summary>
    Public optListar As VB6ControlArray(Of SUControls.SUOptionButton)
    ''' <summary>
    ''' This array is built in the order 001, 005, 000, 002, 003, 004, so the second entry passed is
    ''' optOpcaoRelatorio_005.
    ''' </summary>
    Public optOpcaoRelatorio As VB6ControlArray(Of SUControls.SUOptionButton)

    ''' <summary>
    ''' WithEvents lets handler methods attach to each individual button through Handles clauses.
    ''' </summary>
    Public WithEvents optListar_003 As SUControls.SUOptionButton
    Public WithEvents optListar_002 As SUControls.SUOptionButton
    Public WithEvents optListar_001 As SUControls.SUOptionButton
    Public WithEvents optListar_000 As SUControls.SUOptionButton
    Public WithEvents optOpcaoRelatorio_001 As SUControls.SUOptionButton
    Public WithEvents optOpcaoRelatorio_005 As SUControls.SUOptionButton
    Public WithEvents optOpcaoRelatorio_000 As SUControls.SUOptionButton
    Public WithEvents optOpcaoRelatorio_002 As SUControls.SUOptionButton
    Public WithEvents optOpcaoRelatorio_003 As SUControls.SUOptionButton
    Public WithEvents optOpcaoRelatorio_004 As SUControls.SUOptionButton

    ''' <summary>
    ''' These fields live as long as the form instance, so a value left by one call is still seen by
    ''' the next call unless it is reset.
    ''' </summary>
    Dim snpCategoria As VBLibrary.DAORecordset
    Dim snpValores As VBLibrary.DAORecordset
    Dim snpResumo As VBLibrary.DAORecordset
    Dim snpDespesaCorrecao As VBLibrary.DAORecordset
    Dim glfVerificaImpressao As Boolean
    Dim clsGrupoUnidadeGestora As New objGrupoUnidadeGestora
    Dim locVlCorrecao As Decimal
    Dim locCategoriaCorrecao As Object
    Dim locLinha As String = ""
    Dim snpDespesa As VBLibrary.DAORecordset
    Dim locOrgaoAnterior As Short
    Dim locUnidadeAnterior As Short
    Dim locDepartamentoAnterior As Short
    Dim locidCategoriaDespesa As Short

    Dim Total As Decimal

    Dim locExercicio As String = ""
    Dim locExisteUG As New VBLibrary.VB6FixedString(3)
    Dim listaLinhaEmBranco As Short
    Dim locFlagFimCategoria As Short
    Dim locDsCatEconomica As String = ""
    Dim locNivel1 As Short
    Dim temSubNiveis As Short
    Dim locValor As Decimal
    Dim subTotalOrcado As Decimal
    Dim subTotalEmpenhado As Decimal
    Dim subTotalPago As Decimal
    Dim subTotalLiquidado As Decimal
    Dim subTotalSaldo As Decimal
    Dim totalOrcado As Decimal
    Dim TotalEmpenhado As Decimal
    Dim totalPago As Decimal
    Dim TotalLiquidado As Decimal
    Dim totalSaldo As Decimal
    Dim locSubTotal As Decimal
    Dim locTotalGeral As Decimal
    Dim locValorSubNivel As Decimal
    Dim locCategoriaPrincipal As String = ""
    Dim locCategoriaValores As String = ""
    Dim locTituloRelatorio As String = ""

    Dim loccdRelatorio As Short
    Dim locdsTitulo1 As String = ""
    Dim locdsTitulo2 As String = ""
    Dim locContador As Short
    Dim snpNivelSintetico As VBLibrary.DAORecordset
    Dim locCategoriaNivel1Anterior As Short
    Dim locCategoriaNivel2Anterior As Short
    Dim locCategoriaNivel3Anterior As Short
    Dim locCategoriaNivel4Anterior As Short
    Dim locCategoriaNivel5Anterior As Short
    Dim locCategoriaNivel6Anterior As Short
    Dim locCategoriaNivel7Anterior As Short
    Dim locSomaNivel As Decimal

    Dim TotalGeral As Decimal
    Dim TotalOrgao As Decimal
    Dim TotalUnidade As Decimal
    Dim TotalDepartamento As Decimal

    Dim locSubtraiValor As Short

    ''' <summary>
    ''' The arrays are built after InitializeComponent because the button fields stay Nothing until
    ''' it runs. Building them earlier would store Nothing entries.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optListar = New VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optListar_003, optListar_002, optListar_001, optListar_000})
        optOpcaoRelatorio = New VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optOpcaoRelatorio_001, optOpcaoRelatorio_005, optOpcaoRelatorio_000, optOpcaoRelatorio_002, optOpcaoRelatorio_003, optOpcaoRelatorio_004})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base Dispose runs even if components.Dispose throws.
        Try
            ' The check skips managed cleanup when disposing is False, and it avoids a null call
            ' when no components container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
