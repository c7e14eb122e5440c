' Routes clicks on the main MDI form's menu items to child forms in the ContratoForms,
' EntidadeForms, VariavelForms and TempoSerForms groups, with one Click handler per item. Each
' handler runs the same steps in order: supVerificaAutorizacao is called with the menu item, and
' only when it returns True do supLePermissoesFuncao, supLog and the form's Show(0, Nothing)
' follow. The VariavelForms handlers first copy the item's HelpContextID into the shared
' glbContextIDFuncao, so that global is current before the calls after it. Errors take one of
' three routes: supTrataErro(Err, Nothing), a supSMsgBox of the translated error text, or no Try
' block at all.
Imports SULibrary

Partial Class mdiPrincipal
    Inherits GPMdiForm

    ''' <summary>
    ''' The gate runs first. When supVerificaAutorizacao returns False the handler leaves at once,
    ''' so no permissions are read, nothing is logged and the form is not shown.
    ''' </summary>
    Private Sub menuRelatoriosCadM_Click() Handles menuRelatoriosCadM.Click
        Try
            If Not supVerificaAutorizacao(menuRelatoriosCadM, "") Then
                Exit Sub
            End If
            ' supLePermissoesFuncao and supLog both receive the same menu item that was checked.
            ' They run before Show, so they have finished before the form opens.
            supLePermissoesFuncao(menuRelatoriosCadM)
            supLog(menuRelatoriosCadM, "")

            ' Show is called with 0 and Nothing, as in every handler in this file. An exception
            ' raised while the form loads is caught by the Catch below, like a failure in any
            ' earlier step.
            ContratoForms.frmRelacaoMatriculasCpf.Show(0, Nothing)
        Catch ex As Exception
            ' Err is the Visual Basic runtime error object, which the runtime fills from the
            ' exception just caught. supTrataErro therefore receives the same failure that ex
            ' holds.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same gate, permissions, log and show sequence as the handler above, ending in
    ''' ContratoForms.frmRelacaoCCDuplicada.
    ''' </summary>
    Private Sub menuRelatoriosCCDupl_Click() Handles menuRelatoriosCCDupl.Click
        Try
            If Not supVerificaAutorizacao(menuRelatoriosCCDupl, "") Then
                Exit Sub
            End If
            supLePermissoesFuncao(menuRelatoriosCCDupl)
            supLog(menuRelatoriosCCDupl, "")

            ContratoForms.frmRelacaoCCDuplicada.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike its neighbours, this handler passes different objects to the gate and to the calls
    ''' after it.
    ''' </summary>
    Private Sub menuRelatorioMolGrav_Click() Handles menuRelatorioMolGrav.Click

        Try

            If Not supVerificaAutorizacao(menuRelatorioMolGrav, "") Then
                Exit Sub
            End If
            ' The gate gets the menu item, but supLePermissoesFuncao and supLog here receive the
            ' form object frmRelacaoMolestiaGrave itself. Whatever those two calls read from their
            ' argument therefore comes from the form, not from menuRelatorioMolGrav.
            supLePermissoesFuncao(ContratoForms.frmRelacaoMolestiaGrave)
            supLog(ContratoForms.frmRelacaoMolestiaGrave, "")

            ContratoForms.frmRelacaoMolestiaGrave.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The single-line If ... Then Exit Sub form behaves exactly like the block form used in the
    ''' handlers above. A False result stops the handler before any other call.
    ''' </summary>
    Private Sub menuTextoRPA_Click() Handles menuTextoRPA.Click
        Try
            If Not supVerificaAutorizacao(menuTextoRPA, "") Then Exit Sub
            supLePermissoesFuncao(menuTextoRPA)
            supLog(menuTextoRPA, "")
            EntidadeForms.frmParametroRPA.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens EntidadeForms.frmVerbasPagamento after the usual three calls. Any failure is passed to
    ''' supTrataErro.
    ''' </summary>
    Private Sub menuVVPagamentos_Click() Handles menuVVPagamentos.Click
        Try
            If Not supVerificaAutorizacao(menuVVPagamentos, "") Then Exit Sub
            supLePermissoesFuncao(menuVVPagamentos)
            supLog(menuVVPagamentos, "")
            EntidadeForms.frmVerbasPagamento.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same sequence for MenuEntidadTabelaIR. The capitalised name is how the control is declared,
    ''' and Handles must match it exactly.
    ''' </summary>
    Private Sub MenuEntidadTabelaIR_Click() Handles MenuEntidadTabelaIR.Click
        Try
            If Not supVerificaAutorizacao(MenuEntidadTabelaIR, "") Then Exit Sub
            supLePermissoesFuncao(MenuEntidadTabelaIR)
            supLog(MenuEntidadTabelaIR, "")
            EntidadeForms.frmEntidadeExternaTabelaIR.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The external-entity handlers from here to menuEntidadeExtRPA differ only in the menu item
    ''' they pass and the EntidadeForms form they show.
    ''' </summary>
    Private Sub menuEntidadeExteF_Click() Handles menuEntidadeExteF.Click

        Try
            If Not supVerificaAutorizacao(menuEntidadeExteF, "") Then
                Exit Sub
            End If
            supLePermissoesFuncao(menuEntidadeExteF)
            supLog(menuEntidadeExteF, "")

            EntidadeForms.frmEntidadeExternaFPagto.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Opens EntidadeForms.frmEntidadeExterna. The gate, permission read and log all use
    ''' menuEntidadeExteE.
    ''' </summary>
    Private Sub menuEntidadeExteE_Click() Handles menuEntidadeExteE.Click
        Try
            If Not supVerificaAutorizacao(menuEntidadeExteE, "") Then Exit Sub
            supLePermissoesFuncao(menuEntidadeExteE)
            supLog(menuEntidadeExteE, "")

            EntidadeForms.frmEntidadeExterna.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Opens EntidadeForms.frmEntidadeExternaPagto once menuEntidadeExteP passes the gate.
    ''' </summary>
    Private Sub menuEntidadeExteP_Click() Handles menuEntidadeExteP.Click

        Try
            If Not supVerificaAutorizacao(menuEntidadeExteP, "") Then
                Exit Sub
            End If
            supLePermissoesFuncao(menuEntidadeExteP)
            supLog(menuEntidadeExteP, "")

            EntidadeForms.frmEntidadeExternaPagto.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Opens EntidadeForms.frmImprimeEntidadeExterna for menuEntidadeExteM. The blank lines before
    ''' Try do not change behaviour.
    ''' </summary>
    Private Sub menuEntidadeExteM_Click() Handles menuEntidadeExteM.Click


        Try
            If Not supVerificaAutorizacao(menuEntidadeExteM, "") Then
                Exit Sub
            End If
            supLePermissoesFuncao(menuEntidadeExteM)
            supLog(menuEntidadeExteM, "")

            EntidadeForms.frmImprimeEntidadeExterna.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Last EntidadeForms handler. It shows frmEmissaoRPA, which is a different form from
    ''' frmParametroRPA opened by menuTextoRPA.
    ''' </summary>
    Private Sub menuEntidadeExtRPA_Click() Handles menuEntidadeExtRPA.Click
        Try
            If Not supVerificaAutorizacao(menuEntidadeExtRPA, "") Then Exit Sub
            supLePermissoesFuncao(menuEntidadeExtRPA)
            supLog(menuEntidadeExtRPA, "")
            EntidadeForms.frmEmissaoRPA.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The VariavelForms handlers assign glbContextIDFuncao before the gate. The global then
    ''' already holds this item's HelpContextID when supVerificaAutorizacao, supLePermissoesFuncao
    ''' and supLog run. If the assignment were placed after them, they would see whatever value the
    ''' previous assignment left.
    ''' </summary>
    Private Sub menuVariavel_01001_Click() Handles menuVariavel_01001.Click
        Try
            glbContextIDFuncao = menuVariavel_01001.HelpContextID
            If Not supVerificaAutorizacao(menuVariavel_01001, "") Then Exit Sub
            supLePermissoesFuncao(menuVariavel_01001)
            supLog(menuVariavel_01001, "")
            VariavelForms.frmTipoCadastro.Show(0, Nothing)
        Catch ex As Exception
            ' These handlers report errors by passing supRetornaErroTraduzido(Err, True) and the
            ' argument 16 to supSMsgBox, instead of calling supTrataErro as the other groups do.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Same sequence as menuVariavel_01001, ending in frmCadastraBoletim.
    ''' </summary>
    Private Sub menuVariavel_01002_Click() Handles menuVariavel_01002.Click
        Try
            glbContextIDFuncao = menuVariavel_01002.HelpContextID
            If Not supVerificaAutorizacao(menuVariavel_01002, "") Then Exit Sub
            supLePermissoesFuncao(menuVariavel_01002)
            supLog(menuVariavel_01002, "")
            VariavelForms.frmCadastraBoletim.Show(0, Nothing)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' The handlers are not in numeric order: 01004 and 01005 come before 01003. Each is bound by
    ''' its Handles clause, so their position in the file does not matter.
    ''' </summary>
    Private Sub menuVariavel_01004_Click() Handles menuVariavel_01004.Click
        Try
            glbContextIDFuncao = menuVariavel_01004.HelpContextID
            If Not supVerificaAutorizacao(menuVariavel_01004, "") Then Exit Sub
            supLePermissoesFuncao(menuVariavel_01004)
            supLog(menuVariavel_01004, "")
            VariavelForms.frmTabelasDeCampos.Show(0, Nothing)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Opens frmBoletimVariavel with the same context assignment, gate and error message path.
    ''' </summary>
    Private Sub menuVariavel_01005_Click() Handles menuVariavel_01005.Click
        Try
            glbContextIDFuncao = menuVariavel_01005.HelpContextID
            If Not supVerificaAutorizacao(menuVariavel_01005, "") Then Exit Sub
            supLePermissoesFuncao(menuVariavel_01005)
            supLog(menuVariavel_01005, "")
            VariavelForms.frmBoletimVariavel.Show(0, Nothing)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Opens frmSelecionaCampo after setting glbContextIDFuncao from menuVariavel_01003.
    ''' </summary>
    Private Sub menuVariavel_01003_Click() Handles menuVariavel_01003.Click
        Try
            glbContextIDFuncao = menuVariavel_01003.HelpContextID
            If Not supVerificaAutorizacao(menuVariavel_01003, "") Then Exit Sub
            supLePermissoesFuncao(menuVariavel_01003)
            supLog(menuVariavel_01003, "")
            VariavelForms.frmSelecionaCampo.Show(0, Nothing)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' From here to menuVariavel_01011 the handlers have no Try block. An exception from the gate,
    ''' the permission read, the log or Show leaves the handler and goes back to the code that
    ''' raised the Click event.
    ''' </summary>
    Private Sub menuVariavel_01006_Click() Handles menuVariavel_01006.Click
        glbContextIDFuncao = menuVariavel_01006.HelpContextID
        ' Testing the result with = True is the same gate as Not ... Exit Sub. A False result
        ' skips the whole If body, so nothing after the context assignment runs.
        If supVerificaAutorizacao(menuVariavel_01006, "") = True Then
            supLePermissoesFuncao(menuVariavel_01006)
            supLog(menuVariavel_01006, "")
            VariavelForms.frmConsultaLogCampoBoletim.Show(0, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' The context assignment sits outside the If, so glbContextIDFuncao changes even when the gate
    ''' then refuses the item. This is true of every VariavelForms handler.
    ''' </summary>
    Private Sub menuVariavel_01007_Click() Handles menuVariavel_01007.Click
        glbContextIDFuncao = menuVariavel_01007.HelpContextID
        If supVerificaAutorizacao(menuVariavel_01007, "") = True Then
            supLePermissoesFuncao(menuVariavel_01007)
            supLog(menuVariavel_01007, "")
            VariavelForms.frmConsultaLog.Show(0, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Opens frmImportacaoVariavel. This handler also has no Try, so errors are not translated or
    ''' shown here.
    ''' </summary>
    Private Sub menuVariavel_01008_Click() Handles menuVariavel_01008.Click
        glbContextIDFuncao = menuVariavel_01008.HelpContextID
        If supVerificaAutorizacao(menuVariavel_01008, "") = True Then
            supLePermissoesFuncao(menuVariavel_01008)
            supLog(menuVariavel_01008, "")
            VariavelForms.frmImportacaoVariavel.Show(0, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Same unguarded pattern, ending in frmExportacao.
    ''' </summary>
    Private Sub menuVariavel_01009_Click() Handles menuVariavel_01009.Click
        glbContextIDFuncao = menuVariavel_01009.HelpContextID
        If supVerificaAutorizacao(menuVariavel_01009, "") = True Then
            supLePermissoesFuncao(menuVariavel_01009)
            supLog(menuVariavel_01009, "")
            VariavelForms.frmExportacao.Show(0, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Opens frmRelManBoletim once menuVariavel_01010 passes the gate.
    ''' </summary>
    Private Sub menuVariavel_01010_Click() Handles menuVariavel_01010.Click
        glbContextIDFuncao = menuVariavel_01010.HelpContextID
        If supVerificaAutorizacao(menuVariavel_01010, "") = True Then
            supLePermissoesFuncao(menuVariavel_01010)
            supLog(menuVariavel_01010, "")
            VariavelForms.frmRelManBoletim.Show(0, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Last VariavelForms handler; it opens frmExportaImportaDefinicao.
    ''' </summary>
    Private Sub menuVariavel_01011_Click() Handles menuVariavel_01011.Click
        glbContextIDFuncao = menuVariavel_01011.HelpContextID
        If supVerificaAutorizacao(menuVariavel_01011, "") = True Then
            supLePermissoesFuncao(menuVariavel_01011)
            supLog(menuVariavel_01011, "")
            VariavelForms.frmExportaImportaDefinicao.Show(0, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' The TempoSerForms handlers go back to the Try form with supTrataErro, and they do not set
    ''' glbContextIDFuncao. The global keeps whatever value the last VariavelForms handler stored.
    ''' </summary>
    Private Sub menuTempoServico1F_Click() Handles menuTempoServico1F.Click
        Try
            If Not supVerificaAutorizacao(menuTempoServico1F, "") Then Exit Sub
            supLePermissoesFuncao(menuTempoServico1F)
            supLog(menuTempoServico1F, "")
            TempoSerForms.frmFaixaTempo.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens TempoSerForms.frmTipoEmpresa after the usual three calls on menuTempoServico1E.
    ''' </summary>
    Private Sub menuTempoServico1E_Click() Handles menuTempoServico1E.Click
        Try
            If Not supVerificaAutorizacao(menuTempoServico1E, "") Then Exit Sub
            supLePermissoesFuncao(menuTempoServico1E)
            supLog(menuTempoServico1E, "")
            TempoSerForms.frmTipoEmpresa.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens frmCTCparametrizacao. The lowercase p is how that form is named.
    ''' </summary>
    Private Sub menuTempoServicoCTCp_Click() Handles menuTempoServicoCTCp.Click
        Try
            If Not supVerificaAutorizacao(menuTempoServicoCTCp, "") Then Exit Sub
            supLePermissoesFuncao(menuTempoServicoCTCp)
            supLog(menuTempoServicoCTCp, "")
            TempoSerForms.frmCTCparametrizacao.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' This is the only handler in the file that writes glbParametro.
    ''' </summary>
    Private Sub menuTempoServico2T_Click() Handles menuTempoServico2T.Click
        Try
            If Not supVerificaAutorizacao(menuTempoServico2T, "") Then Exit Sub
            supLePermissoesFuncao(menuTempoServico2T)
            supLog(menuTempoServico2T, "")
            ' glbParametro is reset after the log call and before Show. Any value a previous
            ' action left in this shared global is discarded before frmTempoAnterior opens.
            glbParametro = ""
            TempoSerForms.frmTempoAnterior.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens frmReversaoTempoServico for menuTempoServReducao. The gate and the log receive that
    ''' same item.
    ''' </summary>
    Private Sub menuTempoServReducao_Click() Handles menuTempoServReducao.Click
        Try
            If Not supVerificaAutorizacao(menuTempoServReducao, "") Then Exit Sub
            supLePermissoesFuncao(menuTempoServReducao)
            supLog(menuTempoServReducao, "")
            TempoSerForms.frmReversaoTempoServico.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens frmGeracaoPeriodosTempoServico after the gate, permission read and log on
    ''' menuTempoServicoGer.
    ''' </summary>
    Private Sub menuTempoServicoGer_Click() Handles menuTempoServicoGer.Click
        Try
            If Not supVerificaAutorizacao(menuTempoServicoGer, "") Then Exit Sub
            supLePermissoesFuncao(menuTempoServicoGer)
            supLog(menuTempoServicoGer, "")
            TempoSerForms.frmGeracaoPeriodosTempoServico.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens frmMovimentoFaixaTempo. This is a different form from frmFaixaTempo, which
    ''' menuTempoServico1F shows.
    ''' </summary>
    Private Sub menuTempoServico3M_Click() Handles menuTempoServico3M.Click
        Try
            If Not supVerificaAutorizacao(menuTempoServico3M, "") Then Exit Sub
            supLePermissoesFuncao(menuTempoServico3M)
            supLog(menuTempoServico3M, "")
            TempoSerForms.frmMovimentoFaixaTempo.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens frmMovtoGeracaoBeneficioMatricula once menuTempoServico3A passes the gate.
    ''' </summary>
    Private Sub menuTempoServico3A_Click() Handles menuTempoServico3A.Click
        Try
            If Not supVerificaAutorizacao(menuTempoServico3A, "") Then Exit Sub
            supLePermissoesFuncao(menuTempoServico3A)
            supLog(menuTempoServico3A, "")
            TempoSerForms.frmMovtoGeracaoBeneficioMatricula.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Though not named menuTempoServico, this handler follows the same pattern and opens
    ''' TempoSerForms.frmMovimentoParcelasPecunia.
    ''' </summary>
    Private Sub menuParcelasPecunia_Click() Handles menuParcelasPecunia.Click
        Try
            If Not supVerificaAutorizacao(menuParcelasPecunia, "") Then Exit Sub
            supLePermissoesFuncao(menuParcelasPecunia)
            supLog(menuParcelasPecunia, "")
            TempoSerForms.frmMovimentoParcelasPecunia.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens frmCertidaoTempoServico. menuTempoServicoB below opens the per-period report
    ''' frmRelCertidaoTSPeriodo instead.
    ''' </summary>
    Private Sub menuTempoServicoC_Click() Handles menuTempoServicoC.Click
        Try
            If Not supVerificaAutorizacao(menuTempoServicoC, "") Then Exit Sub
            supLePermissoesFuncao(menuTempoServicoC)
            supLog(menuTempoServicoC, "")
            TempoSerForms.frmCertidaoTempoServico.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuTempoServicoB_Click() Handles menuTempoServicoB.Click
        Try
            If Not supVerificaAutorizacao(menuTempoServicoB, "") Then Exit Sub
            supLePermissoesFuncao(menuTempoServicoB)
            supLog(menuTempoServicoB, "")
            TempoSerForms.frmRelCertidaoTSPeriodo.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens frmCertidaoRemocao for menuTempoServicoR, with errors routed to supTrataErro.
    ''' </summary>
    Private Sub menuTempoServicoR_Click() Handles menuTempoServicoR.Click
        Try
            If Not supVerificaAutorizacao(menuTempoServicoR, "") Then Exit Sub
            supLePermissoesFuncao(menuTempoServicoR)
            supLog(menuTempoServicoR, "")
            TempoSerForms.frmCertidaoRemocao.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens frmCTCEmissao. The matching parameter screen is frmCTCparametrizacao, opened by
    ''' menuTempoServicoCTCp.
    ''' </summary>
    Private Sub menuTempoServicoCTCe_Click() Handles menuTempoServicoCTCe.Click
        Try
            If Not supVerificaAutorizacao(menuTempoServicoCTCe, "") Then Exit Sub
            supLePermissoesFuncao(menuTempoServicoCTCe)
            supLog(menuTempoServicoCTCe, "")
            TempoSerForms.frmCTCEmissao.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens frmDemostrativoTempoAnterior. Unlike menuTempoServico2T, this handler leaves
    ''' glbParametro unchanged.
    ''' </summary>
    Private Sub menuTempoServicoD_Click() Handles menuTempoServicoD.Click
        Try
            If Not supVerificaAutorizacao(menuTempoServicoD, "") Then Exit Sub
            supLePermissoesFuncao(menuTempoServicoD)
            supLog(menuTempoServicoD, "")
            TempoSerForms.frmDemostrativoTempoAnterior.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' MenuTempoServicoA starts with a capital M, as its declaration does. The handler opens
    ''' frmPlanilhaAposentadoria.
    ''' </summary>
    Private Sub MenuTempoServicoA_Click() Handles MenuTempoServicoA.Click
        Try
            If Not supVerificaAutorizacao(MenuTempoServicoA, "") Then Exit Sub
            supLePermissoesFuncao(MenuTempoServicoA)
            supLog(MenuTempoServicoA, "")
            TempoSerForms.frmPlanilhaAposentadoria.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens frmListaProgressaoFaixaTempo after the three calls on menuTempoServicoP.
    ''' </summary>
    Private Sub menuTempoServicoP_Click() Handles menuTempoServicoP.Click
        Try
            If Not supVerificaAutorizacao(menuTempoServicoP, "") Then Exit Sub
            supLePermissoesFuncao(menuTempoServicoP)
            supLog(menuTempoServicoP, "")
            TempoSerForms.frmListaProgressaoFaixaTempo.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Last handler in the class. It opens frmMapaLicencaPremio, and any failure goes to
    ''' supTrataErro with Err filled from the caught exception.
    ''' </summary>
    Private Sub MenuTempoServicoLP_Click() Handles MenuTempoServicoLP.Click
        Try
            If Not supVerificaAutorizacao(MenuTempoServicoLP, "") Then Exit Sub
            supLePermissoesFuncao(MenuTempoServicoLP)
            supLog(MenuTempoServicoLP, "")
            TempoSerForms.frmMapaLicencaPremio.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
