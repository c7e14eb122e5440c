' Windows form for salary ranges per job grade whose event handlers only forward each control
' event to a clrGrupoSalarioFaixa controller. That controller is created on first use through the
' Controlador property and is given the form plus references to its grid, masked fields, label,
' button bar and navigation buttons. All grade, level and range logic therefore lives in the
' controller, and the handlers below add no logic of their own.
Imports SULibrary

Public Class frmGrupoSalarioFaixa
    Inherits frmBase
    Implements ISUFormControlado(Of clrGrupoSalarioFaixa)


    ''' <summary>
    ''' Stays Nothing until Controlador is first read, and is never reset afterwards.
    ''' </summary>
    Private glfControlador As clrGrupoSalarioFaixa

    Public ReadOnly Property Controlador As clrGrupoSalarioFaixa Implements ISUFormControlado(Of clrGrupoSalarioFaixa).Controlador
        Get
            ' Lazy creation: whichever event reaches the controller first creates it, and every
            ' later handler reuses the same instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrGrupoSalarioFaixa Implements ISUFormControlado(Of clrGrupoSalarioFaixa).CriaAssociaControlador
        ' The object initializer copies the control references as they are at this moment, so a
        ' control replaced on the form later would not be seen by the controller.
        Return New clrGrupoSalarioFaixa(Me) With {
            .cmdCargoAnterior = Me.cmdCargoAnterior,
            .mskCdCargo = Me.mskCdCargo,
            .lblDsCargo = Me.lblDsCargo,
            .sbbButtonBar = Me.sbbButtonBar,
            .trgFaixa = Me.trgFaixa,
            .msknrNivelCargo = Me.msknrNivelCargo,
            .cmdPrimeiroCargo = Me.cmdPrimeiroCargo,
            .cmdProximoCargo = Me.cmdProximoCargo,
            .cmdUltimoCargo = Me.cmdUltimoCargo
        }
    End Function

    ''' <summary>
    ''' Each handler below forwards its event to the controller method of the same name, passing any
    ''' arguments unchanged.
    ''' </summary>
    Private Sub cmdCargoAnterior_Click() Handles cmdCargoAnterior.Click
        Controlador.cmdCargoAnterior_Click()
    End Sub

    Private Sub mskCdCargo_ButtonClick() Handles mskCdCargo.ButtonClick
        Controlador.mskCdCargo_ButtonClick()
    End Sub

    Private Sub msknrNivelCargo_ButtonClick() Handles msknrNivelCargo.ButtonClick
        Controlador.msknrNivelCargo_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdPrimeiroCargo_Click() Handles cmdPrimeiroCargo.Click
        Controlador.cmdPrimeiroCargo_Click()
    End Sub

    Private Sub cmdProximoCargo_Click() Handles cmdProximoCargo.Click
        Controlador.cmdProximoCargo_Click()
    End Sub

    Private Sub cmdUltimoCargo_Click() Handles cmdUltimoCargo.Click
        Controlador.cmdUltimoCargo_Click()
    End Sub

    ''' <summary>
    ''' Unlike the other handlers, Form_Load and Form_Unload carry no Handles clause, so nothing
    ''' here binds them to form events.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        ' Cancel is passed ByRef, so a value the controller sets on it flows back to this method's
        ' caller.
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskCdCargo_Leave() Handles mskCdCargo.Leave
        Controlador.mskCdCargo_Leave()
    End Sub

    Private Sub msknrNivelCargo_Leave() Handles msknrNivelCargo.Leave
        Controlador.msknrNivelCargo_Leave()
    End Sub

    Private Sub trgFaixa_Click() Handles trgFaixa.Click
        Controlador.trgFaixa_Click()
    End Sub

    Private Sub trgFaixa_ButtonClick() Handles trgFaixa.ButtonClick
        Controlador.trgFaixa_ButtonClick()
    End Sub

    Private Sub trgFaixa_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgFaixa.FetchAttributes
        ' FgColor, BgColor and FontStyle are ByRef, so colours and font chosen by the controller
        ' flow back to the grid for that cell.
        Controlador.trgFaixa_FetchAttributes(Status, Split, Row, col, FgColor, BgColor, FontStyle)
    End Sub

    Private Sub trgFaixa_RowInsert(ByVal Row As Integer) Handles trgFaixa.RowInsert
        Controlador.trgFaixa_RowInsert(Row)
    End Sub

    Private Sub trgFaixa_RowDelete(ByVal Row As Integer) Handles trgFaixa.RowDelete
        Controlador.trgFaixa_RowDelete(Row)
    End Sub

    Private Sub trgFaixa_KeyPress(ByRef KeyAscii As Short) Handles trgFaixa.KeyPress
        ' KeyAscii is ByRef, so the controller can change the key the grid receives.
        Controlador.trgFaixa_KeyPress(KeyAscii)
    End Sub

    Private Sub trgFaixa_Leave() Handles trgFaixa.Leave
        Controlador.trgFaixa_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

End Class
