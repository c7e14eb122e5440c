' A window that hands its controls and events to a single clrTempoAnterior controller and keeps no
' logic of its own. The controller is created lazily by the Controlador property on first use, and
' receives references to the form's masked boxes, combo, text boxes, grid, button bar, button and
' labels. Each handler just calls the controller method with the same name. ByRef arguments are
' passed straight through, so values the controller writes reach the grid or caller unchanged.
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports GP
Imports System.Windows.Forms
Imports SULibrary

Public Class frmTempoAnterior
    Implements ISUFormControlado(Of clrTempoAnterior)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read, then holds the one controller that every
    ''' handler below uses.
    ''' </summary>
    Private glfControlador As clrTempoAnterior
    ''' <summary>
    ''' Creates the controller on the first read only, so whichever event fires first builds it and
    ''' all later calls share its state.
    ''' </summary>
    Public ReadOnly Property Controlador As clrTempoAnterior Implements ISUFormControlado(Of clrTempoAnterior).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = Me.CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Builds a new controller and fills its control fields through an object initializer. Calling
    ''' this directly returns a separate instance that is not stored in glfControlador, so only the
    ''' Controlador property should be used to reach the shared one.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrTempoAnterior Implements ISUFormControlado(Of clrTempoAnterior).CriaAssociaControlador
        Return New clrTempoAnterior(Me) With {.msknrInscricao = Me.msknrInscricao,
                                              .cboNatureza = Me.cboNatureza,
                                              .txtCdMatricula = Me.txtCdMatricula,
                                              .trgTempoServico = Me.trgTempoServico,
                                              .txtNmFuncionario = Me.txtNmFuncionario,
                                              .CmdBotaoConsultaEspecifica = Me.CmdBotaoConsultaEspecifica,
                                              .sbbButtonBar = Me.sbbButtonBar,
                                              .mskSqContrato = Me.mskSqContrato,
                                              .lblNatureza = Me.lblNatureza,
                                              .lbldtAdmissao = Me.lbldtAdmissao
                                             }
    End Function


    Private Sub cboNatureza_Enter() Handles cboNatureza.Enter
        Me.Controlador.cboNatureza_Enter()
    End Sub

    Private Sub cboNatureza_Leave() Handles cboNatureza.Leave
        Me.Controlador.cboNatureza_Leave()
    End Sub

    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Me.Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Me.Controlador.sbbButtonBar_Imprime()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so a True set by the controller reaches the grid's ClickOnPoint caller.
    ''' </summary>
    Private Sub trgTempoServico_ClickOnPoint(ByVal Row As Integer, ByVal col As Short, ByVal Botao As Short, ByRef Cancel As Boolean) Handles trgTempoServico.ClickOnPoint
        Me.Controlador.trgTempoServico_ClickOnPoint(Row, col, Botao, Cancel)
    End Sub

    Private Sub trgTempoServico_ColumnChange() Handles trgTempoServico.ColumnChange
        Me.Controlador.trgTempoServico_ColumnChange()
    End Sub

    ''' <summary>
    ''' FgColor, BgColor and FontStyle are ByRef outputs: the controller writes the cell's look into
    ''' them for the given row, column and split.
    ''' </summary>
    Private Sub trgTempoServico_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgTempoServico.FetchAttributes
        Me.Controlador.trgTempoServico_FetchAttributes(Status, Split, Row, col, FgColor, BgColor, FontStyle)
    End Sub

    ''' <summary>
    ''' Value is ByRef, so the tooltip text the controller sets is what the grid shows.
    ''' </summary>
    Private Sub trgTempoServico_FetchToolTip(ByVal Row As Integer, ByVal col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgTempoServico.FetchToolTip
        Me.Controlador.trgTempoServico_FetchToolTip(Row, col, ColumnText, Value)
    End Sub

    Private Sub trgTempoServico_RowChange()
        Me.Controlador.trgTempoServico_RowChange()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Me.Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Me.Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so the value the controller leaves in it is seen by whoever invokes this.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Me.Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub trgTempoServico_ButtonClick() Handles trgTempoServico.ButtonClick
        Me.Controlador.trgTempoServico_ButtonClick()
    End Sub

    ''' <summary>
    ''' Row, col and Value are all ByRef. The grid reads the cell text from Value after the
    ''' controller fills it in.
    ''' </summary>
    Private Sub trgTempoServico_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgTempoServico.Fetch
        Me.Controlador.trgTempoServico_Fetch(Row, col, Value)
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are ByRef, so changes made to them by the controller are seen by the grid.
    ''' </summary>
    Private Sub trgTempoServico_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgTempoServico.KeyDown
        Me.Controlador.trgTempoServico_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub trgTempoServico_RowInsert(ByVal Row As Integer) Handles trgTempoServico.RowInsert
        Me.Controlador.trgTempoServico_RowInsert(Row)
    End Sub

    Private Sub trgTempoServico_RowDelete(ByVal Row As Integer) Handles trgTempoServico.RowDelete
        Me.Controlador.trgTempoServico_RowDelete(Row)
    End Sub

    Private Sub trgTempoServico_Leave() Handles trgTempoServico.Leave
        Me.Controlador.trgTempoServico_Leave()
    End Sub

    ''' <summary>
    ''' Value and Cancel are ByRef, so the controller can rewrite the entered text or reject the
    ''' edit.
    ''' </summary>
    Private Sub trgTempoServico_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        Me.Controlador.trgTempoServico_CellValidate(Row, col, Value, Cancel)
    End Sub

    ''' <summary>
    ''' Passes sender and e unchanged to the controller.
    ''' </summary>
    Private Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As EventArgs)
        Me.Controlador.SelecaoFuncionario_AposSelecaoCompleta(sender, e)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
