' Resets the employee registration form to a blank state so a new record can be entered or a
' different employee loaded. Limpa_form is the entry point: it hides the copy panel, re-enables
' the frames, and applies desktop font styling. It then clears the contract number, or the
' selection control and person data as well, depending on whether a contract number is present.
' After that it calls LimpaDadosFuncionario and resets the module-level flags, grids and the
' custom AD and TCE parameter sets. LimpaDadosFuncionario clears the contract, job, salary, bank
' and eSocial fields and reloads the eSocial combo lists, while LimpaDadosPessoa and
' LimpaMatricula clear the identity fields. Only Limpa_form traps errors, so a failure in any
' helper it calls lands in its Catch.
Option Strict Off
Option Explicit On

Imports GP

Imports System.Windows.Forms
Imports GpCfg
Imports GpCfgPessoal
Imports GP.SingletonParametrosGerais
Imports GP.SingletonParametrosGeraisDTO
Imports GP.SingletonLayoutsGeraisDTO
Imports VB = Microsoft.VisualBasic
Partial Public Class clrRegistroEmpregado
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Runs every reset step inside one Try, so the first exception skips all later steps and
    ''' leaves the form partly cleared.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            ' Hides the copy panel and empties the target registration number, check digit and
            ' contract fields used for copying.
            panCopia.Visible = False
            mskcdMatriculaCopia.Clear()
            mskcdDigitoCopia.Clear()
            msksqContCopia.Clear()

            ' Turns the supplementary mode off by clearing and disabling its end date and
            ' resetting glfSuplementar.
            mskdtFimSuplementar.Clear()
            mskdtFimSuplementar.Enabled = False
            glfSuplementar = False
            mskCdMotivoAlteracao.Text = "0"

            ' Re-enables the frames and makes the bank grid editable, so the next record starts
            ' fully editable whatever state the previous one left.
            Frame2.Enabled = True
            Frame3.Enabled = True
            Frame4.Enabled = True
            Frame5.Enabled = True
            Frame6.Enabled = True
            trgBancos.Editable = True
            Frame8.Enabled = True

            glfMensagemI = False

            ' Bold styling applies only when supAmbienteDesktop reports a desktop environment;
            ' other environments keep their current font.
            If supAmbienteDesktop() Then
                cboSituacaoFuncional.FontBold = True
                lblMatriculaEsocialBanco.FontBold = True
                lbltpRegimeContrato.FontBold = True
                lbltpINSS.FontBold = True
                cboTipoReabilitacao.FontBold = True
                lblCdGrupoCBO.FontBold = True
                lblDsCBOCargo.FontBold = True
                lbldsFuncao.FontBold = True
                cboTpPagamento.FontBold = True
                lblCdCBO.FontBold = True
                lbldsCedencia.FontBold = True
                lbldsLocalContabil.FontBold = True
                lblCCusto.FontBold = True
                lblHorasMensalTrabalho.FontBold = True
                lblnrHorasNoturnasMesTrab.FontBold = True
                lblnrHorasExcedeMesTrab.FontBold = True
                lblnrHorasExcNoturnasMesTrab.FontBold = True
                lblHorasMensalRepouso.FontBold = True
                lblnrHorasNoturnasMesRep.FontBold = True
                lblnrHorasExcedeMesRep.FontBold = True
                lblnrHorasExcNoturnasMesRep.FontBold = True
                cboContrSindical.FontBold = True
            End If

            ' With a contract number present, only the registration number is cleared and the
            ' selected person stays loaded. Otherwise the selection control, registration number
            ' and person data are all cleared and focus returns to the name field.
            If mskSqContrato.Text <> "" Then
                LimpaMatricula()
            Else
                SelecaoFuncionario.LimparObjetos(False)
                LimpaMatricula()
                LimpaDadosPessoa()
                supVoltaCampo(TxtNmFuncionario)
            End If
            ' Resets the INSS and pension fund contribution flags and the fund code to 0 before
            ' the related check boxes are cleared in LimpaDadosFuncionario.
            glfInContribuiINSS = 0
            glfinContribuiFundoPrev = 0
            glfcdFundoPrevidencia = 0


            LimpaDadosFuncionario()

            glfBanco = 0
            glfCdFilial = 0
            glfFuncionarioDemitido = 0

            ' The salary band value uses a comma as the decimal separator; LimpaDadosFuncionario
            ' writes the same "0,00" text.
            lblVlrFaixaSalarial.Caption = "0,00"

            glbCdAtivo = 0
            glfBtClick = 0

            msknrNivelCargo.Text = "0"

            glfPassou = False
            glfPossuiAcesso = True
            ' Copy and Supplementary buttons are disabled on every reset, and nothing in this code
            ' enables them again.
            sbbButtonBar.Buttons("Copia").Enabled = False
            sbbButtonBar.Buttons("Suplementar").Enabled = False


            locdtTransfDestino = ""
            locinServicoDestino = ""
            ' ReDim with upper bound 0 leaves a one-element array and discards previous
            ' competition entries before the competition grid is cleared.
            ReDim locArrayConcurso(0)
            trgConcurso.Clear()
            fraProcessoJudicial.Enabled = True
            trgProcessoJudicial.Clear()
            ' Empties both the court process collection and its clone, keeping the two in step for
            ' the next record.
            glfProcessoJudicial.DeleteAll()
            glfProJudClone.DeleteAll()

            ' IndicadorFuncionalCarga runs here and again inside LimpaDadosFuncionario, so it
            ' executes twice per Limpa_form call.
            IndicadorFuncionalCarga()

            glfdtCopiaContrato = ""

            'Limpar o ParametrosCustomAD e FactoryTrigger Custom AD
            locParametrosCustomAD.FieldByName("CdMatricula").Value = 0
            ' Zeroes the numeric keys and blanks the text fields of the custom AD parameters
            ' before the custom factory clears its own form.
            locParametrosCustomAD.FieldByName("SqContrato").Value = 0
            locParametrosCustomAD.FieldByName("cdPessoa").Value = 0
            locParametrosCustomAD.FieldByName("nrCPF").Value = 0
            locParametrosCustomAD.FieldByName("nmPessoa").Value = ""
            locParametrosCustomAD.FieldByName("dtNascimento").Value = ""
            locParametrosCustomAD.FieldByName("nmMae").Value = ""
            locFactoryCustomAD.LimparForm()

            ' Same reset for the TCE parameters: registration number, contract, functional
            ' situation and job are set to 0, then the TCE trigger clears its form.
            locParametrosTCE.FieldByName("CdMatricula").Value = 0
            locParametrosTCE.FieldByName("SqContrato").Value = 0
            locParametrosTCE.FieldByName("inSituacaoFuncional").Value = 0
            locParametrosTCE.FieldByName("CdCargo").Value = 0
            glfFactoryTriggerTCE.LimparForm()
            'Concursos
            lstTabela.Clear()
            trgTabela.Clear()
            ' Deletes the illness grid's data before clearing the grid control that shows it.
            glfGridModestia.Dados.DeleteAll()
            trgMolestia.Clear()
            sbbButtonBar.Buttons("Cedência").Enabled = False
            lblSuspensaoProgressaoFaixaSalarial.Visible = False

            ' Drops the current salary band code and releases the local additional DTO by setting
            ' it to Nothing.
            glfCdFaixaSalAtual = 0
            funcLocalAdicionalDTO = Nothing

        Catch ex As Exception
            ' Passes the VB Err object, not ex, to supTrataErro along with Nothing as the second
            ' argument.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' DoEvents6 runs first to let pending UI messages process. There is no error handler here, so
    ''' exceptions propagate to Limpa_form's Catch.
    ''' </summary>
    Private Sub LimpaDadosFuncionario()
        'a LimpaDadosFuncionario and LimpaDadosPessoa separadas para melhoria no tempo de carga
        VBLibrary.VB6Methods.DoEvents6()
        mskDtAdmissao.Clear()
        mskDtInclusao.Clear()
        chkPossuiBenSegDes.Value = 0
        chkPossuiAcaoFiscal.Value = 0
        chkinClauAssec.Value = 0
        mskObjDetContr.Clear()
        mskObjDetContr.Description = ""
        mskdtFimContrato.Clear()
        mskCdAdmissao.Clear()
        mskCdAdmissao.Description = ""
        ' ListIndex -1 leaves the combo with no selected item.
        cboSituacaoFuncional.ListIndex = -1 '0,5 s
        mskcdEntidade.Clear()
        mskcdEntidade.Description = ""
        glfcdMatriculaTit = 0
        glfCdFilialAux = 0
        mskcdMatriculaTit.Clear()
        msksqContratoTit.Clear()
        mskcdVerbaSalario.Clear()
        mskcdVerbaSalario.Description = ""
        mskcdCargoOrigem.Clear()
        mskcdCargoOrigem.Description = ""
        txtObsAposent.Clear()
        mskCdEscalaTrabalho.Clear()
        mskCdEscalaTrabalho.Description = ""
        lblHorasMensalTrabalho.Caption = ""
        MskCdEscalaRepouso.Clear()
        MskCdEscalaRepouso.Description = ""
        mskcdTurno.Clear()
        mskcdHorario.Clear()
        mskcdHorario.Description = ""
        mskcdTurno.Description = ""
        chkConcursado.Value = 0
        cboTpPagamento.ListIndex = -1
        ' The employment link code is set to the text "0" rather than cleared, like the
        ' competition number below.
        mskCdVinculoEmpregaticio.Text = "0"
        mskCdVinculoEmpregaticio.Description = ""
        cboContrSindical.ListIndex = -1
        chkInCartaoPonto.Value = 0
        chkInFolhaPonto.Value = 0
        txtSqCartaoPonto.Clear()
        mskDtRescisao.Clear()
        mskdtCalcRescisao.Clear()
        mskDataHistorico.Clear()
        mskInicioHistoricoCargo.Clear()
        mskInicioHistoricoNivel.Clear()
        mskInicioHistoricoFaixa.Clear()
        msksqVaga.Clear()
        txtnrConcurso.Text = "0"
        txtnrInscricaoConcurso.Clear()
        mskCdTipoDesligamento.Description = "" '12/09/07 chamado 33378
        mskCdTipoDesligamento.Clear()
        mskCdFilial.Clear()
        mskCdFilial.Description = ""
        mskCdLocal.Enabled = True
        mskCdLocal.Clear()
        mskCdLocal.Description = ""
        mskcdLocalCCheque.Clear()
        mskcdLocalCCheque.Description = ""
        lbldsCedencia.Caption = "" 'Cedência
        mskDataInicioCedido.Clear() 'Cedência
        mskDataFimCedido.Clear() 'Cedência
        lstLotacao.Clear()
        mskCdCargo.Clear()
        msknrNivelCargo.Clear()
        mskCdCargo.Description = ""
        lbldsFuncao.Caption = ""
        lbldsFuncaoCargoMov.Caption = ""
        txtcdFuncaoCargo.Clear()
        txtcdFuncaoCargo.Description = ""
        mskcdEstruturaSalarial.Clear()
        mskcdGrupoFaixaSalarial.Clear() '14/08/06 incluido grupo
        lblSiglaFaixaSalarial.Caption = ""
        lblSiglaFaixaSalarialLimite.Caption = ""
        mskcdEstruturaSalarial.Description = ""
        mskcdGrupoFuncional.Clear()
        mskDataInicioFuncao.Clear()
        mskDataFimFuncao.Clear()
        mskCdFaixaSal.Clear()
        mskCdFaixaSalLimite.Clear()
        mskCdFaixaSal.Description = ""
        mskCdFaixaSalLimite.Description = ""
        mskCdMotivoAlteracao.Clear()
        mskCdMotivoAlteracao.Description = ""
        txtPcAdiantSalario.Clear()
        TxtPcPericulosidade.Clear()
        TxtPcInsalubridade.Clear()
        TxtPcSat.Clear()
        mskcdAgenteNocivo.Clear()
        mskcdAgenteNocivo.Description = ""
        mskNrCI.Clear()
        MskDtUltimoExame.Clear()
        mskDtProximoExame.Clear()
        TxtDsDescansoRemunerado.Clear()
        mskCdSindicato.Clear()
        mskCdSindicato.Description = ""
        txtDsConselhoRegional.Clear()
        mskcdTipoCargoEmprego.Clear()
        mskcdTipoCargoEmprego.Description = ""
        mskcdSituacaoContrato.Clear()
        mskcdSituacaoContrato.Description = ""
        ChkParticipaCIPA.Value = 0
        TxtDsCargoCipa.Clear()
        mskdtInicioCipa.Clear()
        mskdtFimCipa.Clear()

        mskDtOpcaoFgts.Clear()
        mskDtConcurso.Clear()
        mskdtPosseCargo.Clear()
        glfDtReintegracao = ""
        mskDtUltPerFerGoz.Clear()
        ocxdtInicioPeriodo13s.Clear()
        txtNrFichaRegistro.Clear()
        chkGeraNrFichaRegistro.Value = 0
        chkInFerias.Value = 0
        mskCdTipoFerias.Clear()
        mskCdTipoFerias.Description = ""
        glfcdTipoFerias = 0
        chkIn13Sal.Value = 0
        chkin14Sal.Value = 0
        chkInRais.Value = 0
        chkInIR.Value = 0
        mskDtAposentadoria.Clear()
        mskcdTipoAposentadoria.Clear()
        mskcdTipoAposentadoria.Description = ""
        chkSuspendeFaixa.Value = 0
        chkSuspendeCargo.Value = 0
        chkinConcedeAdtoSalario.Value = 0
        glfMensagem = 0

        glfDataHistoricoAux = ""
        glfDataHistoricoCargoAux = ""
        glfDataHistoricoNivelAux = ""
        glfDataHistoricoFaixaAux = ""

        lbltpRegimeContrato.Caption = ""
        lblMatriculaEsocialBanco.Caption = ""
        lbltpINSS.Caption = ""

        mskcdGrupoFuncional.Description = ""
        lblVlrFaixaSalarial.Caption = "0,00"
        cboTipoReabilitacao.ListIndex = -1

        chkinContribuiINSS.Value = 0
        chkinContribuiFundoPrev.Value = 0

        trgFundoPrevidencia.Enabled = False
        trgFundoPrevidencia.Clear()
        ' Unlike the other check boxes, the fund history display is reset to checked (1), while
        ' the fund grid is disabled and emptied.
        chkExibeHistFundos.Value = 1

        glfDtInicioPeriodo13s = ""
        glfDtUltPerFerGoz = ""

        ' Both fund arrays, current and previous, shrink to a single element so they match the
        ' emptied grid.
        ReDim glfFundoPrevidencia(0)
        ReDim glfFundoPrevidenciaAnt(0)
        cboSituacaoFuncional.Enabled = True

        trgFundoPrevidencia.Refresh(0)


        '************ Remoção dos dados do quadro bancos e benificiário *************
        glfContador = 1
        ' The loop is post-tested: glfContador runs 1 through 19, blanking columns 2 and 3 of 19
        ' bank rows, and ends at 20. Row 0 is never touched.
        Do
            glfBancos(glfContador).campo2 = ""
            glfBancos(glfContador).campo3 = ""
            glfContador = glfContador + 1
        Loop While glfContador <= 19
        ' Written after the loop so the payment type legend in row 1, column 3 survives the
        ' blanking.
        glfBancos(1).campo3 = "B = Crédito Bancário, C = Cheque Pagamento, D = Dinheiro"

        trgBancos.Refresh(0)

        ReDim locArrayConcurso(0)
        trgConcurso.Clear()

        IndicadorFuncionalCarga()

        'Aba Esocial
        mskCdMotivoAlteracao.Text = "0"
        cboindAdmissao.Clear()
        ' Each eSocial combo is emptied, then refilled by CarregaItensList from the named list
        ' before its enabled state is set.
        OBJeSocialValida.CarregaItensList(cboindAdmissao, "indAdmissao", True)

        cbotpContr.Clear()
        OBJeSocialValida.CarregaItensList(cbotpContr, "tpContr", True)

        mskObjDetContr.Clear()
        mskObjDetContr.Enabled = False

        cbocdNaturezaAtividade.Clear()
        'Cód.: 356 - 27/10/2014
        OBJeSocialValida.CarregaItensList(cbocdNaturezaAtividade, "natAtividade", True)
        cbocdNaturezaAtividade.Enabled = False

        cbonatEstagio.Clear()
        ' A blank item is added first for internship type and level, giving them an empty choice
        ' at the top of the list.
        cbonatEstagio.AddItem("", -1)
        OBJeSocialValida.CarregaItensList(cbonatEstagio, "natEstagio", True)

        cbonivEstagio.Clear()
        cbonivEstagio.AddItem("", -1)
        OBJeSocialValida.CarregaItensList(cbonivEstagio, "nivEstagio", True)

        cboinfoCota.Enabled = True
        cboinfoCota.Clear()
        OBJeSocialValida.CarregaItensList(cboinfoCota, "infoCota", False)
        ' infoCota is loaded with False as the third argument and then forced to index 1.
        cboinfoCota.ListIndex = 1 'Sim

        msknrProcessoJudicialAdmissao.Clear()
        ' Tag is reset to 0 along with the text, and the field stays disabled.
        msknrProcessoJudicialAdmissao.Tag = 0
        msknrProcessoJudicialAdmissao.Enabled = False 'Chamado 10697

        'Chamado 12068
        mskEntEducativa.Clear()
        mskEntEducativa.Enabled = False

        'Chamado:8831 - 30/06/2017
        mskdtNomeacao.Clear()
        mskdsSalarioVariavel.Clear()

        'Chamado 72716
        mskareaEstagio.Clear()
        'Chamado 72716
        mksnrApoliceSeguroEstagio.Clear()
        mskvlBolsaEstagio.Clear()
        mskdtPrevistaTerminoEstagio.Clear()
        mskInstEnsino.Clear()
        ' The education institution and integration agent keep a value in Tag, reset here to an
        ' empty string.
        mskInstEnsino.Tag = ""
        mskAgenteIntegracao.Clear()
        mskAgenteIntegracao.Tag = ""
        mskSupervisorEstagio.Clear()

        mskNrProcessoAdmissaoContrato.Clear() 'Chamado 10855 - 11/09/2017

        trgConcurso.Enabled = True
        trgProcessoJudicial.Enabled = True

        ' ReDim with upper bound 0 leaves one element in the variable registrations array.
        ReDim objCadastrosVariavelVisual(0)
    End Sub

    ''' <summary>
    ''' Clears the photo by passing an empty path, empties the person list and name, re-enables the
    ''' name field and disables Grava. It zeroes the person, registration number, digit and contract
    ''' keys plus the cached previous job, band, reason, local, link, agent and group values.
    ''' </summary>
    Private Sub LimpaDadosPessoa()
        CarregarFoto("")
        lstDadosPessoa.Clear()
        TxtNmFuncionario.Clear()

        TxtNmFuncionario.Enabled = True

        sbbButtonBar.Buttons("Grava").Enabled = False

        glfcdpessoa = 0   '545   ORIGEM DE CARGA DE PESSOA
        glfcdMatricula = 0
        glfDigito = 0
        glfSqcontrato = 0

        glfCdCargoAux = 0
        glfcdTpCarogoAux = 0
        glfTpPagamento = 0
        glfCdFxaCargo = 0
        glfcdEstruturaFSant = 0
        glfcdGrupoFSant = 0
        glfCdFxaCargoAnt = 0
        glfCdFaixaLimiteAnt = 0
        glfCdMotivoAnt = 0
        glfcdLocalAux = 0     '122  ''''ORIGEM DA CARGA DE PESSOASSS
        glfcdVinculoAux = 0   '123  ''''ORIGEM DA CARGA DE PESSOASSS
        glfCdAgenteNocivoAnt = 0
        glfCdGrupoFuncionalAnt = 0
        glfDtAdmissao = ""
        glfInFerias = 0

    End Sub

    ''' <summary>
    ''' Clears the registration number, digit and contract fields and re-enables them, then sets
    ''' glbParametro from funUsuarioSistema.
    ''' </summary>
    Private Sub LimpaMatricula()
        Dim SemMatCOntrato As Boolean
        'Verifica se tem matricula e contrato selecionado em SelecaoFuncionario
        SemMatCOntrato = (Val(SelecaoFuncionario.Matricula) = 0 And SelecaoFuncionario.Contrato = 0)
        'Se tiver matricula e contrato selecionado, habilita os objetos, permitindo a alteração dos dados.
        If Not SemMatCOntrato Then
            SelecaoFuncionario.HabilitarAlterarDadosNosObjetos()
        End If
        ' ExcluiMatriculaInclusao(False) runs only when a registration number is typed, and before
        ' the field is cleared.
        If Me.mskCdMatricula.Text <> "" Then
            ExcluiMatriculaInclusao(False)
        End If

        mskCdMatricula.Clear()
        mskSqContrato.Clear()
        mskCdDigito.Clear()
        mskCdDigito.Enabled = True
        mskCdMatricula.Enabled = True
        mskSqContrato.Enabled = True
        sbbButtonBar.Buttons("Grava").Enabled = False
        glbParametro = CStr(funUsuarioSistema())
        'Se tiver matricula e contrato selecionado, desabilita os objetos, impedindo a alteração dos dados.
        If Not SemMatCOntrato Then
            ' Restores the disabled state applied while a selected employee is shown, reversing
            ' the enable step above.
            SelecaoFuncionario.DesabilitarAlterarDadosNosObjetos()
        End If
    End Sub


End Class
