' Builds a form whose event handlers each pass straight to a clrLTCAT controller method of the
' same name, so the screen's behaviour lives in that controller. The controller is created lazily
' on first use of Controlador and is handed the form plus references to its matricula, contract,
' employee-name, grid, button-bar and specific-query controls. Every later call reuses that one
' instance, so the controller's state persists for the form's lifetime.
Imports SULibrary
Imports System.Windows.Forms
Imports SUControls

Public Class frmLTCAT

    Inherits frmBase
    Implements ISUFormControlado(Of clrLTCAT)

    ''' <summary>
    ''' Holds the single controller instance; it stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrLTCAT

    Public Overloads ReadOnly Property Controlador() As clrLTCAT Implements ISUFormControlado(Of clrLTCAT).Controlador
        Get
            ' The first handler to run creates the controller, so the designer controls it
            ' captures must already exist by then.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrLTCAT Implements ISUFormControlado(Of clrLTCAT).CriaAssociaControlador
        ' The object initializer assigns the control properties after the clrLTCAT constructor
        ' returns, so the constructor itself sees them unset.
        Return New clrLTCAT(Me) With {.txtCdMatricula = txtCdMatricula, .mskSqContrato = mskSqContrato, .trgMovimento = trgMovimento, .sbbButtonBar = sbbButtonBar, .CmdBotaoConsultaEspecifica = CmdBotaoConsultaEspecifica, .txtNmFuncionario = txtNmFuncionario}
    End Function

    ''' <summary>
    ''' Cancel and UnloadMode are passed ByRef, so any value the controller assigns to Cancel
    ''' reaches the caller that raised the unload.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Controlador.CmdBotaoConsultaEspecifica_Click
     End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub trgMovimento_Click() Handles trgMovimento.Click
        Controlador.trgMovimento_Click
     End Sub

    Private Sub trgMovimento_CellChange() Handles trgMovimento.CellChange
        Controlador.trgMovimento_CellChange
     End Sub

    Private Sub trgMovimento_ColumnChange() Handles trgMovimento.ColumnChange
        Controlador.trgMovimento_ColumnChange
     End Sub

    Private Sub trgMovimento_Enter() Handles trgMovimento.Enter
        Controlador.trgMovimento_Enter()
    End Sub

    Private Sub trgMovimento_RowInsert(ByVal Row As Integer) Handles trgMovimento.RowInsert
        Controlador.trgMovimento_RowInsert(Row)
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, so the controller can change or clear the pressed key before the grid
    ''' acts on it.
    ''' </summary>
    Private Sub trgMovimento_KeyPress(ByRef KeyAscii As Short) Handles trgMovimento.KeyPress
        Controlador.trgMovimento_KeyPress(KeyAscii)
    End Sub

    Private Sub trgMovimento_RowDelete(ByVal Row As Integer) Handles trgMovimento.RowDelete
        Controlador.trgMovimento_RowDelete(Row)
    End Sub

    Private Sub trgMovimento_Leave() Handles trgMovimento.Leave
        Controlador.trgMovimento_Leave()
    End Sub


    Private Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As EventArgs) 
		Controlador.SelecaoFuncionario_AposSelecaoCompleta(sender, e)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

End Class
