' Designer half of the transfer form: it releases designer components on dispose, wraps
' individually named report controls into VB6-style control arrays during initialization, and
' declares the form-level fields the rest of the class works with.
Imports VBLibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmCadTransferenciaFinanceira
    Inherits SUControls.SUForm

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form is always disposed, even when disposing the
            ' component list throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer

    Public fraRelatorio As VBLibrary.VB6ControlArray(Of SUControls.SUFrame)
    ''' <summary>
    ''' Filled in InitializeComponents only after InitializeComponent has created the controls,
    ''' while ObjectIsInitializing is True; the option array holds two buttons and the frame array
    ''' one.
    ''' </summary>
    Public optOpcaoRelatorio As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        fraRelatorio = New VBLibrary.VB6ControlArray(Of SUControls.SUFrame)(New SUControls.SUFrame() {fraRelatorio_001})
        optOpcaoRelatorio = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optOpcaoRelatorio_000, optOpcaoRelatorio_001})
        MyBase.ObjectIsInitializing = False
    End Sub

#Region "Declaração de Variaveis"

     Private glfServicoTransfFinanc As clsServicoTransfFinanc

    Private snpMovimento As DAORecordset

    Private locLinhaXLS As Integer

    Private locNmroPagina As Short

    Private locLinha As String

	Private locOrcamentoAprovado As Boolean

    Private glfGridData As SULibrary.clsGridData

    Private glfParametrosMovimento As clsParametrosPL

    Private glfMascaraAplicacao As String

    Private glfVlMovimentoOld As Decimal

	Private glfContainerAuxGridExcluiLinha As SULibrary.clsContainer

	Private glfExisteFonteRecursoZero As Boolean

    Private glfExisteDetalhamentoZero As Boolean

    Const COLUNA_NOME_TRANSFERENCIA As Short = 6 '-- define a coluna com o nome da Transferência Financeira

#End Region

End Class
