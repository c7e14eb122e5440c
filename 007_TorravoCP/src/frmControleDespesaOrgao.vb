' Designer half of a form class that holds report-option buttons and private working state. The
' constructor runs InitializeComponents, which builds the designer controls and then groups the
' option buttons into two indexed arrays while the base form's initializing flag is raised.
' Dispose releases the component container before the base form.
Imports SUControls.SUForm
Imports VBLibrary
Imports System.Math
Imports VBLibrary.VB6.ConversionHelper
Imports VBLibrary.VB6.FixedStringLength
Imports VBLibrary.VB6.TypingHelper
Imports VBLibrary.VB6

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmControleDespesaOrgao
    Inherits SUControls.SUForm

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Index order follows the array built in InitializeComponents: element 0 is
    ''' optOpcaoRelatorio1_004, then _000 through _003 take indices 1 to 4.
    ''' </summary>
    Public optOpcaoRelatorio1 As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    ''' <summary>
    ''' Element 0 is optOpcaoRelatorio_001 and element 1 is optOpcaoRelatorio_000, so indices do not
    ''' match the name suffixes.
    ''' </summary>
    Public optOpcaoRelatorio As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)

    Private clsGrupoUnidadeGestora As New objGrupoUnidadeGestora
    Private snpDespesa As DAORecordset
    Private snpDespesaGeral As DAORecordset
    Private locResumoFinal() As typResumo
    Private locLinha As String = ""
    Private locExercicio As String = ""
    Private locOrgaoAnterior As Short
    Private locUnidadeAnterior As Short
    Private locDepartamentoAnterior As Short
    Private locContador As Short
    Private Total As Decimal
    Private totalPago As Decimal
    Private locExisteUG As New VB6FixedString(3)
    Private locidCategoriaDespesa As Short
    Private loccdRelatorio As Short
    Private locdsTitulo1 As String = ""
    Private locdsTitulo2 As String = ""

    Public WithEvents optOpcaoRelatorio1_004 As SUControls.SUOptionButton
    Public WithEvents optOpcaoRelatorio1_000 As SUControls.SUOptionButton
    Public WithEvents optOpcaoRelatorio1_001 As SUControls.SUOptionButton
    Public WithEvents optOpcaoRelatorio1_002 As SUControls.SUOptionButton
    Public WithEvents optOpcaoRelatorio1_003 As SUControls.SUOptionButton
    Public WithEvents optOpcaoRelatorio_001 As SUControls.SUOptionButton
    Public WithEvents optOpcaoRelatorio_000 As SUControls.SUOptionButton

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optOpcaoRelatorio1 = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optOpcaoRelatorio1_004, optOpcaoRelatorio1_000, optOpcaoRelatorio1_001, optOpcaoRelatorio1_002, optOpcaoRelatorio1_003})
        optOpcaoRelatorio = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optOpcaoRelatorio_001, optOpcaoRelatorio_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block ensures the base form is still disposed if disposing the components
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
