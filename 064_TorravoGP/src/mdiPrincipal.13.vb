' Handles a block of menu clicks on the main MDI form, and each handler opens one child form after
' gating and recording the click. The sequence is the same every time: supVerificaAutorizacao must
' return True for the clicked menu item, or the handler exits. Then supLePermissoesFuncao and
' supLog receive that same item, and only then is the target form shown. Some handlers first write
' shared globals or preset a control on the target form, so the value is already in place when
' Show runs; glcSQLCalculo, for instance, is what lets two menu items open the same calculation
' form. Any exception inside a handler is caught and passed to supTrataErro as the VB Err object.
Partial Friend Class mdiPrincipal
	Inherits GPMdiForm
	
    Private Sub menuCalculosD_Click() Handles menuCalculosD.Click
		
		Try
			
			' Extra gate that, in this file, only this handler and menuCalculosC_Click use. A
			' False result leaves before authorization, permission reading or logging run, so a
			' click refused here is never logged.
			If Not VerificaSePermiteAcesso(True) Then
				Exit Sub
			End If
			
			' Authorization is checked against the clicked menu item itself with an empty second
			' argument. On False the handler exits before reading permissions, logging or opening
			' any form.
			If Not supVerificaAutorizacao(menuCalculosD, "") Then
				Exit Sub
			End If
			
			' Permissions are read for the same menu item only after both gates passed and before
			' the form opens, so they are in place when it appears.
			supLePermissoesFuncao(menuCalculosD)
			
			' The click is logged only after the gates succeed, so refused attempts never reach
			' supLog from this handler.
			supLog(menuCalculosD, "")
			
			' Shared global that picks the calculation kind. This handler stores "Adiantamento"
			' and menuCalculosC_Click stores "Complementar", and both then open the same
			' frmCalculoFolha. The assignment must therefore come before Show, or the form would
			' see whichever value was written last.
			glcSQLCalculo = "Adiantamento"
			
			FolhaForms.frmCalculoFolha.Show(0, Nothing)
			
		
		Catch ex As Exception
			
			' Inside a Catch block the VB Err object holds the caught exception's details, so
			' supTrataErro receives the error through Err rather than through ex.
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
    Private Sub menuCalculosC_Click() Handles menuCalculosC.Click
		
		Try
			
			' Same two-gate path as menuCalculosD_Click.
			If Not VerificaSePermiteAcesso(True) Then
				Exit Sub
			End If
			
			If Not supVerificaAutorizacao(menuCalculosC, "") Then
				Exit Sub
			End If
			
			supLePermissoesFuncao(menuCalculosC)
			
			supLog(menuCalculosC, "")
						
			' Example: clicking this item leaves glcSQLCalculo = "Complementar" when
			' frmCalculoFolha opens, whereas menuCalculosD leaves "Adiantamento". Apart from the
			' menu item passed to the gates, that value is the only difference between the two
			' handlers.
			glcSQLCalculo = "Complementar"
			
			FolhaForms.frmCalculoFolha.Show(0, Nothing)
				
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
	
    Private Sub menuCalculosN_Click() Handles menuCalculosN.Click
		
		Try
			
			' Unlike the two calculation handlers above, this one skips VerificaSePermiteAcesso
			' and goes straight to authorization before opening frmManutencaoMedias.
			If Not supVerificaAutorizacao(menuCalculosN, "") Then
				Exit Sub
			End If
			
			supLePermissoesFuncao(menuCalculosN)
			
			supLog(menuCalculosN, "")
			
			FolhaForms.frmManutencaoMedias.Show(0, Nothing)
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
    Private Sub menuRelatoriosFOE_Click() Handles menuRelatoriosFOE.Click
		
		Try
			
			If Not supVerificaAutorizacao(menuRelatoriosFOE, "") Then
				Exit Sub
			End If
			
			supLePermissoesFuncao(menuRelatoriosFOE)
			
			supLog(menuRelatoriosFOE, "")
			
			' Shared parameter written before frmImprimeContracheque is shown, so the value is
			' already set when that form opens.
			glbParametro1 = "108"
			
			GPForms.frmImprimeContracheque.Show(0, Nothing)
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
    Private Sub menuRelatoriosFOG_Click() Handles menuRelatoriosFOG.Click
		
		Try
			
			If Not supVerificaAutorizacao(menuRelatoriosFOG, "") Then
				Exit Sub
			End If
			
			supLePermissoesFuncao(menuRelatoriosFOG)
			
			supLog(menuRelatoriosFOG, "")
			
			' No shared state is written here; the gates pass and frmGeraContracheque opens as is.
			FolhaForms.frmGeraContracheque.Show(0, Nothing)
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
    Private Sub menuRelatoriosFN_Click() Handles menuRelatoriosFN.Click
		
		Try
			
			If Not supVerificaAutorizacao(menuRelatoriosFN, "") Then
				Exit Sub
			End If
			
			supLePermissoesFuncao(menuRelatoriosFN)
			
			supLog(menuRelatoriosFN, "")
			
			FolhaForms.frmContribuicaoSindical.Show(0, Nothing)
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
    Private Sub menuRelatoriosFX_Click() Handles menuRelatoriosFX.Click
		
		Try
			
			If Not supVerificaAutorizacao(menuRelatoriosFX, "") Then
				Exit Sub
			End If
			
			supLePermissoesFuncao(menuRelatoriosFX)
			
			supLog(menuRelatoriosFX, "")
			
			' This report form comes from GPForms, while most report entries in this block open
			' FolhaForms forms.
			GPForms.frmEmissaoExtratoMedias.Show(0, Nothing)
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
    Private Sub menuRelatoriosEF_Click() Handles menuRelatoriosEF.Click
		
		Try
			
			If Not supVerificaAutorizacao(menuRelatoriosEF, "") Then
				Exit Sub
			End If
			
			supLePermissoesFuncao(menuRelatoriosEF)
			
			supLog(menuRelatoriosEF, "")
			
			FolhaForms.frmEmissaoFichaFinanceira.Show(0, Nothing)
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
    Private Sub menuRelatoriosEC_Click() Handles menuRelatoriosEC.Click
		
		Try
			
			If Not supVerificaAutorizacao(menuRelatoriosEC, "") Then
				Exit Sub
			End If
			
			supLePermissoesFuncao(menuRelatoriosEC)
			
			supLog(menuRelatoriosEC, "")
			
			FolhaForms.frmDemonstrativoINSSFolha.Show(0, Nothing)
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
    Private Sub menuRelatoriosFD_Click() Handles menuRelatoriosFD.Click
		
		Try
			
			If Not supVerificaAutorizacao(menuRelatoriosFD, "") Then
				Exit Sub
			End If
			
			supLePermissoesFuncao(menuRelatoriosFD)
			
			supLog(menuRelatoriosFD, "")
			
			' The calculation-type group is set on the form's Controlador before Show, so
			' frmDemonstrativoFolha opens with FolhaMensal already selected for this menu entry.
			GPForms.frmDemonstrativoFolha.Controlador.glfGrupoTipoCalculo = Enums.GrupoTipoCalculo.FolhaMensal
			
			
			GPForms.frmDemonstrativoFolha.Show(0, Nothing)
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
    Private Sub menuRelatoriosFIC_Click() Handles menuRelatoriosFIC.Click
		
		Try
			
			If Not supVerificaAutorizacao(menuRelatoriosFIC, "") Then
				Exit Sub
			End If
			
			supLePermissoesFuncao(menuRelatoriosFIC)
			
			supLog(menuRelatoriosFIC, "")
			
			' Opens frmDemonstrativoFolhaNovo with nothing preset, unlike menuRelatoriosFD_Click,
			' which configures its form first.
			FolhaForms.frmDemonstrativoFolhaNovo.Show(0, Nothing)
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
    Private Sub menuRelatoriosFA_Click() Handles menuRelatoriosFA.Click
		
		Try
			
			If Not supVerificaAutorizacao(menuRelatoriosFA, "") Then
				Exit Sub
			End If
			
			supLePermissoesFuncao(menuRelatoriosFA)
			
			supLog(menuRelatoriosFA, "")
			
			FolhaForms.frmDemonstrativoFolhaAnual.Show(0, Nothing)
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
    Private Sub menuRelParamRPPS_Click() Handles menuRelParamRPPS.Click
		
		
		Try
			
			If Not supVerificaAutorizacao(menuRelParamRPPS, "") Then
				Exit Sub
			End If
			
			supLePermissoesFuncao(menuRelParamRPPS)
			
			supLog(menuRelParamRPPS, "")
			
			' Plain gated open of the RPPS parametrization form; menuRelEmissaoRPPS_Click below
			' opens the matching RPPS demonstrative.
			FolhaForms.frmParametrizacaoRelatorioRPPS.Show(0, Nothing)
			
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
    Private Sub menuRelEmissaoRPPS_Click() Handles menuRelEmissaoRPPS.Click
		
		Try
			
			If Not supVerificaAutorizacao(menuRelEmissaoRPPS, "") Then
				Exit Sub
			End If
			
			supLePermissoesFuncao(menuRelEmissaoRPPS)
			
			supLog(menuRelEmissaoRPPS, "")
			
			FolhaForms.frmDemonstrativoRPPS.Show(0, Nothing)
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
    Private Sub MenuRelatoriosMC_Click() Handles MenuRelatoriosMC.Click
		
		Try
			
			If Not supVerificaAutorizacao(MenuRelatoriosMC, "") Then
				Exit Sub
			End If
			
			supLePermissoesFuncao(MenuRelatoriosMC)
			
			supLog(MenuRelatoriosMC, "")
			
			FolhaForms.frmEmissaoMargemConsignavel.Show(0, Nothing)
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
    Private Sub menuRelatoriosFE_Click() Handles menuRelatoriosFE.Click
		
		Try
			
			If Not supVerificaAutorizacao(menuRelatoriosFE, "") Then
				Exit Sub
			End If
			
			supLePermissoesFuncao(menuRelatoriosFE)
			
			supLog(menuRelatoriosFE, "")
			
			FolhaForms.frmRelacaoIR.Show(0, Nothing)
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
    Private Sub menuRelatoriosER_Click() Handles menuRelatoriosER.Click
		
		Try
			
			If Not supVerificaAutorizacao(menuRelatoriosER, "") Then
				Exit Sub
			End If
			
			supLePermissoesFuncao(menuRelatoriosER)
			
			supLog(menuRelatoriosER, "")
			
			' GlbcdResumoVerba is reset to 0 before frmEmissaoFichaPorVerba opens, so a value left
			' in this shared global by earlier code does not carry into this form.
			GlbcdResumoVerba = 0
			FolhaForms.frmEmissaoFichaPorVerba.Show(0, Nothing)
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
    Private Sub menuRelatoriosEV_Click() Handles menuRelatoriosEV.Click
		
		Try
			
			If Not supVerificaAutorizacao(menuRelatoriosEV, "") Then
				Exit Sub
			End If
			
			supLePermissoesFuncao(menuRelatoriosEV)
			
			supLog(menuRelatoriosEV, "")
			
			' No shared state is preset for frmVerbaIncidencia; the gates alone decide whether it
			' opens.
			FolhaForms.frmVerbaIncidencia.Show(0, Nothing)
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
    Private Sub menuRelatoriosEA_Click() Handles menuRelatoriosEA.Click
		
		Try
			
			If Not supVerificaAutorizacao(menuRelatoriosEA, "") Then
				Exit Sub
			End If
			
			supLePermissoesFuncao(menuRelatoriosEA)
			
			supLog(menuRelatoriosEA, "")
			
			FolhaForms.frmFolhaAssinatura.Show(0, Nothing)
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
    Private Sub menuRelatoriosfpEP_Click() Handles menuRelatoriosfpEP.Click
		
		Try
			
			If Not supVerificaAutorizacao(menuRelatoriosfpEP, "") Then
				Exit Sub
			End If
			
			supLePermissoesFuncao(menuRelatoriosfpEP)
			
			supLog(menuRelatoriosfpEP, "")
			
			FolhaForms.frmContribuicaoPrevidenciaria.Show(0, Nothing)
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
    Private Sub menuRelatoriosES_Click() Handles menuRelatoriosES.Click
		
		Try
			
			If Not supVerificaAutorizacao(menuRelatoriosES, "") Then
				Exit Sub
			End If
			
			supLePermissoesFuncao(menuRelatoriosES)
			
			supLog(menuRelatoriosES, "")
			
			FolhaForms.frmSalarioRetroativo.Show(0, Nothing)
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
    Private Sub menuRelatoriosEI_Click() Handles menuRelatoriosEI.Click
		
		
		Try
			
			If Not supVerificaAutorizacao(menuRelatoriosEI, "") Then
				Exit Sub
			End If
			
			supLePermissoesFuncao(menuRelatoriosEI)
			
			supLog(menuRelatoriosEI, "")
			
			FolhaForms.frmRelacaoINSS.Show(0, Nothing)
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
    Private Sub menuRelatoriosET_Click() Handles menuRelatoriosET.Click
		
		Try
			
			If Not supVerificaAutorizacao(menuRelatoriosET, "") Then
				Exit Sub
			End If
			
			supLePermissoesFuncao(menuRelatoriosET)
			
			supLog(menuRelatoriosET, "")
			
			FolhaForms.frmReciboPensaoAlimenticia.Show(0, Nothing)
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
    Private Sub menuProvisaoPP_Click() Handles menuProvisaoPP.Click
		
		Try
			
			If Not supVerificaAutorizacao(menuProvisaoPP, "") Then
				Exit Sub
			End If
			
			supLePermissoesFuncao(menuProvisaoPP)
			
			supLog(menuProvisaoPP, "")
			
			' Provision handlers in this file open ProvisaoForms forms, except
			' menuProvisaoRE_Click and mnuMovtoProvI_Click, which reuse GPForms integration forms.
			ProvisaoForms.frmInstalacaoProvisao.Show(0, Nothing)
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
    Private Sub menuProvisaoCP_Click() Handles menuProvisaoCP.Click
		
		Try
			
			If Not supVerificaAutorizacao(menuProvisaoCP, "") Then
				Exit Sub
			End If
			
			supLePermissoesFuncao(menuProvisaoCP)
			
			supLog(menuProvisaoCP, "")
			
			ProvisaoForms.frmProvisao.Show(0, Nothing)
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
    Private Sub mnuMovtoProvI_Click() Handles mnuMovtoProvI.Click
		
		Try
			
			If Not supVerificaAutorizacao(mnuMovtoProvI, "") Then
				Exit Sub
			End If
			
			supLePermissoesFuncao(mnuMovtoProvI)
			
			supLog(mnuMovtoProvI, "")
			
			' The check box on the target form is ticked before Show, so frmIntegracaoContabil
			' opens with chkProvisao already checked when reached from this provision menu entry.
			GPForms.frmIntegracaoContabil.chkProvisao.Value = vbChecked
			
			GPForms.frmIntegracaoContabil.Show(0, Nothing)
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
    Private Sub menuProvisaoRE_Click() Handles menuProvisaoRE.Click
		
		Try
			
			If Not supVerificaAutorizacao(menuProvisaoRE, "") Then
				Exit Sub
			End If
			
			supLePermissoesFuncao(menuProvisaoRE)
			
			supLog(menuProvisaoRE, "")
			
			' Same preset as mnuMovtoProvI_Click: chkProvisao is checked on
			' frmDemonstrativoIntegracao before it is shown.
			GPForms.frmDemonstrativoIntegracao.chkProvisao.Value = vbChecked
			
			GPForms.frmDemonstrativoIntegracao.Show(0, Nothing)
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
    Private Sub menuProvisaoRD_Click() Handles menuProvisaoRD.Click
		
		Try
			
			If Not supVerificaAutorizacao(menuProvisaoRD, "") Then
				Exit Sub
			End If
			
			supLePermissoesFuncao(menuProvisaoRD)
			
			supLog(menuProvisaoRD, "")
			
			
			ProvisaoForms.frmDemonstrativoProvisao.Show(0, Nothing)
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
    Private Sub menuParametrizacaoLC_Click() Handles menuParametrizacaoLC.Click
		
		Try
			
			If Not supVerificaAutorizacao(menuParametrizacaoLC, "") Then
				Exit Sub
			End If
			
			supLePermissoesFuncao(menuParametrizacaoLC)
			
			supLog(menuParametrizacaoLC, "")
			
			
			' Liquido entries open LiquidoForms forms after the usual gates, with nothing preset.
			LiquidoForms.frmParametroCheque.Show(0, Nothing)
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
    Private Sub menuParametrizacaoLF_Click() Handles menuParametrizacaoLF.Click
		
		Try
			
			If Not supVerificaAutorizacao(menuParametrizacaoLF, "") Then
				Exit Sub
			End If
			
			supLePermissoesFuncao(menuParametrizacaoLF)
			
			supLog(menuParametrizacaoLF, "")
			
			
			' Two shared globals are set to fixed codes before frmFormatacaoArquivo opens. Both
			' assignments must precede Show so the form finds them already set.
			glbTipoRelatorio = 6
			glbTipoFormatacao = 2
			GPForms.frmFormatacaoArquivo.Show(0, Nothing)
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
    Private Sub menuParcelamentoX_Click() Handles menuParcelamentoX.Click
		
		Try
			
			If Not supVerificaAutorizacao(menuParcelamentoX, "") Then
				Exit Sub
			End If
			
			supLePermissoesFuncao(menuParcelamentoX)
			
			supLog(menuParcelamentoX, "")
			
			' Gated open of frmLiquidoParcelas; menuParcelamentoP_Click below follows the same
			' path for frmLiquidoParcelamento.
			LiquidoForms.frmLiquidoParcelas.Show(0, Nothing)
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
    Private Sub menuParcelamentoP_Click() Handles menuParcelamentoP.Click
		
		
		Try
			
			If Not supVerificaAutorizacao(menuParcelamentoP, "") Then
				Exit Sub
			End If
			
			supLePermissoesFuncao(menuParcelamentoP)
			
			supLog(menuParcelamentoP, "")
			
			LiquidoForms.frmLiquidoParcelamento.Show(0, Nothing)
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
    Private Sub menuRelatoriosLiqE_Click() Handles menuRelatoriosLiqE.Click
		
		Try
			
			If Not supVerificaAutorizacao(menuRelatoriosLiqE, "") Then
				Exit Sub
			End If
			
			supLePermissoesFuncao(menuRelatoriosLiqE)
			
			supLog(menuRelatoriosLiqE, "")
			
			LiquidoForms.frmImprimeCheque.Show(0, Nothing)
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
    Private Sub menuRelatoriosLiqH_Click() Handles menuRelatoriosLiqH.Click
		
		Try
			
			If Not supVerificaAutorizacao(menuRelatoriosLiqH, "") Then
				Exit Sub
			End If
			
			supLePermissoesFuncao(menuRelatoriosLiqH)
			
			supLog(menuRelatoriosLiqH, "")
			
			LiquidoForms.frmCopiaCheque.Show(0, Nothing)
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
    Private Sub menuRelatoriosLiqL_Click() Handles menuRelatoriosLiqL.Click
		
		Try
			
			If Not supVerificaAutorizacao(menuRelatoriosLiqL, "") Then
				Exit Sub
			End If
			
			supLePermissoesFuncao(menuRelatoriosLiqL)
			
			supLog(menuRelatoriosLiqL, "")
			
			' This Liquido report entry opens GPForms.frmLiquidoPagar rather than a LiquidoForms
			' form.
			GPForms.frmLiquidoPagar.Show(0, Nothing)
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
		
	End Sub
	
    Private Sub menuRelatoriosLiqM_Click() Handles menuRelatoriosLiqM.Click
		
		Try
			
			If Not supVerificaAutorizacao(menuRelatoriosLiqM, "") Then
				Exit Sub
			End If
			
			supLePermissoesFuncao(menuRelatoriosLiqM)
			
			supLog(menuRelatoriosLiqM, "")
			
			LiquidoForms.frmMapaNotasMoedas.Show(0, Nothing)
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
    Private Sub menuCreditoBancB_Click() Handles menuCreditoBancB.Click
		
		Try
			
			If Not supVerificaAutorizacao(menuCreditoBancB, "") Then
				Exit Sub
			End If
			
			supLePermissoesFuncao(menuCreditoBancB)
			
			supLog(menuCreditoBancB, "")
			
			' Last handler in the block, with the same gate, permission and log sequence before
			' frmBloqueiaCredito opens.
			LiquidoForms.frmBloqueiaCredito.Show(0, Nothing)
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
End Class
