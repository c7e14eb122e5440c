' Presents a form whose control events are all handed to a single controller object of type
' clrGeraCNAB, which holds the form's logic. The form builds that controller once, on first use,
' through the read-only Controlador property. Building it passes the form itself plus a reference
' to each of its input, option, button, frame, list and panel controls. After that, each event
' handler only forwards the event, with its arguments, to the controller method of the same name.
' The form therefore keeps no state of its own beyond the cached controller, and the controller
' reads and changes the shared controls directly.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmGeraCNAB
    Inherits Torravo.GP.frmBase
    Implements SULibrary.ISUFormControlado(Of clrGeraCNAB)


    ''' <summary>
    ''' Cached controller, filled on the first read of Controlador and then reused. Every event
    ''' handler reaches the controller through the property, so all events share this one instance.
    ''' </summary>
    Private glfControlador As clrGeraCNAB

    ''' <summary>
    ''' Container for components the form owns. It is kept separately from the controller, which
    ''' receives only the controls listed in CriaAssociaControlador.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Lazy getter. The first read, usually from the first event that fires, creates the controller
    ''' and stores it. Every later read returns the same object, so state the controller keeps
    ''' between events survives.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrGeraCNAB Implements SULibrary.ISUFormControlado(Of clrGeraCNAB).Controlador
        Get
            ' The Nothing test is what makes creation happen once. Without it, each event would
            ' get a fresh controller, and state such as flags set on Enter would be lost before
            ' the matching Leave.
            If glfControlador Is Nothing Then

                glfControlador = CriaAssociaControlador()

            End If

            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Builds a new controller every time it is called and does not store it in glfControlador.
    ''' Calling it directly therefore yields a second controller that the event handlers never use;
    ''' the cached instance is obtained only through Controlador.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrGeraCNAB Implements SULibrary.ISUFormControlado(Of clrGeraCNAB).CriaAssociaControlador

        ' The With initializer copies the form's current control references into the controller's
        ' members after the constructor runs. The controls must already exist when this runs, or
        ' the controller receives Nothing for them. If a control field is later replaced, the
        ' controller keeps the old reference.
        Return New clrGeraCNAB(Me) With _
                { _
                .mskdtMovimento = mskdtMovimento, _
                .cboSqCalculo = cboSqCalculo, _
                .chkIgnoraBloqueado = chkIgnoraBloqueado, _
                .mskdtCredito = mskdtCredito, _
                .chkAtualiza = chkAtualiza, _
                .picTabs = picTabs, _
                .cboInBanco = cboInBanco, _
                .txtNrConvenioEmpresa = txtNrConvenioEmpresa, _
                .txtNrConvenioLote = txtNrConvenioLote, _
                .txtNrAgenciadebito = txtNrAgenciadebito, _
                .txtNrContaDebito = txtNrContaDebito, _
                .txtNrSqArquivo = txtNrSqArquivo, _
                .mskcdBanco = mskcdBanco, _
                .mskcdAgencia = mskcdAgencia, _
                .txtNmArquivo = txtNmArquivo, _
                .txtMotivoPagamento = txtMotivoPagamento, _
                .chkForma_001 = chkForma_001, _
                .chkForma_002 = chkForma_002, _
                .chkForma_003 = chkForma_003, _
                .chkForma_000 = chkForma_000, _
                .chkHolerite = chkHolerite, _
                .chkForma_004 = chkForma_004, _
                .cboInForma = cboInForma, _
                .btnSelecaoTipoConta_000 = btnSelecaoTipoConta_000, _
                .mskcdTipoContaCorrente_000 = mskcdTipoContaCorrente_000, _
                .btnSelecaoTipoConta_001 = btnSelecaoTipoConta_001, _
                .mskcdTipoContaCorrente_001 = mskcdTipoContaCorrente_001, _
                .btnSelecaoTipoConta_002 = btnSelecaoTipoConta_002, _
                .mskcdTipoContaCorrente_002 = mskcdTipoContaCorrente_002, _
                .btnSelecaoTipoConta_003 = btnSelecaoTipoConta_003, _
                .mskcdTipoContaCorrente_003 = mskcdTipoContaCorrente_003, _
                .mskcdTipoContaCorrente_004 = mskcdTipoContaCorrente_004, _
                .btnSelecaoTipoConta_004 = btnSelecaoTipoConta_004, _
                .mskDataPagamentoDe = mskDataPagamentoDe, _
                .mskDataPagamentoAte = mskDataPagamentoAte, _
                .cboEmissao = cboEmissao, _
                .cboEmissaoBloq = cboEmissaoBloq, _
                .msknrDiasDisponibilizacao = msknrDiasDisponibilizacao, _
                .sbbButtonBar = sbbButtonBar, _
                .pnlProcesso = pnlProcesso, _
                .pnlProgresso = pnlProgresso, _
                .cmdCancela = cmdCancela, _
                .txtIndFuncional = txtIndFuncional, _
                .chkSegBparaCC = chkSegBparaCC, _
                .chkGeraFuncionarioSemCC = chkGeraFuncionarioSemCC, _
                .chkAtualizaBloq = chkAtualizaBloq, _
                .cboTpCalculo = cboTpCalculo, _
                .fraCreditoBloqueado = fraCreditoBloqueado, _
                .lblSelecao = lblSelecao, _
                .fraOutrosBancos = fraOutrosBancos, _
                .fraBEMGE = fraBEMGE, _
                .chkMatricula = chkMatricula, _
                .chkContrato = chkContrato, _
                .txtDigitoAgenciaContaREAL = txtDigitoAgenciaContaREAL, _
                .txtCdOperacao_004 = txtCdOperacao_004, _
                .txtCdOperacao_000 = txtCdOperacao_000, _
                .txtCdOperacao_001 = txtCdOperacao_001, _
                .txtCdOperacao_002 = txtCdOperacao_002, _
                .txtCdOperacao_003 = txtCdOperacao_003, _
                .txtNrContaSegB = txtNrContaSegB, _
                .lblBanco_002 = lblBanco_002, _
                .txtCdCompensacao = txtCdCompensacao, _
                .mskcdMensagemGeral = mskcdMensagemGeral, _
                .mskcdMensagemAniversario = mskcdMensagemAniversario, _
                .lblMensagem = lblMensagem, _
                .lstMensagem = lstMensagem, _
                .lblSeqPrioridade = lblSeqPrioridade, _
                .lstPrioridade = lstPrioridade, _
                .fraBB = fraBB, _
                .txtTpCompromisso = txtTpCompromisso, _
                .txtCdTpCompromisso = txtCdTpCompromisso, _
                .txtParTransmissao = txtParTransmissao, _
                .txtTpOperacaoConta = txtTpOperacaoConta, _
                .txtAmbienteCliente = txtAmbienteCliente, _
                .chkGeraApenasBancoSantander = chkGeraApenasBancoSantander, _
                .chkVerificaCPF = chkVerificaCPF, _
                .lblIndicador = lblIndicador, _
                .txtDigitoConta = txtDigitoConta, _
                .txtDigitoAgencia = txtDigitoAgencia, _
                .cmdConsultaEspecBloq = cmdConsultaEspecBloq, _
                .cmdDataLiquidoAte = cmdDataLiquidoAte, _
                .picForma = picForma, _
                .mskVerbaSaldoMargemConsig = mskVerbaSaldoMargemConsig, _
                .cmdAchaArquivo = cmdAchaArquivo, _
                .cmdDataLiquidoDe = cmdDataLiquidoDe, _
                .PicGeral = PicGeral, _
                .chkParcela = chkParcela, _
                .chkComplJuntoDsVerba = chkComplJuntoDsVerba, _
                .chkBBParticularidades = chkBBParticularidades _
                }
    End Function

    ''' <summary>
    ''' Each handler from here down only delegates, so the behaviour for a control lives in the
    ''' controller method of the same name. Adding a control event means adding a handler here and a
    ''' matching public method on the controller.
    ''' </summary>
    Private Sub cboEmissao_Click() Handles cboEmissao.Click
        Controlador.cboEmissao_Click()
    End Sub

    Private Sub cboEmissao_Enter() Handles cboEmissao.Enter
        Controlador.cboEmissao_Enter()
    End Sub

    Private Sub cboEmissao_Leave() Handles cboEmissao.Leave
        Controlador.cboEmissao_Leave()
    End Sub

    Private Sub cboEmissaoBloq_Click() Handles cboEmissaoBloq.Click
        Controlador.cboEmissaoBloq_Click()
    End Sub

    Private Sub cboEmissaoBloq_Enter() Handles cboEmissaoBloq.Enter
        Controlador.cboEmissaoBloq_Enter()
    End Sub

    Private Sub cboEmissaoBloq_Leave() Handles cboEmissaoBloq.Leave
        Controlador.cboEmissaoBloq_Leave()
    End Sub

    ''' <summary>
    ''' The combo box raises both Change and Click, and each is forwarded separately. The controller
    ''' may therefore run twice for a single selection, once per event, depending on how the control
    ''' raises them.
    ''' </summary>
    Private Sub cboInBanco_Change() Handles cboInBanco.Change
        Controlador.cboInBanco_Change()
    End Sub

    Private Sub cboInBanco_Click() Handles cboInBanco.Click
        Controlador.cboInBanco_Click()
    End Sub

    Private Sub cboInBanco_Leave() Handles cboInBanco.Leave
        Controlador.cboInBanco_Leave()
    End Sub

    Private Sub cboInForma_Enter() Handles cboInForma.Enter
        Controlador.cboInForma_Enter()
    End Sub

    Private Sub cboInForma_Leave() Handles cboInForma.Leave
        Controlador.cboInForma_Leave()
    End Sub

    Private Sub cboSqCalculo_Enter() Handles cboSqCalculo.Enter
        Controlador.cboSqCalculo_Enter()
    End Sub

    Private Sub cboSqCalculo_Leave() Handles cboSqCalculo.Leave
        Controlador.cboSqCalculo_Leave()
    End Sub

    Private Sub cboTpCalculo_Enter() Handles cboTpCalculo.Enter
        Controlador.cboTpCalculo_Enter()
    End Sub

    Private Sub cboTpCalculo_Leave() Handles cboTpCalculo.Leave
        Controlador.cboTpCalculo_Leave()
    End Sub

    Private Sub chkAtualiza_Leave() Handles chkAtualiza.Leave
        Controlador.chkAtualiza_Leave()
    End Sub

    Private Sub chkAtualizaBloq_Leave() Handles chkAtualizaBloq.Leave
        Controlador.chkAtualizaBloq_Leave()
    End Sub

    Private Sub chkContrato_Leave() Handles chkContrato.Leave
        Controlador.chkContrato_Leave()
    End Sub

    Private Sub chkGeraApenasBancoSantander_Leave() Handles chkGeraApenasBancoSantander.Leave
        Controlador.chkGeraApenasBancoSantander_Leave()
    End Sub

    Private Sub chkGeraFuncionarioSemCC_Leave() Handles chkGeraFuncionarioSemCC.Leave
        Controlador.chkGeraFuncionarioSemCC_Leave()
    End Sub

    ''' <summary>
    ''' Click on a check box is forwarded immediately, while most other check boxes forward only
    ''' Leave. Those others are acted on when focus moves away, not at the moment the box is
    ''' toggled.
    ''' </summary>
    Private Sub chkHolerite_Click() Handles chkHolerite.Click
        Controlador.chkHolerite_Click()
    End Sub

    Private Sub chkIgnoraBloqueado_Click() Handles chkIgnoraBloqueado.Click
        Controlador.chkIgnoraBloqueado_Click()
    End Sub

    Private Sub chkIgnoraBloqueado_Leave() Handles chkIgnoraBloqueado.Leave
        Controlador.chkIgnoraBloqueado_Leave()
    End Sub

    Private Sub chkMatricula_Leave() Handles chkMatricula.Leave
        Controlador.chkMatricula_Leave()
    End Sub

    Private Sub chkVerificaCPF_Leave() Handles chkVerificaCPF.Leave
        Controlador.chkVerificaCPF_Leave()
    End Sub

    ''' <summary>
    ''' The cancel button's click goes to the same controller that runs the rest of the form. Any
    ''' state it uses to stop work in progress is the controller's own, not the form's.
    ''' </summary>
    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        Controlador.cmdCancela_Click()
    End Sub

    Private Sub cmdConsultaEspecBloq_Click() Handles cmdConsultaEspecBloq.Click
        Controlador.cmdConsultaEspecBloq_Click()
    End Sub


    ''' <summary>
    ''' Cancel and UnloadMode are passed ByRef, so a value the controller assigns to Cancel is what
    ''' the caller sees when this returns. A non-zero value there is the usual way to keep the form
    ''' open.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub

    Private Sub lstPrioridade_Enter() Handles lstPrioridade.Enter
        Controlador.lstPrioridade_Enter()
    End Sub

    Private Sub mskcdMensagemAniversario_Change() Handles mskcdMensagemAniversario.Change
        Controlador.mskcdMensagemAniversario_Change()
    End Sub

    Private Sub mskcdMensagemGeral_Change() Handles mskcdMensagemGeral.Change
        Controlador.mskcdMensagemGeral_Change()
    End Sub

    Private Sub mskDataPagamentoAte_Enter() Handles mskDataPagamentoAte.Enter
        Controlador.mskDataPagamentoAte_Enter()
    End Sub

    Private Sub msknrDiasDisponibilizacao_Enter() Handles msknrDiasDisponibilizacao.Enter
        Controlador.msknrDiasDisponibilizacao_Enter()
    End Sub

    Private Sub msknrDiasDisponibilizacao_Leave() Handles msknrDiasDisponibilizacao.Leave
        Controlador.msknrDiasDisponibilizacao_Leave()
    End Sub


    ''' <summary>
    ''' ButtonClick comes from the control's own embedded button and is distinct from Click. The
    ''' same pattern is used for txtIndFuncional, txtNmArquivo, mskcdAgencia, mskcdBanco,
    ''' mskdtCredito and both payment-date boxes.
    ''' </summary>
    Private Sub mskVerbaSaldoMargemConsig_ButtonClick() Handles mskVerbaSaldoMargemConsig.ButtonClick
        Controlador.mskVerbaSaldoMargemConsig_ButtonClick()
    End Sub

    Private Sub mskVerbaSaldoMargemConsig_Leave() Handles mskVerbaSaldoMargemConsig.Leave
        Controlador.mskVerbaSaldoMargemConsig_Leave()
    End Sub

    ''' <summary>
    ''' PreviousTab is passed ByRef so the controller receives the tab index that was active before
    ''' the switch. Any change the controller makes to it flows back to the tab control.
    ''' </summary>
    Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click
        Controlador.picTabs_Click(PreviousTab)
    End Sub

    Private Sub sbbButtonBar_Leave() Handles sbbButtonBar.Leave
        Controlador.sbbButtonBar_Leave()
    End Sub

    ''' <summary>
    ''' The button bar reports its actions through one event carrying a string. The controller
    ''' decides what to do by inspecting parEvento, so a new bar action needs handling there rather
    ''' than a new handler here.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub txtAmbienteCliente_Leave() Handles txtAmbienteCliente.Leave
        Controlador.txtAmbienteCliente_Leave()
    End Sub

    Private Sub txtCdTpCompromisso_Leave() Handles txtCdTpCompromisso.Leave
        Controlador.txtCdTpCompromisso_Leave()
    End Sub


    Private Sub txtIndFuncional_ButtonClick() Handles txtIndFuncional.ButtonClick
        Controlador.txtIndFuncional_ButtonClick()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are ByRef, so the controller can change or clear KeyCode. For example,
    ''' setting it to 0 means the control sees no key.
    ''' </summary>
    Private Sub txtIndFuncional_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtIndFuncional.KeyDown
        Controlador.txtIndFuncional_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtIndFuncional_Leave() Handles txtIndFuncional.Leave
        Controlador.txtIndFuncional_Leave()
    End Sub

    ''' <summary>
    ''' The remaining handlers forward button clicks that carry no arguments. Whatever the lookup or
    ''' picker does, including writing a value back into the control, happens in the controller
    ''' against the control reference it was given.
    ''' </summary>
    Private Sub txtNmArquivo_ButtonClick() Handles txtNmArquivo.ButtonClick
        Controlador.txtNmArquivo_ButtonClick()
    End Sub

    Private Sub mskcdAgencia_ButtonClick() Handles mskcdAgencia.ButtonClick
        Controlador.mskcdAgencia_ButtonClick()
    End Sub

    Private Sub mskcdBanco_ButtonClick() Handles mskcdBanco.ButtonClick
        Controlador.mskcdBanco_ButtonClick()
    End Sub

    ''' <summary>
    ''' The handler name uses mskDtCredito while the Handles clause names mskdtCredito. Visual Basic
    ''' identifiers are case-insensitive, so both refer to the same control.
    ''' </summary>
    Private Sub mskDtCredito_ButtonClick() Handles mskdtCredito.ButtonClick
        Controlador.mskDtCredito_ButtonClick()
    End Sub

    Private Sub cmdDataLiquidoAte_Click() Handles cmdDataLiquidoAte.Click
        Controlador.cmdDataLiquidoAte_Click()
    End Sub

    Private Sub cmdDataLiquidoDe_Click() Handles cmdDataLiquidoDe.Click
        Controlador.cmdDataLiquidoDe_Click()
    End Sub

    Private Sub mskDataPagamentoAte_ButtonClick() Handles mskDataPagamentoAte.ButtonClick
        Controlador.mskDataPagamentoAte_ButtonClick()
    End Sub

    ''' <summary>
    ''' This is the last forwarder. It pairs with mskDataPagamentoAte_ButtonClick above, so each end
    ''' of the payment-date range has its own controller method.
    ''' </summary>
    Private Sub mskDataPagamentoDe_ButtonClick() Handles mskDataPagamentoDe.ButtonClick
        Controlador.mskDataPagamentoDe_ButtonClick()
    End Sub

End Class
