' Menu click handlers for the main MDI window. Each one opens a single form from the legal-act,
' evaluation, payroll-margin, web paycheck, competition or job-description groups. After any extra
' precondition, every handler follows the same order: supVerificaAutorizacao must return True or
' the handler exits, then the clicked menu item is passed to supLePermissoesFuncao and supLog, and
' only then is the form shown. Most forms open with Show(0, Nothing). The two legal-act
' registration handlers are different: they first look for an open frmCadastraAtoLegal, then fill
' shared globals and glbDocumentoLegal, and open it with mode 1. Errors go to supTrataErro or to a
' translated message through supSMsgBox. From mnu1_CC_1 onward they are not caught.
Imports SULibrary
Imports VBLibrary

Partial Friend Class mdiPrincipal
    Inherits GPMdiForm

    ''' <summary>
    ''' Opens frmMovimentoAtoLegal with mode 0 after writing ChamaMovimento 0, module code "AL" and
    ''' this form's name into glbDocumentoLegal, so those fields are already set when the form is
    ''' shown.
    ''' </summary>
    Private Sub menuAtosLegaisGL_Click() Handles menuAtosLegaisGL.Click

        Try

            ' A False result ends the handler before permissions are read, the click is logged or
            ' any form is shown; the same guard heads every handler in this class.
            If Not supVerificaAutorizacao(Me.menuAtosLegaisGL, "") Then
                Exit Sub
            End If

            ' Permissions are read for the clicked menu item before logging and before the form
            ' appears.
            supLePermissoesFuncao(Me.menuAtosLegaisGL)

            supLog(Me.menuAtosLegaisGL, "")

            glbDocumentoLegal.ChamaMovimento = 0
            glbDocumentoLegal.InModulo = "AL"
            glbDocumentoLegal.frmChamador = Me.Name
            AtoLegalForms.frmMovimentoAtoLegal.Show(0, Nothing)

        Catch ex As Exception
            ' The handler passes the Err object to supTrataErro, not the caught ex.
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' First of two entry points into the same registration form, frmCadastraAtoLegal; this one
    ''' fills the movement-type fields before opening it.
    ''' </summary>
    Private Sub menuAtosLegaisGI_Click() Handles menuAtosLegaisGI.Click

        Dim Index As Object

        Try

            If Not supVerificaAutorizacao(Me.menuAtosLegaisGI, "") Then
                Exit Sub
            End If

            Call supLePermissoesFuncao(Me.menuAtosLegaisGI)

            supLog(Me.menuAtosLegaisGI, "")

            ' Scans every open form, skipping the MDI parent. If frmCadastraAtoLegal is already
            ' open, it is activated by its caption and the handler returns at once. Nothing below
            ' then runs, so the globals keep the values the open form was started with.
            For Index = 0 To VB6Methods.Forms6.Count - 1
                If Not VB6Methods.Forms6(Index).Name = "mdiPrincipal" Then
                    If VB6Methods.Forms6(Index).Name = "frmCadastraAtoLegal" Then
                        VB6Methods.AppActivate6(GPForms.frmCadastraAtoLegal.Caption, False)
                        Exit Sub
                    End If
                End If
            Next

            ' Reached only when no instance is open; the default instance is unloaded before Show.
            VB6Methods.Unload6(GPForms.frmCadastraAtoLegal)

            ' These assignments must come before Show. With mode 1, Show does not return until the
            ' form closes, so any value set after it would arrive too late for that session.
            GlbcdTipoMovimentoAto = 0

            glbDocumentoLegal.frmChamador = Me.Name
            ' ChamaMovimento -1, cdReferencia "0" and item code "MC@ " are what set this entry
            ' point apart from the GM handler. GM opens the same form with "TB@@@" and resets
            ' different globals.
            glbDocumentoLegal.ChamaMovimento = -1
            glbDocumentoLegal.cdReferencia = "0"
            glbDocumentoLegal.InModulo = "AL"
            glbItemSelect = "MC@ "
            glbNmModulo = "ATO"
            glbFrmMovimentoLegalIndividual = False
            GPForms.frmCadastraAtoLegal.Show(1, Nothing)
            ' Runs only after Show returns, letting pending window messages be processed before
            ' the handler ends.
            VB6Methods.DoEvents6()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Second entry point into frmCadastraAtoLegal. It uses the same already-open check and unload
    ''' as the GI handler but resets the registration and effectiveness globals instead of the
    ''' movement ones.
    ''' </summary>
    Private Sub menuAtosLegaisGM_Click() Handles menuAtosLegaisGM.Click

        Dim Index As Object

        Try

            If Not supVerificaAutorizacao(Me.menuAtosLegaisGM, "") Then
                Exit Sub
            End If

            Call supLePermissoesFuncao(Me.menuAtosLegaisGM)

            supLog(Me.menuAtosLegaisGM, "")

            For Index = 0 To VB6Methods.Forms6.Count - 1
                If Not VB6Methods.Forms6(Index).Name = "mdiPrincipal" Then
                    If VB6Methods.Forms6(Index).Name = "frmCadastraAtoLegal" Then
                        VB6Methods.AppActivate6(GPForms.frmCadastraAtoLegal.Caption, False)
                        Exit Sub
                    End If
                End If
            Next

            Call VB6Methods.Unload6(GPForms.frmCadastraAtoLegal)

            ' Inside this With block only frmChamador, BotaoChamador and InModulo belong to
            ' glbDocumentoLegal; the other lines assign separate globals.
            With glbDocumentoLegal
                .frmChamador = Me.Name
                .BotaoChamador = ""
                GlbCdMatriculaAtoL = 0
                glbChaveAtoL = ""
                .InModulo = "AL"
                ' Item code "TB@@@" replaces whatever glbItemSelect held, including the "MC@ " set
                ' by the GI handler or "CARGO" set by menu1_T_RC_DC.
                glbItemSelect = "TB@@@"
                GlbcdTipoEfetividade = 0
                glbNmModulo = "ATO"
                glbFrmMovimentoLegalIndividual = False

                ' Shown with mode 1 inside the With block; the With target is held until Show
                ' returns.
                GPForms.frmCadastraAtoLegal.Show(1, Nothing)
                VB6Methods.DoEvents6()

            End With

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' This handler and the next two open frmCertidao, frmEmissaoPortaria and frmImportaAtoLegal
    ''' with mode 0. No glbDocumentoLegal fields or other globals are set beforehand, so those forms
    ''' start with whatever values earlier handlers left.
    ''' </summary>
    Private Sub menuAtosLegaisLC_Click() Handles menuAtosLegaisLC.Click

        Try

            If Not supVerificaAutorizacao(Me.menuAtosLegaisLC, "") Then
                Exit Sub
            End If

            Call supLePermissoesFuncao(Me.menuAtosLegaisLC)

            supLog(Me.menuAtosLegaisLC, "")

            AtoLegalForms.frmCertidao.Show(0, Nothing)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub menuAtosLegaisLP_Click() Handles menuAtosLegaisLP.Click

        Try

            If Not supVerificaAutorizacao(Me.menuAtosLegaisLP, "") Then
                Exit Sub
            End If

            Call supLePermissoesFuncao(Me.menuAtosLegaisLP)

            supLog(Me.menuAtosLegaisLP, "")

            AtoLegalForms.frmEmissaoPortaria.Show(0, Nothing)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub menuAtosLegaisII_Click() Handles menuAtosLegaisII.Click

        Try

            If Not supVerificaAutorizacao(Me.menuAtosLegaisII, "") Then
                Exit Sub
            End If

            Call supLePermissoesFuncao(Me.menuAtosLegaisII)

            supLog(Me.menuAtosLegaisII, "")

            AtoLegalForms.frmImportaAtoLegal.Show(0, Nothing)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' From here through menuRelFuncEstaProb, errors are not sent to supTrataErro. They are shown
    ''' directly as a message: supRetornaErroTraduzido builds the text from Err, and supSMsgBox
    ''' displays it with style 16.
    ''' </summary>
    Private Sub mnuSituacaoAvaliacao_Click() Handles mnuSituacaoAvaliacao.Click
        Try

            If Not supVerificaAutorizacao(Me.mnuSituacaoAvaliacao, "") Then
                Exit Sub
            End If

            supLePermissoesFuncao(Me.mnuSituacaoAvaliacao)

            supLog(Me.mnuSituacaoAvaliacao, "")

            AvaliacaoForms.frmAvaliacaoSituacaoAvaliacao.Show(0, Nothing)

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the evaluation registration form modeless, using the same guard, permission, log
    ''' order.
    ''' </summary>
    Private Sub menuAvaliacao_Click() Handles menuAvaliacao.Click
        Try

            If Not supVerificaAutorizacao(Me.menuAvaliacao, "") Then
                Exit Sub
            End If

            supLePermissoesFuncao(Me.menuAvaliacao)

            supLog(Me.menuAvaliacao, "")

            AvaliacaoForms.frmAvaliacaoCadastro.Show(0, Nothing)

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the handler above, opening the cargo evaluation form.
    ''' </summary>
    Private Sub menuAvaliacaoCargo_Click() Handles menuAvaliacaoCargo.Click
        Try

            If Not supVerificaAutorizacao(Me.menuAvaliacaoCargo, "") Then
                Exit Sub
            End If

            supLePermissoesFuncao(Me.menuAvaliacaoCargo)

            supLog(Me.menuAvaliacaoCargo, "")

            AvaliacaoForms.frmAvaliacaoCargo.Show(0, Nothing)

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern, opening the function evaluation form.
    ''' </summary>
    Private Sub menuAvaliacaoFuncao_Click() Handles menuAvaliacaoFuncao.Click
        Try

            If Not supVerificaAutorizacao(Me.menuAvaliacaoFuncao, "") Then
                Exit Sub
            End If

            supLePermissoesFuncao(Me.menuAvaliacaoFuncao)

            supLog(Me.menuAvaliacaoFuncao, "")

            AvaliacaoForms.frmAvaliacaoFuncao.Show(0, Nothing)

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' The menu item passed to the three checks is menuAvaliacaoInd, but the form shown is
    ''' frmAvaliacaoSituacao.
    ''' </summary>
    Private Sub menuAvaliacaoInd_Click() Handles menuAvaliacaoInd.Click
        Try

            If Not supVerificaAutorizacao(Me.menuAvaliacaoInd, "") Then
                Exit Sub
            End If

            supLePermissoesFuncao(Me.menuAvaliacaoInd)

            supLog(Me.menuAvaliacaoInd, "")

            AvaliacaoForms.frmAvaliacaoSituacao.Show(0, Nothing)

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Opens frmAvaliacaoMovimento; permissions and logging are keyed to menuDesempenho.
    ''' </summary>
    Private Sub menuDesempenho_Click() Handles menuDesempenho.Click
        Try

            If Not supVerificaAutorizacao(Me.menuDesempenho, "") Then
                Exit Sub
            End If

            supLePermissoesFuncao(Me.menuDesempenho)

            supLog(Me.menuDesempenho, "")

            AvaliacaoForms.frmAvaliacaoMovimento.Show(0, Nothing)

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Opens frmAvaliacaoDigita; the authorization and log entry use menuTesteDigitar.
    ''' </summary>
    Private Sub menuTesteDigitar_Click() Handles menuTesteDigitar.Click
        Try

            If Not supVerificaAutorizacao(Me.menuTesteDigitar, "") Then
                Exit Sub
            End If

            supLePermissoesFuncao(Me.menuTesteDigitar)

            supLog(Me.menuTesteDigitar, "")

            AvaliacaoForms.frmAvaliacaoDigita.Show(0, Nothing)

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' This report handler and the ones after it differ only in the menu item passed to the checks
    ''' and the report form shown.
    ''' </summary>
    Private Sub menuRelEmissao_Click() Handles menuRelEmissao.Click
        Try

            If Not supVerificaAutorizacao(Me.menuRelEmissao, "") Then
                Exit Sub
            End If

            supLePermissoesFuncao(Me.menuRelEmissao)
            supLog(Me.menuRelEmissao, "")

            AvaliacaoForms.frmRelatorioEmissao.Show(0, Nothing)

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub menuRelConferencia_Click() Handles menuRelConferencia.Click
        Try

            If Not supVerificaAutorizacao(Me.menuRelConferencia, "") Then
                Exit Sub
            End If

            supLePermissoesFuncao(Me.menuRelConferencia)
            supLog(Me.menuRelConferencia, "")

            AvaliacaoForms.frmRelatorioConferencia.Show(0, Nothing)

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub menuRelAviso_Click() Handles menuRelAviso.Click
        Try

            If Not supVerificaAutorizacao(Me.menuRelAviso, "") Then
                Exit Sub
            End If

            supLePermissoesFuncao(Me.menuRelAviso)

            supLog(Me.menuRelAviso, "")

            ' Opens the insufficient-grade warning report, following the same sequence.
            AvaliacaoForms.frmRelatorioAvisoNGDInsuficiente.Show(0, Nothing)

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub menuRelHistorico_Click() Handles menuRelHistorico.Click
        Try

            If Not supVerificaAutorizacao(Me.menuRelHistorico, "") Then
                Exit Sub
            End If

            supLePermissoesFuncao(Me.menuRelHistorico)

            supLog(Me.menuRelHistorico, "")

            AvaliacaoForms.frmRelatorioHistorico.Show(0, Nothing)

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub menuRelEstagio_Click() Handles menuRelEstagio.Click
        Try

            If Not supVerificaAutorizacao(Me.menuRelEstagio, "") Then
                Exit Sub
            End If

            supLePermissoesFuncao(Me.menuRelEstagio)

            supLog(Me.menuRelEstagio, "")

            AvaliacaoForms.frmRelatorioEstagio.Show(0, Nothing)

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Last handler using the translated-message error path.
    ''' </summary>
    Private Sub menuRelFuncEstaProb_Click() Handles menuRelFuncEstaProb.Click
        Try

            If Not supVerificaAutorizacao(Me.menuRelFuncEstaProb, "") Then
                Exit Sub
            End If

            supLePermissoesFuncao(Me.menuRelFuncEstaProb)

            supLog(Me.menuRelFuncEstaProb, "")

            AvaliacaoForms.frmRelatorioTodosEstaprob.Show(0, Nothing)

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' The three margin handlers return to the supTrataErro error path and open their forms with
    ''' mode 0.
    ''' </summary>
    Private Sub mnMCLibVerbas_Click() Handles mnMCLibVerbas.Click
        Try

            If Not supVerificaAutorizacao(Me.mnMCLibVerbas, "") Then
                Exit Sub
            End If

            supLePermissoesFuncao(Me.mnMCLibVerbas)

            supLog(Me.mnMCLibVerbas, "")

            MargConForms.frmLibDescFolhaVerbas.Show(0, Nothing)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Opens frmEntidadeConvenio once authorization passes.
    ''' </summary>
    Private Sub mnMCEmpConv_Click() Handles mnMCEmpConv.Click
        Try

            If Not supVerificaAutorizacao(Me.mnMCEmpConv, "") Then
                Exit Sub
            End If

            supLePermissoesFuncao(Me.mnMCEmpConv)

            supLog(Me.mnMCEmpConv, "")

            MargConForms.frmEntidadeConvenio.Show(0, Nothing)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Opens frmLibDescFolha; note that mnMCLibVerbas above opens the separate
    ''' frmLibDescFolhaVerbas.
    ''' </summary>
    Private Sub mnMCLibCredito_Click() Handles mnMCLibCredito.Click
        Try

            If Not supVerificaAutorizacao(Me.mnMCLibCredito, "") Then
                Exit Sub
            End If

            supLePermissoesFuncao(Me.mnMCLibCredito)

            supLog(Me.mnMCLibCredito, "")

            MargConForms.frmLibDescFolha.Show(0, Nothing)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' From here to the end, no Try block surrounds the steps. An exception raised by the checks,
    ''' the log call or Show propagates out of the click handler.
    ''' </summary>
    Private Sub mnu1_CC_1_Click() Handles mnu1_CC_1.Click

        If Not supVerificaAutorizacao(Me.mnu1_CC_1, "") Then
            Exit Sub
        End If

        supLePermissoesFuncao(Me.mnu1_CC_1)

        supLog(Me.mnu1_CC_1, "")

        CChequeWebForms.frmParametroContraChequeIntranet.Show(0, Nothing)

    End Sub

    ''' <summary>
    ''' Same sequence, opening the paycheck intranet parameter form for verbas.
    ''' </summary>
    Private Sub mnu1_CC_2_Click() Handles mnu1_CC_2.Click

        If Not supVerificaAutorizacao(Me.mnu1_CC_2, "") Then
            Exit Sub
        End If

        supLePermissoesFuncao(Me.mnu1_CC_2)

        supLog(Me.mnu1_CC_2, "")

        CChequeWebForms.frmParametroContraChequeIntranetVerbas.Show(0, Nothing)

    End Sub

    ''' <summary>
    ''' The only handler with a check placed before authorization.
    ''' </summary>
    Private Sub mnu1_CC_3_Click() Handles mnu1_CC_3.Click

        ' When UtilizaLogonIntranet returns True, the user sees only this notice.
        ' supVerificaAutorizacao, supLePermissoesFuncao and supLog are not called, and the
        ' criteria form is not shown.
        If UtilizaLogonIntranet() Then
            supSMsgBox("O Contracheque Web está vinculado ao logon na intranet.", 48)
            Exit Sub
        End If

        If Not supVerificaAutorizacao(Me.mnu1_CC_3, "") Then
            Exit Sub
        End If

        supLePermissoesFuncao(Me.mnu1_CC_3)

        supLog(Me.mnu1_CC_3, "")

        CChequeWebForms.frmContraChequeCriterio.Show(0, Nothing)


    End Sub

    ''' <summary>
    ''' The second paycheck group follows the plain pattern, with no extra precondition.
    ''' </summary>
    Private Sub mnu2_CC_1_Click() Handles mnu2_CC_1.Click

        If Not supVerificaAutorizacao(Me.mnu2_CC_1, "") Then
            Exit Sub
        End If

        supLePermissoesFuncao(Me.mnu2_CC_1)

        supLog(Me.mnu2_CC_1, "")

        CChequeWebForms.frmLiberarContraChequeIntranet.Show(0, Nothing)


    End Sub

    ''' <summary>
    ''' Opens the paycheck intranet password initialisation form.
    ''' </summary>
    Private Sub mnu2_CC_2_Click() Handles mnu2_CC_2.Click

        If Not supVerificaAutorizacao(Me.mnu2_CC_2, "") Then
            Exit Sub
        End If

        supLePermissoesFuncao(Me.mnu2_CC_2)

        supLog(Me.mnu2_CC_2, "")

        CChequeWebForms.frmContraChequeIntranetInicializaSenha.Show(0, Nothing)

    End Sub

    ''' <summary>
    ''' Opens the paycheck access listing form.
    ''' </summary>
    Private Sub mnu2_CC_3_Click() Handles mnu2_CC_3.Click

        If Not supVerificaAutorizacao(Me.mnu2_CC_3, "") Then
            Exit Sub
        End If

        supLePermissoesFuncao(Me.mnu2_CC_3)

        supLog(Me.mnu2_CC_3, "")

        CChequeWebForms.frmRelacaoAcessoContracheque.Show(0, Nothing)

    End Sub

    ''' <summary>
    ''' The competition handlers open ConcursoPublicoForms screens with mode 0 and set no globals.
    ''' </summary>
    Private Sub menu1_T_LP_Click() Handles menu1_T_LP.Click

        If Not supVerificaAutorizacao(Me.menu1_T_LP, "") Then
            Exit Sub
        End If

        supLePermissoesFuncao(Me.menu1_T_LP)

        supLog(Me.menu1_T_LP, "")

        ConcursoPublicoForms.frmConcursoLocalPublicacao.Show(0, Nothing)

    End Sub

    Private Sub menu1_T_TP_Click() Handles menu1_T_TP.Click

        If Not supVerificaAutorizacao(Me.menu1_T_TP, "") Then
            Exit Sub
        End If

        supLePermissoesFuncao(Me.menu1_T_TP)

        supLog(Me.menu1_T_TP, "")

        ConcursoPublicoForms.frmConcursoTipoProva.Show(0, Nothing)

    End Sub

    ''' <summary>
    ''' The only handler in the uncaught group that writes shared state.
    ''' </summary>
    Private Sub menu1_T_RC_DC_Click() Handles menu1_T_RC_DC.Click

        If Not supVerificaAutorizacao(Me.menu1_T_RC_DC, "") Then
            Exit Sub
        End If

        supLePermissoesFuncao(Me.menu1_T_RC_DC)

        supLog(Me.menu1_T_RC_DC, "")

        ' Set before the modeless form is shown, replacing any item code left by an earlier
        ' handler such as "MC@ " or "TB@@@".
        glbItemSelect = "CARGO"

        GPForms.frmDescricaoCargo.Show(0, Nothing)

    End Sub

    ''' <summary>
    ''' Opens frmCargoEvento. Unlike the handler above, it leaves glbItemSelect unchanged, so the
    ''' form opens with whatever value was last set.
    ''' </summary>
    Private Sub menu1_T_RC_PP_Click() Handles menu1_T_RC_PP.Click

        If Not supVerificaAutorizacao(Me.menu1_T_RC_PP, "") Then
            Exit Sub
        End If

        supLePermissoesFuncao(Me.menu1_T_RC_PP)

        supLog(Me.menu1_T_RC_PP, "")

        GPForms.frmCargoEvento.Show(0, Nothing)

    End Sub

    ''' <summary>
    ''' Opens frmAtribuicoes under the same rule; no globals are set first.
    ''' </summary>
    Private Sub menu1_T_RC_AC_Click() Handles menu1_T_RC_AC.Click

        If Not supVerificaAutorizacao(Me.menu1_T_RC_AC, "") Then
            Exit Sub
        End If

        supLePermissoesFuncao(Me.menu1_T_RC_AC)

        supLog(Me.menu1_T_RC_AC, "")

        GPForms.frmAtribuicoes.Show(0, Nothing)

    End Sub

    ''' <summary>
    ''' Opens the main competition form after the usual checks.
    ''' </summary>
    Private Sub menu2_CP_CP_Click() Handles menu2_CP_CP.Click

        If Not supVerificaAutorizacao(Me.menu2_CP_CP, "") Then
            Exit Sub
        End If

        supLePermissoesFuncao(Me.menu2_CP_CP)

        supLog(Me.menu2_CP_CP, "")

        ConcursoPublicoForms.frmConcurso.Show(0, Nothing)

    End Sub

    ''' <summary>
    ''' Opens the competition classification form.
    ''' </summary>
    Private Sub menu2_CP_C_Click() Handles menu2_CP_C.Click

        If Not supVerificaAutorizacao(Me.menu2_CP_C, "") Then
            Exit Sub
        End If

        supLePermissoesFuncao(Me.menu2_CP_C)

        supLog(Me.menu2_CP_C, "")

        ConcursoPublicoForms.frmConcursoClassificacao.Show(0, Nothing)

    End Sub

    ''' <summary>
    ''' Opens the competition employee form; this is the last handler in the class.
    ''' </summary>
    Private Sub menu2_CP_F_Click() Handles menu2_CP_F.Click

        If Not supVerificaAutorizacao(Me.menu2_CP_F, "") Then
            Exit Sub
        End If

        supLePermissoesFuncao(Me.menu2_CP_F)

        supLog(Me.menu2_CP_F, "")

        ConcursoPublicoForms.frmConcursoFuncionario.Show(0, Nothing)

    End Sub
End Class
