' A window whose behaviour lives entirely in a clrDeparaLocalTrabalho controller, while the form
' only routes events to it. The controller is built lazily on first access and receives the form
' plus its six working controls. Each event handler below forwards to the method of the same name
' on Controlador and passes its arguments unchanged, so all state and logic sit in the controller.
Imports VB = Microsoft.VisualBasic
Imports VBRUN = VBLibrary.VBRUN
Imports SUControls
Imports SULibrary
Imports GP.Dominio

Public Class frmDeparaLocalTrabalho
    Implements ISUFormControlado(Of clrDeparaLocalTrabalho)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read; after that it holds the one controller every
    ''' handler reuses.
    ''' </summary>
    Private glfControlador As clrDeparaLocalTrabalho
    Public ReadOnly Property Controlador() As clrDeparaLocalTrabalho Implements ISUFormControlado(Of clrDeparaLocalTrabalho).Controlador
        Get
            ' Whichever handler runs first creates the controller, so correct wiring does not
            ' depend on Load firing before other events.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Each call builds a fresh controller; only the instance cached by Controlador receives the
    ''' events.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrDeparaLocalTrabalho Implements ISUFormControlado(Of clrDeparaLocalTrabalho).CriaAssociaControlador
        ' The initializer sets the control references after the constructor returns, so the
        ' constructor can rely only on the form being passed in.
        Return New clrDeparaLocalTrabalho(Me) With {
            .mskDtArquivoSeq = mskDtArquivoSeq,
            .tgrnrCampo = tgrnrCampo,
            .sbbButtonBar = sbbButtonBar,
            .txtdsCaminho = txtdsCaminho,
            .cboRefLocalContabil = cboRefLocalContabil,
            .mskcdIndicadorFuncional = mskcdIndicadorFuncional
        }
    End Function

    ''' <summary>
    ''' Value is ByRef, so the text the controller writes for the cell goes back to the grid.
    ''' </summary>
    Private Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrnrCampo.Fetch
        Controlador.tgrnrCampo_Fetch(Row, col, Value)
    End Sub

    ''' <summary>
    ''' Setting Cancel to True in the controller rejects the edited cell value.
    ''' </summary>
    Private Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate
        Controlador.tgrnrCampo_CellValidate(Row, col, Value, Cancel)
    End Sub

    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub tgrnrCampo_RowDelete(Row As Integer) Handles tgrnrCampo.RowDelete
        Controlador.tgrnrCampo_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' Any change the controller makes to KeyAscii is returned to the text box.
    ''' </summary>
    Private Sub txtdsCaminho_KeyPress(ByRef KeyAscii As Short) Handles txtdsCaminho.KeyPress
        Controlador.txtdsCaminho_KeyPress(KeyAscii)
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub cboRefLocalContabil_Leave() Handles cboRefLocalContabil.Leave
        Controlador.cboRefLocalContabil_Leave()
    End Sub

    Private Sub frmDeparaLocalTrabalho_Unload(ByRef value As Short) Handles Me.Unload
        Controlador.frmDeparaLocalTrabalho_Unload(value)
    End Sub

    Private Sub tgrnrCampo_ButtonClick() Handles tgrnrCampo.ButtonClick
        Controlador.tgrnrCampo_ButtonClick()
    End Sub

    ''' <summary>
    ''' Only Cancel flows back; the row, column and button values are passed by value.
    ''' </summary>
    Private Sub tgrnrCampo_ClickOnPoint(Row As Integer, col As Short, Botao As Short, ByRef Cancel As Boolean) Handles tgrnrCampo.ClickOnPoint
        Controlador.tgrnrCampo_ClickOnPoint(Row, col, Botao, Cancel)
    End Sub

    Private Sub txtdsCaminho_Leave() Handles txtdsCaminho.Leave
        Controlador.txtdsCaminho_Leave()
    End Sub

    Private Sub txtdsCaminho_ButtonClick() Handles txtdsCaminho.ButtonClick
        Controlador.txtdsCaminho_ButtonClick()
    End Sub

    Private Sub mskcdIndicadorFuncional_ButtonClick() Handles mskcdIndicadorFuncional.ButtonClick
        Controlador.mskcdIndicadorFuncional_ButtonClick()
    End Sub

    Private Sub mskcdIndicadorFuncional_Leave() Handles mskcdIndicadorFuncional.Leave
        Controlador.mskcdIndicadorFuncional_Leave()
    End Sub
End Class
