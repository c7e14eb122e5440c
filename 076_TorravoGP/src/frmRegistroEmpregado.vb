' Employee-registration form that holds no logic of its own: each control or form event it handles
' is passed straight on to the clrRegistroEmpregado method of the same name, with the same
' arguments. The controller is built lazily by the Controlador property on first access. That
' property calls CriaAssociaControlador, which constructs the controller with the form and hands
' it references to the form's controls, then caches it so every later event reaches the same
' instance and whatever state it keeps. Arguments declared ByRef, such as Cancel flags, key codes,
' tab indexes and grid cell colors, are forwarded ByRef, so values the controller writes back
' reach the code that raised the event. Whichever handler fires first pays for building the
' controller.
Partial Public Class frmRegistroEmpregado
    Inherits Torravo.GP.frmBase
    Implements SULibrary.ISUFormControlado(Of clrRegistroEmpregado)

    ''' <summary>
    ''' Every handler in this class reaches the controller only through this property. It never
    ''' returns Nothing, because when no instance is cached one is created before returning.
    ''' </summary>
    Public ReadOnly Property Controlador As clrRegistroEmpregado Implements SULibrary.ISUFormControlado(Of clrRegistroEmpregado).Controlador
        Get
            ' A controller is built here only when none is cached yet. That happens on the first
            ' access, from whichever form or control event fires first.
            If glfControlador Is Nothing Then
                ' Storing the new instance is what makes the controller shared. Without this
                ' assignment each access would construct a fresh controller, and anything recorded
                ' during one event would be lost by the next.
                glfControlador = CriaAssociaControlador()
            End If

            ' After the first access this returns the same cached instance every time. Whatever
            ' the controller recorded while handling a Leave or Click event is therefore still
            ' present when, for example, sbbButtonBar_Grava runs.
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Public and uncached: each direct call builds a new controller bound to this form, separate
    ''' from the one in glfControlador. A controller obtained this way is never the one the event
    ''' handlers below talk to.
    ''' </summary>
    Public Overloads Function CriaAssociaControlador() As clrRegistroEmpregado Implements ISUFormControlado(Of clrRegistroEmpregado).CriaAssociaControlador
        ' Object-initializer assignments run only after New(Me) returns, so the controller's
        ' constructor can use the form but none of these members, which are still unset at that
        ' point. Each entry passes a reference to the live control rather than a snapshot, so the
        ' controller reads and changes the controls the user sees. A control the controller must
        ' touch has to be listed here, since this initializer is where it receives its control
        ' references; frmOrigem is handed over the same way.
        Return New clrRegistroEmpregado(Me) With {.cbonatEstagio = cbonatEstagio, .cbonivEstagio = cbonivEstagio, .mskareaEstagio = mskareaEstagio, .SSTab1 = SSTab1, .mskdtPrevistaTerminoEstagio = mskdtPrevistaTerminoEstagio, .mskInstEnsino = mskInstEnsino, .mskCdVinculoEmpregaticio = mskCdVinculoEmpregaticio, .mskSqContrato = mskSqContrato, .sbbButtonBar = sbbButtonBar, .trgProcessoJudicial = trgProcessoJudicial, .mskDtAdmissao = mskDtAdmissao, .msknrProcessoJudicialAdmissao = msknrProcessoJudicialAdmissao, .mskEntEducativa = mskEntEducativa, .cboSituacaoFuncional = cboSituacaoFuncional, .cboindAdmissao = cboindAdmissao, .mskDtRescisao = mskDtRescisao, .cbocdNaturezaAtividade = cbocdNaturezaAtividade, .mksnrApoliceSeguroEstagio = mksnrApoliceSeguroEstagio, .mskvlBolsaEstagio = mskvlBolsaEstagio, .mskAgenteIntegracao = mskAgenteIntegracao, .mskSupervisorEstagio = mskSupervisorEstagio, .mskNrProcessoAdmissaoContrato = mskNrProcessoAdmissaoContrato, .cbotpContr = cbotpContr, .mskdtFimContrato = mskdtFimContrato, .chkinClauAssec = chkinClauAssec, .mskObjDetContr = mskObjDetContr, .cmdExameTox = cmdExameTox, .mskCdMatricula = mskCdMatricula, .TxtNmFuncionario = TxtNmFuncionario, .mskcdAgenteNocivo = mskcdAgenteNocivo, .mskCdLocal = mskCdLocal, .mskCdCargo = mskCdCargo, .msksqVaga = msksqVaga, .mskcdMatriculaCopia = mskcdMatriculaCopia, .trgIndicadorFuncional = trgIndicadorFuncional, .msknrNivelCargo = msknrNivelCargo, .mskcdEstruturaSalarial = mskcdEstruturaSalarial, .frmOrigem = frmOrigem, .mskcdEntidade = mskcdEntidade, .mskcdMatriculaTit = mskcdMatriculaTit, .msksqContratoTit = msksqContratoTit, .mskcdVerbaSalario = mskcdVerbaSalario, .mskcdCargoOrigem = mskcdCargoOrigem, .txtObsAposent = txtObsAposent, .cmdAtoLegal_004 = cmdAtoLegal_004, .mskDtAposentadoria = mskDtAposentadoria, .mskDtRecIncapacidade = mskDtRecIncapacidade, .mskcdTipoAposentadoria = mskcdTipoAposentadoria, .trgMolestia = trgMolestia, .Frame8 = Frame8, .cboTipoReabilitacao = cboTipoReabilitacao, .cboTpPagamento = cboTpPagamento, .chkConcursado = chkConcursado, .mskDtConcurso = mskDtConcurso, .chkExibeHistFundos = chkExibeHistFundos, .chkinContribuiFundoPrev = chkinContribuiFundoPrev, .chkGeraNrFichaRegistro = chkGeraNrFichaRegistro, .txtNrFichaRegistro = txtNrFichaRegistro, .mskCdFilial = mskCdFilial, .chkIn13Sal = chkIn13Sal, .ocxdtInicioPeriodo13s = ocxdtInicioPeriodo13s, .Frame6 = Frame6, .chkin14Sal = chkin14Sal, .chkInCartaoPonto = chkInCartaoPonto, .txtSqCartaoPonto = txtSqCartaoPonto, .ChkParticipaCIPA = ChkParticipaCIPA, .chkinConcedeAdtoSalario = chkinConcedeAdtoSalario, .txtPcAdiantSalario = txtPcAdiantSalario, .chkInFerias = chkInFerias, .mskCdTipoFerias = mskCdTipoFerias, .mskDtUltPerFerGoz = mskDtUltPerFerGoz, .chkInIR = chkInIR, .chkInRais = chkInRais, .TxtDsCargoCipa = TxtDsCargoCipa, .chkSuspendeCargo = chkSuspendeCargo, .chkSuspendeFaixa = chkSuspendeFaixa, .cboinfoCota = cboinfoCota, .trgConcurso = trgConcurso, .mskCdDigito = mskCdDigito, .mskCdFaixaSal = mskCdFaixaSal, .mskcdGrupoFaixaSalarial = mskcdGrupoFaixaSalarial, .mskCdFaixaSalLimite = mskCdFaixaSalLimite, .mskcdMatriculaSubsCopia = mskcdMatriculaSubsCopia, .msksqContSubsCopia = msksqContSubsCopia, .mskdsSalarioVariavel = mskdsSalarioVariavel, .mskdtAdmissaoCopia = mskdtAdmissaoCopia, .cmdCancelCopia = cmdCancelCopia, .mskdtFimMovimentoCopia = mskdtFimMovimentoCopia, .mskdtFimSuplementar = mskdtFimSuplementar, .mskdtNomeacao = mskdtNomeacao, .lbltpRegimeContrato = lbltpRegimeContrato, .mskInicioHistoricoCargo = mskInicioHistoricoCargo, .mskInicioHistoricoFaixa = mskInicioHistoricoFaixa, .mskInicioHistoricoNivel = mskInicioHistoricoNivel, .mskDataHistorico = mskDataHistorico, .msksqContCopia = msksqContCopia, .mskcdDigitoCopia = mskcdDigitoCopia, .cmdAtoLegal_000 = cmdAtoLegal_000, .cmdAtoLegal_001 = cmdAtoLegal_001, .cmdAtoLegal_002 = cmdAtoLegal_002, .cmdAtoLegal_003 = cmdAtoLegal_003, .cmdAtoLegal_005 = cmdAtoLegal_005, .mskCdAdmissao = mskCdAdmissao, .mskCdTipoDesligamento = mskCdTipoDesligamento, .txtnrInscricaoConcurso = txtnrInscricaoConcurso, .txtnrConcurso = txtnrConcurso, .panCopia = panCopia, .MskCdEscalaRepouso = MskCdEscalaRepouso, .mskCdEscalaTrabalho = mskCdEscalaTrabalho, .lstDadosPessoa = lstDadosPessoa, .mskcdTipoCargoEmprego = mskcdTipoCargoEmprego, .mskcdSituacaoContrato = mskcdSituacaoContrato, .Frame2 = Frame2, .trgFundoPrevidencia = trgFundoPrevidencia, .Frame3 = Frame3, .Frame4 = Frame4, .TxtDsDescansoRemunerado = TxtDsDescansoRemunerado, .Frame5 = Frame5, .TxtPcInsalubridade = TxtPcInsalubridade, .txtAnosAposent = txtAnosAposent, .mskCdSindicato = mskCdSindicato, .trgBancos = trgBancos, .Frame7 = Frame7, .txtcdFuncaoCargo = txtcdFuncaoCargo, .lstTabela = lstTabela, .trgTabela = trgTabela, .mskcdGrupoFuncional = mskcdGrupoFuncional, .mskcdHorario = mskcdHorario, .mskcdTurno = mskcdTurno, .mskcdLocalCCheque = mskcdLocalCCheque, .mskCdMotivoAlteracao = mskCdMotivoAlteracao, .mskcdTabelaIRRF = mskcdTabelaIRRF, .mskDtOpcaoFgts = mskDtOpcaoFgts, .mskdtPosseCargo = mskdtPosseCargo, .mskdtCalcRescisao = mskdtCalcRescisao, .MskDtUltimoExame = MskDtUltimoExame, .mskDtProximoExame = mskDtProximoExame, .TxtPcSat = TxtPcSat, .TxtPcPericulosidade = TxtPcPericulosidade, .chkInFolhaPonto = chkInFolhaPonto, .mskNrCI = mskNrCI, .lstLotacao = lstLotacao, .cmdIndicadorFuncional = cmdIndicadorFuncional, .cmdLivres = cmdLivres, .cmdOKCopia = cmdOKCopia, .cboContrSindical = cboContrSindical, .imgFuncionario2 = imgFuncionario2, .ImagemVulto = ImagemVulto, .chkinContribuiINSS = chkinContribuiINSS, .chkPossuiBenSegDes = chkPossuiBenSegDes, .chkPossuiAcaoFiscal = chkPossuiAcaoFiscal, .txtDsConselhoRegional = txtDsConselhoRegional, .mskdtInicioCipa = mskdtInicioCipa, .mskdtFimCipa = mskdtFimCipa, .chkPagaDiaDesligamento = chkPagaDiaDesligamento, .mskDtInclusao = mskDtInclusao, .lblCdCBO = lblCdCBO, .lblCdGrupoCBO = lblCdGrupoCBO, .lblDsCBOCargo = lblDsCBOCargo, .lbldsCedencia = lbldsCedencia, .lbldsLocalContabil = lbldsLocalContabil, .lblHorasMensalTrabalho = lblHorasMensalTrabalho, .lblnrHorasNoturnasMesTrab = lblnrHorasNoturnasMesTrab, .lblnrHorasExcedeMesTrab = lblnrHorasExcedeMesTrab, .lblnrHorasExcNoturnasMesTrab = lblnrHorasExcNoturnasMesTrab, .lblHorasMensalRepouso = lblHorasMensalRepouso, .lblnrHorasNoturnasMesRep = lblnrHorasNoturnasMesRep, .lblnrHorasExcedeMesRep = lblnrHorasExcedeMesRep, .lblnrHorasExcNoturnasMesRep = lblnrHorasExcNoturnasMesRep, .lbldsFuncao = lbldsFuncao, .mskDataInicioCedido = mskDataInicioCedido, .mskDataFimCedido = mskDataFimCedido, .lbldsFuncaoCargoMov = lbldsFuncaoCargoMov, .mskDataInicioFuncao = mskDataInicioFuncao, .mskDataFimFuncao = mskDataFimFuncao, .lblMatriculaEsocialBanco = lblMatriculaEsocialBanco, .lbltpINSS = lbltpINSS, .lblCCusto = lblCCusto, .lblVlrFaixaSalarial = lblVlrFaixaSalarial, .fraProcessoJudicial = fraProcessoJudicial, .lblSuspensaoProgressaoFaixaSalarial = lblSuspensaoProgressaoFaixaSalarial, .lblSiglaFaixaSalarial = lblSiglaFaixaSalarial, .lblSiglaFaixaSalarialLimite = lblSiglaFaixaSalarialLimite, .lblMatriculaEsocial = lblMatriculaEsocial, .cmdConsultaSequenciaVaga = cmdConsultaSequenciaVaga, .BotaoGambiarraTabAssist = BotaoGambiarraTabAssist, .SuTabAssist12 = SuTabAssist12, .btnAdicionarLocal = btnAdicionarLocal, .cmbAbonoPermancencia = cmbAbonoPermancencia, .cmbPossuiIncapacidade = cmbPossuiIncapacidade, .cmbOptanteRemunCargo = cmbOptanteRemunCargo, .lblOptanteRemunCargo = lblOptanteRemunCargo, .dtaInicioAbonoPermancencia = dtaInicioAbonoPermancencia}
    End Function

    ''' <summary>
    ''' Declared without the sender and e that Leave supplies. VB's relaxed delegate conversion lets
    ''' Handles bind such a signature, and nothing about the event is passed on.
    ''' </summary>
    Private Sub cbocdNaturezaAtividade_Leave() Handles cbocdNaturezaAtividade.Leave
        Controlador.cbocdNaturezaAtividade_Leave()
    End Sub

    Private Sub cboindAdmissao_Leave(sender As System.Object, e As System.EventArgs) Handles cboindAdmissao.Leave
        Controlador.cboindAdmissao_Leave()
    End Sub

    Private Sub cboindAdmissao_Leave() Handles cboindAdmissao.Leave
        Controlador.cboindAdmissao_Leave()
    End Sub

    ''' <summary>
    ''' Both internship combos, nature and level, forward only Leave. The controller is told when
    ''' focus moves off them, and this form gives it no selection event for either.
    ''' </summary>
    Private Sub cbonatEstagio_Leave() Handles cbonatEstagio.Leave
        Controlador.cbonatEstagio_Leave()
    End Sub

    Private Sub cbonivEstagio_Leave() Handles cbonivEstagio.Leave
        Controlador.cbonivEstagio_Leave()
    End Sub

    ''' <summary>
    ''' Forwarded on Leave only; no Click handler exists here for cbotpContr.
    ''' </summary>
    Private Sub cbotpContr_Leave() Handles cbotpContr.Leave
        Controlador.cbotpContr_Leave()
    End Sub


    ''' <summary>
    ''' Nothing about the click is passed on. The controller sees the button only through the
    ''' cmdExameTox reference set in CriaAssociaControlador.
    ''' </summary>
    Private Sub cmdExameTox_Click() Handles cmdExameTox.Click
        Controlador.cmdExameTox_Click()
    End Sub

    '------------------------------------------------------------------------
    'Evento: Form_Paint
    'Data: 23/08/2005
    'Spect LOG30163
    '------------------------------------------------------------------------
    Private Sub Form_Paint() Handles Me.Paint
        ' Paint is raised on every repaint, so whatever the controller does in Form_Paint repeats
        ' each time part of the form is redrawn. The paint arguments are dropped by the
        ' parameterless signature.
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' cboSituacaoFuncional forwards both Click and Leave. One edit can therefore produce two
    ''' controller calls: one when the item is clicked and one when focus departs.
    ''' </summary>
    Private Sub cboSituacaoFuncional_Click() Handles cboSituacaoFuncional.Click
        Controlador.cboSituacaoFuncional_Click()
    End Sub

    Private Sub cboSituacaoFuncional_Leave() Handles cboSituacaoFuncional.Leave
        Controlador.cboSituacaoFuncional_Leave()
    End Sub

    Private Sub cboTipoReabilitacao_Leave() Handles cboTipoReabilitacao.Leave
        Controlador.cboTipoReabilitacao_Leave()
    End Sub


    Private Sub cboTpPagamento_Leave() Handles cboTpPagamento.Leave
        Controlador.cboTpPagamento_Leave()
    End Sub


    ''' <summary>
    ''' For chkConcursado the Click call arrives while focus is still on the box, and the Leave call
    ''' only when the user moves on. The controller receives both.
    ''' </summary>
    Private Sub chkConcursado_Click() Handles chkConcursado.Click
        Controlador.chkConcursado_Click()
    End Sub

    Private Sub chkConcursado_Leave() Handles chkConcursado.Leave
        Controlador.chkConcursado_Leave()
    End Sub

    ''' <summary>
    ''' Same Click plus Leave pairing as chkConcursado, here for the box that toggles the
    ''' fund-history display.
    ''' </summary>
    Private Sub chkExibeHistFundos_Click() Handles chkExibeHistFundos.Click
        Controlador.chkExibeHistFundos_Click()
    End Sub

    Private Sub chkExibeHistFundos_Leave() Handles chkExibeHistFundos.Leave
        Controlador.chkExibeHistFundos_Leave()
    End Sub

    ''' <summary>
    ''' Only Leave is forwarded, so toggling this box reaches the controller only once focus moves
    ''' elsewhere.
    ''' </summary>
    Private Sub chkGeraNrFichaRegistro_Leave() Handles chkGeraNrFichaRegistro.Leave
        Controlador.chkGeraNrFichaRegistro_Leave()
    End Sub


    ''' <summary>
    ''' Click and Leave of chkIn13Sal, together with Enter and Leave of ocxdtInicioPeriodo13s
    ''' further down, all reach the same controller, which also holds references to both controls.
    ''' </summary>
    Private Sub chkIn13Sal_Click() Handles chkIn13Sal.Click
        Controlador.chkIn13Sal_Click()
    End Sub

    Private Sub chkIn13Sal_Leave() Handles chkIn13Sal.Leave
        Controlador.chkIn13Sal_Leave()
    End Sub

    Private Sub chkin14Sal_Leave() Handles chkin14Sal.Leave
        Controlador.chkin14Sal_Leave()
    End Sub

    ''' <summary>
    ''' The controller also holds txtSqCartaoPonto, but this form forwards no event of that text
    ''' box; only this check box's Click and Leave arrive.
    ''' </summary>
    Private Sub chkInCartaoPonto_Click() Handles chkInCartaoPonto.Click
        Controlador.chkInCartaoPonto_Click()
    End Sub

    Private Sub chkInCartaoPonto_Leave() Handles chkInCartaoPonto.Leave
        Controlador.chkInCartaoPonto_Leave()
    End Sub

    ''' <summary>
    ''' Same arrangement for the salary-advance box: txtPcAdiantSalario is handed to the controller,
    ''' but only this check box's events are forwarded.
    ''' </summary>
    Private Sub chkinConcedeAdtoSalario_Click() Handles chkinConcedeAdtoSalario.Click
        Controlador.chkinConcedeAdtoSalario_Click()
    End Sub

    Private Sub chkinConcedeAdtoSalario_Leave() Handles chkinConcedeAdtoSalario.Leave
        Controlador.chkinConcedeAdtoSalario_Leave()
    End Sub

    ''' <summary>
    ''' Click and Leave of chkInFerias; mskCdTipoFerias has its own Enter, Leave and ButtonClick
    ''' handlers further down.
    ''' </summary>
    Private Sub chkInFerias_Click() Handles chkInFerias.Click
        Controlador.chkInFerias_Click()
    End Sub

    Private Sub chkInFerias_Leave() Handles chkInFerias.Leave
        Controlador.chkInFerias_Leave()
    End Sub

    ''' <summary>
    ''' chkInIR and chkInRais forward Leave only.
    ''' </summary>
    Private Sub chkInIR_Leave() Handles chkInIR.Leave
        Controlador.chkInIR_Leave()
    End Sub

    Private Sub chkInRais_Leave() Handles chkInRais.Leave
        Controlador.chkInRais_Leave()
    End Sub

    ''' <summary>
    ''' The capitalised handler name makes no difference; VB matches identifiers without regard to
    ''' case.
    ''' </summary>
    Private Sub ChkParticipaCIPA_Click() Handles ChkParticipaCIPA.Click
        Controlador.ChkParticipaCIPA_Click()
    End Sub

    Private Sub ChkParticipaCIPA_Leave() Handles ChkParticipaCIPA.Leave
        Controlador.ChkParticipaCIPA_Leave()
    End Sub

    ''' <summary>
    ''' The two suspension boxes, for cargo and for salary range, forward Leave only.
    ''' </summary>
    Private Sub chkSuspendeCargo_Leave() Handles chkSuspendeCargo.Leave
        Controlador.chkSuspendeCargo_Leave()
    End Sub

    Private Sub chkSuspendeFaixa_Leave() Handles chkSuspendeFaixa.Leave
        Controlador.chkSuspendeFaixa_Leave()
    End Sub


    '------------------------------------------------------------------------
    'Evento: Form_Activate
    'Data: 09/04/2012
    'Spect LOG30163
    '------------------------------------------------------------------------
    Private Sub Form_Activate() Handles Me.Activate
        ' Like every handler here it goes through Controlador, so the controller exists at this
        ' point whichever form event fired first.
        Controlador.Form_Activate()
    End Sub

    Private Sub cboinfoCota_Leave() Handles cboinfoCota.Leave
        Controlador.cboinfoCota_Leave()
    End Sub

    ''' <summary>
    ''' The handler keeps the control's mks prefix as it stands; the Handles clause, not the method
    ''' name, is what binds it to the event.
    ''' </summary>
    Private Sub mksnrApoliceSeguroEstagio_Leave() Handles mksnrApoliceSeguroEstagio.Leave
        Controlador.mksnrApoliceSeguroEstagio_Leave()
    End Sub

    Private Sub mskareaEstagio_Leave() Handles mskareaEstagio.Leave
        Controlador.mskareaEstagio_Leave()
    End Sub

    ''' <summary>
    ''' ButtonClick and Leave are separate events of mskcdCargoOrigem, and each is forwarded with no
    ''' arguments.
    ''' </summary>
    Private Sub mskcdCargoOrigem_ButtonClick() Handles mskcdCargoOrigem.ButtonClick
        Controlador.mskcdCargoOrigem_ButtonClick()
    End Sub

    Private Sub mskcdCargoOrigem_Leave() Handles mskcdCargoOrigem.Leave
        Controlador.mskcdCargoOrigem_Leave()
    End Sub

    ''' <summary>
    ''' This field's Enter handler sits further down as mskCdMatriculaCopia_Enter; the difference in
    ''' case does not matter to VB.
    ''' </summary>
    Private Sub mskcdMatriculaCopia_Leave() Handles mskcdMatriculaCopia.Leave
        Controlador.mskcdMatriculaCopia_Leave()
    End Sub

    ''' <summary>
    ''' Cancel and UnloadMode are ByRef here and ByRef into the controller. Any value the controller
    ''' assigns to them is what the raiser of QueryUnload reads once this handler returns.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short) Handles Me.QueryUnload
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub

    ''' <summary>
    ''' Lookup buttons for the salary range and its limit; the matching Leave handlers are near the
    ''' end of the class.
    ''' </summary>
    Private Sub mskCdFaixaSal_ButtonClick() Handles mskCdFaixaSal.ButtonClick
        Controlador.mskCdFaixaSal_ButtonClick()
    End Sub

    Private Sub mskCdFaixaSalLimite_ButtonClick() Handles mskCdFaixaSalLimite.ButtonClick
        Controlador.mskCdFaixaSalLimite_ButtonClick()
    End Sub

    ''' <summary>
    ''' mskcdMatriculaSubsCopia forwards four events: ButtonClick, Enter, KeyPress and Leave. The
    ''' controller is involved from focus arrival through each keystroke to focus loss.
    ''' </summary>
    Private Sub mskcdMatriculaSubsCopia_ButtonClick() Handles mskcdMatriculaSubsCopia.ButtonClick
        Controlador.mskcdMatriculaSubsCopia_ButtonClick()
    End Sub

    Private Sub mskcdMatriculaSubsCopia_Enter() Handles mskcdMatriculaSubsCopia.Enter
        Controlador.mskcdMatriculaSubsCopia_Enter()
    End Sub

    ''' <summary>
    ''' KeyAscii is passed ByRef end to end. If the controller changes it from 97 to 65, then 65 is
    ''' what the control reads back after this returns.
    ''' </summary>
    Private Sub mskcdMatriculaSubsCopia_KeyPress(ByRef KeyAscii As Short) Handles mskcdMatriculaSubsCopia.KeyPress
        Controlador.mskcdMatriculaSubsCopia_KeyPress(KeyAscii)
    End Sub

    Private Sub mskcdMatriculaSubsCopia_Leave() Handles mskcdMatriculaSubsCopia.Leave
        Controlador.mskcdMatriculaSubsCopia_Leave()
    End Sub

    ''' <summary>
    ''' Same ByRef pass-through of KeyAscii; the Leave of this field is forwarded separately further
    ''' down.
    ''' </summary>
    Private Sub mskcdMatriculaTit_KeyPress(ByRef KeyAscii As Short) Handles mskcdMatriculaTit.KeyPress
        Controlador.mskcdMatriculaTit_KeyPress(KeyAscii)
    End Sub

    ''' <summary>
    ''' Leave of the variable-salary field, forwarded with no arguments.
    ''' </summary>
    Private Sub mskdsSalarioVariavel_Leave() Handles mskdsSalarioVariavel.Leave
        Controlador.mskdsSalarioVariavel_Leave()
    End Sub

    ''' <summary>
    ''' Leave of the Copia date fields, which belong with the other Copia controls and with
    ''' cmdOKCopia and cmdCancelCopia handed to the controller.
    ''' </summary>
    Private Sub mskdtAdmissaoCopia_Leave() Handles mskdtAdmissaoCopia.Leave
        Controlador.mskdtAdmissaoCopia_Leave()
    End Sub

    Private Sub mskdtFimMovimentoCopia_Leave() Handles mskdtFimMovimentoCopia.Leave
        Controlador.mskdtFimMovimentoCopia_Leave()
    End Sub

    Private Sub mskdtFimSuplementar_Leave() Handles mskdtFimSuplementar.Leave
        Controlador.mskdtFimSuplementar_Leave()
    End Sub

    ''' <summary>
    ''' mskdtNomeacao forwards both its ButtonClick and its Leave.
    ''' </summary>
    Private Sub mskdtNomeacao_ButtonClick() Handles mskdtNomeacao.ButtonClick
        Controlador.mskdtNomeacao_ButtonClick()
    End Sub

    Private Sub mskdtNomeacao_Leave() Handles mskdtNomeacao.Leave
        Controlador.mskdtNomeacao_Leave()
    End Sub

    ''' <summary>
    ''' The expected internship end date forwards ButtonClick and Leave, as do the internship fields
    ''' that follow.
    ''' </summary>
    Private Sub mskdtPrevistaTerminoEstagio_ButtonClick() Handles mskdtPrevistaTerminoEstagio.ButtonClick
        Controlador.mskdtPrevistaTerminoEstagio_ButtonClick()
    End Sub

    Private Sub mskdtPrevistaTerminoEstagio_Leave() Handles mskdtPrevistaTerminoEstagio.Leave
        Controlador.mskdtPrevistaTerminoEstagio_Leave()
    End Sub

    ''' <summary>
    ''' ButtonClick plus Leave pairing, shared with mskInstEnsino, mskAgenteIntegracao and
    ''' mskSupervisorEstagio below.
    ''' </summary>
    Private Sub mskEntEducativa_ButtonClick() Handles mskEntEducativa.ButtonClick
        Controlador.mskEntEducativa_ButtonClick()
    End Sub


    Private Sub mskEntEducativa_Leave() Handles mskEntEducativa.Leave
        Controlador.mskEntEducativa_Leave()
    End Sub

    ''' <summary>
    ''' The three history start-date fields, for cargo, range and level, each forward Enter and
    ''' Leave. The controller is told both when editing of the field begins and when it ends.
    ''' </summary>
    Private Sub mskInicioHistoricoCargo_Enter() Handles mskInicioHistoricoCargo.Enter
        Controlador.mskInicioHistoricoCargo_Enter()
    End Sub

    Private Sub mskInicioHistoricoCargo_Leave() Handles mskInicioHistoricoCargo.Leave
        Controlador.mskInicioHistoricoCargo_Leave()
    End Sub


    Private Sub mskInicioHistoricoFaixa_Enter() Handles mskInicioHistoricoFaixa.Enter
        Controlador.mskInicioHistoricoFaixa_Enter()
    End Sub

    Private Sub mskInicioHistoricoFaixa_Leave() Handles mskInicioHistoricoFaixa.Leave
        Controlador.mskInicioHistoricoFaixa_Leave()
    End Sub

    Private Sub mskInicioHistoricoNivel_Enter() Handles mskInicioHistoricoNivel.Enter
        Controlador.mskInicioHistoricoNivel_Enter()
    End Sub

    Private Sub mskInicioHistoricoNivel_Leave() Handles mskInicioHistoricoNivel.Leave
        ' Written in lower case, this still resolves to the Controlador property because VB
        ' identifiers are case-insensitive, so it uses the same cached controller.
        controlador.mskInicioHistoricoNivel_Leave()
    End Sub

    Private Sub mskInstEnsino_ButtonClick() Handles mskInstEnsino.ButtonClick
        Controlador.mskInstEnsino_ButtonClick()
    End Sub

    Private Sub mskInstEnsino_Leave() Handles mskInstEnsino.Leave
        Controlador.mskInstEnsino_Leave()
    End Sub

    Private Sub mskAgenteIntegracao_ButtonClick() Handles mskAgenteIntegracao.ButtonClick
        Controlador.mskAgenteIntegracao_ButtonClick()
    End Sub


    Private Sub mskAgenteIntegracao_Leave() Handles mskAgenteIntegracao.Leave
        Controlador.mskAgenteIntegracao_Leave()
    End Sub


    ''' <summary>
    ''' Leave only; the field has no ButtonClick handler here.
    ''' </summary>
    Private Sub mskObjDetContr_Leave() Handles mskObjDetContr.Leave
        Controlador.mskObjDetContr_Leave()
    End Sub

    Private Sub mskSupervisorEstagio_ButtonClick() Handles mskSupervisorEstagio.ButtonClick
        Controlador.mskSupervisorEstagio_ButtonClick()
    End Sub

    Private Sub mskSupervisorEstagio_Leave() Handles mskSupervisorEstagio.Leave
        Controlador.mskSupervisorEstagio_Leave()
    End Sub


    ''' <summary>
    ''' Level-of-cargo field: ButtonClick and Leave.
    ''' </summary>
    Private Sub msknrNivelCargo_ButtonClick() Handles msknrNivelCargo.ButtonClick
        Controlador.msknrNivelCargo_ButtonClick()
    End Sub

    Private Sub msknrNivelCargo_Leave() Handles msknrNivelCargo.Leave
        Controlador.msknrNivelCargo_Leave()
    End Sub

    ''' <summary>
    ''' Admission-process number: ButtonClick and Leave.
    ''' </summary>
    Private Sub mskNrProcessoAdmissaoContrato_ButtonClick() Handles mskNrProcessoAdmissaoContrato.ButtonClick
        Controlador.mskNrProcessoAdmissaoContrato_ButtonClick()
    End Sub

    Private Sub mskNrProcessoAdmissaoContrato_Leave() Handles mskNrProcessoAdmissaoContrato.Leave
        Controlador.mskNrProcessoAdmissaoContrato_Leave()
    End Sub

    ''' <summary>
    ''' The judicial-process admission field forwards ButtonClick and Leave; the trgProcessoJudicial
    ''' grid has its own handlers below.
    ''' </summary>
    Private Sub msknrProcessoJudicialAdmissao_ButtonClick() Handles msknrProcessoJudicialAdmissao.ButtonClick
        Controlador.msknrProcessoJudicialAdmissao_ButtonClick()
    End Sub

    Private Sub msknrProcessoJudicialAdmissao_Leave() Handles msknrProcessoJudicialAdmissao.Leave
        Controlador.msknrProcessoJudicialAdmissao_Leave()
    End Sub

    ''' <summary>
    ''' Leave only, like the other Copia fields above.
    ''' </summary>
    Private Sub msksqContCopia_Leave() Handles msksqContCopia.Leave
        Controlador.msksqContCopia_Leave()
    End Sub

    ''' <summary>
    ''' msksqContSubsCopia forwards ButtonClick, Enter, KeyDown and Leave.
    ''' </summary>
    Private Sub msksqContSubsCopia_ButtonClick() Handles msksqContSubsCopia.ButtonClick
        Controlador.msksqContSubsCopia_ButtonClick()
    End Sub

    Private Sub msksqContSubsCopia_Enter() Handles msksqContSubsCopia.Enter
        Controlador.msksqContSubsCopia_Enter()
    End Sub


    ''' <summary>
    ''' KeyCode and Shift are both ByRef all the way through, so values the controller writes into
    ''' either are returned to the control.
    ''' </summary>
    Private Sub msksqContSubsCopia_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles msksqContSubsCopia.KeyDown
        Controlador.msksqContSubsCopia_KeyDown(KeyCode, Shift)
    End Sub


    Private Sub msksqContSubsCopia_Leave() Handles msksqContSubsCopia.Leave
        Controlador.msksqContSubsCopia_Leave()
    End Sub

    ''' <summary>
    ''' Leave of the internship stipend field.
    ''' </summary>
    Private Sub mskvlBolsaEstagio_Leave() Handles mskvlBolsaEstagio.Leave
        Controlador.mskvlBolsaEstagio_Leave()
    End Sub

    ''' <summary>
    ''' Enter and Leave of the 13th-salary period start; chkIn13Sal above forwards its own Click and
    ''' Leave.
    ''' </summary>
    Private Sub ocxdtInicioPeriodo13s_Enter() Handles ocxdtInicioPeriodo13s.Enter
        Controlador.ocxdtInicioPeriodo13s_Enter()
    End Sub

    Private Sub ocxdtInicioPeriodo13s_Leave() Handles ocxdtInicioPeriodo13s.Leave
        Controlador.ocxdtInicioPeriodo13s_Leave()
    End Sub

    ''' <summary>
    ''' The string argument reaches the controller unchanged and by value, and any branching on it
    ''' happens there. Grava, Exclui and Limpa have dedicated handlers further down.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    ''' <summary>
    ''' Each of the six cmdAtoLegal buttons, _000 through _005, has its own handler and controller
    ''' method rather than a shared one. Another button following this pattern would need a handler
    ''' here, an entry in CriaAssociaControlador and a matching controller method.
    ''' </summary>
    Private Sub cmdAtoLegal_000_Click() Handles cmdAtoLegal_000.Click
        Controlador.cmdAtoLegal_000_Click()
    End Sub

    Private Sub cmdAtoLegal_001_Click() Handles cmdAtoLegal_001.Click
        Controlador.cmdAtoLegal_001_Click()
    End Sub

    Private Sub cmdAtoLegal_002_Click() Handles cmdAtoLegal_002.Click
        Controlador.cmdAtoLegal_002_Click()
    End Sub

    Private Sub cmdAtoLegal_003_Click() Handles cmdAtoLegal_003.Click
        Controlador.cmdAtoLegal_003_Click()
    End Sub

    Private Sub cmdAtoLegal_004_Click() Handles cmdAtoLegal_004.Click
        Controlador.cmdAtoLegal_004_Click()
    End Sub

    Private Sub cmdAtoLegal_005_Click() Handles cmdAtoLegal_005.Click
        Controlador.cmdAtoLegal_005_Click()
    End Sub

    ''' <summary>
    ''' Cancel button of the Copia group; its OK counterpart is cmdOkCopia_Click further down.
    ''' </summary>
    Private Sub cmdCancelCopia_Click() Handles cmdCancelCopia.Click
        Controlador.cmdCancelCopia_Click()
    End Sub

    ''' <summary>
    ''' The ButtonClick handlers from here on pass nothing but the event itself. The controller can
    ''' only read the field's content through the control reference it received in
    ''' CriaAssociaControlador.
    ''' </summary>
    Private Sub mskCdAdmissao_ButtonClick() Handles mskCdAdmissao.ButtonClick
        Controlador.mskCdAdmissao_ButtonClick()
    End Sub

    Private Sub mskcdAgenteNocivo_ButtonClick() Handles mskcdAgenteNocivo.ButtonClick
        Controlador.mskcdAgenteNocivo_ButtonClick()
    End Sub

    Private Sub mskCdCargo_ButtonClick() Handles mskCdCargo.ButtonClick
        Controlador.mskCdCargo_ButtonClick()
    End Sub


    Private Sub mskCdTipoFerias_ButtonClick() Handles mskCdTipoFerias.ButtonClick
        Controlador.mskCdTipoFerias_ButtonClick()
    End Sub

    Private Sub mskcdEntidade_ButtonClick() Handles mskcdEntidade.ButtonClick
        Controlador.mskcdEntidade_ButtonClick()
    End Sub

    Private Sub MskCdEscalaRepouso_ButtonClick() Handles MskCdEscalaRepouso.ButtonClick
        Controlador.MskCdEscalaRepouso_ButtonClick()
    End Sub

    Private Sub mskCdEscalaTrabalho_ButtonClick() Handles mskCdEscalaTrabalho.ButtonClick
        Controlador.mskCdEscalaTrabalho_ButtonClick()
    End Sub

    Private Sub mskcdEstruturaSalarial_ButtonClick() Handles mskcdEstruturaSalarial.ButtonClick
        Controlador.mskcdEstruturaSalarial_ButtonClick()
    End Sub

    Private Sub mskCdFilial_ButtonClick() Handles mskCdFilial.ButtonClick
        Controlador.mskCdFilial_ButtonClick()
    End Sub

    ''' <summary>
    ''' PreviousTab is ByRef in both calls, so the controller receives the index of the tab being
    ''' left, and any value it assigns goes back to SSTab1.
    ''' </summary>
    Private Sub SSTab1_Click(ByRef PreviousTab As Short) Handles SSTab1.Click
        Controlador.SSTab1_Click(PreviousTab)
    End Sub

    ''' <summary>
    ''' Raised for cells of trgBancos: Status, Split, Row and Col are by-value inputs, while
    ''' FgColor, BgColor and FontStyle are ByRef. For Row 2, Col 0, whatever BgColor the controller
    ''' assigns is the value handed back to the grid for that cell.
    ''' </summary>
    Private Sub trgBancos_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgBancos.FetchAttributes
        Controlador.trgBancos_FetchAttributes(Status, Split, Row, Col, FgColor, BgColor, FontStyle)
    End Sub


    ''' <summary>
    ''' The concurso grid forwards its cell button and both row events.
    ''' </summary>
    Private Sub trgConcurso_ButtonClick() Handles trgConcurso.ButtonClick
        Controlador.trgConcurso_ButtonClick()
    End Sub

    ''' <summary>
    ''' Row is passed by value, so the controller learns which row is being deleted but cannot
    ''' change that index for the grid.
    ''' </summary>
    Private Sub trgConcurso_RowDelete(ByVal Row As Integer) Handles trgConcurso.RowDelete
        Controlador.trgConcurso_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' Same by-value Row as RowDelete, here for the inserted row.
    ''' </summary>
    Private Sub trgConcurso_RowInsert(ByVal Row As Integer) Handles trgConcurso.RowInsert
        Controlador.trgConcurso_RowInsert(Row)
    End Sub

    Private Sub trgIndicadorFuncional_ButtonClick() Handles trgIndicadorFuncional.ButtonClick
        Controlador.trgIndicadorFuncional_ButtonClick()
    End Sub

    ''' <summary>
    ''' Same per-cell ByRef colour and font-style pattern as trgBancos_FetchAttributes, for
    ''' trgIndicadorFuncional.
    ''' </summary>
    Private Sub trgIndicadorFuncional_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgIndicadorFuncional.FetchAttributes
        Controlador.trgIndicadorFuncional_FetchAttributes(Status, Split, Row, Col, FgColor, BgColor, FontStyle)
    End Sub

    Private Sub trgIndicadorFuncional_Enter() Handles trgIndicadorFuncional.Enter
        Controlador.trgIndicadorFuncional_Enter()
    End Sub

    ''' <summary>
    ''' Handler name in lower case, bound to the grid's KeyPress; KeyAscii goes through ByRef as in
    ''' the other key handlers.
    ''' </summary>
    Private Sub trgIndicadorFuncional_keyPress(ByRef KeyAscii As Short) Handles trgIndicadorFuncional.KeyPress
        Controlador.trgIndicadorFuncional_keyPress(KeyAscii)
    End Sub


    ''' <summary>
    ''' lstTabela forwards Click and Enter only; trgTabela has its own CellWillChange handler below.
    ''' </summary>
    Private Sub lstTabela_Click() Handles lstTabela.Click
        Controlador.lstTabela_Click()
    End Sub

    Private Sub lstTabela_Enter() Handles lstTabela.Enter
        Controlador.lstTabela_Enter()
    End Sub

    ''' <summary>
    ''' All four arguments are ByRef in both calls. Whatever the controller assigns to Row, Col,
    ''' GoNext or Cancel is handed back to trgTabela when this returns.
    ''' </summary>
    Private Sub trgTabela_CellWillChange(ByRef Row As Integer, ByRef Col As Short, ByRef GoNext As Boolean, ByRef Cancel As Boolean) Handles trgTabela.CellWillChange
        Controlador.trgTabela_CellWillChange(Row, Col, GoNext, Cancel)
    End Sub

    ''' <summary>
    ''' The judicial-process grid forwards ButtonClick, RowDelete, Enter and RowInsert, each with at
    ''' most a by-value Row.
    ''' </summary>
    Private Sub trgProcessoJudicial_ButtonClick() Handles trgProcessoJudicial.ButtonClick
        Controlador.trgProcessoJudicial_ButtonClick()
    End Sub


    Private Sub trgProcessoJudicial_RowDelete(ByVal Row As Integer) Handles trgProcessoJudicial.RowDelete
        Controlador.trgProcessoJudicial_RowDelete(Row)
    End Sub

    Private Sub trgProcessoJudicial_Enter() Handles trgProcessoJudicial.Enter
        Controlador.trgProcessoJudicial_Enter()
    End Sub

    Private Sub trgProcessoJudicial_RowInsert(ByVal Row As Integer) Handles trgProcessoJudicial.RowInsert
        Controlador.trgProcessoJudicial_RowInsert(Row)
    End Sub


    ''' <summary>
    ''' Though prefixed txt, this control raises ButtonClick like the msk lookup fields around it.
    ''' </summary>
    Private Sub txtcdFuncaoCargo_ButtonClick() Handles txtcdFuncaoCargo.ButtonClick
        Controlador.txtcdFuncaoCargo_ButtonClick()
    End Sub

    Private Sub mskCdDigito_ButtonClick() Handles mskCdDigito.ButtonClick
        Controlador.mskCdDigito_ButtonClick()
    End Sub

    Private Sub mskcdGrupoFaixaSalarial_ButtonClick() Handles mskcdGrupoFaixaSalarial.ButtonClick
        Controlador.mskcdGrupoFaixaSalarial_ButtonClick()
    End Sub

    Private Sub mskcdGrupoFuncional_ButtonClick() Handles mskcdGrupoFuncional.ButtonClick
        Controlador.mskcdGrupoFuncional_ButtonClick()
    End Sub

    Private Sub mskcdHorario_ButtonClick() Handles mskcdHorario.ButtonClick
        Controlador.mskcdHorario_ButtonClick()
    End Sub

    Private Sub mskCdLocal_ButtonClick() Handles mskCdLocal.ButtonClick
        Controlador.mskCdLocal_ButtonClick()
    End Sub

    Private Sub mskcdLocalCCheque_ButtonClick() Handles mskcdLocalCCheque.ButtonClick
        Controlador.mskcdLocalCCheque_ButtonClick()
    End Sub

    Private Sub msksqContratoTit_ButtonClick() Handles msksqContratoTit.ButtonClick
        Controlador.msksqContratoTit_ButtonClick()
    End Sub


    ''' <summary>
    ''' Lookup buttons continue here for motive, union, contract situation, IRRF table, retirement
    ''' type, shift, salary item and employment bond; each has a Leave handler further down.
    ''' </summary>
    Private Sub mskCdMotivoAlteracao_ButtonClick() Handles mskCdMotivoAlteracao.ButtonClick
        Controlador.mskCdMotivoAlteracao_ButtonClick()
    End Sub

    Private Sub mskCdSindicato_ButtonClick() Handles mskCdSindicato.ButtonClick
        Controlador.mskCdSindicato_ButtonClick()
    End Sub

    Private Sub mskcdSituacaoContrato_ButtonClick() Handles mskcdSituacaoContrato.ButtonClick
        Controlador.mskcdSituacaoContrato_ButtonClick()
    End Sub

    Private Sub mskcdTabelaIRRF_ButtonClick() Handles mskcdTabelaIRRF.ButtonClick
        Controlador.mskcdTabelaIRRF_ButtonClick()
    End Sub

    Private Sub mskcdTipoAposentadoria_ButtonClick() Handles mskcdTipoAposentadoria.ButtonClick
        Controlador.mskcdTipoAposentadoria_ButtonClick()
    End Sub

    Private Sub mskcdTurno_ButtonClick() Handles mskcdTurno.ButtonClick
        Controlador.mskcdTurno_ButtonClick()
    End Sub

    Private Sub mskcdVerbaSalario_ButtonClick() Handles mskcdVerbaSalario.ButtonClick
        Controlador.mskcdVerbaSalario_ButtonClick()
    End Sub


    Private Sub mskCdVinculoEmpregaticio_ButtonClick() Handles mskCdVinculoEmpregaticio.ButtonClick
        Controlador.mskCdVinculoEmpregaticio_ButtonClick()
    End Sub


    ''' <summary>
    ''' The button bar's delete, save and clear actions each have their own event and controller
    ''' method, separate from OutrosEventos.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub


    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub


    ''' <summary>
    ''' Click of the indicator button, distinct from the trgIndicadorFuncional grid handlers above.
    ''' </summary>
    Private Sub cmdIndicadorFuncional_Click() Handles cmdIndicadorFuncional.Click
        Controlador.cmdIndicadorFuncional_Click()
    End Sub


    ''' <summary>
    ''' Lower-case controlador still binds to the same property, as in
    ''' mskInicioHistoricoNivel_Leave.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdLivres_Click() Handles cmdLivres.Click
        Controlador.cmdLivres_Click()
    End Sub

    ''' <summary>
    ''' Handler spelled cmdOkCopia, control spelled cmdOKCopia; VB treats the two as the same
    ''' identifier.
    ''' </summary>
    Private Sub cmdOkCopia_Click() Handles cmdOKCopia.Click
        Controlador.cmdOkCopia_Click()
    End Sub

    ''' <summary>
    ''' MyBase.Load and Me.Paint both bind to events raised by this same form object; MyBase only
    ''' marks Load as coming from the base class.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Only RowDelete is forwarded for trgMolestia, with Row by value.
    ''' </summary>
    Private Sub trgMolestia_RowDelete(ByVal Row As Integer) Handles trgMolestia.RowDelete
        Controlador.trgMolestia_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' Cancel is ByRef into the controller, so the value it leaves there is what the raiser of
    ''' Unload reads after this returns.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        Controlador.Form_Unload(Cancel)
    End Sub


    ''' <summary>
    ''' Most Leave handlers from here to the end pair with a ButtonClick handler above for the same
    ''' field, so each such field reports both a lookup press and loss of focus. The case difference
    ''' in this name is ignored by VB.
    ''' </summary>
    Private Sub MskCdAdmissao_Leave() Handles mskCdAdmissao.Leave
        Controlador.MskCdAdmissao_Leave()
    End Sub

    Private Sub mskcdAgenteNocivo_Leave() Handles mskcdAgenteNocivo.Leave
        Controlador.mskcdAgenteNocivo_Leave()
    End Sub

    Private Sub mskCdCargo_Leave() Handles mskCdCargo.Leave
        Controlador.mskCdCargo_Leave()
    End Sub

    Private Sub mskCdDigito_Leave() Handles mskCdDigito.Leave
        Controlador.mskCdDigito_Leave()
    End Sub

    ''' <summary>
    ''' No ButtonClick exists for mskcdDigitoCopia; only this Leave is forwarded, under a handler
    ''' name whose case differs from the control's.
    ''' </summary>
    Private Sub mskCdDigitoCopia_Leave() Handles mskcdDigitoCopia.Leave
        Controlador.mskCdDigitoCopia_Leave()
    End Sub

    Private Sub mskcdEntidade_Leave() Handles mskcdEntidade.Leave
        Controlador.mskcdEntidade_Leave()
    End Sub

    Private Sub MskCdEscalaRepouso_Leave() Handles MskCdEscalaRepouso.Leave
        Controlador.MskCdEscalaRepouso_Leave()
    End Sub
    Private Sub mskCdEscalaTrabalho_Leave() Handles mskCdEscalaTrabalho.Leave
        Controlador.mskCdEscalaTrabalho_Leave()
    End Sub


    Private Sub mskcdEstruturaSalarial_Leave() Handles mskcdEstruturaSalarial.Leave
        Controlador.mskcdEstruturaSalarial_Leave()
    End Sub

    Private Sub mskCdFaixaSal_Leave() Handles mskCdFaixaSal.Leave
        Controlador.mskCdFaixaSal_Leave()
    End Sub

    Private Sub mskCdFaixaSalLimite_Leave() Handles mskCdFaixaSalLimite.Leave
        Controlador.mskCdFaixaSalLimite_Leave()
    End Sub

    Private Sub mskCdFilial_Leave() Handles mskCdFilial.Leave
        Controlador.mskCdFilial_Leave()
    End Sub

    Private Sub mskcdGrupoFaixaSalarial_Leave() Handles mskcdGrupoFaixaSalarial.Leave
        Controlador.mskcdGrupoFaixaSalarial_Leave()
    End Sub

    Private Sub mskcdGrupoFuncional_Leave() Handles mskcdGrupoFuncional.Leave
        Controlador.mskcdGrupoFuncional_Leave()
    End Sub

    Private Sub mskcdHorario_Leave() Handles mskcdHorario.Leave
        Controlador.mskcdHorario_Leave()
    End Sub

    Private Sub mskcdLocal_Leave() Handles mskCdLocal.Leave
        Controlador.mskcdLocal_Leave()
    End Sub

    Private Sub mskcdLocalCCheque_Leave() Handles mskcdLocalCCheque.Leave
        Controlador.mskcdLocalCCheque_Leave()
    End Sub

    ''' <summary>
    ''' mskCdMatricula forwards Enter and Leave but no ButtonClick.
    ''' </summary>
    Private Sub mskCdMatricula_Enter() Handles mskCdMatricula.Enter
        Controlador.mskCdMatricula_Enter()
    End Sub

    Private Sub MskCdMatricula_Leave() Handles mskCdMatricula.Leave
        Controlador.MskCdMatricula_Leave()
    End Sub


    Private Sub mskCdMatriculaCopia_Enter() Handles mskcdMatriculaCopia.Enter
        Controlador.mskCdMatriculaCopia_Enter()
    End Sub


    ''' <summary>
    ''' Leave of the holder's registration field, whose KeyPress is forwarded above.
    ''' </summary>
    Private Sub mskcdMatriculaTit_Leave() Handles mskcdMatriculaTit.Leave
        Controlador.mskcdMatriculaTit_Leave()
    End Sub

    Private Sub mskCdMotivoAlteracao_Leave() Handles mskCdMotivoAlteracao.Leave
        Controlador.mskCdMotivoAlteracao_Leave()
    End Sub


    Private Sub mskCdSindicato_Leave() Handles mskCdSindicato.Leave
        Controlador.mskCdSindicato_Leave()
    End Sub

    Private Sub mskcdSituacaoContrato_Leave() Handles mskcdSituacaoContrato.Leave
        Controlador.mskcdSituacaoContrato_Leave()
    End Sub

    Private Sub mskcdTabelaIRRF_Leave() Handles mskcdTabelaIRRF.Leave
        Controlador.mskcdTabelaIRRF_Leave()
    End Sub


    ''' <summary>
    ''' Handler and control names differ only in case.
    ''' </summary>
    Private Sub mskCdTipoAposentadoria_Leave() Handles mskcdTipoAposentadoria.Leave
        Controlador.mskCdTipoAposentadoria_Leave()
    End Sub

    ''' <summary>
    ''' mskCdTipoFerias forwards Enter and Leave here in addition to the ButtonClick above.
    ''' </summary>
    Private Sub mskCdTipoFerias_Enter() Handles mskCdTipoFerias.Enter
        Controlador.mskCdTipoFerias_Enter()
    End Sub

    Private Sub mskCdTipoFerias_Leave() Handles mskCdTipoFerias.Leave
        Controlador.mskCdTipoFerias_Leave()
    End Sub
    Private Sub mskCdTurno_Leave() Handles mskcdTurno.Leave
        Controlador.mskCdTurno_Leave()
    End Sub

    Private Sub mskcdVerbaSalario_Leave() Handles mskcdVerbaSalario.Leave
        Controlador.mskcdVerbaSalario_Leave()
    End Sub

    Private Sub mskcdVinculoEmpregaticio_Leave() Handles mskCdVinculoEmpregaticio.Leave
        Controlador.mskcdVinculoEmpregaticio_Leave()
    End Sub

    ''' <summary>
    ''' Enter and Leave of the history date.
    ''' </summary>
    Private Sub mskDataHistorico_Enter() Handles mskDataHistorico.Enter
        Controlador.mskDataHistorico_Enter()
    End Sub

    Private Sub mskDataHistorico_Leave() Handles mskDataHistorico.Leave
        Controlador.mskDataHistorico_Leave()
    End Sub

    ''' <summary>
    ''' Leave of the admission date, forwarded with no arguments like the other Leave handlers.
    ''' </summary>
    Private Sub mskDtAdmissao_Leave() Handles mskDtAdmissao.Leave
        Controlador.mskDtAdmissao_Leave()
    End Sub

End Class
