' Holds the designer-generated half of a form derived from SUControls.SUForm. The constructor runs
' InitializeComponents, which raises ObjectIsInitializing, lets the designer build the controls,
' then groups the individual option buttons into the optListar and optOpcao control arrays before
' lowering the flag. Dispose releases the designer container ahead of the base form's cleanup. The
' many form-level fields are working state shared by the form's other methods, so their values
' persist between calls.
Imports VBLibrary

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmCronogramaDesembolsoXLS
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' The base form is constructed first, so the overridable InitializeComponents runs on a
        ' fully built SUForm.
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optListar = New VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optListar_004, optListar_003, optListar_002, optListar_000, optListar_001})
        optOpcao = New VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optOpcao_007, optOpcao_006, optOpcao_005, optOpcao_004, optOpcao_003, optOpcao_002, optOpcao_000, optOpcao_001})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container is released only on explicit disposal, and only if the designer
            ' created one.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base form is still disposed if releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These buttons are passed to the optListar array in the order 004, 003, 002, 000, 001, not in
    ''' suffix order.
    ''' </summary>
    Public WithEvents optListar_004 As SUControls.SUOptionButton
    Public WithEvents optListar_003 As SUControls.SUOptionButton
    Public WithEvents optListar_002 As SUControls.SUOptionButton
    Public WithEvents optListar_000 As SUControls.SUOptionButton
    Public WithEvents optListar_001 As SUControls.SUOptionButton
    ''' <summary>
    ''' Likewise passed to optOpcao in the order 007 down to 002, then 000, then 001.
    ''' </summary>
    Public WithEvents optOpcao_007 As SUControls.SUOptionButton
    Public WithEvents optOpcao_006 As SUControls.SUOptionButton
    Public WithEvents optOpcao_005 As SUControls.SUOptionButton
    Public WithEvents optOpcao_004 As SUControls.SUOptionButton
    Public WithEvents optOpcao_003 As SUControls.SUOptionButton
    Public WithEvents optOpcao_002 As SUControls.SUOptionButton
    Public WithEvents optOpcao_000 As SUControls.SUOptionButton
    Public WithEvents optOpcao_001 As SUControls.SUOptionButton

    Dim snpRelatorio As DAORecordset
    ''' <summary>
    ''' Created together with the form, not on first use.
    ''' </summary>
    Dim clsGrupoUnidadeGestora As New objGrupoUnidadeGestora

    Dim locLinhaXLS As Integer
    Dim locTodasFonteRecurso As Integer
    Dim loccdFonteRecurso As Integer
    Dim LocCdAplicacao As Integer
    Dim loccdGrupo As Integer
    Dim locCdUG As Integer

    Dim locContador As Integer
    Dim locIndice As Short

    Dim LocControle As Short
    Dim locFonte As Short
    Dim locPosicao As Short
    Dim locMes As Short
    Dim locNivel As Short
    Dim locMesAnterior As Short

    ''' <summary>
    ''' Declared without bounds, so each of these arrays must be dimensioned before any element is
    ''' read or written.
    ''' </summary>
    Dim locVlTotalDespesa() As Decimal
    Dim locvlTotalFonte() As Decimal
    Dim locvlTotalAplicacao() As Decimal
    Dim locvlTotalUG() As Decimal
    Dim locvlTotalUE() As Decimal
    Dim locVlTotalUnidade() As Decimal
    Dim locVlTotalOrgao() As Decimal
    Dim locvlTotal As Decimal
    Dim locVlCalculo As Decimal
    ''' <summary>
    ''' Fixed-length string sized to 3 characters.
    ''' </summary>
    Dim locExisteUG As New VB6FixedString(3)
    Dim locColunaFinal As Short
    Dim locTotalizouOrgao As Boolean
    Dim locTotalizouUnidade As Boolean
    Dim locTotalizouExecutora As Boolean
    Dim locUG As Integer
    Dim locImprimeCabecalhoUE As Boolean
    Dim locImprimeCabecalhoUnidade As Boolean

    Dim locOrgao As Integer
    Dim locUnidade As Integer
    Dim locUnidadeExecutora As Integer
    Dim locPulouLinha As Boolean
    Dim locGrupoUG As String = ""
    Dim locString As String = ""
    Dim locTotalLinhas As Short
    Dim locTotalCelulas As Short
    Dim locMesControle As Short
    Dim locTodosCodigosAplicacao As Integer
    Dim loccdRelatorio As Short
    Dim locCronogramaDesembolsoDisponivel As String = ""
    Dim locCronogramaDesembolsoIndisponivel As String = ""
    Dim locCronogramaDesembolsoFixacaoInicial As String = ""
    Dim locCronogramaDesembolsoAlteracaoAdicional As Integer
    Dim locCronogramaDesembolsoReducaoOrcamentaria As Integer
    Dim locCronogramaDesembolsoEmpenhado As Integer
    Dim locCronogramaDesembolsoReservado As Integer

    Dim locUltimoDia As Short
End Class
