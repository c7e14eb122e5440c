' Handles menu clicks of the main MDI window, with every handler running the same gate before it
' opens a screen. A click first asks supVerificaAutorizacao about the menu item and leaves at once
' when that returns False. Otherwise the handler calls supLePermissoesFuncao and supLog with the
' item and shows the matching form modeless. Several handlers also write shared globals
' (glbTipoFormatacao, glbTipoRelatorio, glbItemSelect) or preset a check box on the form before
' Show, so that state is in place when the form opens. Any exception is handed to supTrataErro
' through the VB Err object.
Imports SULibrary.modSULIB
Imports VBLibrary.VB6

Imports GP.Forms.Ti13
Imports RotinasMForms
Imports SULibrary
Imports GP.Forms.GP13
Imports LiquidoForms
Imports GP.Forms.GP13Compl
Imports GPForms
Imports GP.Forms.Productivity
Imports RotinaRetencao
Imports GP.Forms.Operadores
Imports GP.Forms.ExportaDIRF
Imports GP.Forms.Exporta_para_CAGED__RAIS
Imports GP.Forms.Importacao
Imports ProntuarioForms
Imports TR.Custom
Imports Torravo.GP.Comum
Imports TransferenciaSaudeForm
Imports GP.Forms.PP
Imports SegurancaForm
Imports ImportacaoCSV
Imports GP.Support
Imports GP.Forms.GeracaoArquivosManad
Imports GP.Forms.IntegracaoContabil
Imports GP.Forms.IntegracaoForms
Imports VB = VBLibrary
Imports IntegracaoContabilForms
Imports GP.Forms.ControleJornada
Imports ConcursoForms
Imports ContabilForms

Partial Class mdiPrincipal

    Inherits GPMdiForm

    ''' <summary>
    ''' The other handlers follow this pattern. The authorization test comes first, so a refused
    ''' click neither loads permissions, writes a log entry nor opens a form. The permission and log
    ''' calls then run before the form is shown, so both have happened by the time the user sees it.
    ''' </summary>
    Private Sub menuCreditoBancCG_Click() Handles menuCreditoBancCG.Click
        Try
            ' Every handler here passes an empty string as the second argument. A False result
            ' ends the handler quietly, and this code raises no message of its own.
            If Not supVerificaAutorizacao(menuCreditoBancCG, "") Then Exit Sub
            supLePermissoesFuncao(menuCreditoBancCG)
            supLog(menuCreditoBancCG, "")

            ' A first argument of 0 opens the form modeless in VB6 style. The handler therefore
            ' returns as soon as the form is displayed, and the main window's menus stay usable.
            frmGeraCNAB.Show(0, Nothing)
        Catch ex As Exception
            ' The caught ex is not used here. Error details reach supTrataErro through the
            ' VB6-style Err object, with Nothing as the second argument, and this pattern repeats
            ' in every handler of the file.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuCreditoBancNovo_Click() Handles menuCreditoBancNovo.Click
        Try
            If Not supVerificaAutorizacao(menuCreditoBancB, "") Then Exit Sub
            supLePermissoesFuncao(menuCreditoBancNovo)
            supLog(menuCreditoBancNovo, "")

            frmGeraCNABNOVO.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuCreditoBancCRC_Click() Handles menuCreditoBancCRC.Click
        Try
            If Not supVerificaAutorizacao(menuCreditoBancCRC, "") Then Exit Sub
            supLePermissoesFuncao(menuCreditoBancCRC)
            supLog(menuCreditoBancCRC, "")

            frmcadastramentoOcorrencia.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuCreditoBancCRL_Click() Handles menuCreditoBancCRL.Click
        Try
            If Not supVerificaAutorizacao(menuCreditoBancCRL, "") Then Exit Sub
            supLePermissoesFuncao(menuCreditoBancCRL)
            supLog(menuCreditoBancCRL, "")

            frmLeituraRetorno.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuCreditoBancE_Click() Handles menuCreditoBancE.Click
        Try
            If Not supVerificaAutorizacao(menuCreditoBancE, "") Then Exit Sub
            supLePermissoesFuncao(menuCreditoBancE)
            supLog(menuCreditoBancE, "")

            frmGeraEspecifico.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuCreditoBancF_Click() Handles menuCreditoBancF.Click
        Try
            If Not supVerificaAutorizacao(menuCreditoBancF, "") Then Exit Sub
            supLePermissoesFuncao(menuCreditoBancF)
            supLog(menuCreditoBancF, "")

            ' glbTipoFormatacao is shared state. It is assigned before Show so that the value 2 is
            ' already in place while frmGeraLiquidos loads. It keeps that value after the handler
            ' returns, until another handler overwrites it; menuContabeisF and menuIntegracaoG,
            ' for example, set it to 1.
            glbTipoFormatacao = 2
            frmGeraLiquidos.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Handlers that assign no global, like this one, open their form with whatever
    ''' glbTipoFormatacao or glbTipoRelatorio values earlier clicks left behind, because nothing
    ''' here resets them.
    ''' </summary>
    Private Sub menuContabeisP_Click() Handles menuContabeisP.Click
        Try
            If Not supVerificaAutorizacao(menuContabeisP, "") Then Exit Sub
            supLePermissoesFuncao(menuContabeisP)
            supLog(menuContabeisP, "")

            frmTipoIntegracao.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuContabeisC_Click() Handles menuContabeisC.Click
        Try
            If Not supVerificaAutorizacao(menuContabeisC, "") Then Exit Sub
            supLePermissoesFuncao(menuContabeisC)
            supLog(menuContabeisC, "")

            frmEstruturaPlanoConta.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuContabeisT_Click() Handles menuContabeisT.Click
        Try
            If Not supVerificaAutorizacao(menuContabeisT, "") Then Exit Sub
            supLePermissoesFuncao(menuContabeisT)
            supLog(menuContabeisT, "")

            frmEstruturaContas.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuContabeisR_Click() Handles menuContabeisR.Click
        Try
            If Not supVerificaAutorizacao(menuContabeisR, "") Then Exit Sub
            supLePermissoesFuncao(menuContabeisR)
            supLog(menuContabeisR, "")

            frmContasRateio.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuContabeisL_Click() Handles menuContabeisL.Click
        Try
            If Not supVerificaAutorizacao(menuContabeisL, "") Then Exit Sub
            supLePermissoesFuncao(menuContabeisL)
            supLog(menuContabeisL, "")

            frmContasIntegracaoLotacao.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuContabeisV_Click() Handles menuContabeisV.Click
        Try
            If Not supVerificaAutorizacao(menuContabeisV, "") Then Exit Sub
            supLePermissoesFuncao(menuContabeisV)
            supLog(menuContabeisV, "")

            frmContasIntegracaoVerba.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuContabeisF_Click() Handles menuContabeisF.Click
        Try
            If Not supVerificaAutorizacao(menuContabeisF, "") Then Exit Sub
            supLePermissoesFuncao(menuContabeisF)
            supLog(menuContabeisF, "")

            ' The same pair of values, glbTipoRelatorio 5 and glbTipoFormatacao 1, is set again in
            ' menuContabeisVerbV. Both screens therefore open with identical shared settings, and
            ' in each case the assignments must stay ahead of Show.
            glbTipoRelatorio = 5
            glbTipoFormatacao = 1

            frmFormatacaoArquivoContabil.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuIntegracaoG_Click() Handles menuIntegracaoG.Click
        Try
            If Not supVerificaAutorizacao(menuIntegracaoG, "") Then Exit Sub
            supLePermissoesFuncao(menuIntegracaoG)
            supLog(menuIntegracaoG, "")

            ' Only glbTipoFormatacao is set here. glbTipoRelatorio keeps whatever an earlier
            ' handler left, for example 5 after menuContabeisF has run.
            glbTipoFormatacao = 1

            ' The code writes to chkFolha on the form's default instance before calling Show. The
            ' check box is therefore already at 1 (checked) when the form appears, and it is set
            ' again on every click, even if the user cleared it on an earlier visit.
            frmIntegracaoContabil.chkFolha.Value = 1
            frmIntegracaoContabil.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuContabilRelatoD_Click() Handles menuContabilRelatoD.Click
        Try
            If Not supVerificaAutorizacao(menuContabilRelatoD, "") Then Exit Sub
            supLePermissoesFuncao(menuContabilRelatoD)
            supLog(menuContabilRelatoD, "")

            ' This is the same preset as in menuIntegracaoG, applied here to
            ' frmDemonstrativoIntegracao. No global is changed, so glbTipoFormatacao keeps its
            ' last value.
            frmDemonstrativoIntegracao.chkFolha.Value = 1
            frmDemonstrativoIntegracao.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuContabeisParP_Click() Handles menuContabeisParP.Click
        Try
            If Not supVerificaAutorizacao(menuContabeisParP, "") Then Exit Sub
            supLePermissoesFuncao(menuContabeisParP)
            supLog(menuContabeisParP, "")

            frmTipoIntegracaoIC.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuContabeisParE_Click() Handles menuContabeisParE.Click
        Try
            If Not supVerificaAutorizacao(menuContabeisParE, "") Then Exit Sub
            supLePermissoesFuncao(menuContabeisParE)
            supLog(menuContabeisParE, "")

            frmInformacoesLancamento.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuCatEconomicas_Click() Handles menuCatEconomicas.Click
        Try
            If Not supVerificaAutorizacao(menuCatEconomicas, "") Then Exit Sub
            supLePermissoesFuncao(menuCatEconomicas)
            supLog(menuCatEconomicas, "")

            frmParCategoriaEconomica.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuContabeisImpI_Click() Handles menuContabeisImpI.Click
        Try
            If Not supVerificaAutorizacao(menuContabeisImpI, "") Then Exit Sub
            supLePermissoesFuncao(menuContabeisImpI)
            supLog(menuContabeisImpI, "")

            frmImportacaoCPcetil.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mnuLotacoesOrcamento_Click() Handles mnuLotacoesOrcamento.Click
        Try
            If Not supVerificaAutorizacao(mnuLotacoesOrcamento, "") Then Exit Sub
            supLePermissoesFuncao(mnuLotacoesOrcamento)
            supLog(mnuLotacoesOrcamento, "")

            frmLotacoesOrcamento.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mnuLocalTrabContabil_Click() Handles mnuLocalTrabContabil.Click
        Try
            If Not supVerificaAutorizacao(mnuLocalTrabContabil, "") Then Exit Sub
            supLePermissoesFuncao(mnuLocalTrabContabil)
            supLog(mnuLocalTrabContabil, "")

            frmLocalTrabalhoLocalContabil.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mnuLocalContTrabalho_Click() Handles mnuLocalContTrabalho.Click
        Try
            If Not supVerificaAutorizacao(mnuLocalContTrabalho, "") Then Exit Sub
            supLePermissoesFuncao(mnuLocalContTrabalho)
            supLog(mnuLocalContTrabalho, "")

            frmLocalContabilLocalTrabalho.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuContabeisTabE_Click() Handles menuContabeisTabE.Click
        Try
            If Not supVerificaAutorizacao(menuContabeisTabE, "") Then Exit Sub
            supLePermissoesFuncao(menuContabeisTabE)
            supLog(menuContabeisTabE, "")

            frmEventoContabil.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuDespesaCategoria_Click() Handles menuDespesaCategoria.Click
        Try
            If Not supVerificaAutorizacao(menuDespesaCategoria, "") Then Exit Sub
            supLePermissoesFuncao(menuDespesaCategoria)
            supLog(menuDespesaCategoria, "")

            frmDespesasCategoriaLocalContabil.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Private Sub menuContabeisVerbI_Click() Handles menuContabeisVerbI.Click
        Try
            If Not supVerificaAutorizacao(menuContabeisVerbI, "") Then Exit Sub
            supLePermissoesFuncao(menuContabeisVerbI)
            supLog(menuContabeisVerbI, "")

            frmEventoVerbaIncidencia.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Private Sub menuContabeisVerbV_Click() Handles menuContabeisVerbV.Click
        Try
            If Not supVerificaAutorizacao(menuContabeisVerbV, "") Then Exit Sub
            supLePermissoesFuncao(menuContabeisVerbV)
            supLog(menuContabeisVerbV, "")

            ' These assignments match menuContabeisF. Whichever of the two screens was opened
            ' last, later handlers find glbTipoRelatorio at 5 and glbTipoFormatacao at 1.
            glbTipoRelatorio = 5
            glbTipoFormatacao = 1
            frmVerbasFolhasemIntegracao.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuIntegracaoMovI_Click() Handles menuIntegracaoMovI.Click
        Try
            If Not supVerificaAutorizacao(menuIntegracaoMovI, "") Then Exit Sub
            supLePermissoesFuncao(menuIntegracaoMovI)
            supLog(menuIntegracaoMovI, "")

            ' The pointer is switched to the hourglass through the VB6 Screen object before Show,
            ' so the wait cursor is visible while frmIntegracaoContabilIC loads.
            VB.VB6Methods.Screen6.MousePointer = vbHourglass

            supLog(menuIntegracaoMovI, "")

            frmIntegracaoContabilIC.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mnuEncerraMesExerc_Click() Handles mnuEncerraMesExerc.Click
        Try
            If Not supVerificaAutorizacao(mnuEncerraMesExerc, "") Then Exit Sub
            supLePermissoesFuncao(mnuEncerraMesExerc)
            supLog(mnuEncerraMesExerc, "")

            frmEncerramentodoMesdoExercicio.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuContabilRelD_Click() Handles menuContabilRelD.Click
        Try
            If Not supVerificaAutorizacao(menuContabilRelD, "") Then Exit Sub
            supLePermissoesFuncao(menuContabilRelD)
            supLog(menuContabilRelD, "")

            frmDemonstrativoIntegracaoIC.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuContabilRelDP_Click() Handles menuContabilRelDP.Click
        Try
            If Not supVerificaAutorizacao(menuContabilRelDP, "") Then Exit Sub
            supLePermissoesFuncao(menuContabilRelDP)
            supLog(menuContabilRelDP, "")

            frmDemonstrativoIntegracaoLocalContabil.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mnuRelPrevES_Click() Handles mnuRelPrevES.Click
        Try
            If Not supVerificaAutorizacao(mnuRelPrevES, "") Then Exit Sub
            supLePermissoesFuncao(mnuRelPrevES)
            ' Unlike the other handlers, the log call here receives the menu item's Tag converted
            ' with CStr, not the menu item itself. The log entry is therefore keyed by the Tag
            ' text.
            supLog(CStr(mnuRelPrevES.Tag), "")

            frmEmissaoRelatorioPrevidencia_ICES.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuGuiasFR_Click() Handles menuGuiasFR.Click
        Try
            If Not supVerificaAutorizacao(menuGuiasFR, "") Then Exit Sub
            supLePermissoesFuncao(menuGuiasFR)
            supLog(menuGuiasFR, "")

            ' Unloading before Show discards an instance that may still be open. The form is then
            ' shown afresh with glbItemSelect at 1, instead of a running instance being brought
            ' forward with its earlier state.
            VB.VB6Methods.Unload6(frmEmissaoGRFC)
            ' glbItemSelect is assigned after the Unload and before Show, so it is the value that
            ' the newly shown form finds.
            glbItemSelect = 1
            frmEmissaoGRFC.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuGuiasGG_Click() Handles menuGuiasGG.Click
        Try
            If Not supVerificaAutorizacao(menuGuiasGG, "") Then Exit Sub
            supLePermissoesFuncao(menuGuiasGG)
            supLog(menuGuiasGG, "")

            ' glbItemSelect is 2 here and 1 in menuGuiasFR. Apart from the Unload step there, that
            ' value is the only difference between the two ways into frmEmissaoGRFC. Without an
            ' Unload, an instance that is already open is shown as it stands.
            glbItemSelect = 2
            frmEmissaoGRFC.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The handler name keeps its spelling as it stands. The Handles clause binds it to the
    ''' MenuGuisaMZ control, so if either name is changed, the two must still match.
    ''' </summary>
    Private Sub MenuGuisaMZ_Click() Handles MenuGuisaMZ.Click
        Try
            If Not supVerificaAutorizacao(MenuGuisaMZ, "") Then Exit Sub
            supLePermissoesFuncao(MenuGuisaMZ)
            supLog(MenuGuisaMZ, "")

            frmParametrizacaoGRPM.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub MenuGuiasMM_Click() Handles MenuGuiasMM.Click
        Try
            If Not supVerificaAutorizacao(MenuGuiasMM, "") Then Exit Sub
            supLePermissoesFuncao(MenuGuiasMM)
            supLog(MenuGuiasMM, "")

            frmEmissaoGRPM.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Handlers from here to the end touch no shared globals. Each runs only the gate, the
    ''' permission call and the log call before showing its form modeless.
    ''' </summary>
    Private Sub menuGPSI_Click() Handles menuGPSI.Click
        Try
            If Not supVerificaAutorizacao(menuGPSI, "") Then Exit Sub
            supLePermissoesFuncao(menuGPSI)
            supLog(menuGPSI, "")

            frmInstalacaoGPS.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' This is the last handler in the class. It follows the same order, and a refused
    ''' authorization leaves frmTerceiros unopened and unlogged.
    ''' </summary>
    Private Sub menuGpsE_Click() Handles menuGpsE.Click
        Try
            If Not supVerificaAutorizacao(menuGpsE, "") Then Exit Sub
            supLePermissoesFuncao(menuGpsE)
            supLog(menuGpsE, "")

            frmTerceiros.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
