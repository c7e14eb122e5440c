' Menu click handlers on the main MDI form that open the screens for the RO, RS, SC and SP
' audit-court reports. Nearly every handler runs the same chain: an optional
' supVerificaAutorizacao check that ends the handler when it returns False, then
' supLePermissoesFuncao and supLog with a menu item, then Show on a form from TceROForms,
' TceRSForms, FenreTecForms or TceSPForms. Some handlers wrap this chain in Try/Catch and hand
' failures to supTrataErro, while others let exceptions escape. The RS cargo-type handlers share
' one form and differ only in the global glbItemSelect they set before showing it. One SC handler
' starts an external executable instead of a form.
Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary.VB6Methods
Imports SULibrary.modSULIB
Imports SUControls
Imports Torravo.GP.Enums

Partial Friend Class mdiPrincipal
    Inherits GPMdiForm

#Region "Tribunal de Contas RO"

    ''' <summary>
    ''' Unlike most RO handlers, this one and MenuTG_CRO have no Try block, so an exception thrown
    ''' by the authorization, permission, log or Show calls is not routed to supTrataErro.
    ''' </summary>
    Private Sub MenuUNIORC_CRO_Click() Handles MenuUNIORC_CRO.Click

        ' The check runs first, so a False result ends the handler before permissions are read,
        ' before a log entry is written and before the form opens.
        If supVerificaAutorizacao(MenuUNIORC_CRO, "") = False Then Exit Sub

        supLePermissoesFuncao(MenuUNIORC_CRO)

        supLog(MenuUNIORC_CRO, "")

        ' The RO forms are shown with no arguments, so whatever context they need is not passed
        ' from this handler.
        TceROForms.frmUnidadeOrcamentariaPELDEVEX.Show()

    End Sub

    Private Sub mnItemGrauInstrucao_Click() Handles mnItemGrauInstrucao.Click

        Try
            If supVerificaAutorizacao(mnItemGrauInstrucao, "") = False Then Exit Sub

            supLePermissoesFuncao(mnItemGrauInstrucao)

            supLog(mnItemGrauInstrucao, "")

            TceROForms.frmGrauInstrucaoSistemaTCERO.Show()

        Catch ex As Exception

            ' VB sets the Err object from the exception caught by a Catch block, so passing Err
            ' rather than ex still gives supTrataErro this failure.
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub mnItemVerbasGPTCE_Click() Handles mnItemVerbasGPTCE.Click

        Try
            If supVerificaAutorizacao(mnItemVerbasGPTCE, "") = False Then Exit Sub

            supLePermissoesFuncao(mnItemVerbasGPTCE)

            supLog(mnItemVerbasGPTCE, "")

            TceROForms.frmVerbasSistemaTCE.Show()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub mnItemSitContrato_Click() Handles mnItemSitContrato.Click

        Try
            If supVerificaAutorizacao(mnItemSitContrato, "") = False Then Exit Sub

            supLePermissoesFuncao(mnItemSitContrato)

            supLog(mnItemSitContrato, "")

            TceROForms.frmSituacaoContratoSistemaTCE.Show()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub MnuParamterizacao_Click() Handles MnuParamterizacao.Click

        Try
            If supVerificaAutorizacao(MnuParamterizacao, "") = False Then Exit Sub

            supLePermissoesFuncao(MnuParamterizacao)

            supLog(MnuParamterizacao, "")

            TceROForms.frmParametrizacaoPELDEVEX.Show()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' This handler uses the same check, permission and log chain as the other RO handlers, but
    ''' without error handling.
    ''' </summary>
    Private Sub MenuTG_CRO_Click() Handles MenuTG_CRO.Click

        If supVerificaAutorizacao(MenuTG_CRO, "") = False Then Exit Sub

        supLePermissoesFuncao(MenuTG_CRO)

        supLog(MenuTG_CRO, "")

        TceROForms.frmRelatorioRO.Show()

    End Sub

#End Region

#Region "Tribunal de Contas RS"

    ''' <summary>
    ''' In this region only the SIAPC handlers and the parametrization handler call
    ''' supVerificaAutorizacao. The handlers for the contest, movement and cargo-type screens go
    ''' straight to permissions and logging.
    ''' </summary>
    Private Sub MenuTT_CRS_Click() Handles MenuTT_CRS.Click

        supLePermissoesFuncao(MenuTT_CRS)

        supLog(MenuTT_CRS, "")

        TceRSForms.frmSELLEBEXConcurso.Show()

    End Sub

    Private Sub menuTP_CRS_Click() Handles menuTP_CRS.Click

        supLePermissoesFuncao(menuTP_CRS)

        supLog(menuTP_CRS, "")

        TceRSForms.frmSELLEBEXDadosConcurso.Show()

    End Sub

    Private Sub MenuTI_CRS_Click() Handles MenuTI_CRS.Click

        supLePermissoesFuncao(MenuTI_CRS)

        supLog(MenuTI_CRS, "")

        ' frmSELLEBEXTipoCargoTC is opened by six handlers that differ only in this value, "1"
        ' through "6". Because glbItemSelect is a module-level global, it must be assigned before
        ' Show, and it keeps the last value set until another handler changes it.
        SULibrary.modSULIB.glbItemSelect = "1"

        TceRSForms.frmSELLEBEXTipoCargoTC.Show()

    End Sub

    Private Sub menuTO_CRS_Click() Handles menuTO_CRS.Click

        supLePermissoesFuncao(menuTO_CRS)

        supLog(menuTO_CRS, "")

        TceRSForms.frmSELLEBEXTipoMovimentacao.Show()

    End Sub

    Private Sub MenuTA_CRS_Click() Handles MenuTA_CRS.Click

        supLePermissoesFuncao(MenuTA_CRS)

        supLog(MenuTA_CRS, "")

        ' "2" marks this menu entry's use of the shared cargo-type form. Compare "1" in
        ' MenuTI_CRS.
        SULibrary.modSULIB.glbItemSelect = "2"

        TceRSForms.frmSELLEBEXTipoCargoTC.Show()

    End Sub

    Private Sub MenuTD_CRS_Click() Handles MenuTD_CRS.Click

        supLePermissoesFuncao(MenuTD_CRS)

        supLog(MenuTD_CRS, "")

        ' "3" for this entry. Any new cargo-type menu item needs its own unused value here, or it
        ' would be indistinguishable from an existing one.
        SULibrary.modSULIB.glbItemSelect = "3"

        TceRSForms.frmSELLEBEXTipoCargoTC.Show()

    End Sub

    Private Sub MenuCD_CRS_Click() Handles MenuCD_CRS.Click

        supLePermissoesFuncao(MenuCD_CRS)

        supLog(MenuCD_CRS, "")

        ' "4" for this entry. The value is a string, not a number.
        SULibrary.modSULIB.glbItemSelect = "4"

        TceRSForms.frmSELLEBEXTipoCargoTC.Show()

    End Sub

    Private Sub MenuCE_CRS_Click() Handles MenuCE_CRS.Click

        supLePermissoesFuncao(MenuCE_CRS)

        supLog(MenuCE_CRS, "")

        ' "5" for this entry, following the same assign-then-show order.
        SULibrary.modSULIB.glbItemSelect = "5"

        TceRSForms.frmSELLEBEXTipoCargoTC.Show()

    End Sub

    ''' <summary>
    ''' This is the only cargo-type handler with a Try block, so a failure while setting "6" or
    ''' opening the form goes to supTrataErro.
    ''' </summary>
    Private Sub mnuItemCargoTipoOutros_Click() Handles mnuItemCargoTipoOutros.Click

        Try
            supLePermissoesFuncao(mnuItemCargoTipoOutros)

            supLog(mnuItemCargoTipoOutros, "")

            SULibrary.modSULIB.glbItemSelect = "6"

            TceRSForms.frmSELLEBEXTipoCargoTC.Show()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' The SIAPC handlers below all share the full chain: authorization check, permissions, log and
    ''' Show, each inside Try/Catch.
    ''' </summary>
    Private Sub MenuTCRSAPR_Click() Handles MenuTCRSAPR.Click

        Try
            If supVerificaAutorizacao(MenuTCRSAPR, "") = False Then Exit Sub

            supLePermissoesFuncao(MenuTCRSAPR)

            supLog(MenuTCRSAPR, "")

            TceRSForms.frmSELLEBEXSiapcCadastro.Show()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub MenuTCRSEAGR_Click() Handles MenuTCRSEAGR.Click

        Try
            If supVerificaAutorizacao(MenuTCRSEAGR, "") = False Then Exit Sub

            supLePermissoesFuncao(MenuTCRSEAGR)

            supLog(MenuTCRSEAGR, "")

            TceRSForms.frmEmpresasAgrupadasSIAPC.Show()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub MenuTCRSVERSIA_Click() Handles MenuTCRSVERSIA.Click

        Try
            If supVerificaAutorizacao(MenuTCRSVERSIA, "") = False Then Exit Sub

            supLePermissoesFuncao(MenuTCRSVERSIA)

            supLog(MenuTCRSVERSIA, "")

            TceRSForms.frmVerbaSIAPC.Show()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub MenuTCRSAPV_Click() Handles MenuTCRSAPV.Click

        Try
            If supVerificaAutorizacao(MenuTCRSAPV, "") = False Then Exit Sub

            supLePermissoesFuncao(MenuTCRSAPV)

            supLog(MenuTCRSAPV, "")

            TceRSForms.frmVerbaSIAPCxGP.Show()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub MenuTCRSVT_Click() Handles MenuTCRSVT.Click

        Try
            If supVerificaAutorizacao(MenuTCRSVT, "") = False Then Exit Sub

            supLePermissoesFuncao(MenuTCRSVT)

            supLog(MenuTCRSVT, "")

            TceRSForms.frmParametrizacaoVerbasT.Show()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub mnDeparaLocalTrabalho_Click() Handles mnDeparaLocalTrabalho.Click

        Try
            supLePermissoesFuncao(mnuTCESalarioInicial)

            supLog(mnuTCESalarioInicial, "")

            TceRSForms.frmDeparaLocalTrabalho.Show()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub mnuTCESalarioInicial_Click() Handles mnuTCESalarioInicial.Click

        Try
            supLePermissoesFuncao(mnuTCESalarioInicial)

            supLog(mnuTCESalarioInicial, "")

            TceRSForms.frmSiapcCargoSalarioInicial.Show()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' This entry opens the RS generation screen, guarded by the same authorization check as the
    ''' other SIAPC entries.
    ''' </summary>
    Private Sub MenuTCRSAG_Click() Handles MenuTCRSAG.Click

        Try
            If supVerificaAutorizacao(MenuTCRSAG, "") = False Then Exit Sub

            supLePermissoesFuncao(MenuTCRSAG)

            supLog(MenuTCRSAG, "")

            TceRSForms.frmSELLEBEXSiapcGera.Show()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region

#Region "Tribunal de Contas SC"

    ''' <summary>
    ''' No SC handler calls supVerificaAutorizacao. Access here depends only on what
    ''' supLePermissoesFuncao and supLog do with the menu item.
    ''' </summary>
    Private Sub menuEnvioTCE_Click() Handles menuEnvioTCE.Click

        Try
            supLePermissoesFuncao(menuEnvioTCE)

            supLog(menuEnvioTCE, "")

            FenreTecForms.frmEnvioFENRETEC.Show()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub mnuEsp12_CSC_Click() Handles mnuEsp12_CSC.Click

        supLePermissoesFuncao(mnuEsp12_CSC)

        supLog(mnuEsp12_CSC, "")

        ' A single form handles every SC de-para table. The DeParaFenreTec value passed to Show
        ' selects which mapping is edited. A new mapping needs its own enum member, not a new
        ' form.
        FenreTecForms.frmDORVOLIXDePara.Show(DeParaFenreTec.CSC_DeParaTipoEvento)

    End Sub

    Private Sub MenuTa_CSC_Click() Handles MenuTa_CSC.Click

        supLePermissoesFuncao(MenuTa_CSC)

        supLog(MenuTa_CSC, "")

        ' Dependency types, cargos, dismissal types, pay items, maintenance, responsible persons,
        ' workplace/budget units and generation each have their own form, shown without the
        ' DeParaFenreTec argument that the shared de-para form takes.
        FenreTecForms.frmDORVOLIXTipoDependencia.Show()

    End Sub

    Private Sub MnuEspTJ_CSC_Click() Handles MnuEspTJ_CSC.Click

        supLePermissoesFuncao(MnuEspTJ_CSC)

        supLog(MnuEspTJ_CSC, "")

        FenreTecForms.frmDORVOLIXDePara.Show(DeParaFenreTec.CSC_DeParaRMAuxilioCreche)

    End Sub

    Private Sub menuTP_CSC_Click() Handles menuTP_CSC.Click

        supLePermissoesFuncao(menuTP_CSC)

        supLog(menuTP_CSC, "")

        ' Every de-para handler passes its own menu item to supLePermissoesFuncao and supLog, even
        ' though all of them open the same form. Permissions and logging therefore stay separate
        ' per mapping.
        FenreTecForms.frmDORVOLIXDePara.Show(DeParaFenreTec.CSC_DeParaTipoCargo)

    End Sub

    Private Sub mnuEsp21_CSC_Click() Handles mnuEsp21_CSC.Click

        supLePermissoesFuncao(mnuEsp21_CSC)

        supLog(mnuEsp21_CSC, "")

        FenreTecForms.frmDORVOLIXDePara.Show(DeParaFenreTec.CSC_DeParaTipoRegPreviden)

    End Sub

    Private Sub MenuTI_CSC_Click() Handles MenuTI_CSC.Click

        supLePermissoesFuncao(MenuTI_CSC)

        supLog(MenuTI_CSC, "")

        FenreTecForms.frmDORVOLIXDePara.Show(DeParaFenreTec.CSC_DeParaEscolaridade)

    End Sub

    Private Sub MenuTG_CSC_Click() Handles MenuTG_CSC.Click

        supLePermissoesFuncao(MenuTG_CSC)

        supLog(MenuTG_CSC, "")

        FenreTecForms.frmDORVOLIXDePara.Show(DeParaFenreTec.CSC_DeParaNomeCargo)

    End Sub

    Private Sub mnuCargos_CSC_Click() Handles mnuCargos_CSC.Click

        supLePermissoesFuncao(mnuCargos_CSC)

        supLog(mnuCargos_CSC, "")

        FenreTecForms.frmDORVOLIXCargos.Show()

    End Sub

    Private Sub MenuAfast_CSC_Click() Handles MenuAfast_CSC.Click

        supLePermissoesFuncao(MenuAfast_CSC)

        supLog(MenuAfast_CSC, "")

        FenreTecForms.frmDORVOLIXDePara.Show(DeParaFenreTec.CSC_DeParaTipoAfastamento)

    End Sub

    Private Sub mnuEsp14_CSC_Click() Handles mnuEsp14_CSC.Click

        supLePermissoesFuncao(mnuEsp14_CSC)

        supLog(mnuEsp14_CSC, "")

        FenreTecForms.frmDORVOLIXDePara.Show(DeParaFenreTec.CSC_DeParaCategoria)

    End Sub

    Private Sub mnuEsp16_CSC_Click() Handles mnuEsp16_CSC.Click

        supLePermissoesFuncao(mnuEsp16_CSC)

        supLog(mnuEsp16_CSC, "")

        ' This dismissal-type screen is a dedicated form and not a DeParaFenreTec mapping, unlike
        ' the leave-type mapping above.
        FenreTecForms.frmDORVOLIXTipoDesligamento.Show()

    End Sub

    Private Sub MenuVP_CSC_Click() Handles MenuVP_CSC.Click

        supLePermissoesFuncao(MenuVP_CSC)

        supLog(MenuVP_CSC, "")

        FenreTecForms.frmDORVOLIXVerbas.Show()

    End Sub

    Private Sub mnuEsp18_CSC_Click() Handles mnuEsp18_CSC.Click

        supLePermissoesFuncao(mnuEsp18_CSC)

        supLog(mnuEsp18_CSC, "")

        FenreTecForms.frmDORVOLIXDePara.Show(DeParaFenreTec.CSC_DeParaMotivoAjuste)

    End Sub

    Private Sub MenuManu_CSC_Click() Handles MenuManu_CSC.Click

        supLePermissoesFuncao(MenuManu_CSC)

        supLog(MenuManu_CSC, "")

        FenreTecForms.frmDORVOLIXManutencao.Show()

    End Sub

    Private Sub MenuTR_CSC_Click() Handles MenuTR_CSC.Click

        supLePermissoesFuncao(MenuTR_CSC)

        supLog(MenuTR_CSC, "")

        FenreTecForms.frmDORVOLIXResponsavel.Show()

    End Sub

    Private Sub menuLocalTrabalhoUnidadeOrcamentaria_CSC_Click() Handles menuLocalTrabalhoUnidadeOrcamentaria_CSC.Click

        supLePermissoesFuncao(menuLocalTrabalhoUnidadeOrcamentaria_CSC)

        supLog(menuLocalTrabalhoUnidadeOrcamentaria_CSC, "")

        FenreTecForms.frmDORVOLIXLocalTrabalhoUnidadeOrcamentaria.Show()

    End Sub

    ''' <summary>
    ''' This generates the SC output inside the application, while menuEsp4_GAWS below hands the
    ''' work to an external program.
    ''' </summary>
    Private Sub menuEsp4_GA_Click() Handles menuEsp4_GA.Click

        supLePermissoesFuncao(menuEsp4_GA)

        supLog(menuEsp4_GA, "")

        FenreTecForms.frmDORVOLIXGera.Show()

    End Sub

    ''' <summary>
    ''' Starts the external JALTENOR.EXE from the PrestacaoContas\JALTENOR folder under the
    ''' application path. It passes the INI path, the company code and a reference year. If a window
    ''' with the expected title is already open, that window is brought forward and nothing new is
    ''' started. The handler has no Try block.
    ''' </summary>
    Private Sub menuEsp4_GAWS_Click() Handles menuEsp4_GAWS.Click

        Dim vRow As Integer
        Dim vCaminho As String
        Dim vArquivoIni As String
        Dim vPars As String

        Const VA_TITULO As String = "Prestação de Contas TCE-SC"

        supLePermissoesFuncao(menuEsp4_GAWS)

        supLog(menuEsp4_GAWS, "")

        ' A backslash is added only when App6.Path does not already end with one. A path of
        ' "X:\Apps" becomes "X:\Apps\GPCETIL.INI", and a drive root "X:\" becomes "X:\GPCETIL.INI"
        ' without a doubled separator.
        vArquivoIni = VB6.App6.Path & If(VB.Right(VB6.App6.Path, 1) = "\", "", "\") & "GPCETIL.INI"

        ' The same separator rule builds the base folder, to which the relative subfolder and
        ' executable name are then appended.
        vCaminho = VB6.App6.Path & If(VB.Right(VB6.App6.Path, 1) = "\", "", "\")


        vCaminho = vCaminho & "PrestacaoContas\JALTENOR\"
        vCaminho = vCaminho & "JALTENOR.EXE"

        ' An empty result from Dir6 counts as the executable being absent. The user sees a
        ' critical message with the full path that was tried, and nothing is launched.
        If VB6.Dir6(vCaminho, FileAttribute.Normal) = "" Then
            supSMsgBox("O programa " & vCaminho & " não foi encontrado.", vbCritical)
            Exit Sub
        End If

        Dim wndHandle As String = Nothing

        ' A nonzero result from FindWindow means a window titled exactly VA_TITULO exists. The
        ' title must match the one the external program uses, or a second copy would be started.
        vRow = FindWindow(wndHandle, VA_TITULO)
        If vRow <> 0 Then
            VB6.AppActivate6(VA_TITULO, False)
            Exit Sub
        End If


        ' Each argument is wrapped in double quotes after supDuplicaAspas processes it, so values
        ' containing spaces arrive as single arguments. The order is INI path, then company code,
        ' then year.
        vPars = """" & supDuplicaAspas(vArquivoIni) & """"
        vPars = vPars & " """ & supDuplicaAspas(glbCdEmpresa) & """"
        ' A January reference date reports on the previous year: a glbDtRef in January of year Y
        ' sends Y-1, while any month from February to December sends Y.
        vPars = vPars & " """ & supDuplicaAspas(If(VB.Month(glbDtRef) = 1, VB.Year(glbDtRef) - 1, VB.Year(glbDtRef))) & """"



        ' Shell starts the program and returns without waiting for it to finish.
        ' AppWinStyle.NormalFocus opens its window at normal size with focus.
        vRow = Shell(vCaminho & " " & vPars, AppWinStyle.NormalFocus)


    End Sub

    ''' <summary>
    ''' This IN20 attachments screen sits in the SC region and, unlike most SC handlers, is wrapped
    ''' in Try/Catch.
    ''' </summary>
    Private Sub menuanexosin20_Click() Handles menuanexosin20.Click

        Try
            supLePermissoesFuncao(menuanexosin20)

            supLog(menuanexosin20, "")

            FenreTecForms.frmGPEsfingeGeraAnexosIN20.Show()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region

#Region "Tribunal de Contas SP Audesp"

    ''' <summary>
    ''' Every SP handler below runs the authorization check first and none uses Try/Catch, so
    ''' exceptions from these calls are not passed to supTrataErro.
    ''' </summary>
    Private Sub menuTP_CSP_Click() Handles menuTP_CSP.Click

        If supVerificaAutorizacao(menuTP_CSP, "") = False Then Exit Sub

        supLePermissoesFuncao(menuTP_CSP)

        supLog(menuTP_CSP, "")

        TceSPForms.frmTCSPParametrizacaoCargos.Show()

    End Sub

    Private Sub menuCR_CSP_Click() Handles menuCR_CSP.Click

        If supVerificaAutorizacao(menuCR_CSP, "") = False Then Exit Sub

        supLePermissoesFuncao(menuCR_CSP)

        supLog(menuCR_CSP, "")

        TceSPForms.frmTCSPResponsavel.Show()

    End Sub

    Private Sub MenuTG_CSP_Click() Handles MenuTG_CSP.Click

        If supVerificaAutorizacao(MenuTG_CSP, "") = False Then Exit Sub

        supLePermissoesFuncao(MenuTG_CSP)

        supLog(MenuTG_CSP, "")

        TceSPForms.frmTCSPPlanilhaAnexo19.Show()

    End Sub

    Private Sub menuCP_CSP_Click() Handles menuCP_CSP.Click

        If supVerificaAutorizacao(menuCP_CSP, "") = False Then Exit Sub

        supLePermissoesFuncao(menuCP_CSP)

        supLog(menuCP_CSP, "")

        TceSPForms.frmParametrizacaoSiscaa.Show()

    End Sub

    Private Sub menuCM_CSP_Click() Handles menuCM_CSP.Click

        If supVerificaAutorizacao(menuCM_CSP, "") = False Then Exit Sub

        supLePermissoesFuncao(menuCM_CSP)

        supLog(menuCM_CSP, "")

        TceSPForms.frmTCSPMensagemArquivo.Show()

    End Sub

    Private Sub menuCL_CSP_Click() Handles menuCL_CSP.Click

        If supVerificaAutorizacao(menuCL_CSP, "") = False Then Exit Sub

        supLePermissoesFuncao(menuCL_CSP)

        supLog(menuCL_CSP, "")

        TceSPForms.frmTCSPLotacaoOrganograma.Show()

    End Sub

    Private Sub menuCG_CSP_Click() Handles menuCG_CSP.Click

        If supVerificaAutorizacao(menuCG_CSP, "") = False Then Exit Sub

        supLePermissoesFuncao(menuCG_CSP)

        supLog(menuCG_CSP, "")

        ' This opens the SISCAA generation screen, after the parametrization and
        ' responsible-person screens above. The code does not require them to be opened first.
        TceSPForms.frmGeraTCESPSISCAA.Show()

    End Sub

    Private Sub menuAgentesPoE_CSP_Click() Handles menuAgentesPoE_CSP.Click

        If supVerificaAutorizacao(menuAgentesPoE_CSP, "") = False Then Exit Sub

        supLePermissoesFuncao(menuAgentesPoE_CSP)

        supLog(menuAgentesPoE_CSP, "")

        TceSPForms.frmTCSPEntidade.Show()

    End Sub

    Private Sub menuAgentesPol_CSP_Click() Handles menuAgentesPol_CSP.Click

        If supVerificaAutorizacao(menuAgentesPol_CSP, "") = False Then Exit Sub

        supLePermissoesFuncao(menuAgentesPol_CSP)

        supLog(menuAgentesPol_CSP, "")

        TceSPForms.frmTCSPAgentesPoliticos.Show()

    End Sub

    Private Sub menuAgentesPolC_CSP_Click() Handles menuAgentesPolC_CSP.Click

        If supVerificaAutorizacao(menuAgentesPolC_CSP, "") = False Then Exit Sub

        supLePermissoesFuncao(menuAgentesPolC_CSP)

        supLog(menuAgentesPolC_CSP, "")

        TceSPForms.frmTCSPAgentePoliticoCargos.Show()

    End Sub

    Private Sub menuFormasFix_CSP_Click() Handles menuFormasFix_CSP.Click

        If supVerificaAutorizacao(menuFormasFix_CSP, "") = False Then Exit Sub

        supLePermissoesFuncao(menuFormasFix_CSP)

        supLog(menuFormasFix_CSP, "")

        TceSPForms.frmTCSPFormasFixacao.Show()

    End Sub

    Private Sub menuNatDocLegal_CSP_Click() Handles menuNatDocLegal_CSP.Click

        If supVerificaAutorizacao(menuNatDocLegal_CSP, "") = False Then Exit Sub

        supLePermissoesFuncao(menuNatDocLegal_CSP)

        supLog(menuNatDocLegal_CSP, "")

        TceSPForms.frmTCSPNaturezaDocumentoLegal.Show()

    End Sub

    Private Sub menuFormasVer_CSP_Click() Handles menuFormasVer_CSP.Click

        If supVerificaAutorizacao(menuFormasVer_CSP, "") = False Then Exit Sub

        supLePermissoesFuncao(menuFormasVer_CSP)

        supLog(menuFormasVer_CSP, "")

        ' Pay-item mapping for Audesp goes through its own form, separate from the SC and RS
        ' pay-item screens.
        TceSPForms.frmTCSPVerbasAudesp.Show()

    End Sub

    Private Sub menuFormasMC_CSP_Click() Handles menuFormasMC_CSP.Click

        If supVerificaAutorizacao(menuFormasMC_CSP, "") = False Then Exit Sub

        supLePermissoesFuncao(menuFormasMC_CSP)

        supLog(menuFormasMC_CSP, "")

        TceSPForms.frmManutencaoCadastralAudesp.Show()

    End Sub

#End Region

End Class
