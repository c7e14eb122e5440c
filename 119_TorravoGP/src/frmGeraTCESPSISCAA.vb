''' <summary>
''' The screen of clrGeraTCESPSISCAA (in no file until now): the month and the file of the SISCAA generation, the
''' progress panels and the bar (Gera, Cancela, Seleciona, Limpa), laid out as 047's frmGeraAtuarialBB.
''' Each handler only forwards to the controller, which holds the logic.
''' </summary>
Partial Public Class frmGeraTCESPSISCAA
    Implements SULibrary.ISUFormControlado(Of clrGeraTCESPSISCAA)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read; the handlers use only the property.
    ''' </summary>
    Private glfControlador As clrGeraTCESPSISCAA
    ''' <summary>
    ''' Built on first read and cached, so all events share one controller and its state.
    ''' </summary>
    Public ReadOnly Property Controlador As clrGeraTCESPSISCAA Implements SULibrary.ISUFormControlado(Of clrGeraTCESPSISCAA).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Hands the controller the progress panels, the cmd control, the file name box and the month
    ''' mask; these members are set after the controller's constructor returns.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrGeraTCESPSISCAA Implements SULibrary.ISUFormControlado(Of clrGeraTCESPSISCAA).CriaAssociaControlador
        Return New clrGeraTCESPSISCAA(Me) With {.sbbButtonBar = Me.sbbButtonBar,
                                             .pnlProcesso = Me.pnlProcesso,
                                             .pnlProgresso = Me.pnlProgresso,
                                             .cmd = Me.cmd,
                                             .txtNMArquivoIntegracao = Me.txtNMArquivoIntegracao,
                                             .mskdtCompetencia = Me.mskdtCompetencia}
    End Function

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Each repaint is forwarded, so work the controller does here runs every time the form is
    ''' drawn.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel is passed by reference, so a value the controller sets is written back to the Unload
    ''' event's argument.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Controlador.Form_Unload(Cancel)
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are passed by reference, so the controller can change what the form's key
    ''' event reports.
    ''' </summary>
    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles MyBase.KeyDown
        Controlador.Form_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' Bar actions without a named event arrive with their name in parEvento.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub txtNMArquivoIntegracao_ButtonClick() Handles txtNMArquivoIntegracao.ButtonClick
        Controlador.txtNMArquivoIntegracao_ButtonClick()
    End Sub

    Private Sub txtNMArquivoIntegracao_Enter() Handles txtNMArquivoIntegracao.Enter
        Controlador.txtNMArquivoIntegracao_Enter()
    End Sub

    Private Sub txtNMArquivoIntegracao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtNMArquivoIntegracao.KeyDown
        Controlador.txtNMArquivoIntegracao_KeyDown(KeyCode, Shift)
    End Sub

    ''' <summary>
    ''' The file name box forwards its button, focus, key and leave events, letting the controller
    ''' see each keystroke and the final value.
    ''' </summary>
    Private Sub txtNMArquivoIntegracao_KeyPress(ByRef KeyAscii As Short) Handles txtNMArquivoIntegracao.KeyPress
        Controlador.txtNMArquivoIntegracao_KeyPress(KeyAscii)
    End Sub

    Private Sub txtNMArquivoIntegracao_Leave() Handles txtNMArquivoIntegracao.Leave
        Controlador.txtNMArquivoIntegracao_Leave()
    End Sub

End Class
