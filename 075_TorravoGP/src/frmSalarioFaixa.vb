' Gives a form a controller object that receives every event the form handles, so the form itself
' holds no logic beyond sizing one frame on load. The controller is built on first use of
' Controlador, receiving the form itself and references to its controls. After that, each handler
' passes its event, with its arguments, to the same controller instance. ByRef arguments such as
' Cancel, KeyAscii, Value and the colour values go through unchanged, so anything the controller
' assigns to them reaches whoever raised the event.
Partial Public Class frmSalarioFaixa
    Implements SULibrary.ISUFormControlado(Of clrSalarioFaixa)

    ''' <summary>
    ''' Backing field for Controlador; it stays Nothing until the first read of the property and
    ''' then holds the one controller for the form's lifetime.
    ''' </summary>
    Private glfControlador As clrSalarioFaixa

    Public ReadOnly Property Controlador() As clrSalarioFaixa Implements SULibrary.ISUFormControlado(Of clrSalarioFaixa).Controlador
        Get
            ' The controller is created lazily, so whichever comes first, Form_Load or any other
            ' event, builds it; every later access reuses it, keeping controller state across
            ' events.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrSalarioFaixa Implements SULibrary.ISUFormControlado(Of clrSalarioFaixa).CriaAssociaControlador
        ' The initializer copies references to the form's controls into the controller's
        ' properties; a control the controller needs but that is not listed here stays unassigned
        ' on the controller.
        Return New clrSalarioFaixa(Me) With {.TrgLotacao = Me.TrgLotacao, .sbbButtonBar = Me.sbbButtonBar, .mskcdnivel = Me.mskcdnivel, .txtcdLotacao = Me.txtcdLotacao, .chkGrupoSeq = Me.chkGrupoSeq, .Cancela = Me.Cancela, .fraImprime = Me.fraImprime, .chkVerifica = Me.chkVerifica, .cmdCancelaProcesso = Me.cmdCancelaProcesso, .mskcdEstrutura = Me.mskcdEstrutura, .mskCdMotivoReajuste = Me.mskCdMotivoReajuste, .mskcdIndicador = Me.mskcdIndicador, .txtnrHorasReferencia = Me.txtnrHorasReferencia, .mskDataValidade = Me.mskDataValidade, .chkIndicador = Me.chkIndicador, .cmdOK = Me.cmdOK, .chkListarCargos = Me.chkListarCargos, .chkListarFuncionarios = Me.chkListarFuncionarios, .chkListarSemFuncionario = Me.chkListarSemFuncionario, .picAviso = Me.picAviso, .lblAviso = Me.lblAviso}
    End Function

    ''' <summary>
    ''' Like the handlers below, this one only forwards the event; all behaviour lives in the
    ''' controller.
    ''' </summary>
    Private Sub Cancela_Click() Handles Cancela.Click
        Controlador.Cancela_Click()
    End Sub

    Private Sub chkGrupoSeq_Click() Handles chkGrupoSeq.Click
        Controlador.chkGrupoSeq_Click()
    End Sub

    Private Sub chkGrupoSeq_Leave() Handles chkGrupoSeq.Leave
        Controlador.chkGrupoSeq_Leave()
    End Sub

    Private Sub chkVerifica_Click() Handles chkVerifica.Click
        Controlador.chkVerifica_Click()
    End Sub

    Private Sub cmdCancelaProcesso_click() Handles cmdCancelaProcesso.Click
        Controlador.cmdCancelaProcesso_click()
    End Sub

    Private Sub mskcdEstrutura_ButtonClick() Handles mskcdEstrutura.ButtonClick
        Controlador.mskcdEstrutura_ButtonClick()
    End Sub

    Private Sub mskCdMotivoReajuste_ButtonClick() Handles mskCdMotivoReajuste.ButtonClick
        Controlador.mskCdMotivoReajuste_ButtonClick()
    End Sub

    Private Sub mskcdIndicador_ButtonClick() Handles mskcdIndicador.ButtonClick
        Controlador.mskcdIndicador_ButtonClick()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so a value the controller sets is returned to the grid that raised
    ''' ClickOnPoint.
    ''' </summary>
    Private Sub TrgLotacao_ClickOnPoint(ByVal Row As Integer, ByVal Col As Short, ByVal Botao As Short, ByRef Cancel As Boolean) Handles TrgLotacao.ClickOnPoint
        Controlador.TrgLotacao_ClickOnPoint(Row, Col, Botao, Cancel)
    End Sub

    Private Sub txtcdLotacao_ButtonClick() Handles txtcdLotacao.ButtonClick
        Controlador.txtcdLotacao_ButtonClick()
    End Sub

    Private Sub mskcdnivel_ButtonClick() Handles mskcdnivel.ButtonClick
        Controlador.mskcdnivel_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdOK_Click() Handles cmdOK.Click
        Controlador.cmdOK_Click()
    End Sub

    ''' <summary>
    ''' The frame is stretched to the form's full width and height at offset 1,1 before the
    ''' controller's Form_Load runs, so the controller already finds the frame at that size.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        fraImprime.Width = Me.Width
        fraImprime.Height = Me.Height
        fraImprime.Top = 1
        fraImprime.Left = 1
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is passed by reference, so the controller's choice of value is what the unload event
    ''' sees when this handler returns.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskcdEstrutura_Leave() Handles mskcdEstrutura.Leave
        Controlador.mskcdEstrutura_Leave()
    End Sub

    Private Sub mskcdIndicador_Leave() Handles mskcdIndicador.Leave
        Controlador.mskcdIndicador_Leave()
    End Sub

    Private Sub mskCdMotivoReajuste_Leave() Handles mskCdMotivoReajuste.Leave
        Controlador.mskCdMotivoReajuste_Leave()
    End Sub

    Private Sub mskcdNivel_Leave() Handles mskcdnivel.Leave
        Controlador.mskcdNivel_Leave()
    End Sub

    Private Sub mskDataValidade_Leave() Handles mskDataValidade.Leave
        Controlador.mskDataValidade_Leave()
    End Sub

    Private Sub TrgLotacao_click() Handles TrgLotacao.Click
        Controlador.TrgLotacao_click()
    End Sub

    Private Sub trgLotacao_ButtonClick() Handles TrgLotacao.ButtonClick
        Controlador.trgLotacao_ButtonClick()
    End Sub

    ''' <summary>
    ''' Row, Col and Value are all ByRef, so the text the controller assigns to Value is what the
    ''' grid receives for that cell.
    ''' </summary>
    Private Sub trgLotacao_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles TrgLotacao.Fetch
        Controlador.trgLotacao_Fetch(Row, Col, Value)
    End Sub

    ''' <summary>
    ''' FgColor, BgColor and FontStyle are ByRef outputs; the controller sets them per cell from
    ''' Status, Split, Row and Col, and the grid reads them back after the call.
    ''' </summary>
    Private Sub TrgLotacao_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles TrgLotacao.FetchAttributes
        Controlador.TrgLotacao_FetchAttributes(Status, Split, Row, Col, FgColor, BgColor, FontStyle)
    End Sub

    Private Sub trgLotacao_Enter() Handles TrgLotacao.Enter
        Controlador.trgLotacao_Enter()
    End Sub

    Private Sub trgLotacao_RowInsert(ByVal Row As Integer) Handles TrgLotacao.RowInsert
        Controlador.trgLotacao_RowInsert(Row)
    End Sub

    Private Sub trgLotacao_RowDelete(ByVal Row As Integer) Handles TrgLotacao.RowDelete
        Controlador.trgLotacao_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, so any change the controller makes to it is visible to the grid after
    ''' this handler returns.
    ''' </summary>
    Private Sub trgLotacao_KeyPress(ByRef KeyAscii As Short) Handles TrgLotacao.KeyPress
        Controlador.trgLotacao_KeyPress(KeyAscii)
    End Sub

    Private Sub trgLotacao_Leave() Handles TrgLotacao.Leave
        Controlador.trgLotacao_Leave()
    End Sub

    ''' <summary>
    ''' Row, Col, Value and Cancel are ByRef; the controller can reject the cell edit through Cancel
    ''' or alter the value before the grid uses it.
    ''' </summary>
    Private Sub trgLotacao_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles TrgLotacao.CellValidate
        Controlador.trgLotacao_CellValidate(Row, Col, Value, Cancel)
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are ByRef, so the controller can change the key the text box goes on to
    ''' process.
    ''' </summary>
    Private Sub txtcdLotacao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtcdLotacao.KeyDown
        Controlador.txtcdLotacao_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtcdLotacao_KeyPress(ByRef KeyAscii As Short) Handles txtcdLotacao.KeyPress
        Controlador.txtcdLotacao_KeyPress(KeyAscii)
    End Sub

    Private Sub txtcdLotacao_Leave() Handles txtcdLotacao.Leave
        Controlador.txtcdLotacao_Leave()
    End Sub

    Private Sub txtnrHorasReferencia_Enter() Handles txtnrHorasReferencia.Enter
        Controlador.txtnrHorasReferencia_Enter()
    End Sub

    ''' <summary>
    ''' As with txtcdLotacao, KeyCode and Shift pass by reference and the controller's changes to
    ''' them flow back to the text box.
    ''' </summary>
    Private Sub txtnrHorasReferencia_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtnrHorasReferencia.KeyDown
        Controlador.txtnrHorasReferencia_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtnrHorasReferencia_Leave() Handles txtnrHorasReferencia.Leave
        Controlador.txtnrHorasReferencia_Leave()
    End Sub

End Class
