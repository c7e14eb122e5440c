''' --------------------------------------------------------------------------------------
''' <classe>
'''     Torravo.GP.frmTCPRManutencao
''' </classe>
''' <summary>
''' Classe com OBJETIVO: Formulário com as abas do Controlador
''' </summary>
''' <remarks>
''' Obs.: Depende do Controlador do SW GP_TCPR
''' </remarks>
''' --------------------------------------------------------------------------------------
Partial Public Class frmTCPRManutencao
    Implements SULibrary.ISUFormControlado(Of clrTCPRManutencao)

    ''' <summary>
    ''' The only state the form keeps. It stays Nothing until the Controlador property is first
    ''' read. Every handler below reaches the controller only through that property, so whichever
    ''' event fires first causes it to be built.
    ''' </summary>
    Private glfControlador As clrTCPRManutencao
    ''' --------------------------------------------------------------------------------------------
    ''' <property>
    ''' 	Controlador 
    ''' </property>
    ''' <summary>
    ''' 	Fornece o Controlador associado ao formulário
    ''' </summary>
    ''' <value>A instância de clrTCPRManutencao que será a logica para este formulário</value>
    ''' <returns>A instância utilizada neste formulário</returns>
    ''' --------------------------------------------------------------------------------------------
    Public ReadOnly Property Controlador() As clrTCPRManutencao Implements SULibrary.ISUFormControlado(Of clrTCPRManutencao).Controlador
        Get
            ' The controller is created lazily. The first read builds it through
            ' CriaAssociaControlador and stores it here, and later reads return that same
            ' instance. Anything the controller remembers between events therefore lasts as long
            ' as the form.
            If glfControlador Is Nothing Then glfControlador = Me.CriaAssociaControlador()
            ' Always returns the stored instance, never a fresh one, once the line above has run.
            Return glfControlador
        End Get
    End Property

    ''' --------------------------------------------------------------------------------------------
    ''' <Function>
    '''     CriaAssociaControlador 
    ''' </Function>
    ''' <summary>
    ''' Cria uma nova instancia do Controlador, associado ao Formulario atual
    ''' </summary>
    ''' <returns>Nova instancia de clrTCPRManutencao</returns>
    ''' --------------------------------------------------------------------------------------------
    Public Function CriaAssociaControlador() As clrTCPRManutencao Implements SULibrary.ISUFormControlado(Of clrTCPRManutencao).CriaAssociaControlador
        ' Passes Me to the constructor and copies each control reference into a same-named
        ' property with an object initializer, so the controller acts on the form's own controls.
        ' The references are read at the moment this runs, so the designer's controls must already
        ' exist. Each call returns a new controller and does not touch glfControlador, so calling
        ' this directly leaves the handlers bound to the stored one.
        Return New clrTCPRManutencao(Me) With {.picGeral = picGeral, _
                                               .picAposentado = picAposentado, _
                                               .picPensionista = picPensionista, _
                                               .chkBeneficiarioAuxPrev = chkBeneficiarioAuxPrev, _
                                               .chkBeneficiarioIndenizacao = chkBeneficiarioIndenizacao, _
                                               .mskcdEntidadeOrigem = mskcdEntidadeOrigem, _
                                               .CmdBotaoConsultaEspecifica = CmdBotaoConsultaEspecifica, _
                                               .txtCdMatricula = txtCdMatricula, _
                                               .mskSqContrato = mskSqContrato, _
                                               .chkFundef = chkFundef, _
                                               .mskAgenteIntegracao = mskAgenteIntegracao, _
                                               .lblAgenteIntegracao = lblAgenteIntegracao, _
                                               .mskPercentual = mskPercentual, _
                                               .mskPercentualProv = mskPercentualProv, _
                                               .mskVinculoParentesco = mskVinculoParentesco, _
                                               .lblVinculoParentesco = lblVinculoParentesco, _
                                               .picTabs = picTabs, _
                                               .txtNmFuncionario = txtNmFuncionario, _
                                               .mskcdClasse = mskcdClasse, _
                                               .txtNrAposentadoria = txtNrAposentadoria, _
                                               .txtNrPensao = txtNrPensao, _
                                               .lbldsClasse = lbldsClasse, _
                                               .mskcdRegime = mskcdRegime, _
                                               .lbldsRegime = lbldsRegime, _
                                               .sbbButtonBar = sbbButtonBar, _
                                               .cmdFuncionarioAnterior = cmdFuncionarioAnterior, _
                                               .cmdFuncionarioPrimeiro = cmdFuncionarioPrimeiro, _
                                               .cmdFuncionarioProximo = cmdFuncionarioProximo, _
                                               .cmdFuncionarioUltimo = cmdFuncionarioUltimo, _
                                               .mskTipoBeneficio = mskTipoBeneficio, _
                                               .lblTipoBeneficio = lblTipoBeneficio, _
                                               .txtSgConselhoClasse = txtSgConselhoClasse, _
                                               .txtNrRegistroConselho = txtNrRegistroConselho, _
                                               .txtNrProtocolo = txtNrProtocolo, _
                                               .txtNrResolucao = txtNrResolucao, _
                                               .cmdPessoaAnterior = cmdPessoaAnterior, _
                                               .cmdPessoaPrimeira = cmdPessoaPrimeira, _
                                               .cmdPessoaProxima = cmdPessoaProxima, _
                                               .cmdPessoaUltima = cmdPessoaUltima, _
                                               .cmdGuiaAtivo = cmdGuiaAtivo, _
                                               .cmdGuiaGeral = cmdGuiaGeral, _
                                               .cmdGuiaPensionista = cmdGuiaPensionista, _
                                               .cmdVoltaAtivo = cmdVoltaAtivo, _
                                               .cmdVoltaGeral = cmdVoltaGeral, _
                                               .mskDtAdmissao = mskDtAdmissao, _
                                               .mskDtRescisao = mskDtRescisao, _
                                               .lblFilial = lblFilial, _
                                               .lblLocal = lblLocal, _
                                               .lblLota = lblLota, _
                                               .lbldsVinculoEmpregaticio = lbldsVinculoEmpregaticio, _
                                               .lblDsSituacaoFuncional = lblDsSituacaoFuncional}
    End Function

    ''' <summary>
    ''' Every handler in the form follows this pattern. It forwards the event to the controller
    ''' method of the same name and hands any exception to ExibeMensagem, so the exception does not
    ''' leave the event handler. Any new handler should keep the Try block, or controller errors
    ''' would escape the event.
    ''' </summary>
    Private Sub chkBeneficiarioAuxPrev_Click() Handles chkBeneficiarioAuxPrev.Click
        Try
            Controlador.chkBeneficiarioAuxPrev_Click()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handled on Click, like the other beneficiary box. The controller method takes no arguments,
    ''' so it reads the check box state through the reference handed over in CriaAssociaControlador.
    ''' </summary>
    Private Sub chkBeneficiarioIndenizacao_Click() Handles chkBeneficiarioIndenizacao.Click
        Try
            Controlador.chkBeneficiarioIndenizacao_Click()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' ButtonClick comes from the masked control's own button, apart from typing.
    ''' </summary>
    Private Sub mskcdEntidadeOrigem_ButtonClick() Handles mskcdEntidadeOrigem.ButtonClick
        Try
            Controlador.mskcdEntidadeOrigem_ButtonClick()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Both the button above and focus leaving reach the controller, so a code typed by hand and
    ''' one chosen through the button are each passed on.
    ''' </summary>
    Private Sub mskcdEntidadeOrigem_Leave() Handles mskcdEntidadeOrigem.Leave
        Try
            Controlador.mskcdEntidadeOrigem_Leave()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' No arguments travel with the click. Whatever the query needs comes from the controls the
    ''' controller already holds.
    ''' </summary>
    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Try
            Controlador.CmdBotaoConsultaEspecifica_Click()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the two beneficiary check boxes, chkFundef is forwarded on Leave rather than Click.
    ''' The controller runs only when focus moves off it, not each time it is toggled.
    ''' </summary>
    Private Sub chkFundef_Leave() Handles chkFundef.Leave
        Try
            Controlador.chkFundef_Leave()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    Private Sub mskAgenteIntegracao_ButtonClick() Handles mskAgenteIntegracao.ButtonClick
        Try
            Controlador.mskAgenteIntegracao_ButtonClick()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Any check or formatting of the percentage is done by the controller when focus leaves the
    ''' field. The form does not touch the value.
    ''' </summary>
    Private Sub mskPercentual_Leave() Handles mskPercentual.Leave
        Try
            Controlador.mskPercentual_Leave()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same Leave-only forwarding as the field above, for the second percentage field.
    ''' </summary>
    Private Sub mskPercentualProv_Leave() Handles mskPercentualProv.Leave
        Try
            Controlador.mskPercentualProv_Leave()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' mskSqContrato is forwarded on ButtonClick, Enter, KeyDown and Leave. Each event goes to its
    ''' own controller method.
    ''' </summary>
    Private Sub mskSqContrato_ButtonClick() Handles mskSqContrato.ButtonClick
        Try
            Controlador.mskSqContrato_ButtonClick()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The Leave of mskVinculoParentesco is handled here. Its ButtonClick is handled further down.
    ''' </summary>
    Private Sub mskVinculoParentesco_Leave() Handles mskVinculoParentesco.Leave
        Try
            Controlador.mskVinculoParentesco_Leave()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' PreviousTab arrives ByRef from picTabs and is passed on unchanged. If the controller also
    ''' takes it ByRef, a value written there flows back to the tab control.
    ''' </summary>
    Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click
        Try
            Controlador.picTabs_Click(PreviousTab)
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Button of the matricula field. Its Enter, KeyDown, KeyPress and Leave are handled further
    ''' down.
    ''' </summary>
    Private Sub txtCdMatricula_ButtonClick() Handles txtCdMatricula.ButtonClick
        Try
            Controlador.txtCdMatricula_ButtonClick()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Button of the name field, paired with its Enter, KeyDown and Leave handlers below.
    ''' </summary>
    Private Sub txtNmFuncionario_ButtonClick() Handles txtNmFuncionario.ButtonClick
        Try
            Controlador.txtNmFuncionario_ButtonClick()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Button of the class code. Its Leave is forwarded separately below.
    ''' </summary>
    Private Sub mskcdClasse_ButtonClick() Handles mskcdClasse.ButtonClick
        Try
            Controlador.mskcdClasse_ButtonClick()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Button of the regime code. Its Leave is also forwarded separately below.
    ''' </summary>
    Private Sub mskcdRegime_ButtonClick() Handles mskcdRegime.ButtonClick
        Try
            Controlador.mskcdRegime_ButtonClick()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Exclui, Grava and Limpa are custom events of sbbButtonBar with no arguments. Each goes to
    ''' the controller method of the same name.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Try
            Controlador.sbbButtonBar_Exclui()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The four cmdFuncionario buttons keep no position on the form. Which record counts as
    ''' previous, first, next or last is decided entirely by the controller.
    ''' </summary>
    Private Sub cmdFuncionarioAnterior_Click() Handles cmdFuncionarioAnterior.Click
        Try
            Controlador.cmdFuncionarioAnterior_Click()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    Private Sub cmdFuncionarioPrimeiro_Click() Handles cmdFuncionarioPrimeiro.Click
        Try
            Controlador.cmdFuncionarioPrimeiro_Click()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    Private Sub cmdFuncionarioProximo_Click() Handles cmdFuncionarioProximo.Click
        Try
            Controlador.cmdFuncionarioProximo_Click()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    Private Sub cmdFuncionarioUltimo_Click() Handles cmdFuncionarioUltimo.Click
        Try
            Controlador.cmdFuncionarioUltimo_Click()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Grava carries no data. The controller gathers the values to save from the controls it
    ''' received.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Try
            Controlador.sbbButtonBar_Grava()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Limpa is forwarded like the other bar events. The form resets nothing itself.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            Controlador.sbbButtonBar_Limpa()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The cmdPessoa buttons form a second navigation set, separate from the cmdFuncionario set
    ''' above. Their position is likewise held only by the controller.
    ''' </summary>
    Private Sub cmdPessoaAnterior_Click() Handles cmdPessoaAnterior.Click
        Try
            Controlador.cmdPessoaAnterior_Click()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    Private Sub cmdPessoaPrimeira_Click() Handles cmdPessoaPrimeira.Click
        Try
            Controlador.cmdPessoaPrimeira_Click()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    Private Sub cmdPessoaProxima_Click() Handles cmdPessoaProxima.Click
        Try
            Controlador.cmdPessoaProxima_Click()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    Private Sub cmdPessoaUltima_Click() Handles cmdPessoaUltima.Click
        Try
            Controlador.cmdPessoaUltima_Click()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Button of the benefit type field. Its Leave is handled below.
    ''' </summary>
    Private Sub mskTipoBeneficio_ButtonClick() Handles mskTipoBeneficio.ButtonClick
        Try
            Controlador.mskTipoBeneficio_ButtonClick()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Second handler for mskVinculoParentesco, this time for its button.
    ''' </summary>
    Private Sub mskVinculoParentesco_ButtonClick() Handles mskVinculoParentesco.ButtonClick
        Try
            Controlador.mskVinculoParentesco_ButtonClick()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Colours and geometry are set here before Controlador.Form_Load runs.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Try
            ' picGeral takes the system Control colour and the other two panels copy it, so all
            ' three share one background whatever the system colours are.
            picGeral.BackColor = Color.FromKnownColor(KnownColor.Control)
            picAposentado.BackColor = picGeral.BackColor
            picPensionista.BackColor = picGeral.BackColor

            ' A Top of -5000 moves the five guide and return buttons far above the visible area.
            ' They remain on the form and in the controller, only out of sight.
            cmdGuiaAtivo.Top = -5000
            cmdGuiaGeral.Top = -5000
            cmdGuiaPensionista.Top = -5000
            cmdVoltaAtivo.Top = -5000
            cmdVoltaGeral.Top = -5000

            ' Fixed layout for the tab container. picGeral is 2800 high and the other two panels
            ' 2285, all below picTabs' 3300. Borders are removed so the panels show no frame
            ' inside the tabs.
            picTabs.Top = 2460
            picTabs.Left = 70
            picTabs.Height = 3300
            picGeral.Height = 2800
            picGeral.BorderStyle = VBLibrary.VB6BorderStyleConstants.NoBorder
            picAposentado.Height = 2285
            picAposentado.BorderStyle = VBLibrary.VB6BorderStyleConstants.NoBorder
            picPensionista.Height = 2285
            picPensionista.BorderStyle = VBLibrary.VB6BorderStyleConstants.NoBorder

            ' Called last, so the controller starts from the sizes and colours set above. Because
            ' the layout shares this Try, an exception while setting it up skips the controller's
            ' load step and goes straight to ExibeMensagem.
            Controlador.Form_Load()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Paint can fire many times. An error raised by the controller here would reach ExibeMensagem
    ''' on each repaint.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint
        Try
            Controlador.Form_Paint()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Leave counterpart of the agent field's button. A typed code reaches the controller this way.
    ''' </summary>
    Private Sub mskAgenteIntegracao_Leave() Handles mskAgenteIntegracao.Leave
        Try
            Controlador.mskAgenteIntegracao_Leave()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Leave counterpart of the class code button.
    ''' </summary>
    Private Sub mskcdClasse_Leave() Handles mskcdClasse.Leave
        Try
            Controlador.mskcdClasse_Leave()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Leave counterpart of the regime code button.
    ''' </summary>
    Private Sub mskcdRegime_Leave() Handles mskcdRegime.Leave
        Try
            Controlador.mskcdRegime_Leave()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Enter always fires before the matching Leave each time focus passes through the field.
    ''' Per-visit work can therefore start here and finish there.
    ''' </summary>
    Private Sub mskSqContrato_Enter() Handles mskSqContrato.Enter
        Try
            Controlador.mskSqContrato_Enter()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' KeyCode and Shift arrive ByRef and are passed straight on. If the controller's parameters
    ''' are ByRef too, values it writes go back to the control raising the event.
    ''' </summary>
    Private Sub msksqContrato_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskSqContrato.KeyDown
        Try
            Controlador.msksqContrato_KeyDown(KeyCode, Shift)
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Leave handler for the same mskSqContrato control.
    ''' </summary>
    Private Sub msksqContrato_Leave() Handles mskSqContrato.Leave
        Try
            Controlador.msksqContrato_Leave()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Leave counterpart of the benefit type button.
    ''' </summary>
    Private Sub mskTipoBeneficio_Leave() Handles mskTipoBeneficio.Leave
        Try
            Controlador.mskTipoBeneficio_Leave()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The matricula field is forwarded on ButtonClick, Enter, KeyDown, KeyPress and Leave.
    ''' </summary>
    Private Sub txtCdMatricula_Enter() Handles txtCdMatricula.Enter
        Try
            Controlador.txtCdMatricula_Enter()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same ByRef passing as the contract field's KeyDown.
    ''' </summary>
    Private Sub txtCdMatricula_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtCdMatricula.KeyDown
        Try
            Controlador.txtCdMatricula_KeyDown(KeyCode, Shift)
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef as well. A value the controller writes, if its parameter is ByRef, flows
    ''' back to the event raiser.
    ''' </summary>
    Private Sub txtCdMatricula_KeyPress(ByRef KeyAscii As Short) Handles txtCdMatricula.KeyPress
        Try
            Controlador.txtCdMatricula_KeyPress(KeyAscii)
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs after any KeyDown and KeyPress of this visit to the field.
    ''' </summary>
    Private Sub txtCdMatricula_Leave() Handles txtCdMatricula.Leave
        Try
            Controlador.txtCdMatricula_Leave()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The name field forwards Enter, KeyDown and Leave like the matricula field, but has no
    ''' KeyPress handler.
    ''' </summary>
    Private Sub txtNmFuncionario_Enter() Handles txtNmFuncionario.Enter
        Try
            Controlador.txtNmFuncionario_Enter()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same ByRef forwarding of KeyCode and Shift.
    ''' </summary>
    Private Sub txtNmFuncionario_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtNmFuncionario.KeyDown
        Try
            Controlador.txtNmFuncionario_KeyDown(KeyCode, Shift)
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    Private Sub txtNmFuncionario_Leave() Handles txtNmFuncionario.Leave
        Try
            Controlador.txtNmFuncionario_Leave()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fields from here to the end have no button. They reach the controller only when focus leaves
    ''' them.
    ''' </summary>
    Private Sub txtNrAposentadoria_Leave() Handles txtNrAposentadoria.Leave
        Try
            Controlador.txtNrAposentadoria_Leave()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    Private Sub txtNrPensao_Leave() Handles txtNrPensao.Leave
        Try
            Controlador.txtNrPensao_Leave()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    Private Sub txtNrProtocolo_Leave() Handles txtNrProtocolo.Leave
        Try
            Controlador.txtNrProtocolo_Leave()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Forwarded only on Leave, like the other fields in this group.
    ''' </summary>
    Private Sub txtNrRegistroConselho_Leave() Handles txtNrRegistroConselho.Leave
        Try
            Controlador.txtNrRegistroConselho_Leave()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    Private Sub txtNrResolucao_Leave() Handles txtNrResolucao.Leave
        Try
            Controlador.txtNrResolucao_Leave()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Last Leave handler. It follows the same forwarding and message pattern as every handler in
    ''' the form.
    ''' </summary>
    Private Sub txtSgConselhoClasse_Leave() Handles txtSgConselhoClasse.Leave
        Try
            Controlador.txtSgConselhoClasse_Leave()
        Catch ex As Exception
            ExibeMensagem(ex)
        End Try
    End Sub

End Class
