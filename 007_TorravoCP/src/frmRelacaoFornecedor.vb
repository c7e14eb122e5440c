' Designer-generated partial form that declares three option buttons grouped into a control array,
' DAO recordsets and report state fields, and its construction and disposal. The constructor calls
' the InitializeComponents override, which flags the base form as initializing while the designer
' controls are built and the array is wrapped around them.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmRelacaoFornecedor
    Inherits SUControls.SUForm

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Built from the buttons in the order 002, 001, 000, so index 0 holds optOpcao_002 and index 2
    ''' holds optOpcao_000.
    ''' </summary>
    Public optOpcao As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    Public WithEvents optOpcao_002 As SUControls.SUOptionButton
    Public WithEvents optOpcao_001 As SUControls.SUOptionButton
    Public WithEvents optOpcao_000 As SUControls.SUOptionButton

    ''' <summary>
    ''' No recordset is opened here; each stays Nothing until assigned.
    ''' </summary>
    Private snpNaturezaCredito As VBLibrary.DAORecordset
    Private snpRelatorio As VBLibrary.DAORecordset
    Private snpFornecedor As VBLibrary.DAORecordset
    Private SnpAtividadeFornecedor As VBLibrary.DAORecordset
    Private snpContaCorrenteFornecedor As VBLibrary.DAORecordset
    Private snpLocalExtra As VBLibrary.DAORecordset
    Private snpLogradouro As VBLibrary.DAORecordset
    Private snpPosicaoLogradouro As VBLibrary.DAORecordset
    Private snpBairro As VBLibrary.DAORecordset
    Private snpSaldoFornecedor As VBLibrary.DAORecordset
    Private snpUnidadeGestora As VBLibrary.DAORecordset
    Private clsGrupoUnidadeGestora As New objGrupoUnidadeGestora

    Private locExercicio As String = ""
    Private locLinha As String = ""
    Private locTipoCredor As Object
    Private locdsAtividade As String = ""
    ''' <summary>
    ''' These Decimal balances and totals start at zero.
    ''' </summary>
    Private locSaldoOrcamentario As Decimal
    Private locSaldoExtra As Decimal
    Private locTotalSaldo As Decimal
    Private locTotalOrcamentario As Decimal
    Private locTotalExtra As Decimal
    Private locCredor As Integer
    Private locCidade As String = ""
    Private locEstado As String = ""
    Private locMes As Short
    Private locColuna As Short
    Private LocControle As Short
    Private locMesSaldo As Short
    Private locidFormaContabilizacao As Short
    Private locCdUG As Integer
    Private loccdRelatorio As Short
    Private locdsTitulo1 As String = ""
    Private locdsTitulo2 As String = ""

    ''' <summary>
    ''' The constructor does no work of its own and relies on InitializeComponents for all setup.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optOpcao = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optOpcao_002, optOpcao_001, optOpcao_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Contained components are released only on explicit disposal, not when called from
            ' finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base form is still disposed if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
