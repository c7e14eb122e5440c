' Windows form for a salary-history screen that keeps no logic of its own. Every grid, button bar,
' load, unload and tab event is forwarded to one controller object, built on first use and handed
' references to this form's controls. The only local work is recording a calendar position for
' column 1 of the salary grid before the controller handles that button click.
Option Strict Off
Option Explicit On

Imports GP.Dados
Imports GP.Comum
Imports SUControls
Imports SULibrary

Partial Public Class frmHistoricoManutencao
	Inherits frmBase
    Implements ISUFormControlado(Of clrHistoricoManutencao)

    Private WithEvents glfControlador As clrHistoricoManutencao
    Public ReadOnly Property Controlador As clrHistoricoManutencao Implements ISUFormControlado(Of clrHistoricoManutencao).Controlador
        Get
            ' Lazy creation: whichever event first reads Controlador builds the controller, so
            ' every handler below shares that one instance.
            If (glfControlador Is Nothing) Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' The controller gets the form plus references to the grids, button bar, text boxes, tab
    ''' control and employee selector, captured once when it is built.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrHistoricoManutencao Implements ISUFormControlado(Of clrHistoricoManutencao).CriaAssociaControlador
        Return New clrHistoricoManutencao(Me) With {.trgSalarioLOG = Me.trgSalarioLOG, _
                                                    .trgSalario = Me.trgSalario, _
                                                    .sbbButtonBar = Me.sbbButtonBar, _
                                                    .txtCdMatricula = Me.txtCdMatricula, _
                                                    .mskSqContrato = Me.mskSqContrato, _
                                                    .SSTab1 = Me.SSTab1, _
                                                    .txtNmFuncionario = Me.txtNmFuncionario, _
                                                    .SelecaoFuncionario = Me.SelecaoFuncionario}
    End Function

    ''' <summary>
    ''' The constructor builds the controls through InitializeComponents, which keeps the base
    ''' ObjectIsInitializing flag set while InitializeComponent runs.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Private Sub trgSalario_Click() Handles trgSalario.Click
        Controlador.trgSalario_Click()
    End Sub

    Private Sub trgSalario_ButtonClick() Handles trgSalario.ButtonClick
        ' For column 1 only, the calendar's top and left are stored in shared globals from form,
        ' cell and tab offsets before the controller runs, so that the calendar can read them.
        Select Case trgSalario.ColumnIndex
            Case 1
                glbTopCalendario = Top + trgSalario.CellRectTop + CType(SSTab1, VBLibrary.VB6SSTab).Top + CType(SSTab1, VBLibrary.VB6SSTab).Top
                glbLeftCalendario = Left + trgSalario.CellRectLeft + trgSalario.CellRectWidth
        End Select
        Controlador.trgSalario_ButtonClick()
    End Sub

    ''' <summary>
    ''' Colours and font style are ByRef, so whatever the controller sets goes back to the grid for
    ''' that cell.
    ''' </summary>
    Private Sub trgSalario_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgSalario.FetchAttributes
        Controlador.trgSalario_FetchAttributes(Status, Split, Row, col, FgColor, BgColor, FontStyle)
    End Sub

    Private Sub trgSalario_Enter() Handles trgSalario.Enter
        Controlador.trgSalario_Enter()
    End Sub

    Private Sub trgSalario_RowInsert(ByVal Row As Integer) Handles trgSalario.RowInsert
        Controlador.trgSalario_RowInsert(Row)
    End Sub

    ''' <summary>
    ''' KeyCode and Shift pass by reference, so the controller can change or consume the key.
    ''' </summary>
    Private Sub trgSalario_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgSalario.KeyDown
        Controlador.trgSalario_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub trgSalario_keyPress(ByRef KeyAscii As Short) Handles trgSalario.KeyPress
        Controlador.trgSalario_keyPress(KeyAscii)
    End Sub

    Private Sub trgSalario_Leave() Handles trgSalario.Leave
        Controlador.trgSalario_Leave()
    End Sub

    Private Sub trgSalarioLOG_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgSalarioLOG.Fetch
        Controlador.trgSalarioLOG_Fetch(Row, col, Value)
    End Sub

    Private Sub trgSalarioLOG_Enter() Handles trgSalarioLOG.Enter
        Controlador.trgSalarioLOG_Enter()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel passes by reference, so the controller can stop the form from closing.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        Controlador.Form_Unload(Cancel)
    End Sub

    ''' <summary>
    ''' The sender and event arguments pass to the controller unchanged.
    ''' </summary>
    Private Sub SelecaoFuncionario_AposSelecao(ByVal sender As Object, ByVal e As EventArgs)
        Controlador.SelecaoFuncionario_AposSelecao(sender, e)
    End Sub

    ''' <summary>
    ''' The selector is among the control references given to the controller when it is built.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario
    ''' <summary>
    ''' NextTab and Cancel pass by reference, so the controller can redirect or block the tab
    ''' change.
    ''' </summary>
    Private Sub SSTab1_Changing(ByRef NextTab As Short,ByRef Cancel As Boolean) Handles SSTab1.Changing
        Controlador.SSTab1_Changing(NextTab,Cancel)
    End Sub
End Class
