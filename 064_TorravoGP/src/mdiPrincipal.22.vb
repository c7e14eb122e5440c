' Handles Click events of the main MDI form's TCEPE, TCEPR, TCE/RJ and TCERO menu items, and each
' handler opens exactly one form from TcePEForms, TcePRForms, TceRJForms, TceROForms or GPForms.
' Most handlers follow the same fixed sequence: supVerificaAutorizacao gates the menu item,
' supLePermissoesFuncao reads that item's permissions, supLog records the access, and only then is
' the form shown. Every TCEPR handler and MnuEsp2_SIG skip the authorization gate and start
' directly with the permission read. The handlers share no state of their own, except that
' MnuEsp2_SIG writes glbItemSelect before opening its form. Option Strict Off lets this file
' compile with late binding and implicit narrowing conversions.
Option Strict Off
Option Explicit On

Imports SULibrary

Partial Friend Class mdiPrincipal
    Inherits GPMdiForm

#Region "TCEPE"

    ''' <summary>
    ''' Handles binds this method to the item's Click event, and VB's relaxed delegate conversion
    ''' allows the handler to omit the usual sender and e parameters.
    ''' </summary>
    Private Sub MenuTDG_CPE_Click() Handles MenuTDG_CPE.Click

        ' This is the gate every TCEPE handler uses. For example, if
        ' supVerificaAutorizacao(MenuTDG_CPE) returns False, execution jumps to End If and the
        ' click ends with no permission read, no log entry and no form.
        If supVerificaAutorizacao(MenuTDG_CPE) Then

            ' Permissions are read for the same item that passed the gate, and before Show, so
            ' whatever this call loads is already in place by the time the form opens.
            supLePermissoesFuncao(MenuTDG_CPE)

            ' Logging comes after the permission read but before Show, so the access is recorded
            ' even if showing the form then throws.
            supLog(MenuTDG_CPE)

            ' Show opens the form modelessly, so the handler returns at once and the user can keep
            ' working in the MDI window.
            TcePEForms.frmGrauParentescoDePara.Show()

        End If

    End Sub

    ''' <summary>
    ''' This handler uses the same gate, permission read, log and show order as MenuTDG_CPE_Click,
    ''' and only the item and the target form differ.
    ''' </summary>
    Private Sub MenuTDI_CPE_Click() Handles MenuTDI_CPE.Click

        If supVerificaAutorizacao(MenuTDI_CPE) Then

            supLePermissoesFuncao(MenuTDI_CPE)

            supLog(MenuTDI_CPE)

            TcePEForms.frmTiposInativacaoDePara.Show()

        End If

    End Sub

    Private Sub MenuTDP_CPE_Click() Handles MenuTDP_CPE.Click

        If supVerificaAutorizacao(MenuTDP_CPE) Then

            supLePermissoesFuncao(MenuTDP_CPE)

            supLog(MenuTDP_CPE)

            TcePEForms.frmTipoRegimePrevidenciaDePara.Show()

        End If

    End Sub

    ''' <summary>
    ''' The item is named MenuTDB_CPE, yet it opens frmTipoRegimeTrabalhoDePara, while MenuTDP_CPE
    ''' above opens the previdência regime form.
    ''' </summary>
    Private Sub MenuTDB_CPE_Click() Handles MenuTDB_CPE.Click

        If supVerificaAutorizacao(MenuTDB_CPE) Then

            supLePermissoesFuncao(MenuTDB_CPE)

            supLog(MenuTDB_CPE)

            TcePEForms.frmTipoRegimeTrabalhoDePara.Show()

        End If

    End Sub

    Private Sub MenuTDU_CPE_Click() Handles MenuTDU_CPE.Click

        If supVerificaAutorizacao(MenuTDU_CPE) Then

            supLePermissoesFuncao(MenuTDU_CPE)

            supLog(MenuTDU_CPE)

            TcePEForms.frmUnidadeOrcamentariaDePara.Show()

        End If

    End Sub

    Private Sub MenuTDV_CPE_Click() Handles MenuTDV_CPE.Click

        If supVerificaAutorizacao(MenuTDV_CPE) Then

            supLePermissoesFuncao(MenuTDV_CPE)

            supLog(MenuTDV_CPE)

            TcePEForms.frmTipoVinculoDePara.Show()

        End If

    End Sub

    Private Sub MenuTDA_CPE_Click() Handles MenuTDA_CPE.Click

        If supVerificaAutorizacao(MenuTDA_CPE) Then

            supLePermissoesFuncao(MenuTDA_CPE)

            supLog(MenuTDA_CPE)

            TcePEForms.frmAtoPessoalDePara.Show()

        End If

    End Sub

    ''' <summary>
    ''' This item carries the suffix _ESC rather than _CPE, yet it sits in the TCEPE region and
    ''' opens a TcePEForms form under the same gate.
    ''' </summary>
    Private Sub MenuTDE_ESC_Click() Handles MenuTDE_ESC.Click

        If supVerificaAutorizacao(MenuTDE_ESC) Then

            supLePermissoesFuncao(MenuTDE_ESC)

            supLog(MenuTDE_ESC)

            TcePEForms.frmTipoEscolaridadeDePara.Show()

        End If

    End Sub

    Private Sub MenuTDS_CPE_Click() Handles MenuTDS_CPE.Click

        If supVerificaAutorizacao(MenuTDS_CPE) Then

            supLePermissoesFuncao(MenuTDS_CPE)

            supLog(MenuTDS_CPE)

            TcePEForms.frmTCEPEEstadoCivilDePara.Show()

        End If

    End Sub

    ''' <summary>
    ''' frmGeraTCEPE_Novo is the only form in this region whose name does not end in DePara, and it
    ''' still requires the same authorization check as the others.
    ''' </summary>
    Private Sub MenuTG_CPE_Click() Handles MenuTG_CPE.Click

        If supVerificaAutorizacao(MenuTG_CPE) Then

            supLePermissoesFuncao(MenuTG_CPE)

            supLog(MenuTG_CPE)

            TcePEForms.frmGeraTCEPE_Novo.Show()

        End If

    End Sub

#End Region

#Region "TCEPR"

    ''' <summary>
    ''' TCEPR handlers have no supVerificaAutorizacao call, so every click reads permissions, logs
    ''' and opens the form, and the user's access is not rechecked at click time.
    ''' </summary>
    Private Sub MenuPP_CPR_Click() Handles MenuPP_CPR.Click

        supLePermissoesFuncao(MenuPP_CPR)

        supLog(MenuPP_CPR)

        TcePRForms.frmTCPRParametrizacao.Show()

    End Sub

    ''' <summary>
    ''' This handler opens GPForms.frmResponsavel, the same form that menuInstR_SIG opens in the
    ''' TCE/RJ region, but it skips the authorization gate that menuInstR_SIG applies.
    ''' </summary>
    Private Sub MenuPR_Responsavel_Click() Handles MenuPR_Responsavel.Click

        supLePermissoesFuncao(MenuPR_Responsavel)

        supLog(MenuPR_Responsavel)

        GPForms.frmResponsavel.Show()

    End Sub

    Private Sub MenuTM_CPR_Click() Handles MenuTM_CPR.Click

        supLePermissoesFuncao(MenuTM_CPR)

        supLog(MenuTM_CPR)

        TcePRForms.frmTCPRManutencao.Show()

    End Sub

    ''' <summary>
    ''' Like the other TCEPR items, the order here is permission read, then log, then Show, with
    ''' nothing run after the form opens.
    ''' </summary>
    Private Sub MenuEspPTDL_SIAP_Click() Handles MenuEspPTDL_SIAP.Click

        supLePermissoesFuncao(MenuEspPTDL_SIAP)

        supLog(MenuEspPTDL_SIAP)

        TcePRForms.frmTCPRTipoDocumentoLegalSiap.Show()

    End Sub

    Private Sub MenuEspPV_SIAP_Click() Handles MenuEspPV_SIAP.Click

        supLePermissoesFuncao(MenuEspPV_SIAP)

        supLog(MenuEspPV_SIAP)

        TcePRForms.frmTCPRVerbasSiap.Show()

    End Sub

    Private Sub Menu_Afast_Deslig_Click() Handles Menu_Afast_Deslig.Click

        supLePermissoesFuncao(Menu_Afast_Deslig)

        supLog(Menu_Afast_Deslig)

        TcePRForms.frmTCPRMotivoAfastamentoSIAP.Show()

    End Sub

    ''' <summary>
    ''' This is the only handler in the file wrapped in Try/Catch, so an exception from the
    ''' permission read, the log or Show goes to supTrataErro instead of leaving the Click event.
    ''' </summary>
    Private Sub menuSIAPTipoFolha_Click() Handles menuSIAPTipoFolha.Click
        Try

            supLePermissoesFuncao(menuSIAPTipoFolha)

            supLog(menuSIAPTipoFolha)

            TcePRForms.frmTCPRTipoDeFolhaSIAP.Show()
        Catch ex As Exception
            ' supTrataErro receives VB's Err object rather than ex, and inside a Catch block Err
            ' is populated from the caught exception. The second argument is passed as Nothing.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub MenuCE_SIAP_Click() Handles MenuCE_SIAP.Click

        supLePermissoesFuncao(MenuCE_SIAP)

        supLog(MenuCE_SIAP)

        TcePRForms.frmTCPRSIAPBaixaLogica.Show()

    End Sub

    ''' <summary>
    ''' This last TCEPR handler has no Try block, so, as in its neighbours, any exception propagates
    ''' out of the Click event.
    ''' </summary>
    Private Sub MenuEspGeraArq_SIAP_Click() Handles MenuEspGeraArq_SIAP.Click

        supLePermissoesFuncao(MenuEspGeraArq_SIAP)

        supLog(MenuEspGeraArq_SIAP)

        TcePRForms.frmTCPRGeraArquivosSIAP.Show()

    End Sub

#End Region

#Region "TCE/RJ"
    ''' <summary>
    ''' TCE/RJ handlers mostly follow the gated TCEPE order. The exceptions are MnuEsp2_SIG, which
    ''' has no gate, and handlers like this one that log a string.
    ''' </summary>
    Private Sub menuInstEmp_SIG_Click() Handles menuInstEmp_SIG.Click

        If supVerificaAutorizacao(menuInstEmp_SIG) Then

            supLePermissoesFuncao(menuInstEmp_SIG)

            ' supLog is called here with a String, because CStr converts the item's Enabled
            ' Boolean into "True" or "False".
            supLog(CStr(menuInstEmp_SIG.Enabled))

            TceRJForms.frmLANVILIXEmpresasAgrupadas.Show()
        End If
    End Sub
    ''' <summary>
    ''' Permissions are read directly after the gate, on the next line, and before logging, which is
    ''' the same order the other handlers use.
    ''' </summary>
    Private Sub MenuU_SIG_Click() Handles MenuU_SIG.Click

        If supVerificaAutorizacao(MenuU_SIG) Then
            supLePermissoesFuncao(MenuU_SIG)

            supLog(MenuU_SIG)

            TceRJForms.frmSigfisOrgaoLotacao.Show()


        End If

    End Sub
    ''' <summary>
    ''' frmSigTipoCargo, opened here, is a different form from the frmSigTipoCargoTC that
    ''' MnuEsp2_SIG opens.
    ''' </summary>
    Private Sub MnuEsp3_SIG_Click() Handles MnuEsp3_SIG.Click


        If supVerificaAutorizacao(MnuEsp3_SIG) Then
            supLePermissoesFuncao(MnuEsp3_SIG)

            supLog(MnuEsp3_SIG)

            TceRJForms.frmSigTipoCargo.Show()
        End If

    End Sub
    ''' <summary>
    ''' Unlike the TCE/RJ handlers around it, this one has no authorization gate, so any click reads
    ''' permissions, logs and sets the global below.
    ''' </summary>
    Private Sub MnuEsp2_SIG_Click() Handles MnuEsp2_SIG.Click

        supLePermissoesFuncao(MnuEsp2_SIG)

        supLog(MnuEsp2_SIG)
        ' glbItemSelect is assigned before Show, so code that frmSigTipoCargoTC runs while opening
        ' already finds "1" there. Nothing in this handler resets the value afterwards.
        glbItemSelect = "1"
        TceRJForms.frmSigTipoCargoTC.Show()

    End Sub
    Private Sub mnuEsp4_SIG_Click() Handles mnuEsp4_SIG.Click

        If supVerificaAutorizacao(mnuEsp4_SIG) Then

            supLePermissoesFuncao(mnuEsp4_SIG)


            supLog(mnuEsp4_SIG)

            TceRJForms.frmSigBolsista.Show()

        End If


    End Sub
    ''' <summary>
    ''' This handler follows the gated pattern and opens frmSigPensao only when authorization
    ''' succeeds.
    ''' </summary>
    Private Sub MnuEsp5_SIG_Click() Handles MnuEsp5_SIG.Click

        If supVerificaAutorizacao(MnuEsp5_SIG) Then

            supLePermissoesFuncao(MnuEsp5_SIG)


            supLog(MnuEsp5_SIG)

            TceRJForms.frmSigPensao.Show()



        End If
    End Sub
    Private Sub menuInstA_SIG_Click() Handles menuInstA_SIG.Click

        If supVerificaAutorizacao(menuInstA_SIG) Then

            supLePermissoesFuncao(menuInstA_SIG)


            supLog(menuInstA_SIG)

            TceRJForms.frmTipoAdmissaoTCE.Show()

        End If

    End Sub
    Private Sub menuInstAD_SIG_Click() Handles menuInstAD_SIG.Click

        If supVerificaAutorizacao(menuInstAD_SIG) Then

            supLePermissoesFuncao(menuInstAD_SIG)


            supLog(menuInstAD_SIG)

            TceRJForms.frmTCEDeParaTipoAdmissao.Show()
        End If

    End Sub

    Private Sub menuInstC_SIG_Click() Handles menuInstC_SIG.Click
        If supVerificaAutorizacao(menuInstC_SIG) Then

            supLePermissoesFuncao(menuInstC_SIG)


            supLog(menuInstC_SIG)

            TceRJForms.frmSituacaoContratoTCE.Show()

        End If
    End Sub

    Private Sub menuInstS_SIG_Click() Handles menuInstS_SIG.Click

        If supVerificaAutorizacao(menuInstS_SIG) Then

            supLePermissoesFuncao(menuInstS_SIG)


            supLog(menuInstS_SIG)

            TceRJForms.frmTCEDeParaSituacaoContrato.Show()

        End If
    End Sub

    ''' <summary>
    ''' This item reaches GPForms.frmResponsavel, the form MenuPR_Responsavel opens ungated, but
    ''' only after supVerificaAutorizacao returns True.
    ''' </summary>
    Private Sub menuInstR_SIG_Click() Handles menuInstR_SIG.Click
        If supVerificaAutorizacao(menuInstR_SIG) Then

            supLePermissoesFuncao(menuInstR_SIG)


            supLog(menuInstR_SIG)

            GPForms.frmResponsavel.Show()

        End If
    End Sub
    Private Sub menuInstMod_SIG_Click() Handles menuInstMod_SIG.Click

        If supVerificaAutorizacao(menuInstMod_SIG) Then

            supLePermissoesFuncao(menuInstMod_SIG)


            supLog(menuInstMod_SIG)

            TceRJForms.frmSigModalidadeEnquadramento.Show()
        End If


    End Sub
    ''' <summary>
    ''' The handler is gated like menuInstMod_SIG, and the two items open different forms: this one
    ''' opens the DePara form for the same modality.
    ''' </summary>
    Private Sub menuInstModD_SIG_Click() Handles menuInstModD_SIG.Click
        If supVerificaAutorizacao(menuInstModD_SIG) Then

            supLePermissoesFuncao(menuInstModD_SIG)


            supLog(menuInstModD_SIG)

            TceRJForms.frmTCESigMotivoModalidadeDePara.Show()

        End If
    End Sub
    Private Sub menuInstCon_SIG_Click() Handles menuInstCon_SIG.Click

        If supVerificaAutorizacao(menuInstCon_SIG) Then

            supLePermissoesFuncao(menuInstCon_SIG)


            supLog(menuInstCon_SIG)

            TceRJForms.frmTCESigConcurso.Show()
        End If



    End Sub
    Private Sub menuInstVR_SIG_Click() Handles menuInstVR_SIG.Click

        If supVerificaAutorizacao(menuInstVR_SIG) Then

            supLePermissoesFuncao(menuInstVR_SIG)


            supLog(menuInstVR_SIG)

            TceRJForms.frmTCESigVerbasRIR.Show()
        End If





    End Sub

    Private Sub menuInstCar_SIG_Click() Handles menuInstCar_SIG.Click

        If supVerificaAutorizacao(menuInstCar_SIG) Then

            supLePermissoesFuncao(menuInstCar_SIG)


            supLog(menuInstCar_SIG)

            TceRJForms.frmTCESigCargos.Show()
        End If

    End Sub

    ''' <summary>
    ''' The 293-series handlers (GI, SF, TC, Verba, Gera) each open one TceRJForms.frmLANVILIX_293_*
    ''' form behind the same gate.
    ''' </summary>
    Private Sub menuTCERJ_293_GI_Click() Handles menuTCERJ_293_GI.Click

        If supVerificaAutorizacao(menuTCERJ_293_GI) Then

            supLePermissoesFuncao(menuTCERJ_293_GI)


            supLog(menuTCERJ_293_GI)

            TceRJForms.frmLANVILIX_293_GrauInstrucao.Show()
        End If

    End Sub

    Private Sub menuTCERJ_293_SF_Click() Handles menuTCERJ_293_SF.Click

        If supVerificaAutorizacao(menuTCERJ_293_SF) Then

            supLePermissoesFuncao(menuTCERJ_293_SF)


            supLog(menuTCERJ_293_SF)

            TceRJForms.frmLANVILIX_293_SituacaoFuncional.Show()
        End If
    End Sub

    Private Sub menuTCERJ_293_TC_Click() Handles menuTCERJ_293_TC.Click

        If supVerificaAutorizacao(menuTCERJ_293_TC) Then

            supLePermissoesFuncao(menuTCERJ_293_TC)


            supLog(menuTCERJ_293_TC)

            TceRJForms.frmLANVILIX_293_Cargo.Show()
        End If
    End Sub

    Private Sub menuTCERJ_293_Verba_Click() Handles menuTCERJ_293_Verba.Click

        If supVerificaAutorizacao(menuTCERJ_293_Verba) Then

            supLePermissoesFuncao(menuTCERJ_293_Verba)


            supLog(menuTCERJ_293_Verba)

            TceRJForms.frmLANVILIX_293_Verba.Show()
        End If


    End Sub

    ''' <summary>
    ''' The 277-series handlers (Verba, Responsaveis, Cargos, Gera) mirror the 293 ones, each gating
    ''' and then opening its frmLANVILIX_277_* form.
    ''' </summary>
    Private Sub menuTCERJ_277_Verba_Click() Handles menuTCERJ_277_Verba.Click

        If supVerificaAutorizacao(menuTCERJ_277_Verba) Then

            supLePermissoesFuncao(menuTCERJ_277_Verba)


            supLog(menuTCERJ_277_Verba)

            TceRJForms.frmLANVILIX_277_Verba.Show()
        End If


    End Sub

    Private Sub menuTCERJ_277_Responsaveis_Click() Handles menuTCERJ_277_Responsaveis.Click

        If supVerificaAutorizacao(menuTCERJ_277_Responsaveis) Then

            supLePermissoesFuncao(menuTCERJ_277_Responsaveis)


            supLog(menuTCERJ_277_Responsaveis)

            TceRJForms.frmLANVILIX_277_Responsaveis.Show()
        End If


    End Sub

    Private Sub menuTCERJ_277_Cargos_Click() Handles menuTCERJ_277_Cargos.Click

        If supVerificaAutorizacao(menuTCERJ_277_Cargos) Then

            supLePermissoesFuncao(menuTCERJ_277_Cargos)


            supLog(menuTCERJ_277_Cargos)

            TceRJForms.frmLANVILIX_277_Cargo.Show()
        End If

    End Sub

    ''' <summary>
    ''' This handler logs the item's Enabled flag as text, in the same way as menuInstEmp_SIG.
    ''' </summary>
    Private Sub menuInstEnt_SIG_Click() Handles menuInstEnt_SIG.Click

        If supVerificaAutorizacao(menuInstEnt_SIG) Then

            supLePermissoesFuncao(menuInstEnt_SIG)


            ' The logged value is "True" or "False" from CStr, not the menu item object.
            supLog(CStr(menuInstEnt_SIG.Enabled))

            TceRJForms.frmLANVILIXParametrizacaoVerbasEmpresa.Show()
        End If


    End Sub
    Private Sub menuInstparc_SIG_Click() Handles menuInstparc_SIG.Click
        If supVerificaAutorizacao(menuInstparc_SIG) Then
            supLePermissoesFuncao(menuInstparc_SIG)

            supLog(menuInstparc_SIG)

            TceRJForms.frmCadastroParcelas.Show()

        End If
    End Sub

    Private Sub menuInstparv_SIG_Click() Handles menuInstparv_SIG.Click

        If supVerificaAutorizacao(menuInstparv_SIG) Then

            supLePermissoesFuncao(menuInstparv_SIG)


            ' Like menuInstEnt_SIG, this handler passes the Enabled flag converted by CStr to
            ' supLog.
            supLog(CStr(menuInstparv_SIG.Enabled))

            TceRJForms.frmLANVILIXParametrizacaoparcelasxVerbas.Show()
        End If

    End Sub

    Private Sub menuInstEntPAAG_SIG_Click() Handles menuInstEntPAAG_SIG.Click

        If supVerificaAutorizacao(menuInstEntPAAG_SIG) Then

            supLePermissoesFuncao(menuInstEntPAAG_SIG)


            ' The Enabled flag is logged as a string here as well.
            supLog(CStr(menuInstEntPAAG_SIG.Enabled))

            TceRJForms.frmLANVILIXParametrizacaoVerbas.Show()
        End If

    End Sub

    Private Sub menuInstEntgrau_SIG_Click() Handles menuInstEntgrau_SIG.Click

        If supVerificaAutorizacao(menuInstEntgrau_SIG) Then

            supLePermissoesFuncao(menuInstEntgrau_SIG)


            ' The log call again receives the text form of Enabled.
            supLog(CStr(menuInstEntgrau_SIG.Enabled))

            TceRJForms.frmLANVILIXGrauInstrucao.Show()
        End If

    End Sub

    Private Sub menuInstEntParen_SIG_Click() Handles menuInstEntParen_SIG.Click

        If supVerificaAutorizacao(menuInstEntParen_SIG) Then

            supLePermissoesFuncao(menuInstEntParen_SIG)


            ' The Enabled flag is logged as text here too.
            supLog(CStr(menuInstEntParen_SIG.Enabled))

            TceRJForms.frmLANVILIXTipoParentesco.Show()
        End If

    End Sub

    Private Sub menuInstEntSitua_SIG_Click() Handles menuInstEntSitua_SIG.Click

        If supVerificaAutorizacao(menuInstEntSitua_SIG) Then

            supLePermissoesFuncao(menuInstEntSitua_SIG)


            ' This handler logs the item itself, while the neighbouring menuInstEnt*_SIG handlers
            ' log CStr(Enabled).
            supLog(menuInstEntSitua_SIG)

            TceRJForms.frmLANVILIXSituacaoFuncional.Show()
        End If


    End Sub

    Private Sub menuInstEntCG_SIG_Click() Handles menuInstEntCG_SIG.Click

        If supVerificaAutorizacao(menuInstEntCG_SIG) Then

            supLePermissoesFuncao(menuInstEntCG_SIG)


            ' The log call here receives the text form of Enabled.
            supLog(CStr(menuInstEntCG_SIG.Enabled))

            TceRJForms.frmLANVILIXCargo.Show()
        End If


    End Sub

    Private Sub menuInstEntben_SIG_Click() Handles menuInstEntben_SIG.Click

        If supVerificaAutorizacao(menuInstEntben_SIG) Then

            supLePermissoesFuncao(menuInstEntben_SIG)


            ' This last menuInstEnt*_SIG handler also passes the Enabled string to supLog.
            supLog(CStr(menuInstEntben_SIG.Enabled))

            TceRJForms.frmLANVILIXBeneficioPrevidenciario.Show()

        End If


    End Sub

    ''' <summary>
    ''' mnuEsp6, mnuEsp7 and mnuEsp8 each gate and then open a separate frmSigfis* form, and they do
    ''' not depend on each other.
    ''' </summary>
    Private Sub mnuEsp7_SIG_Click() Handles mnuEsp7_SIG.Click

        If supVerificaAutorizacao(mnuEsp7_SIG) Then

            supLePermissoesFuncao(mnuEsp7_SIG)


            supLog(mnuEsp7_SIG)

            TceRJForms.frmSigfisCargoResponsaveis.Show()
        End If

    End Sub
    Private Sub mnuEsp8_SIG_Click() Handles mnuEsp8_SIG.Click

        If supVerificaAutorizacao(mnuEsp8_SIG) Then

            supLePermissoesFuncao(mnuEsp8_SIG)


            supLog(mnuEsp8_SIG)

            TceRJForms.frmSigfisCargoFiscais.Show()
        End If

    End Sub
    Private Sub mnuEsp6_SIG_Click() Handles mnuEsp6_SIG.Click

        If supVerificaAutorizacao(mnuEsp6_SIG) Then

            supLePermissoesFuncao(mnuEsp6_SIG)


            supLog(mnuEsp6_SIG)

            TceRJForms.frmSigfisVerbas.Show()
        End If
    End Sub
    Private Sub MenuIM_SIG_Click() Handles MenuIM_SIG.Click

        If supVerificaAutorizacao(MenuIM_SIG) Then
            supLePermissoesFuncao(MenuIM_SIG)

            supLog(MenuIM_SIG)

            TceRJForms.frmCadastroSigfis.Show()
        End If

    End Sub

    ''' <summary>
    ''' MenuG_SIG and menuG_TCERJ_SIG open two different forms, frmGeraSigfis and
    ''' frmSigfisGeraTCERJ, and each has its own authorization check.
    ''' </summary>
    Private Sub MenuG_SIG_Click() Handles MenuG_SIG.Click


        If supVerificaAutorizacao(MenuG_SIG) Then

            supLePermissoesFuncao(MenuG_SIG)

            supLog(MenuG_SIG)

            TceRJForms.frmGeraSigfis.Show()
        End If


    End Sub
    Private Sub menuG_TCERJ_SIG_Click() Handles menuG_TCERJ_SIG.Click

        If supVerificaAutorizacao(menuG_TCERJ_SIG) Then

            supLePermissoesFuncao(menuG_TCERJ_SIG)

            supLog(menuG_TCERJ_SIG)

            TceRJForms.frmSigfisGeraTCERJ.Show()
        End If

    End Sub

    ''' <summary>
    ''' The 293 and 277 Gera items each open their own generation form behind the gate, and neither
    ''' runs anything after Show.
    ''' </summary>
    Private Sub menuTCERJ_293_Gera_Click() Handles menuTCERJ_293_Gera.Click

        If supVerificaAutorizacao(menuTCERJ_293_Gera) Then

            supLePermissoesFuncao(menuTCERJ_293_Gera)

            supLog(menuTCERJ_293_Gera)

            TceRJForms.frmLANVILIX_293_Gera.Show()

        End If
    End Sub
    Private Sub menuTCERJ_277_Gera_Click() Handles menuTCERJ_277_Gera.Click


        If supVerificaAutorizacao(menuTCERJ_277_Gera) Then

            supLePermissoesFuncao(menuTCERJ_277_Gera)

            supLog(menuTCERJ_277_Gera)

            TceRJForms.frmLANVILIX_277_Gera.Show()

        End If

    End Sub

    Private Sub menuInstAnexo3_SIG_Click() Handles menuInstAnexo3_SIG.Click

        If supVerificaAutorizacao(menuInstAnexo3_SIG) Then

            supLePermissoesFuncao(menuInstAnexo3_SIG)


            supLog(menuInstAnexo3_SIG)

            TceRJForms.frmLANVILIXAnexoIII.Show()
        End If


    End Sub

    ''' <summary>
    ''' This handler opens TceRJForms.frmTCRJPAAGAnexoI. Note that the form name uses TCRJ, unlike
    ''' the TceRJ prefix of its namespace.
    ''' </summary>
    Private Sub menuP_TCERJ_SIG_Click() Handles menuP_TCERJ_SIG.Click

        If supVerificaAutorizacao(menuP_TCERJ_SIG) Then

            supLePermissoesFuncao(menuP_TCERJ_SIG)

            supLog(menuP_TCERJ_SIG)

            TceRJForms.frmTCRJPAAGAnexoI.Show()

        End If


    End Sub

    ''' <summary>
    ''' This last TCE/RJ handler opens frmGeraArquivosXLS under the same gated sequence.
    ''' </summary>
    Private Sub mnuEsp10_SIG_Click() Handles mnuEsp10_SIG.Click

        If supVerificaAutorizacao(mnuEsp10_SIG) Then

            supLePermissoesFuncao(mnuEsp10_SIG)

            supLog(mnuEsp10_SIG)

            TceRJForms.frmGeraArquivosXLS.Show()

        End If

    End Sub
#End Region

#Region "TCERO"

    ''' <summary>
    ''' Every TCERO handler uses the authorization gate, so failing it leaves the click with no
    ''' effect.
    ''' </summary>
    Private Sub MenuDPVRJ_CRO_Click() Handles MenuDPVRJ_CRO.Click

        If supVerificaAutorizacao(MenuDPVRJ_CRO) Then

            supLePermissoesFuncao(MenuDPVRJ_CRO)
            ' Here the permission read, the log and Show sit on consecutive lines, but the order
            ' is unchanged.
            supLog(MenuDPVRJ_CRO)
            TceROForms.frmDeParaRegimePELDEVEX.Show()
        End If

    End Sub

    Private Sub MenuSIT_PELDEVEX_Click() Handles MenuSIT_PELDEVEX.Click
        If supVerificaAutorizacao(MenuSIT_PELDEVEX) Then

            supLePermissoesFuncao(MenuSIT_PELDEVEX)

            supLog(MenuSIT_PELDEVEX)

            TceROForms.frmSitFuncionalPELDEVEX.Show()
        End If

    End Sub

    Private Sub MenuDPSitF_CRO_Click() Handles MenuDPSitF_CRO.Click
        If supVerificaAutorizacao(MenuDPSitF_CRO) Then

            supLePermissoesFuncao(MenuDPSitF_CRO)

            supLog(MenuDPSitF_CRO)

            TceROForms.frmDeParaSitFuncionalPELDEVEX.Show()

        End If

    End Sub

    ''' <summary>
    ''' This is the final handler of this partial class, and it opens frmVerbasFreqCarHoraria only
    ''' after the user passes supVerificaAutorizacao.
    ''' </summary>
    Private Sub MenuFCH_CRO_Click() Handles MenuFCH_CRO.Click

        If supVerificaAutorizacao(MenuFCH_CRO) Then

            supLePermissoesFuncao(MenuFCH_CRO)

            supLog(MenuFCH_CRO)
            TceROForms.frmVerbasFreqCarHoraria.Show()

        End If

    End Sub

#End Region

End Class
