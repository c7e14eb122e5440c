' Builds the report form's controls, then groups the separately named masked-edit boxes and sign
' labels into indexed control arrays. The arrays are created only after InitializeComponent, while
' the base class's ObjectIsInitializing flag is set.
Imports VBLibrary.DAORecordset
Imports SULibrary

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmRelLRF560DespesaPessoal
    Inherits SUControls.SUForm

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each array's index follows the listed order, not the name suffix. Here index 0 is
    ''' txtVlDeducao_006 and index 5 is txtVlDeducao_001.
    ''' </summary>
    Public txtVlDeducao As VBLibrary.VB6ControlArray(Of SUControls.SUMask)
    ''' <summary>
    ''' The order here is 006, 004, 003, 005, 002, 001, so index 1 is lblSinalDed_004.
    ''' </summary>
    Public lblSinalDed As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public txtVlContribuicao As VBLibrary.VB6ControlArray(Of SUControls.SUMask)
    Public lblSinalcon As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    ''' <summary>
    ''' This array holds four controls. Index 2 is txtVlPrevidenciaria_004.
    ''' </summary>
    Public txtVlPrevidenciaria As VBLibrary.VB6ControlArray(Of SUControls.SUMask)
    Public lblSinalPrev As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    ''' <summary>
    ''' This array holds eleven controls, listed from 011 down to 001.
    ''' </summary>
    Public txtvlDespesa As VBLibrary.VB6ControlArray(Of SUControls.SUMask)
    Public txtvlALiquidar As VBLibrary.VB6ControlArray(Of SUControls.SUMask)
    Public lblSinal As VBLibrary.VB6ControlArray(Of SUControls.SULabel)

    Dim locLinha As String = ""
    Private snpRelTabela As VBLibrary.DAORecordset
    Dim locIdPoder As Short
    Dim locdsPoder As String = ""
    Dim locdsConta As String = ""
    Dim locContador As Short
    Dim locInstituicao As Short
    Dim locNivelRetorno As Integer
    Dim locPoder As Short
    Dim locConta As Short
    Dim locdsDeducoes As String = ""
    Dim locEntidade As Short
    Dim locMes As Short
    Dim glfNaturezaDespesa As clsNaturezaDespesa
    Dim glfBDNaturezaDespesa As clsObjBancoDados

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        txtVlDeducao = New VBLibrary.VB6ControlArray(Of SUControls.SUMask)(New SUControls.SUMask() {txtVlDeducao_006, txtVlDeducao_005, txtVlDeducao_004, txtVlDeducao_003, txtVlDeducao_002, txtVlDeducao_001})
        lblSinalDed = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblSinalDed_006, lblSinalDed_004, lblSinalDed_003, lblSinalDed_005, lblSinalDed_002, lblSinalDed_001})
        txtVlContribuicao = New VBLibrary.VB6ControlArray(Of SUControls.SUMask)(New SUControls.SUMask() {txtVlContribuicao_006, txtVlContribuicao_005, txtVlContribuicao_004, txtVlContribuicao_003, txtVlContribuicao_002, txtVlContribuicao_001})
        lblSinalcon = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblSinalcon_001, lblSinalcon_002, lblSinalcon_005, lblSinalcon_003, lblSinalcon_004, lblSinalcon_006})
        txtVlPrevidenciaria = New VBLibrary.VB6ControlArray(Of SUControls.SUMask)(New SUControls.SUMask() {txtVlPrevidenciaria_001, txtVlPrevidenciaria_002, txtVlPrevidenciaria_004, txtVlPrevidenciaria_003})
        lblSinalPrev = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblSinalPrev_001, lblSinalPrev_002, lblSinalPrev_003, lblSinalPrev_004})
        txtvlDespesa = New VBLibrary.VB6ControlArray(Of SUControls.SUMask)(New SUControls.SUMask() {txtvlDespesa_011, txtvlDespesa_010, txtvlDespesa_009, txtvlDespesa_008, txtvlDespesa_007, txtvlDespesa_006, txtvlDespesa_005, txtvlDespesa_004, txtvlDespesa_003, txtvlDespesa_002, txtvlDespesa_001})
        txtvlALiquidar = New VBLibrary.VB6ControlArray(Of SUControls.SUMask)(New SUControls.SUMask() {txtvlALiquidar_011, txtvlALiquidar_010, txtvlALiquidar_009, txtvlALiquidar_008, txtvlALiquidar_007, txtvlALiquidar_006, txtvlALiquidar_005, txtvlALiquidar_004, txtvlALiquidar_003, txtvlALiquidar_002, txtvlALiquidar_001})
        lblSinal = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblSinal_011, lblSinal_010, lblSinal_009, lblSinal_008, lblSinal_007, lblSinal_006, lblSinal_005, lblSinal_004, lblSinal_003, lblSinal_002, lblSinal_001})
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
