' Declares the designer half of a form derived from SUControls.SUForm: its option-button controls,
' DAO recordset fields and module-level state fields. The constructor runs InitializeComponents,
' which lets the designer build the controls and then groups the individual option buttons into
' indexed control arrays, all while the base form's ObjectIsInitializing flag is raised. Dispose
' releases the components container before handing off to the base form.
Imports System.Windows.Forms.Application
Imports System.Math
Imports System.String
Imports VB = VBLibrary
Imports VBLibrary
Imports VBLibrary.ConversionBuiltIns
Imports VBLibrary.Support

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPagtosPorDespesa
    Inherits SUControls.SUForm

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Both arrays are filled in InitializeComponents from the suffixed buttons below, listing _001
    ''' first and _000 last, so array order differs from suffix order.
    ''' </summary>
    Public optMovimentacoes As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    Public OptListar As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    Public WithEvents optMovimentacoes_001 As SUControls.SUOptionButton
    Public WithEvents optMovimentacoes_002 As SUControls.SUOptionButton
    Public WithEvents optMovimentacoes_003 As SUControls.SUOptionButton
    Public WithEvents optMovimentacoes_000 As SUControls.SUOptionButton
    Public WithEvents OptListar_001 As SUControls.SUOptionButton
    Public WithEvents OptListar_000 As SUControls.SUOptionButton

    ''' <summary>
    ''' No recordset is opened here, so each of these fields starts as Nothing.
    ''' </summary>
    Private snpRelatorio As DAORecordset
    Private snpAgrupamentoDespesa As DAORecordset
    Private snpDespesa As DAORecordset
    Private snpUnidadeGestora As DAORecordset

    ''' <summary>
    ''' Unlike the recordsets, this object is created together with the form instance.
    ''' </summary>
    Private clsGrupoUnidadeGestora As New objGrupoUnidadeGestora

    Private locDespesa As Integer
    Private locOrgao As Short
    Private locidFormaContabilizacao As Short
    Private locvlPago As Decimal
    Private locTotalPago As Decimal
    Private locTotalOrgao As Decimal
    Private locCdUG As Integer
    Private loccdAgrupamentoDesp As Integer
    Private locCdDepartamento As Integer
    Private loccdUnidadeOrca As Integer
    Private locTotalDepartamento As Decimal
    Private locTotalUnidadeOrca As Decimal
    Private locTotalAgrupamento As Decimal
    Private locdsTitDepartamento As String = ""
    Private locExercicio As String = ""
    Private locLinha As String = ""

    Private locNovaPagina As Boolean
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
        optMovimentacoes = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optMovimentacoes_001, optMovimentacoes_002, optMovimentacoes_003, optMovimentacoes_000})
        OptListar = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {OptListar_001, OptListar_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The components container may still be Nothing, and when disposing is False the
            ' managed components are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base form is disposed even if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
