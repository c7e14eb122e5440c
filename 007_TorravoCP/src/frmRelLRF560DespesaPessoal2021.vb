' Designer half of a report form that declares masked value inputs and their sign labels for
' deductions, contributions and pension amounts, plus private report state. The constructor runs
' InitializeComponents, which builds the designer controls and then wraps the six deduction inputs
' and six deduction sign labels into indexed control arrays. The base flag ObjectIsInitializing
' stays set while this happens.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Aplicacao

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmRelLRF560DespesaPessoal2021
    Inherits SUControls.SUForm

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Indexed groups of the individually declared controls, so code can address them by position
    ''' instead of by name.
    ''' </summary>
    Public txtVlDeducao As VBLibrary.VB6ControlArray(Of SUControls.SUMask)
    Public lblSinalDed As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public txtVlContribuicao As VBLibrary.VB6ControlArray(Of SUControls.SUMask)
    Public lblSinalcon As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public txtVlPrevidenciaria As VBLibrary.VB6ControlArray(Of SUControls.SUMask)
    Public lblSinalPrev As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Public WithEvents txtVlDeducao_006 As SUControls.SUMask
    Public WithEvents txtVlDeducao_005 As SUControls.SUMask
    Public WithEvents txtVlDeducao_004 As SUControls.SUMask
    Public WithEvents txtVlDeducao_003 As SUControls.SUMask
    Public WithEvents txtVlDeducao_002 As SUControls.SUMask
    Public WithEvents txtVlDeducao_001 As SUControls.SUMask
    Public WithEvents lblSinalDed_006 As SUControls.SULabel
    Public WithEvents lblSinalDed_004 As SUControls.SULabel
    Public WithEvents lblSinalDed_003 As SUControls.SULabel
    Public WithEvents lblSinalDed_005 As SUControls.SULabel
    Public WithEvents lblSinalDed_002 As SUControls.SULabel
    Public WithEvents lblSinalDed_001 As SUControls.SULabel
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage

    Private snpRelTabela As DAORecordset

    Private locIdPoder As Short
    Private locContador As Short
    Private locInstituicao As Short
    Private locNivelRetorno As Integer
    Private locPoder As Short
    Private locLinha As String = ""
    Private locdsPoder As String = ""
    Private locdsConta As String = ""
    Private locConta As Short
    Private locdsDeducoes As String = ""
    Private locEntidade As Short
    Private locMes As Short

    'Objeto 'clsNaturezaDespesa' a ser consultado
    Private glfNaturezaDespesa As clsNaturezaDespesa
    Private glfBDNaturezaDespesa As clsObjBancoDados

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        txtVlDeducao = New VBLibrary.VB6ControlArray(Of SUControls.SUMask)(New SUControls.SUMask() {txtVlDeducao_006, txtVlDeducao_005, txtVlDeducao_004, txtVlDeducao_003, txtVlDeducao_002, txtVlDeducao_001})
        lblSinalDed = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblSinalDed_006, lblSinalDed_004, lblSinalDed_003, lblSinalDed_005, lblSinalDed_002, lblSinalDed_001})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block runs the base Dispose even when disposing the component container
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
