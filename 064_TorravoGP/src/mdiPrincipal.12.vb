' Opens the screens behind the main form's menu items for termination (rescisão), vacation and
' termination reports, payroll setup, retroactive salary, financial records and payroll. Almost
' every handler runs the same steps: check authorization, leave if it fails, read the function's
' permissions, log the access, then show a form, sending any exception to supTrataErro. Some
' handlers add a VerificaSePermiteAcesso(True) gate first, or set shared values (glbParametro,
' glbParametro1, glcSQLCalculo, a Controlador property) just before Show. The two termination
' calculation handlers share frmRescisao, and funTrataFuncionalidadeRescisaoAberta decides from
' its Controlador.idTipoRescisao whether the requested mode may open.
Imports SULibrary
Imports VBLibrary

Partial Friend Class mdiPrincipal
    Inherits GPMdiForm

#Region " Rescisão "
    Private Sub ManuCausaAfastamento_Click() Handles ManuCausaAfastamento.Click
        'Desligamento HomologNet
        Try
            ' Authorization comes first, so a refused user exits before permissions are read and
            ' before anything is logged; later handlers in this file repeat this order.
            If supVerificaAutorizacao(Me.ManuCausaAfastamento) = False Then
                Exit Sub
            End If
            ' Permissions are read before logging and before the form is shown, so the form opens
            ' with this function's permissions already loaded.
            supLePermissoesFuncao(Me.ManuCausaAfastamento)
            supLog(Me.ManuCausaAfastamento)
            ' The form is reached through the RescisaoForms container and shown without an owner
            ' argument.
            RescisaoForms.frmDesligamentoHomologNet.Show()
        Catch ex As Exception
            ' Inside a Catch block the VB Err object reflects the caught exception, so passing Err
            ' rather than ex still reports this failure.
            supTrataErro(Err)
        End Try
    End Sub
    Private Sub MnuVerbasHomolognet_Click() Handles MnuVerbasHomolognet.Click
        'Verbas HomologNet
        Try
            If supVerificaAutorizacao(Me.MnuVerbasHomolognet) = False Then
                Exit Sub
            End If
            supLePermissoesFuncao(Me.MnuVerbasHomolognet)
            supLog(Me.MnuVerbasHomolognet)
            RescisaoForms.frmVerbasHomologanet.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    Private Sub MnuDeparafastamento_Click() Handles MnuDeparafastamento.Click
        'De-Para de Desligamento HomologNet
        Try
            If supVerificaAutorizacao(Me.MnuDeparafastamento) = False Then
                Exit Sub
            End If
            ' De-para screens follow the same authorize, permissions, log, show order as the
            ' HomologNet screens above.
            supLePermissoesFuncao(Me.MnuDeparafastamento)
            supLog(Me.MnuDeparafastamento)
            RescisaoForms.frmDeParaDesligamentoHomologNet.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    Private Sub MnuDeparaVerbas_Click() Handles MnuDeparaVerbas.Click
        'De-Para de Verbas HomologNet
        Try
            If supVerificaAutorizacao(Me.MnuDeparaVerbas) = False Then
                Exit Sub
            End If
            supLePermissoesFuncao(Me.MnuDeparaVerbas)
            supLog(Me.MnuDeparaVerbas)
            RescisaoForms.frmDeParaVerbasHomologNet.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    Private Sub menuParametrizacaoR_Click() Handles menuParametrizacaoR.Click
        'Parametrização da Rescisão
        Try
            If supVerificaAutorizacao(Me.menuParametrizacaoR) = False Then
                Exit Sub
            End If
            supLePermissoesFuncao(Me.menuParametrizacaoR)
            supLog(Me.menuParametrizacaoR)
            ' Termination parametrization opens frmInstalacaoRescisao, so this menu item is about
            ' setup rather than calculation.
            RescisaoForms.frmInstalacaoRescisao.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    Private Sub menuAvisoPrevio_Click() Handles menuAvisoPrevio.Click
        'Aviso-Prévio
        Try
            If supVerificaAutorizacao(Me.menuAvisoPrevio) = False Then
                Exit Sub
            End If
            supLePermissoesFuncao(Me.menuAvisoPrevio)
            supLog(Me.menuAvisoPrevio)
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
#End Region

#Region " Cálculos "
    ''' <summary>
    ''' Returns True when the termination mode parFuncionalidadeChamar (1 = Registro e Cancelamento,
    ''' 2 = Complementar) may open, given the mode parFuncionalidadeAtual already held by
    ''' frmRescisao. Any path that does not hit a Return True ends with the default False. Example:
    ''' (1, 0) gives True, (1, 1) gives True, (1, 2) warns and gives False, (2, 1) warns and gives
    ''' False. An unlisted current value such as 3 gives False with no message.
    ''' </summary>
    Private Function funTrataFuncionalidadeRescisaoAberta(ByVal parFuncionalidadeChamar As Byte, ByVal parFuncionalidadeAtual As Byte) As Boolean
        Try
            ' Zero is treated as "no mode open", so any requested mode is accepted at once.
            If parFuncionalidadeAtual = 0 Then
                Return True
            End If

            Select Case parFuncionalidadeChamar
                Case 1
                    ' Asking for the mode that is already active is allowed, so the caller reopens
                    ' the same form.
                    If parFuncionalidadeAtual = 1 Then
                        Return True
                    End If
                    ' A conflicting mode shows a warning naming the mode the user must close, then
                    ' falls through to the False result.
                    If parFuncionalidadeAtual = 2 Then
                        supSMsgBox("Feche a funcionalidade Rescisão Complementar.", MsgBoxStyle.Exclamation)
                    End If
                Case 2
                    ' For mode 2 the conflict check is reversed: an open Registro e Cancelamento
                    ' blocks the Complementar request.
                    If parFuncionalidadeAtual = 1 Then
                        supSMsgBox("Feche a funcionalidade Registro e Cancelamento.", MsgBoxStyle.Exclamation)
                    ElseIf parFuncionalidadeAtual = 2 Then
                        Return True
                    End If
            End Select

            ' Reached only on a refusal. It resets the pointer that callers set to the hourglass
            ' before calling, so the cursor does not stay busy after Exit Sub.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            ' Errors here are shown as a translated message instead of going through supTrataErro,
            ' and the function then returns its default False, which makes the caller exit.
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Function
    ''' <summary>
    ''' Opens frmRescisao in mode 1 (Registro e Cancelamento). The mode check must come after
    ''' authorization, so only permitted users see the conflict warning.
    ''' </summary>
    Private Sub menuCalculosRRes_Click() Handles menuCalculosRRes.Click
        'Rescisão (Registro e Cancelamento)
        Try
            ' The hourglass is set before the checks. funTrataFuncionalidadeRescisaoAberta
            ' restores the default pointer when it refuses.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If supVerificaAutorizacao(Me.menuCalculosRRes) = False Then
                Exit Sub
            End If
            supLePermissoesFuncao(Me.menuCalculosRRes)
            supLog(Me.menuCalculosRRes)

            ' The current idTipoRescisao of the shared form is passed as the "current" mode. A
            ' form left at 0 lets the call through, while one already in mode 2 makes it warn and
            ' return False.
            If funTrataFuncionalidadeRescisaoAberta(1, RescisaoForms.frmRescisao.Controlador.idTipoRescisao) = False Then
                Exit Sub
            End If

            ' The mode is written inside the delegate handed to supAbreForm, immediately before
            ' Show. That way the shared form's mode changes only when the delegate runs, after the
            ' conflict check has passed.
            supAbreForm(Me.menuCalculosRRes, Sub()
                                                 RescisaoForms.frmRescisao.Controlador.idTipoRescisao = 1
                                                 RescisaoForms.frmRescisao.Show()
                                             End Sub)

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    ''' <summary>
    ''' Collective termination uses its own form, frmRescisaoColetiva, and does not consult
    ''' idTipoRescisao, so it opens regardless of which frmRescisao mode is active.
    ''' </summary>
    Private Sub menuCalculosA_Click() Handles menuCalculosA.Click
        'Rescisão Coletiva (Enxugamento de Quadros)
        Try
            If supVerificaAutorizacao(Me.menuCalculosA) = False Then
                Exit Sub
            End If
            supLePermissoesFuncao(Me.menuCalculosA)
            supLog(Me.menuCalculosA)

            RescisaoForms.frmRescisaoColetiva.Show()

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    Private Sub menuCalculosRCom_Click() Handles menuCalculosRCom.Click
        'Rescisão Complementar
        Try
            ' The hourglass is set here as in the mode 1 handler, and is restored by the check
            ' function on refusal.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            If supVerificaAutorizacao(Me.menuCalculosRCom) = False Then
                Exit Sub
            End If
            supLePermissoesFuncao(Me.menuCalculosRCom)
            supLog(Me.menuCalculosRCom)
            Dim objClrRescisao As New clrRescisao(RescisaoForms.frmRescisao)

            ' Requests mode 2 (Complementar). If frmRescisao currently holds mode 1, the user is
            ' told to close Registro e Cancelamento and the handler exits.
            If funTrataFuncionalidadeRescisaoAberta(2, RescisaoForms.frmRescisao.Controlador.idTipoRescisao) = False Then
                Exit Sub
            End If

            supAbreForm(Me.menuCalculosRRes, Sub()
                                                 ' Setting idTipoRescisao to 2 before Show switches
                                                 ' the shared form to Complementar. The check
                                                 ' function later reads this value when either mode
                                                 ' is requested again.
                                                 RescisaoForms.frmRescisao.Controlador.idTipoRescisao = 2
                                                 RescisaoForms.frmRescisao.Show()
                                             End Sub)

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    Private Sub menuCalculoC_Click() Handles menuCalculoC.Click
        'Cálculo de Rescisão
        Try
            ' VerificaSePermiteAcesso(True) is checked before authorization, so a refusal here
            ' skips the authorization check, permission reading and logging entirely.
            If Not VerificaSePermiteAcesso(True) Then
                Exit Sub
            End If
            If supVerificaAutorizacao(Me.menuCalculoC) = False Then
                Exit Sub
            End If
            supLePermissoesFuncao(Me.menuCalculoC)
            supLog(Me.menuCalculoC)
            RescisaoForms.frmCalculoRescisao.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
#End Region

#Region " Relatórios "

    Private Sub menuRelatoriosEFFer_Click() Handles menuRelatoriosEFFer.Click
        'Relação de Férias Gozadas
        Try
            If supVerificaAutorizacao(Me.menuRelatoriosEFFer) = False Then
                Exit Sub
            End If
            supLePermissoesFuncao(Me.menuRelatoriosEFFer)
            supLog(Me.menuRelatoriosEFFer)
            ' The vacation report handlers in this region open forms from FeriasForms, each with
            ' no extra state set beforehand.
            FeriasForms.frmRelacaoFeriasGozadas.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    Private Sub menuRelatoriosEM_Click() Handles menuRelatoriosEM.Click
        'Mapa de Férias
        Try
            If supVerificaAutorizacao(Me.menuRelatoriosEM) = False Then
                Exit Sub
            End If
            supLePermissoesFuncao(Me.menuRelatoriosEM)
            supLog(Me.menuRelatoriosEM)
            FeriasForms.frmMapaFerias.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    Private Sub menuRelatoriosEP_Click() Handles menuRelatoriosEP.Click
        'Planilha de Programação de Férias
        Try
            If supVerificaAutorizacao(Me.menuRelatoriosEP) = False Then
                Exit Sub
            End If
            supLePermissoesFuncao(Me.menuRelatoriosEP)
            supLog(Me.menuRelatoriosEP)
            FeriasForms.frmPlanilhaProgramacaoFerias.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    Private Sub menuRelatoriosMR_Click() Handles menuRelatoriosMR.Click
        'Recibo de Férias
        Try
            If supVerificaAutorizacao(Me.menuRelatoriosMR) = False Then
                Exit Sub
            End If
            supLePermissoesFuncao(Me.menuRelatoriosMR)
            supLog(Me.menuRelatoriosMR)
            FeriasForms.frmReciboFer.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    Private Sub menuRelatoriosMS_Click() Handles menuRelatoriosMS.Click
        'Solicitação de Abono Pecuniário
        Try
            If supVerificaAutorizacao(Me.menuRelatoriosMS) = False Then
                Exit Sub
            End If
            supLePermissoesFuncao(Me.menuRelatoriosMS)
            supLog(Me.menuRelatoriosMS)
            FeriasForms.frmSolicitacaoAbonoPecuniario.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    Private Sub menuRelatoriosMI_Click() Handles menuRelatoriosMI.Click
        'Mapa de Férias Interrompidas
        Try
            If supVerificaAutorizacao(Me.menuRelatoriosMI) = False Then
                Exit Sub
            End If
            supLePermissoesFuncao(Me.menuRelatoriosMI)
            supLog(Me.menuRelatoriosMI)
            FeriasForms.frmMapaFeriasInterrompidas.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    Private Sub menuRelatoriosPF_Click() Handles menuRelatoriosPF.Click
        'Prescrição de Férias
        Try
            If supVerificaAutorizacao(Me.menuRelatoriosPF) = False Then
                Exit Sub
            End If
            supLePermissoesFuncao(Me.menuRelatoriosPF)
            supLog(Me.menuRelatoriosPF)
            FeriasForms.frmPrescricaoFerias.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    Private Sub menuRelatoriosEFA_Click() Handles menuRelatoriosEFA.Click
        'Ficha de Afastamentos e Faltas
        Try
            If supVerificaAutorizacao(Me.menuRelatoriosEFA) = False Then
                Exit Sub
            End If
            supLePermissoesFuncao(Me.menuRelatoriosEFA)
            supLog(Me.menuRelatoriosEFA)
            ' glbParametro is set to False immediately before Show, so anything reading it while
            ' the extract form opens sees False rather than a value left by another screen.
            glbParametro = False
            GPForms.frmExtratoFaltasAfastamentos.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    Private Sub menuRelatoriosA_Click() Handles menuRelatoriosA.Click
        'Aviso-Prévio
        Try
            If supVerificaAutorizacao(Me.menuRelatoriosA) = False Then
                Exit Sub
            End If
            supLePermissoesFuncao(Me.menuRelatoriosA)
            supLog(Me.menuRelatoriosA)
            RescisaoForms.frmAvisoDispensa.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    Private Sub menuRelatoriosMORes_Click() Handles menuRelatoriosMORes.Click
        'Impressão de Contracheque de Rescisão
        Try
            If supVerificaAutorizacao(Me.menuRelatoriosMORes) = False Then
                Exit Sub
            End If
            supLePermissoesFuncao(Me.menuRelatoriosMORes)
            supLog(Me.menuRelatoriosMORes)
            ' glbParametro1 is assigned just before the shared payslip form is shown, so the form
            ' opens with this value instead of one left by another menu path.
            glbParametro1 = 198
            GPForms.frmImprimeContracheque.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    Private Sub menuRelatoriosEMWeb_Click() Handles menuRelatoriosEMWeb.Click
        'Empregador Web
        Try
            If supVerificaAutorizacao(Me.menuRelatoriosEMWeb) = False Then
                Exit Sub
            End If
            supLePermissoesFuncao(Me.menuRelatoriosEMWeb)
            supLog(Me.menuRelatoriosEMWeb)
            RescisaoForms.frmGeraEmpregadorWeb.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    Private Sub menuRelatoriosERes_Click() Handles menuRelatoriosERes.Click
        'Emissão do Extrato de Médias
        Try
            If supVerificaAutorizacao(Me.menuRelatoriosERes) = False Then
                Exit Sub
            End If
            supLePermissoesFuncao(Me.menuRelatoriosERes)
            supLog(Me.menuRelatoriosERes)
            GPForms.frmEmissaoExtratoMedias.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    Private Sub menuRelatoriosMCRes_Click() Handles menuRelatoriosMCRes.Click
        'Demonstrativo da Folha
        Try
            If supVerificaAutorizacao(Me.menuRelatoriosMCRes) = False Then
                Exit Sub
            End If
            supLePermissoesFuncao(Me.menuRelatoriosMCRes)
            supLog(Me.menuRelatoriosMCRes)
            ' The Demonstrativo da Folha controller is set to the Rescisao calculation group
            ' before Show. This overrides whatever group a previous opening of the same form left
            ' there.
            GPForms.frmDemonstrativoFolha.Controlador.glfGrupoTipoCalculo = Enums.GrupoTipoCalculo.Rescisao
            GPForms.frmDemonstrativoFolha.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    Private Sub menuRelatoriosRRes_Click() Handles menuRelatoriosRRes.Click
        'Emissão do Recibo de Rescisão
        Try
            If supVerificaAutorizacao(Me.menuRelatoriosRRes) = False Then
                Exit Sub
            End If
            supLePermissoesFuncao(Me.menuRelatoriosRRes)
            supLog(Me.menuRelatoriosRRes)
            RescisaoForms.frmEmissaoRescisao.Show()

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    Private Sub menuRelatoriosRResHN_Click() Handles menuRelatoriosRResHN.Click
        'Geração do Termo de Rescisão
        Try
            If supVerificaAutorizacao(Me.menuRelatoriosRResHN) = False Then
                Exit Sub
            End If
            supLePermissoesFuncao(Me.menuRelatoriosRResHN)
            supLog(Me.menuRelatoriosRResHN)

            ' The Termo de Rescisão generation screen follows the standard order with no shared
            ' state set before Show.
            RescisaoForms.frmGeraTermoRescisao.Show()

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub


#End Region
#Region " Customizações"
    Private Sub menuCustomizacoesF_Click() Handles menuCustomizacoesF.Click
        'Instalação da Folha
        Try
            If supVerificaAutorizacao(Me.menuCustomizacoesF) = False Then
                Exit Sub
            End If
            supLePermissoesFuncao(Me.menuCustomizacoesF)
            supLog(Me.menuCustomizacoesF)
            ' Payroll installation opens from FolhaForms, the same container used by the payroll
            ' and financial record handlers below.
            FolhaForms.frmInstalacaoFolha.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' This handler has no Handles clause, so it runs only when attached to an event elsewhere. It
    ''' authorizes and logs against menuSalRetroativo.
    ''' </summary>
    Private Sub menuSalarioRetroativo_Click()
        'Salário Retroativo
        Try
            ' The access gate runs before authorization, as in the payroll and termination
            ' calculation handlers.
            If Not VerificaSePermiteAcesso(True) Then
                Exit Sub
            End If
            If supVerificaAutorizacao(Me.menuSalRetroativo) = False Then
                Exit Sub
            End If
            supLePermissoesFuncao(Me.menuSalRetroativo)
            supLog(Me.menuSalRetroativo)
            FolhaForms.frmCalculoSalarioRetroativo.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
#End Region
#Region " Ficha Financeira "

    Private Sub menuCalculosFF_Click() Handles menuCalculosFF.Click
        'Ficha Financeira
        Try
            If supVerificaAutorizacao(Me.menuCalculosFF) = False Then
                Exit Sub
            End If
            supLePermissoesFuncao(Me.menuCalculosFF)
            supLog(Me.menuCalculosFF)
            GPForms.frmFichaFinanceira.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    Private Sub menuCalculosFFCon_Click() Handles menuCalculosFFCon.Click
        'Consulta Ficha Financeira
        Try
            ' Authorization, permission reading and logging all use menuCalculosFF, so the
            ' consultation shares the Ficha Financeira menu item's permission entry and log
            ' identity.
            If supVerificaAutorizacao(Me.menuCalculosFF) = False Then
                Exit Sub
            End If
            supLePermissoesFuncao(Me.menuCalculosFF)
            supLog(Me.menuCalculosFF)
            ' The same frmFichaFinanceira is shown with True passed to Show, unlike the plain
            ' Ficha Financeira handler, which calls Show with no argument.
            GPForms.frmFichaFinanceira.Show(True)
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    Private Sub menuCalculosCV_Click() Handles menuCalculosCV.Click
        'Consulta Ficha por Verba
        Try
            If supVerificaAutorizacao(Me.menuCalculosCV) = False Then
                Exit Sub
            End If
            supLePermissoesFuncao(Me.menuCalculosCV)
            supLog(Me.menuCalculosCV)
            FolhaForms.frmConsultaFichaPorVerba.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    Private Sub menuCalculosEF_Click() Handles menuCalculosEF.Click
        'Exclusão de Ficha Financeira
        Try
            If supVerificaAutorizacao(Me.menuCalculosEF) = False Then
                Exit Sub
            End If
            supLePermissoesFuncao(Me.menuCalculosEF)
            supLog(Me.menuCalculosEF)
            ' Exclusion of financial records follows the same authorize, permissions, log, show
            ' order, with no extra access gate before it.
            FolhaForms.frmExclusaoFichaFinanceira.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
#End Region
#Region " Folha "
    Private Sub menuCalculosCH_Click() Handles menuCalculosCH.Click
        'Data da Folha
        Try
            If supVerificaAutorizacao(Me.menuCalculosCH) = False Then
                Exit Sub
            End If
            supLePermissoesFuncao(Me.menuCalculosCH)
            supLog(Me.menuCalculosCH)
            ' Data da Folha opens from GPForms rather than FolhaForms, with no shared values set
            ' before Show.
            GPForms.frmDataFolha.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    Private Sub menuCalculosM_Click() Handles menuCalculosM.Click
        'Mvto de Adiantamento Salarial
        Try
            If supVerificaAutorizacao(Me.menuCalculosM) = False Then
                Exit Sub
            End If
            supLePermissoesFuncao(Me.menuCalculosM)
            supLog(Me.menuCalculosM)
            FolhaForms.frmGeraMvtoAdiantamento.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    Private Sub menuCalculosF_Click() Handles menuCalculosF.Click
        'Cálculo de Folha
        Try
            ' The payroll calculation is gated by VerificaSePermiteAcesso(True) before
            ' authorization, like the termination calculation and retroactive salary handlers.
            If Not VerificaSePermiteAcesso(True) Then
                Exit Sub
            End If
            If supVerificaAutorizacao(Me.menuCalculosF) = False Then
                Exit Sub
            End If
            supLePermissoesFuncao(Me.menuCalculosF)
            supLog(Me.menuCalculosF)
            ' glcSQLCalculo is set to "Folha" before the calculation form opens, so the form
            ' starts with this value rather than whatever another path stored there.
            glcSQLCalculo = "Folha"
            FolhaForms.frmCalculoFolha.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
#End Region

End Class
