' Connects this form to a separate controller object. The form only holds the visual controls,
' while a clrGeraEspecifico instance receives references to them and does all the handling. The
' Controlador property creates that instance on first use through CriaAssociaControlador and then
' keeps it, so every event reaches the same controller and the same control references. Each event
' handler here just forwards its event, with any arguments, to a controller method of the same
' name. Form_Load clears the borders of the picture panels before handing over, and
' InitializeComponents and Dispose cover designer setup and teardown.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports GARMETIX.Febraban.Componente

Partial Public Class frmGeraEspecifico
    Inherits Torravo.GP.frmBase
    Implements SULibrary.ISUFormControlado(Of clrGeraEspecifico)


    '*****************************************************************
    '* Definição do Controlador da Tela
    '*****************************************************************
    '* --> Inicio definições para utilização da tela controlada

    Public ReadOnly Property Controlador() As clrGeraEspecifico Implements ISUFormControlado(Of clrGeraEspecifico).Controlador
        Get
            ' The controller is created on the first read of this property, by whichever handler
            ' reads it first, and is stored in glfControlador. Later reads skip creation and
            ' return the stored instance, so any state the controller keeps lasts across events.
            If glfControlador Is Nothing Then
                ' CriaAssociaControlador copies the control references as they are at this moment.
                ' The first read must therefore come after the designer code has created the
                ' controls. A read made earlier would give the controller members that are
                ' Nothing, and creation is not repeated to fill them in.
                glfControlador = CriaAssociaControlador()
            End If
            ' Assigning to the property name sets the value the Get returns. The function below
            ' uses the same style with its own name.
            Controlador = glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Builds a new controller and hands it every control it works with. A direct call returns a
    ''' fresh instance that the Controlador property does not store. Code that must share state with
    ''' the event handlers should read Controlador instead.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrGeraEspecifico Implements ISUFormControlado(Of clrGeraEspecifico).CriaAssociaControlador
        ' The form passes itself to the constructor, so the controller can reach the form as a
        ' whole as well as the single controls assigned below.
        CriaAssociaControlador = New clrGeraEspecifico(Me)
        ' Each assignment copies a reference, not a value, so the controller reads and writes the
        ' very control shown on screen. If the controller needs another control, declare the
        ' matching member on clrGeraEspecifico and add a line here. A member left out gets nothing
        ' from this method.
        CriaAssociaControlador.mskdtMovimento = mskdtMovimento                               '01/06/2000
        CriaAssociaControlador.cboSqCalculo = cboSqCalculo                                   '01/06/2000
        CriaAssociaControlador.chkIgnoraBloqueado = chkIgnoraBloqueado                       '01/06/2000
        CriaAssociaControlador.fraCreditoBloqueado = fraCreditoBloqueado                     '01/06/2000
        CriaAssociaControlador.mskDtCredito = mskDtCredito                                   '01/06/2000
        CriaAssociaControlador.chkAtualiza = chkAtualiza                                     '01/06/2000
        CriaAssociaControlador.cboInBanco = cboInBanco                                       '21/06/2000
        ' The tab control is handed over as well. Its Changing event, with NextTab and Cancel, is
        ' forwarded further down, so the controller has both the control and the arguments of a
        ' tab switch.
        CriaAssociaControlador.picTabs = picTabs                                             '21/06/2000
        CriaAssociaControlador.txtNmArquivo_001 = txtNmArquivo_001                           '21/06/2000
        CriaAssociaControlador.mskcdBanco = mskcdBanco                                       '21/06/2000
        CriaAssociaControlador.mskcdAgencia = mskcdAgencia                               '21/06/2000
        ' The start and end payment-date fields are assigned separately. Each has its own Enter,
        ' Leave and ButtonClick forwarding below, and the two cmdDataLiquido buttons sit beside
        ' them in the list.
        CriaAssociaControlador.mskDataPagamentoDe = mskDataPagamentoDe
        CriaAssociaControlador.cboEmissaoBloq = cboEmissaoBloq                               '21/06/2000
        CriaAssociaControlador.txtNrRemessa = txtNrRemessa
        CriaAssociaControlador.txtNrAgenciadebito = txtNrAgenciadebito
        CriaAssociaControlador.txtNrContaDebito = txtNrContaDebito
        CriaAssociaControlador.cboTpBeneficiario = cboTpBeneficiario
        ' The lower and upper value-range boxes are the only text boxes whose KeyDown events are
        ' forwarded. The controller gets the key codes for exactly these two fields.
        CriaAssociaControlador.txtVlFaixaDe = txtVlFaixaDe
        CriaAssociaControlador.txtVlFaixaAte = txtVlFaixaAte
        CriaAssociaControlador.txtNrRemessaOBN = txtNrRemessaOBN                       '30/01/2002
        CriaAssociaControlador.txtNrContratoOBN = txtNrContratoOBN                     '15/12/2000
        CriaAssociaControlador.txtNrAgenciaOBN = txtNrAgenciaOBN                       '14/12/2000
        CriaAssociaControlador.cboTpFavorecido = cboTpFavorecido                       '12/12/2000
        CriaAssociaControlador.cbocdOperacao = cbocdOperacao                           '12/12/2000
        CriaAssociaControlador.txtNrREOBN = txtNrREOBN                                     '19/02/2003
        CriaAssociaControlador.txtNrOBOBN = txtNrOBOBN                                     '20/02/2003
        CriaAssociaControlador.txtNrContaOBN = txtNrContaOBN                           '30/01/2003
        CriaAssociaControlador.txtNrAgenciaDebitoOBN = txtNrAgenciaDebitoOBN           '30/01/2003
        CriaAssociaControlador.txtnrConvenio = txtnrConvenio
        CriaAssociaControlador.optSIACC = optSIACC
        CriaAssociaControlador.txtcdLancamento = txtcdLancamento                         '09/12/2004
        CriaAssociaControlador.txtdsDocto = txtdsDocto                                   '14/06/2006
        CriaAssociaControlador.txtNmArquivo_002 = txtNmArquivo_002                       '06/12/2007
        CriaAssociaControlador.mskNrConvenioBandepe = mskNrConvenioBandepe                       '30/11/2007
        CriaAssociaControlador.txtNmArquivo_003 = txtNmArquivo_003                       '06/12/2007
        CriaAssociaControlador.mskDtFimCredito = mskDtFimCredito                       '11/01/2008
        CriaAssociaControlador.txtNumRemessaOBM = txtNumRemessaOBM                '07/05/2008
        CriaAssociaControlador.txtNumConvenioOBM = txtNumConvenioOBM             '07/05/2008
        CriaAssociaControlador.txtCodPrefSistOBM = txtCodPrefSistOBM             '07/05/2008
        CriaAssociaControlador.txtNumAgOBM = txtNumAgOBM                                 '07/05/2008
        CriaAssociaControlador.txtNumContaOBM = txtNumContaOBM                         '07/05/2008
        CriaAssociaControlador.txtNumOBM = txtNumOBM                                           '07/05/2008
        CriaAssociaControlador.chkEmitirPorFilial = chkEmitirPorFilial  '12/08/2008
        CriaAssociaControlador.mskCNPJBanestes = mskCNPJBanestes
        ' The processing panel, the progress panel and the cancel button are handed over together.
        ' cmdCancela's Click is forwarded below, so the controller holds the panels along with the
        ' button whose click it handles.
        CriaAssociaControlador.pnlProcesso = pnlProcesso
        CriaAssociaControlador.pnlProgresso = pnlProgresso
        CriaAssociaControlador.cmdCancela = cmdCancela
        ' The controller gets the button bar itself. The bar's Limpa and OutrosEventos events are
        ' forwarded separately further down.
        CriaAssociaControlador.sbbButtonBar = sbbButtonBar
        CriaAssociaControlador.cboEmissao = cboEmissao
        CriaAssociaControlador.chkAtualizaBloq = chkAtualizaBloq
        CriaAssociaControlador.cboTpCalculo = cboTpCalculo
        CriaAssociaControlador.lblSelecao = lblSelecao
        CriaAssociaControlador.cboAmbienteCaixa = cboAmbienteCaixa                     '27/10/2009
        CriaAssociaControlador.cboAmbienteCliente = cboAmbienteCliente                 '27/10/2009
        CriaAssociaControlador.cbocdMovimento = cbocdMovimento                         '04/11/2009
        CriaAssociaControlador.cmdDataLiquido = cmdDataLiquido                   '21/01/2010
        CriaAssociaControlador.cmdDataLiquidoAte = cmdDataLiquidoAte             '21/01/2010
        CriaAssociaControlador.mskDataPagamentoAte = mskDataPagamentoAte  '21/01/2010
        CriaAssociaControlador.cmdConsultaEspecBloq = cmdConsultaEspecBloq '30/03/2011  
        CriaAssociaControlador.chkCartao = chkCartao  '30/03/2011  
        CriaAssociaControlador.chkcheque = chkcheque  '30/03/2011  
        CriaAssociaControlador.optNormal = optNormal  '30/03/2011  
        CriaAssociaControlador.chkContaCorrente = chkContaCorrente '30/03/2011  
        CriaAssociaControlador.chkContaPoupanca = chkContaPoupanca  '30/03/2011  

        ' The branch label, branch field, company frame and company field go over as a group.
        ' MskCdFilial has ButtonClick, Enter and Leave handlers below, and mskcdEmpresa has a
        ' Leave handler.
        CriaAssociaControlador.lblDsFilial = lblDsFilial
        CriaAssociaControlador.MskCdFilial = MskCdFilial
        CriaAssociaControlador.ocxFrameDadosEmpresa = ocxFrameDadosEmpresa
        CriaAssociaControlador.mskcdEmpresa = mskcdEmpresa
        CriaAssociaControlador.msknrContaCorrBanestes = msknrContaCorrBanestes
        CriaAssociaControlador.chkOrdem = chkOrdem
        CriaAssociaControlador.cmdConfigCCFenabran = cmdConfigCCFenabran

        '08/03/2011 - Inicio
        CriaAssociaControlador.OptCI = OptCI
        CriaAssociaControlador.optCTPS = optCTPS
        CriaAssociaControlador.OpPagEmp = OpPagEmp
        '08/03/2011 - Final
        CriaAssociaControlador.optSICOV = optSICOV '28/03/2011
        CriaAssociaControlador.mskCdNivel = mskCdNivel '01/06/2011
        CriaAssociaControlador.lbldsBanco = lbldsBanco '04/07/2011
        CriaAssociaControlador.txtNrBancoDestino = txtNrBancoDestino
        CriaAssociaControlador.txtNrSetor = txtNrSetor
        CriaAssociaControlador.optLiquido = optLiquido
        CriaAssociaControlador.txtNmChaveAtual = txtNmChaveAtual
        CriaAssociaControlador.txtNmChaveFutura = txtNmChaveFutura
        CriaAssociaControlador.OpAbCad = OpAbCad
        CriaAssociaControlador.txtcdOperacaoCCFilial = txtcdOperacaoCCFilial

        '29/12/2011
        CriaAssociaControlador.txtnrArquivo = txtnrArquivo

        'SMS 40522 - Desenvolvimento de Melhorias para o Sistema de Animais – FASE 01 - INÍCIO
        'Data: 04/08/2011
        CriaAssociaControlador.mskcdEmpresaBancoob = mskcdEmpresaBancoob
        CriaAssociaControlador.mskdsIdentBancoob = mskdsIdentBancoob
        CriaAssociaControlador.mskcdMovBancoob = mskcdMovBancoob
        'SMS 40522 - Desenvolvimento de Melhorias para o Sistema de Animais – FASE 01 - FIM

        '28/10/2011
        CriaAssociaControlador.txtMotivoPagamento = txtMotivoPagamento

        ' These picture panels are the same ones whose BorderStyle Form_Load sets to zero before
        ' it calls the controller's load step. The controller therefore meets them already
        ' borderless.
        CriaAssociaControlador.PicGeral = PicGeral
        CriaAssociaControlador.PicBanestado = PicBanestado
        CriaAssociaControlador.picCEF = picCEF
        CriaAssociaControlador.PicOBN = PicOBN
        CriaAssociaControlador.picSicredi = picSicredi '23/01/2012
        CriaAssociaControlador.picBandepe = picBandepe '23/01/2012
        CriaAssociaControlador.picBanestes = picBanestes
        CriaAssociaControlador.PicBANCOOB = PicBANCOOB
        CriaAssociaControlador.picBanestesOBM = picBanestesOBM
        ' The option buttons here are among those whose Leave events are forwarded below. Their
        ' selection state is read from the references given in this method.
        CriaAssociaControlador.optBruto = optBruto
        CriaAssociaControlador.optCancela = optCancela
        CriaAssociaControlador.optTeste = optTeste
        CriaAssociaControlador.lblnmArquivo_007 = lblnmArquivo_007
        ' The instance goes back to the caller only after the last reference is set. The property
        ' therefore caches a controller that is already fully wired.
        CriaAssociaControlador.cmdAchaArquivo = cmdAchaArquivo
    End Function
    '* --> Fim das definições para utilização da tela controlada
    Private Sub cboAmbienteCaixa_Enter() Handles cboAmbienteCaixa.Enter
        ' Focus events for this combo box come in Enter and Leave pairs. The form keeps no logic
        ' of its own, so any change in behaviour belongs in the matching controller method.
        Controlador.cboAmbienteCaixa_Enter()
    End Sub
    Private Sub cboAmbienteCaixa_Leave() Handles cboAmbienteCaixa.Leave
        Controlador.cboAmbienteCaixa_Leave()
    End Sub
    Private Sub cboAmbienteCliente_Enter() Handles cboAmbienteCliente.Enter
        Controlador.cboAmbienteCliente_Enter()
    End Sub
    Private Sub cboAmbienteCliente_Leave() Handles cboAmbienteCliente.Leave
        Controlador.cboAmbienteCliente_Leave()
    End Sub
    Private Sub cbocdMovimento_Enter() Handles cbocdMovimento.Enter
        Controlador.cbocdMovimento_Enter()
    End Sub
    Private Sub cbocdMovimento_Leave() Handles cbocdMovimento.Leave
        Controlador.cbocdMovimento_Leave()
    End Sub
    Private Sub cboCdOperacao_Enter() Handles cbocdOperacao.Enter
        Controlador.cboCdOperacao_Enter()
    End Sub
    Private Sub cboCdOperacao_Leave() Handles cbocdOperacao.Leave
        Controlador.cboCdOperacao_Leave()
    End Sub
    Private Sub cboEmissao_Click() Handles cboEmissao.Click
        ' cboEmissao forwards Click as well as its focus pair. The controller can react to a
        ' choice as soon as it is made, not only when focus moves on.
        Controlador.cboEmissao_Click()
    End Sub
    Private Sub cboEmissao_Enter() Handles cboEmissao.Enter
        Controlador.cboEmissao_Enter()
    End Sub
    Private Sub cboEmissao_Leave() Handles cboEmissao.Leave
        Controlador.cboEmissao_Leave()
    End Sub
    Private Sub cboEmissaoBloq_Click() Handles cboEmissaoBloq.Click
        ' The same Click, Enter and Leave trio as for cboEmissao, here for cboEmissaoBloq.
        Controlador.cboEmissaoBloq_Click()
    End Sub
    Private Sub cboEmissaoBloq_Enter() Handles cboEmissaoBloq.Enter
        Controlador.cboEmissaoBloq_Enter()
    End Sub
    Private Sub cboEmissaoBloq_Leave() Handles cboEmissaoBloq.Leave
        Controlador.cboEmissaoBloq_Leave()
    End Sub
    Private Sub cboInBanco_Change() Handles cboInBanco.Change
        ' cboInBanco is the only control here that forwards Change, Click, Enter, Leave and
        ' Scroll. Each is passed on without arguments, so the controller reads the combo's state
        ' from its own reference.
        Controlador.cboInBanco_Change()
    End Sub
    Private Sub cboInBanco_Click() Handles cboInBanco.Click
        Controlador.cboInBanco_Click()
    End Sub
    Private Sub cboInBanco_Enter() Handles cboInBanco.Enter
        Controlador.cboInBanco_Enter()
    End Sub
    Private Sub cboInBanco_Leave() Handles cboInBanco.Leave
        Controlador.cboInBanco_Leave()
    End Sub
    Private Sub cboInBanco_Scroll() Handles cboInBanco.Scroll
        Controlador.cboInBanco_Scroll()
    End Sub
    Private Sub cboTpBeneficiario_Enter() Handles cboTpBeneficiario.Enter
        ' Beneficiary-type and calculation-type combos forward only their focus pair.
        Controlador.cboTpBeneficiario_Enter()
    End Sub
    Private Sub cboTpBeneficiario_Leave() Handles cboTpBeneficiario.Leave
        Controlador.cboTpBeneficiario_Leave()
    End Sub
    Private Sub cboTpCalculo_Enter() Handles cboTpCalculo.Enter
        Controlador.cboTpCalculo_Enter()
    End Sub
    Private Sub cboTpCalculo_Leave() Handles cboTpCalculo.Leave
        Controlador.cboTpCalculo_Leave()
    End Sub
    Private Sub cboTpFavorecido_Enter() Handles cboTpFavorecido.Enter
        Controlador.cboTpFavorecido_Enter()
    End Sub
    Private Sub cboTpFavorecido_Leave() Handles cboTpFavorecido.Leave
        Controlador.cboTpFavorecido_Leave()
    End Sub
    Private Sub chkAtualiza_Leave() Handles chkAtualiza.Leave
        ' For most check boxes only Leave is forwarded. The controller acts when focus moves away,
        ' not when the box is ticked.
        Controlador.chkAtualiza_Leave()
    End Sub
    Private Sub chkAtualizaBloq_Leave() Handles chkAtualizaBloq.Leave
        Controlador.chkAtualizaBloq_Leave()
    End Sub
    Private Sub chkCartao_Leave() Handles chkCartao.Leave
        Controlador.chkCartao_Leave()
    End Sub
    Private Sub chkCheque_Leave() Handles chkcheque.Leave
        Controlador.chkCheque_Leave()
    End Sub
    Private Sub chkContaCorrente_Leave() Handles chkContaCorrente.Leave
        Controlador.chkContaCorrente_Leave()
    End Sub
    Private Sub chkContaPoupanca_Leave() Handles chkContaPoupanca.Leave
        Controlador.chkContaPoupanca_Leave()
    End Sub
    Private Sub chkEmitirPorFilial_Click() Handles chkEmitirPorFilial.Click
        ' chkEmitirPorFilial forwards Click instead of Leave, so the controller handles this check
        ' box as soon as it is clicked.
        Controlador.chkEmitirPorFilial_Click()
    End Sub
    Private Sub chkIgnoraBloqueado_Click() Handles chkIgnoraBloqueado.Click
        ' chkIgnoraBloqueado forwards both Click and Leave.
        Controlador.chkIgnoraBloqueado_Click()
    End Sub
    Private Sub chkIgnoraBloqueado_Leave() Handles chkIgnoraBloqueado.Leave
        Controlador.chkIgnoraBloqueado_Leave()
    End Sub
    Private Sub chkOrdem_Leave() Handles chkOrdem.Leave
        Controlador.chkOrdem_Leave()
    End Sub
    Private Sub cmdConfigCCFenabran_Click() Handles cmdConfigCCFenabran.Click
        ' Button clicks carry no arguments, so the controller works only from its stored control
        ' references.
        Controlador.cmdConfigCCFenabran_Click()
    End Sub
    Private Sub cmdConsultaEspecBloq_Click() Handles cmdConsultaEspecBloq.Click
        Controlador.cmdConsultaEspecBloq_Click()
    End Sub
    Private Sub Form_Activate()
        ' Activation is passed straight on, and the controller may be created here if no earlier
        ' handler has read Controlador.
        Controlador.Form_Activate()
    End Sub
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        ' Cancel and UnloadMode arrive by reference and are passed on as the same variables.
        ' Whether a value set by the controller comes back out depends on the controller method
        ' also declaring them ByRef.
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub
    Private Sub mskcdEmpresa_Leave() Handles mskcdEmpresa.Leave
        Controlador.mskcdEmpresa_Leave()
    End Sub
    Private Sub MskCdFilial_ButtonClick() Handles MskCdFilial.ButtonClick
        ' For the masked fields, ButtonClick is forwarded apart from the focus events. The
        ' controller handles the field's button press separately from typing into it.
        Controlador.MskCdFilial_ButtonClick()
    End Sub
    Private Sub MskCdFilial_Enter() Handles MskCdFilial.Enter
        Controlador.MskCdFilial_Enter()
    End Sub
    Private Sub MskCdFilial_Leave() Handles MskCdFilial.Leave
        Controlador.MskCdFilial_Leave()
    End Sub
    Private Sub mskCNPJBanestes_Leave() Handles mskCNPJBanestes.Leave
        ' These Leave handlers are passed straight on with nothing added.
        Controlador.mskCNPJBanestes_Leave()
    End Sub
    Private Sub mskDataPagamentoAte_Enter() Handles mskDataPagamentoAte.Enter
        ' Enter for mskDataPagamentoAte sits here, while its ButtonClick and Leave handlers appear
        ' further down. All three call separate controller methods.
        Controlador.mskDataPagamentoAte_Enter()
    End Sub
    Private Sub msknrContaCorrBanestes_Leave() Handles msknrContaCorrBanestes.Leave
        Controlador.msknrContaCorrBanestes_Leave()
    End Sub
    Private Sub OptCI_Leave() Handles OptCI.Leave
        ' Like the check boxes, these option buttons forward only Leave.
        Controlador.OptCI_Leave()
    End Sub
    Private Sub optCTPS_Leave() Handles optCTPS.Leave
        Controlador.optCTPS_Leave()
    End Sub
    Private Sub optSIACC_Click() Handles optSIACC.Click
        ' optSIACC and optSICOV forward both Click and Leave, so a selection reaches the
        ' controller at once.
        Controlador.optSIACC_Click()
    End Sub
    Private Sub optSIACC_Leave() Handles optSIACC.Leave
        Controlador.optSIACC_Leave()
    End Sub
    Private Sub optSICOV_Click() Handles optSICOV.Click
        Controlador.optSICOV_Click()
    End Sub
    Private Sub optSICOV_Leave() Handles optSICOV.Leave
        Controlador.optSICOV_Leave()
    End Sub
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        ' parEvento is passed through untouched. Any choice among the bar's other buttons is made
        ' inside the controller from this string.
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub
    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        ' The cancel button goes to the controller, which also holds pnlProcesso and pnlProgresso.
        Controlador.cmdCancela_Click()
    End Sub
    Private Sub mskcdAgencia_ButtonClick() Handles mskcdAgencia.ButtonClick
        ' Agency, bank and credit-date fields each forward their ButtonClick to a separate
        ' controller method.
        Controlador.mskcdAgencia_ButtonClick()
    End Sub
    Private Sub mskcdBanco_ButtonClick() Handles mskcdBanco.ButtonClick
        Controlador.mskcdBanco_ButtonClick()
    End Sub
    Private Sub mskDtCredito_ButtonClick() Handles mskDtCredito.ButtonClick
        Controlador.mskDtCredito_ButtonClick()
    End Sub
    Private Sub mskCdNivel_ButtonClick() Handles mskCdNivel.ButtonClick
        Controlador.mskCdNivel_ButtonClick()
    End Sub
    Private Sub cmdDataLiquido_Click() Handles cmdDataLiquido.Click
        ' The two cmdDataLiquido buttons forward Click to separate controller methods, one for
        ' each end of the date range.
        Controlador.cmdDataLiquido_Click()
    End Sub
    Private Sub cmdDataLiquidoAte_Click() Handles cmdDataLiquidoAte.Click
        Controlador.cmdDataLiquidoAte_Click()
    End Sub
    Private Sub mskDataPagamentoDe_ButtonClick() Handles mskDataPagamentoDe.ButtonClick
        Controlador.mskDataPagamentoDe_ButtonClick()
    End Sub
    Private Sub mskDataPagamentoAte_ButtonClick() Handles mskDataPagamentoAte.ButtonClick
        Controlador.mskDataPagamentoAte_ButtonClick()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        ' Limpa from the button bar is forwarded without arguments.
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub Form_Load()
        '* --> BorderStyle apenas poder ser definido em tempo de criação do form.
        PicGeral.BorderStyle = 0
        ' Each panel's border is cleared in code, since the comment above says BorderStyle can
        ' only be set when the form is created. The step runs before the controller's load logic
        ' so those panels are already flat when it starts.
        PicBanestado.BorderStyle = 0
        picCEF.BorderStyle = 0
        PicOBN.BorderStyle = 0
        picSicredi.BorderStyle = 0  '23/01/2012
        picBandepe.BorderStyle = 0  '23/01/2012
        picBanestes.BorderStyle = 0  '13/02/2012
        PicBANCOOB.BorderStyle = 0
        picBanestesOBM.BorderStyle = 0 '22/05/2012
        ' The controller's load step runs last, after every border is set. If no handler has read
        ' Controlador yet, this read creates the controller and wires all controls.
        Controlador.Form_Load()
    End Sub
    Private Sub Form_Paint()
        ' Paint is passed on as it stands.
        Controlador.Form_Paint()
    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short)
        ' Cancel arrives by reference and reaches the controller as the same variable.
        Controlador.Form_Unload(Cancel)
    End Sub
    Private Sub mskcdAgencia_Leave() Handles mskcdAgencia.Leave
        ' Leave for the agency, bank and level fields pairs with the ButtonClick handlers above.
        Controlador.mskcdAgencia_Leave()
    End Sub
    Private Sub mskcdBanco_Leave() Handles mskcdBanco.Leave
        Controlador.mskcdBanco_Leave()
    End Sub
    Private Sub mskcdNivel_Leave() Handles mskCdNivel.Leave
        Controlador.mskcdNivel_Leave()
    End Sub
    Private Sub mskDataPagamentoAte_Leave() Handles mskDataPagamentoAte.Leave
        Controlador.mskDataPagamentoAte_Leave()
    End Sub
    Private Sub mskDataPagamentoDe_Enter() Handles mskDataPagamentoDe.Enter
        ' Enter and Leave for the start date mirror those for the end date.
        Controlador.mskDataPagamentoDe_Enter()
    End Sub
    Private Sub mskDataPagamentoDe_Leave() Handles mskDataPagamentoDe.Leave
        Controlador.mskDataPagamentoDe_Leave()
    End Sub
    Private Sub mskDtCredito_Enter() Handles mskDtCredito.Enter
        ' The credit-date and end-credit-date fields both forward their focus pair.
        Controlador.mskDtCredito_Enter()
    End Sub
    Private Sub mskDtCredito_Leave() Handles mskDtCredito.Leave
        Controlador.mskDtCredito_Leave()
    End Sub
    Private Sub mskDtFimCredito_Enter() Handles mskDtFimCredito.Enter
        Controlador.mskDtFimCredito_Enter()
    End Sub
    Private Sub mskDtFimCredito_Leave() Handles mskDtFimCredito.Leave
        Controlador.mskDtFimCredito_Leave()
    End Sub
    Private Sub mskNrConvenioBandepe_Leave() Handles mskNrConvenioBandepe.Leave
        ' This field forwards only Leave.
        Controlador.mskNrConvenioBandepe_Leave()
    End Sub
    Private Sub optBruto_Leave() Handles optBruto.Leave
        ' The remaining option buttons forward only Leave.
        Controlador.optBruto_Leave()
    End Sub
    Private Sub optCancela_Leave() Handles optCancela.Leave
        Controlador.optCancela_Leave()
    End Sub
    Private Sub optLiquido_Leave() Handles optLiquido.Leave
        Controlador.optLiquido_Leave()
    End Sub
    Private Sub optNormal_Leave() Handles optNormal.Leave
        Controlador.optNormal_Leave()
    End Sub
    Private Sub optTeste_Leave() Handles optTeste.Leave
        Controlador.optTeste_Leave()
    End Sub
    Private Sub txtcdLancamento_Leave() Handles txtcdLancamento.Leave
        ' The text-box handlers from here on forward Leave, and some also forward Enter. None of
        ' them passes arguments.
        Controlador.txtcdLancamento_Leave()
    End Sub
    Private Sub txtcdOperacaoCCFilial_Leave() Handles txtcdOperacaoCCFilial.Leave
        Controlador.txtcdOperacaoCCFilial_Leave()
    End Sub
    Private Sub txtdsDocto_Leave() Handles txtdsDocto.Leave
        Controlador.txtdsDocto_Leave()
    End Sub
    Private Sub txtMotivoPagamento_Leave() Handles txtMotivoPagamento.Leave
        Controlador.txtMotivoPagamento_Leave()
    End Sub
    Private Sub txtNmChaveAtual_Leave() Handles txtNmChaveAtual.Leave
        Controlador.txtNmChaveAtual_Leave()
    End Sub
    Private Sub txtNmChaveFutura_Leave() Handles txtNmChaveFutura.Leave
        Controlador.txtNmChaveFutura_Leave()
    End Sub
    Private Sub txtNrAgenciadebito_Leave() Handles txtNrAgenciadebito.Leave
        Controlador.txtNrAgenciadebito_Leave()
    End Sub
    Private Sub txtNrAgenciaDebitoOBN_Leave() Handles txtNrAgenciaDebitoOBN.Leave
        Controlador.txtNrAgenciaDebitoOBN_Leave()
    End Sub
    Private Sub txtNrAgenciaOBN_Leave() Handles txtNrAgenciaOBN.Leave
        Controlador.txtNrAgenciaOBN_Leave()
    End Sub
    Private Sub txtnrArquivo_Enter() Handles txtnrArquivo.Enter
        ' txtnrArquivo and txtnrConvenio are the text boxes here that forward Enter as well as
        ' Leave.
        Controlador.txtnrArquivo_Enter()
    End Sub
    Private Sub txtnrArquivo_Leave() Handles txtnrArquivo.Leave
        Controlador.txtnrArquivo_Leave()
    End Sub
    Private Sub txtNrBancoDestino_Leave() Handles txtNrBancoDestino.Leave
        Controlador.txtNrBancoDestino_Leave()
    End Sub
    Private Sub txtNrContaDebito_Leave() Handles txtNrContaDebito.Leave
        Controlador.txtNrContaDebito_Leave()
    End Sub
    Private Sub txtNrContaOBN_Leave() Handles txtNrContaOBN.Leave
        Controlador.txtNrContaOBN_Leave()
    End Sub
    Private Sub txtNrContratoOBN_Leave() Handles txtNrContratoOBN.Leave
        Controlador.txtNrContratoOBN_Leave()
    End Sub
    Private Sub txtnrConvenio_Enter() Handles txtnrConvenio.Enter
        Controlador.txtnrConvenio_Enter()
    End Sub
    Private Sub txtnrConvenio_Leave() Handles txtnrConvenio.Leave
        Controlador.txtnrConvenio_Leave()
    End Sub
    Private Sub txtNrOBOBN_Leave() Handles txtNrOBOBN.Leave
        Controlador.txtNrOBOBN_Leave()
    End Sub
    Private Sub txtNrRemessa_Leave() Handles txtNrRemessa.Leave
        Controlador.txtNrRemessa_Leave()
    End Sub
    Private Sub txtNrRemessaOBN_Leave() Handles txtNrRemessaOBN.Leave
        Controlador.txtNrRemessaOBN_Leave()
    End Sub
    Private Sub txtNrREOBN_Leave() Handles txtNrREOBN.Leave
        Controlador.txtNrREOBN_Leave()
    End Sub
    Private Sub txtNrSetor_Leave() Handles txtNrSetor.Leave
        Controlador.txtNrSetor_Leave()
    End Sub
    Private Sub txtVlFaixaAte_Enter() Handles txtVlFaixaAte.Enter
        ' The value-range boxes forward Enter, KeyDown and Leave.
        Controlador.txtVlFaixaAte_Enter()
    End Sub
    Private Sub txtVlFaixaAte_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlFaixaAte.KeyDown
        ' KeyCode and Shift come in by reference and are handed on as the same variables. Whether
        ' the controller can change or clear the key depends on how its own method declares them.
        Controlador.txtVlFaixaAte_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub txtVlFaixaAte_Leave() Handles txtVlFaixaAte.Leave
        Controlador.txtVlFaixaAte_Leave()
    End Sub
    Private Sub txtVlFaixaDe_Enter() Handles txtVlFaixaDe.Enter
        Controlador.txtVlFaixaDe_Enter()
    End Sub
    Private Sub txtVlFaixaDe_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlFaixaDe.KeyDown
        ' Same forwarding as the upper-bound box, for the lower bound.
        Controlador.txtVlFaixaDe_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub txtVlFaixaDe_Leave() Handles txtVlFaixaDe.Leave
        Controlador.txtVlFaixaDe_Leave()
    End Sub
    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing
        ' NextTab and Cancel are passed on by reference. The controller sees the tab about to
        ' open, and a value it writes reaches the tab control only if its own parameters are ByRef
        ' too.
        Controlador.picTabs_Changing(NextTab, Cancel)
    End Sub
    Private Sub txtNmArquivo_001_ButtonClick() Handles txtNmArquivo_001.ButtonClick
        ' Each of the three file-name fields forwards its button press to its own controller
        ' method.
        Controlador.txtNmArquivo_001_ButtonClick()
    End Sub
    Private Sub txtNmArquivo_002_ButtonClick() Handles txtNmArquivo_002.ButtonClick
        Controlador.txtNmArquivo_002_ButtonClick()
    End Sub
    Private Sub txtNmArquivo_003_ButtonClick() Handles txtNmArquivo_003.ButtonClick
        Controlador.txtNmArquivo_003_ButtonClick()
    End Sub
    Private Sub txtNmArquivo_001_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNmArquivo_001.Enter
        ' Unlike most handlers here, these three Enter handlers take the standard sender and
        ' EventArgs pair and pass both on unchanged.
        Controlador.txtNmArquivo_001_Enter(sender, e)
    End Sub
    Private Sub txtNmArquivo_002_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNmArquivo_002.Enter
        Controlador.txtNmArquivo_002_Enter(sender, e)
    End Sub
    Private Sub txtNmArquivo_003_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNmArquivo_003.Enter
        Controlador.txtNmArquivo_003_Enter(sender, e)
    End Sub
    '* --> Code added for SUControls support
    Private Sub txtNmArquivo_001_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNmArquivo_001.Leave
        ' The Leave handlers for the file-name fields also pass sender and e through, matching the
        ' Enter handlers above.
        Controlador.txtNmArquivo_001_Leave(sender, e)
    End Sub
    Private Sub txtNmArquivo_002_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNmArquivo_002.Leave
        Controlador.txtNmArquivo_002_Leave(sender, e)
    End Sub
    Private Sub txtNmArquivo_003_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNmArquivo_003.Leave
        Controlador.txtNmArquivo_003_Leave(sender, e)
    End Sub
    '* --> Code added for SUControls support

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' DebuggerNonUserCode makes the debugger step over this method. It releases the designer's
    ''' components container during explicit disposal.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if releasing components throws, so the base
        ' form's own cleanup still happens.
        Try
            ' disposing is False when the call comes from a finalizer, and then components is left
            ' alone. The Nothing check covers a form whose designer created no container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base class always receives the same disposing flag this method was given.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
