' A window whose event handlers do no work of their own: each one forwards to a controller object
' of type clrGeracaoPeriodosTempoServico. The controller is built on first use and receives the
' form itself plus direct references to its input, button-bar and notice-panel controls. Every
' later handler call reuses that same controller, so any state it keeps lasts across events.
' Because the controller keeps the control references it is given when built, it must not be
' created before the designer code has made those controls.
Partial Class frmGeracaoPeriodosTempoServico
    Implements SULibrary.ISUFormControlado(Of clrGeracaoPeriodosTempoServico)


    ''' <summary>
    ''' Lazy accessor. The first read builds the controller through CriaAssociaControlador and
    ''' stores it, and later reads return that same stored instance.
    ''' </summary>
    Public ReadOnly Property Controlador As clrGeracaoPeriodosTempoServico Implements SULibrary.ISUFormControlado(Of clrGeracaoPeriodosTempoServico).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Holds Nothing until Controlador is first read. It is assigned only in that getter.
    ''' </summary>
    Private glfControlador As clrGeracaoPeriodosTempoServico


    Public Function CriaAssociaControlador() As clrGeracaoPeriodosTempoServico Implements ISUFormControlado(Of clrGeracaoPeriodosTempoServico).CriaAssociaControlador
        ' The object initializer copies each control reference as it is at this moment, so a
        ' control still Nothing here stays Nothing inside the controller. Calling this method
        ' directly returns a fresh controller that is not stored in glfControlador.
        Return New clrGeracaoPeriodosTempoServico(Me) With {.CmdBotaoConsultaEspecifica = CmdBotaoConsultaEspecifica, .mskCdFaixaTempo = mskCdFaixaTempo, .mskSqContrato = mskSqContrato, .txtNmFuncionario = txtNmFuncionario, .txtCdMatricula = txtCdMatricula, .mskcdFaixaTempoFechado = mskcdFaixaTempoFechado, .chkConsideraAdmissao = chkConsideraAdmissao, .sbbButtonBar = sbbButtonBar, .LblDsFaixa = LblDsFaixa, .mskDtInicioMovto = mskDtInicioMovto, .mskDtFimApuracao = mskDtFimApuracao, .mskdtFimMovto = mskdtFimMovto, .mskPeriodosAnterioresNoGP = mskPeriodosAnterioresNoGP, .pnlAviso = pnlAviso, .pnlAviso1 = pnlAviso1}
    End Function

    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub mskCdFaixaTempo_Enter() Handles mskCdFaixaTempo.Enter
        Controlador.mskCdFaixaTempo_Enter()
    End Sub

    Private Sub mskCdFaixaTempo_Leave() Handles mskCdFaixaTempo.Leave
        Controlador.mskCdFaixaTempo_Leave()
    End Sub

    Private Sub mskcdFaixaTempoFechado_ButtonClick() Handles mskcdFaixaTempoFechado.ButtonClick
        Controlador.mskcdFaixaTempoFechado_ButtonClick()
    End Sub

    Private Sub mskcdFaixaTempoFechado_Leave() Handles mskcdFaixaTempoFechado.Leave
        Controlador.mskcdFaixaTempoFechado_Leave()
    End Sub

    Private Sub mskPeriodosAnterioresNoGP_Leave() Handles mskPeriodosAnterioresNoGP.Leave
        Controlador.mskPeriodosAnterioresNoGP_Leave()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' The event name from the button bar is passed through unchanged. The controller decides which
    ''' action it maps to.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub mskCdFaixaTempo_ButtonClick() Handles mskCdFaixaTempo.ButtonClick
        Controlador.mskCdFaixaTempo_ButtonClick()
    End Sub

    Private Sub mskDtInicioMovto_ButtonClick() Handles mskDtInicioMovto.ButtonClick
        Controlador.mskDtInicioMovto_ButtonClick()
    End Sub

    Private Sub mskDtFimApuracao_ButtonClick() Handles mskDtFimApuracao.ButtonClick
        Controlador.mskDtFimApuracao_ButtonClick()
    End Sub

    Private Sub mskdtFimMovto_ButtonClick() Handles mskdtFimMovto.ButtonClick
        Controlador.mskdtFimMovto_ButtonClick()
    End Sub

    Private Sub SelecaoFuncionario_AposSelecaoCompleta(ByVal sender As Object, ByVal e As System.EventArgs)
        Controlador.SelecaoFuncionario_AposSelecaoCompleta(sender, e)
    End Sub

    Private Sub frmGeracaoPeriodosTempoServico_Unload(ByRef value As Short)
        Controlador.frmGeracaoPeriodosTempoServico_Unload(value)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True

        Call Me.InitializeComponent()

        ObjectIsInitializing = False
    End Sub

End Class
