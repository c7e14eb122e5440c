' Acts as a thin view layer: each handler in this partial form forwards its event, with any
' arguments, to a controller object that holds the actual behavior. The controller is built on
' first access through the Controlador property and receives references to the form and to the
' same controls, so both sides work on one set of widgets. The handlers carry no logic of their
' own, so a change in behavior belongs in the controller rather than here.
Imports GP.Comum
Imports SULibrary

Partial Friend Class frmProgramaEspecifico
    Implements ISUFormControlado(Of clrProgramaEspecifico)

    ''' <summary>
    ''' Cached controller; it stays Nothing until Controlador is first read, and after that the
    ''' getter returns this same instance on each read.
    ''' </summary>
    Private glfControlador As clrProgramaEspecifico

    Public ReadOnly Property Controlador() As clrProgramaEspecifico Implements ISUFormControlado(Of clrProgramaEspecifico).Controlador
        Get
            ' Lazy creation: whichever event or caller first touches Controlador triggers
            ' construction, so the controls handed over must already exist by then.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Builds a new controller on every call; only the Controlador getter caches the result, so
    ''' calling this directly yields a second controller that is not stored in glfControlador.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrProgramaEspecifico Implements ISUFormControlado(Of clrProgramaEspecifico).CriaAssociaControlador
        ' The controller receives the form plus each control it drives, by reference. A control
        ' added to the form must also be assigned here before the controller can reach it through
        ' these members.
        Return New clrProgramaEspecifico(Me) With _
                { _
                    .mskcdProgramaEspecifico = Me.mskcdProgramaEspecifico, _
                    .txtdsProgramaEspecifico = Me.txtdsProgramaEspecifico, _
                    .sbbButtonBar = Me.sbbButtonBar, _
                    .txtNMArquivoIntegracao = Me.txtNMArquivoIntegracao, _
                    .cmd = Me.cmd, _
                    .chkSistema = Me.chkSistema, _
                    .txtParametro = Me.txtParametro, _
                    .cmdPrimeiroProgramaEspecifico = Me.cmdPrimeiroProgramaEspecifico, _
                    .cmdProgramaEspecificoAnterior = Me.cmdProgramaEspecificoAnterior, _
                    .cmdProximoProgramaEspecifico = Me.cmdProximoProgramaEspecifico, _
                    .cmdUltimoProgramaEspecifico = Me.cmdUltimoProgramaEspecifico _
                }
    End Function

    ''' <summary>
    ''' Entering the code field, like the Leave handlers further down, is handled entirely by the
    ''' controller.
    ''' </summary>
    Private Sub mskcdProgramaEspecifico_Enter() Handles mskcdProgramaEspecifico.Enter
        Controlador.mskcdProgramaEspecifico_Enter()
    End Sub

    Private Sub txtdsProgramaEspecifico_Change() Handles txtdsProgramaEspecifico.Change
        Controlador.txtdsProgramaEspecifico_Change()
    End Sub

    Private Sub txtNMArquivoIntegracao_Change() Handles txtNMArquivoIntegracao.Change
        Controlador.txtNMArquivoIntegracao_Change()
    End Sub

    Private Sub txtNMArquivoIntegracao_ButtonClick() Handles txtNMArquivoIntegracao.ButtonClick
        Controlador.txtNMArquivoIntegracao_ButtonClick()
    End Sub

    ''' <summary>
    ''' The event name string passes through unchanged; the controller decides what each name means.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub mskcdProgramaEspecifico_ButtonClick() Handles mskcdProgramaEspecifico.ButtonClick
        Controlador.mskcdProgramaEspecifico_ButtonClick()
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

    Private Sub cmdPrimeiroProgramaEspecifico_Click() Handles cmdPrimeiroProgramaEspecifico.Click
        Controlador.cmdPrimeiroProgramaEspecifico_Click()
    End Sub

    Private Sub cmdProgramaEspecificoAnterior_Click() Handles cmdProgramaEspecificoAnterior.Click
        Controlador.cmdProgramaEspecificoAnterior_Click()
    End Sub

    Private Sub cmdProximoProgramaEspecifico_Click() Handles cmdProximoProgramaEspecifico.Click
        Controlador.cmdProximoProgramaEspecifico_Click()
    End Sub

    Private Sub cmdUltimoProgramaEspecifico_Click() Handles cmdUltimoProgramaEspecifico.Click
        Controlador.cmdUltimoProgramaEspecifico_Click()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    ''' <summary>
    ''' Cancel is ByRef, so a value the controller writes into it flows back to the caller of
    ''' Form_Unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub MskCdProgramaEspecifico_Leave() Handles mskcdProgramaEspecifico.Leave
        Controlador.MskCdProgramaEspecifico_Leave()
    End Sub
    Private Sub txtdsProgramaEspecifico_Enter() Handles txtdsProgramaEspecifico.Enter
        Controlador.txtdsProgramaEspecifico_Enter()
    End Sub
    Private Sub txtdsProgramaEspecifico_Leave() Handles txtdsProgramaEspecifico.Leave
        Controlador.txtdsProgramaEspecifico_Leave()
    End Sub
    ''' <summary>
    ''' keyascii is ByRef, so a key code the controller changes or clears returns through this
    ''' handler to the event's raiser.
    ''' </summary>
    Private Sub txtNMArquivoIntegracao_KeyPress(ByRef keyascii As Short) Handles txtNMArquivoIntegracao.KeyPress
        Controlador.txtNMArquivoIntegracao_KeyPress(keyascii)
    End Sub
    Private Sub txtNMArquivoIntegracao_Leave() Handles txtNMArquivoIntegracao.Leave
        Controlador.txtNMArquivoIntegracao_Leave()
    End Sub
    Private Sub txtParametro_Change() Handles txtParametro.Change
        Controlador.txtParametro_Change()
    End Sub
    Private Sub txtParametro_Leave() Handles txtParametro.Leave
        Controlador.txtParametro_Leave()
    End Sub

End Class
