' Opens the main form's child windows from menu clicks, with one handler per menu tool and each
' handler opening a single form. Each handler follows the same path. An optional
' supVerificaAutorizacao check on the clicked tool comes first, then supLePermissoesFuncao, then
' supLog, and finally Show(0, Nothing) on a form reached through a module-level form group. The
' handlers differ in how they guard and fail. Some exit early on a failed authorization inside a
' Try that passes errors to supTrataErro, some wrap the work in an If with no Try, and some have
' neither. The only state shared between handlers is the global glbItemSelect, which two TORSATEC
' handlers set before opening the same form.
Option Strict Off
Option Explicit On

Imports Infragistics.Win
Imports System.Deployment.Application
Imports Infragistics.Win.UltraWinToolbars
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports System.Convert
Imports Microsoft.Win32
Imports Torravo.GP.Modulos
Imports SULibrary.SUExecucao

Partial Friend Class mdiPrincipal
	Inherits GPMdiForm
	
	''' <summary>
	''' This handler, mnuConversaoAdmissao_Click and menuInicializaICN_Click do not call
	''' supVerificaAutorizacao, so nothing stops the form from opening beyond what
	''' supLePermissoesFuncao does. Any exception from the three calls goes to supTrataErro through
	''' the Catch.
	''' </summary>
	Private Sub mnuConversaoPais_Click() Handles mnuConversaoPais.Click
		Try
			' supLePermissoesFuncao gets the tool object itself, so it runs before supLog and
			' before the form is shown. Reordering would log or open the form before this call has
			' run.
			supLePermissoesFuncao(mnuConversaoPais)
			supLog(mnuConversaoPais, "")
			ConverteForms.frmeSocialConversaodePais.Show(0, Nothing)
		Catch ex As Exception
			' A VB.NET Catch block loads the caught exception into the legacy Err object.
			' supTrataErro therefore receives the same failure through Err even though ex is not
			' passed.
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub mnuConversaoAdmissao_Click() Handles mnuConversaoAdmissao.Click
		Try
			supLePermissoesFuncao(mnuConversaoAdmissao)
			supLog(mnuConversaoAdmissao, "")
			ConverteForms.frmeSocialConverteIndAdmissao.Show(0, Nothing)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' This follows the same unguarded Try pattern as the two conversion handlers above:
	''' permissions, log, then show, with no authorization step.
	''' </summary>
	Private Sub menuInicializaICN_Click() Handles menuInicializaICN.Click
		Try
			supLePermissoesFuncao(menuInicializaICN)
			supLog(menuInicializaICN, "")
			ConverteForms.frmInicalizaIntegracaoContabilNova.Show(0, Nothing)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' From here down to menuCT_Click, each handler adds an authorization gate in front of the
	''' permission, log and show sequence, all inside one Try.
	''' </summary>
	Private Sub menuTNE_Click() Handles menuTNE.Click
		Try
			' A False result leaves the handler at once. The permission call, the log entry and
			' the form all stay untouched, so a refused user leaves no supLog record from this
			' handler.
			If Not supVerificaAutorizacao(menuTNE, "") Then Exit Sub
			supLePermissoesFuncao(menuTNE)
			supLog(menuTNE, "")
			GPForms.frmResponsavel.Show(0, Nothing)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' This handler has the same gated pattern as menuTNE_Click, but it opens a form from the
	''' PPPForms group rather than GPForms.
	''' </summary>
	Private Sub menuTNR_Click() Handles menuTNR.Click
		Try
			If Not supVerificaAutorizacao(menuTNR, "") Then Exit Sub
			supLePermissoesFuncao(menuTNR)
			supLog(menuTNR, "")
			PPPForms.frmRespRegAmbiental.Show(0, Nothing)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub menuTNM_Click() Handles menuTNM.Click
		Try
			If Not supVerificaAutorizacao(menuTNM, "") Then Exit Sub
			supLePermissoesFuncao(menuTNM)
			supLog(menuTNM, "")
			PPPForms.frmRespMonBiologica.Show(0, Nothing)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' This is a gated handler from the PPPForms group. Only the target form changes between it and
	''' its neighbours.
	''' </summary>
	Private Sub MenuCC_Click() Handles MenuCC.Click
		Try
			If Not supVerificaAutorizacao(MenuCC, "") Then Exit Sub
			supLePermissoesFuncao(MenuCC)
			supLog(MenuCC, "")
			PPPForms.frmCAT.Show(0, Nothing)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub MenuCL_Click() Handles MenuCL.Click
		Try
			If Not supVerificaAutorizacao(MenuCL, "") Then Exit Sub
			supLePermissoesFuncao(MenuCL)
			supLog(MenuCL, "")
			PPPForms.frmLTCAT.Show(0, Nothing)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub MenuR_Click() Handles MenuR.Click
		
	End Sub
	
	''' <summary>
	''' The same gate, permission, log and show steps apply here. If supVerificaAutorizacao itself
	''' throws, the Catch still catches it and hands it to supTrataErro.
	''' </summary>
	Private Sub menuEmissaoPPP_Click() Handles menuEmissaoPPP.Click
		Try
			If Not supVerificaAutorizacao(menuEmissaoPPP, "") Then Exit Sub
			supLePermissoesFuncao(menuEmissaoPPP)
			supLog(menuEmissaoPPP, "")
			PPPForms.frmEmite.Show(0, Nothing)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' This is the only gated handler here that opens a form from the ContratoForms group. Its
	''' structure is the same as the PPP handlers.
	''' </summary>
	Private Sub MenuRelacaoObitos_Click() Handles MenuRelacaoObitos.Click
		Try
			If Not supVerificaAutorizacao(MenuRelacaoObitos, "") Then Exit Sub
			supLePermissoesFuncao(MenuRelacaoObitos)
			supLog(MenuRelacaoObitos, "")
			ContratoForms.frmRelacaoObitos.Show(0, Nothing)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub menuVerbaG_Click() Handles menuVerbaG.Click
		Try
			If Not supVerificaAutorizacao(menuVerbaG, "") Then Exit Sub
			supLePermissoesFuncao(menuVerbaG)
			supLog(menuVerbaG, "")
			VerbasForms.frmAgenteNocivo.Show(0, Nothing)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' This handler opens the form from the RotinasMForms group after the usual gate. Any
	''' exception, including one from Show, goes to supTrataErro.
	''' </summary>
	Private Sub menuGpsM_Click() Handles menuGpsM.Click
		Try
			If Not supVerificaAutorizacao(menuGpsM, "") Then Exit Sub
			supLePermissoesFuncao(menuGpsM)
			supLog(menuGpsM, "")
			RotinasMForms.frmEmissaoGps.Show(0, Nothing)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub MenuTempoServicoE_Click() Handles MenuTempoServicoE.Click
		Try
			If Not supVerificaAutorizacao(MenuTempoServicoE, "") Then Exit Sub
			supLePermissoesFuncao(MenuTempoServicoE)
			supLog(MenuTempoServicoE, "")
			TempoSerForms.frmExpectativaAposentadoria.Show(0, Nothing)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' This is a gated PPPForms handler. The clicked tool is passed to all three helper calls, so
	''' each of them sees the same menu entry.
	''' </summary>
	Private Sub MenuNE_Click() Handles MenuNE.Click
		Try
			If Not supVerificaAutorizacao(MenuNE, "") Then Exit Sub
			supLePermissoesFuncao(MenuNE)
			supLog(MenuNE, "")
			PPPForms.frmNaturezaExames.Show(0, Nothing)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub menuCP_Click() Handles menuCP.Click
		Try
			If Not supVerificaAutorizacao(menuCP, "") Then Exit Sub
			supLePermissoesFuncao(menuCP)
			supLog(menuCP, "")
			PPPForms.frmPCMSO.Show(0, Nothing)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub menuCT_Click() Handles menuCT.Click
		Try
			If Not supVerificaAutorizacao(menuCT, "") Then Exit Sub
			supLePermissoesFuncao(menuCT)
			supLog(menuCT, "")
			PPPForms.frmFuncionario.Show(0, Nothing)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' The SIOPE handlers put the work inside an If instead of using Exit Sub, and they have no
	''' Try. An exception from any step therefore leaves the click handler without reaching
	''' supTrataErro.
	''' </summary>
	Private Sub menuSIOPE_PC_Click() Handles menuSIOPE_PC.Click
		If supVerificaAutorizacao(menuSIOPE_PC, "") Then
			supLePermissoesFuncao(menuSIOPE_PC)
			' Unlike most handlers in this class, this one passes the tool's Tag converted with
			' CStr to supLog, not the tool object. The logged value therefore depends on what is
			' stored in Tag.
			supLog(CStr(menuSIOPE_PC.Tag), "")
			SiopeForms.frmSIOPEParametro.Show(0, Nothing)
		End If
	End Sub
	
	''' <summary>
	''' This has the same If-guarded, Try-less shape as menuSIOPE_PC_Click, also logging via CStr of
	''' the Tag, and opens a different SIOPE form.
	''' </summary>
	Private Sub menuSIOPE_Cargo_Click() Handles menuSIOPE_Cargo.Click
		If supVerificaAutorizacao(menuSIOPE_Cargo, "") Then
			supLePermissoesFuncao(menuSIOPE_Cargo)
			supLog(CStr(menuSIOPE_Cargo.Tag), "")
			SiopeForms.frmSIOPECargoPorCategoriaProfissional.Show(0, Nothing)
		End If
	End Sub
	
	Private Sub menuSIOPE_LE_Click() Handles menuSIOPE_LE.Click
		If supVerificaAutorizacao(menuSIOPE_LE, "") Then
			supLePermissoesFuncao(menuSIOPE_LE)
			supLog(CStr(menuSIOPE_LE.Tag), "")
			SiopeForms.frmSIOPELocalDeExercicio.Show(0, Nothing)
		End If
	End Sub
	
	Private Sub menuSIOPE_Local_Click() Handles menuSIOPE_Local.Click
		If supVerificaAutorizacao(menuSIOPE_Local, "") Then
			supLePermissoesFuncao(menuSIOPE_Local)
			supLog(CStr(menuSIOPE_Local.Tag), "")
			SiopeForms.frmSIOPELocalPorLocalDeExercicio.Show(0, Nothing)
		End If
	End Sub
	
	''' <summary>
	''' The SIOPE pattern repeats: authorization, permissions, a Tag-based log entry, then the form.
	''' </summary>
	Private Sub menuSIOPE_CM_Click() Handles menuSIOPE_CM.Click
		If supVerificaAutorizacao(menuSIOPE_CM, "") Then
			supLePermissoesFuncao(menuSIOPE_CM)
			supLog(CStr(menuSIOPE_CM.Tag), "")
			SiopeForms.frmSIOPEManutencaoCadastral.Show(0, Nothing)
		End If
	End Sub
	
	''' <summary>
	''' This is the last SIOPE handler. Like the others, it skips every step when
	''' supVerificaAutorizacao returns False.
	''' </summary>
	Private Sub menuSIOPE_Gera_Click() Handles menuSIOPE_Gera.Click
		If supVerificaAutorizacao(menuSIOPE_Gera, "") Then
			supLePermissoesFuncao(menuSIOPE_Gera)
			supLog(CStr(menuSIOPE_Gera.Tag), "")
			SiopeForms.frmSIOPEGera.Show(0, Nothing)
		End If
	End Sub
	
	''' <summary>
	''' The SICOM handlers skip the authorization check but keep the Try. The sequence is only
	''' permissions, log and show, with failures sent to supTrataErro.
	''' </summary>
	Private Sub mnuOrgaoSicom_Click() Handles mnuOrgaoSicom.Click
		Try
			supLePermissoesFuncao(mnuOrgaoSicom)
			supLog(mnuOrgaoSicom, "")
			TceMGForms.frmTCMGOrgao.Show(0, Nothing)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub mnuEmpAgrupadasSicom_Click() Handles mnuEmpAgrupadasSicom.Click
		Try
			supLePermissoesFuncao(mnuEmpAgrupadasSicom)
			supLog(mnuEmpAgrupadasSicom, "")
			TceMGForms.frmTCMGEmpresasAgrupadas.Show(0, Nothing)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub mnuSicomResponsavel_Click() Handles mnuSicomResponsavel.Click
		Try
			supLePermissoesFuncao(mnuSicomResponsavel)
			supLog(mnuSicomResponsavel, "")
			TceMGForms.frmTCMGResponsavel.Show(0, Nothing)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub mnuVerbaSicom_Click() Handles mnuVerbaSicom.Click
		Try
			supLePermissoesFuncao(mnuVerbaSicom)
			supLog(mnuVerbaSicom, "")
			TceMGForms.frmTCMGVerbas.Show(0, Nothing)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' This is a SICOM handler with the same three calls under Try. The tool object, not its Tag,
	''' is passed to supLog.
	''' </summary>
	Private Sub mnuGeraArquivosSicom_Click() Handles mnuGeraArquivosSicom.Click
		Try
			supLePermissoesFuncao(mnuGeraArquivosSicom)
			supLog(mnuGeraArquivosSicom, "")
			TceMGForms.frmTCMGGeraArquivos.Show(0, Nothing)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' This is the last SICOM handler. It shares the unguarded Try shape of mnuOrgaoSicom_Click.
	''' </summary>
	Private Sub mnuCEnvioSicom_Click() Handles mnuCEnvioSicom.Click
		Try
			supLePermissoesFuncao(mnuCEnvioSicom)
			supLog(mnuCEnvioSicom, "")
			TceMGForms.frmTCMGControleEnvioSICOM.Show(0, Nothing)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' The TORSATEC handlers have neither an authorization check nor a Try block. An exception raised
	''' while reading permissions, logging or showing the form leaves the handler without reaching
	''' supTrataErro.
	''' </summary>
	Private Sub MenuPP_CPA_Click() Handles MenuPP_CPA.Click
		supLePermissoesFuncao(MenuPP_CPA)
		supLog(MenuPP_CPA, "")
		TcePAForms.frmTORSATECParametrizacao.Show(0, Nothing)
	End Sub
	
	Private Sub MenuEspecifico1_CPA_Click() Handles MenuEspecifico1_CPA.Click
		supLePermissoesFuncao(MenuEspecifico1_CPA)
		supLog(MenuEspecifico1_CPA, "")
		TcePAForms.frmTORSATECOrgaoTCM.Show(0, Nothing)
	End Sub
	
	Private Sub MenuEspecifico3_CPA_Click() Handles MenuEspecifico3_CPA.Click
		supLePermissoesFuncao(MenuEspecifico3_CPA)
		supLog(MenuEspecifico3_CPA, "")
		TcePAForms.frmTORSATECTipoUG.Show(0, Nothing)
	End Sub
	
	Private Sub menuTL_CPA_Click() Handles menuTL_CPA.Click
		supLePermissoesFuncao(menuTL_CPA)
		supLog(menuTL_CPA, "")
		TcePAForms.frmTORSATECUnidadeGestora.Show(0, Nothing)
	End Sub
	
	Private Sub MenuEspecifico2_CPA_Click() Handles MenuEspecifico2_CPA.Click
		supLePermissoesFuncao(MenuEspecifico2_CPA)
		supLog(MenuEspecifico2_CPA, "")
		TcePAForms.frmTORSATECUnidadeOrcamentaria.Show(0, Nothing)
	End Sub
	
	Private Sub MenuEspecifico5_CPA_Click() Handles MenuEspecifico5_CPA.Click
		supLePermissoesFuncao(MenuEspecifico5_CPA)
		supLog(MenuEspecifico5_CPA, "")
		TcePAForms.frmTORSATECTipoCargo.Show(0, Nothing)
	End Sub
	
	Private Sub MenuEspecifico6_CPA_Click() Handles MenuEspecifico6_CPA.Click
		supLePermissoesFuncao(MenuEspecifico6_CPA)
		supLog(MenuEspecifico6_CPA, "")
		' glbItemSelect is the only difference between this handler and MenuEsp8_CPA_Click, which
		' opens the same frmTORSATECTipoCargoTC after setting "2". Assigning it before Show makes
		' the value current when the form opens.
		glbItemSelect = "1"
		' glbItemSelect is global and is never reset here. The value "1" remains after the form is
		' shown, until another handler overwrites it.
		TcePAForms.frmTORSATECTipoCargoTC.Show(0, Nothing)
	End Sub
	
	''' <summary>
	''' This TORSATEC handler sets no glbItemSelect, even though it sits between the two that do.
	''' Any value left by an earlier click stays unchanged.
	''' </summary>
	Private Sub MenuEspecifico6_CPG_Click() Handles MenuEspecifico6_CPG.Click
		supLePermissoesFuncao(MenuEspecifico6_CPG)
		supLog(MenuEspecifico6_CPG, "")
		TcePAForms.frmTORSATECTipoGratificacaoFuncao.Show(0, Nothing)
	End Sub
	
	Private Sub MenuEspecifico6_CPR_Click() Handles MenuEspecifico6_CPR.Click
		supLePermissoesFuncao(MenuEspecifico6_CPR)
		supLog(MenuEspecifico6_CPR, "")
		TcePAForms.frmTORSATECTipoOutrasRemuneracoes.Show(0, Nothing)
	End Sub
	
	Private Sub MenuEsp7_CPA_Click() Handles MenuEsp7_CPA.Click
		supLePermissoesFuncao(MenuEsp7_CPA)
		supLog(MenuEsp7_CPA, "")
		TcePAForms.frmTORSATECTipoSituacaoFuncional.Show(0, Nothing)
	End Sub
	
	Private Sub MenuEsp8_CPA_Click() Handles MenuEsp8_CPA.Click
		supLePermissoesFuncao(MenuEsp8_CPA)
		supLog(MenuEsp8_CPA, "")
		' The value "2" marks the entry from this menu tool. Opening frmTORSATECTipoCargoTC from
		' MenuEspecifico6_CPA_Click instead leaves "1".
		glbItemSelect = "2"
		TcePAForms.frmTORSATECTipoCargoTC.Show(0, Nothing)
	End Sub
	
	Private Sub MenuEsp9_CPA_Click() Handles MenuEsp9_CPA.Click
		supLePermissoesFuncao(MenuEsp9_CPA)
		supLog(MenuEsp9_CPA, "")
		TcePAForms.frmTORSATECVerbas.Show(0, Nothing)
	End Sub
	
	''' <summary>
	''' This is a TORSATEC handler like the others: no authorization gate and no Try around the
	''' three calls.
	''' </summary>
	Private Sub MenuTM_CPA_Click() Handles MenuTM_CPA.Click
		supLePermissoesFuncao(MenuTM_CPA)
		supLog(MenuTM_CPA, "")
		TcePAForms.frmTORSATECManutencao.Show(0, Nothing)
	End Sub
	
	Private Sub MenuTD_CPA_Click() Handles MenuTD_CPA.Click
		supLePermissoesFuncao(MenuTD_CPA)
		supLog(MenuTD_CPA, "")
		TcePAForms.frmTORSATECCadastramentoDiaria.Show(0, Nothing)
	End Sub
	
	Private Sub menuEsp4_CPA_Click() Handles menuEsp4_CPA.Click
		supLePermissoesFuncao(menuEsp4_CPA)
		supLog(menuEsp4_CPA, "")
		' This is the last TORSATEC handler, with the same unguarded three-step sequence as the
		' rest of that group.
		TcePAForms.frmTORSATECGera.Show(0, Nothing)
	End Sub
	
	''' <summary>
	''' The TCE-PE handlers combine the If-style authorization guard of the SIOPE group with logging
	''' of the tool object itself. There is no Try, so exceptions propagate out of the click
	''' handler.
	''' </summary>
	Private Sub MenuPE_CPE_Click() Handles MenuPE_CPE.Click
		' When authorization fails, the If body is skipped entirely and the handler ends silently,
		' with no log entry and no form opened.
		If supVerificaAutorizacao(MenuPE_CPE, "") Then
			supLePermissoesFuncao(MenuPE_CPE)
			supLog(MenuPE_CPE, "")
			TcePEForms.frmEmpresasAgrupadasSagres.Show(0, Nothing)
		End If
	End Sub
	
	Private Sub menuTTO_CPE_Click() Handles menuTTO_CPE.Click
		If supVerificaAutorizacao(menuTTO_CPE, "") Then
			supLePermissoesFuncao(menuTTO_CPE)
			supLog(menuTTO_CPE, "")
			TcePEForms.frmOrgaoPE.Show(0, Nothing)
		End If
	End Sub
	
	Private Sub MenuTTE_CPE_Click() Handles MenuTTE_CPE.Click
		If supVerificaAutorizacao(MenuTTE_CPE, "") Then
			supLePermissoesFuncao(MenuTTE_CPE)
			supLog(MenuTTE_CPE, "")
			TcePEForms.frmTipoEscolaridade.Show(0, Nothing)
		End If
	End Sub
	
	Private Sub MenuTTR_CPE_Click() Handles MenuTTR_CPE.Click
		If supVerificaAutorizacao(MenuTTR_CPE, "") Then
			supLePermissoesFuncao(MenuTTR_CPE)
			supLog(MenuTTR_CPE, "")
			TcePEForms.frmTipoFonteRecurso.Show(0, Nothing)
		End If
	End Sub
	
	Private Sub MenuTTF_CPE_Click() Handles MenuTTF_CPE.Click
		If supVerificaAutorizacao(MenuTTF_CPE, "") Then
			supLePermissoesFuncao(MenuTTF_CPE)
			supLog(MenuTTF_CPE, "")
			TcePEForms.frmPEFormaIngresso.Show(0, Nothing)
		End If
	End Sub
	
	Private Sub MenuTTG_CPE_Click() Handles MenuTTG_CPE.Click
		If supVerificaAutorizacao(MenuTTG_CPE, "") Then
			supLePermissoesFuncao(MenuTTG_CPE)
			supLog(MenuTTG_CPE, "")
			TcePEForms.frmGrauParentesco.Show(0, Nothing)
		End If
	End Sub
	
	''' <summary>
	''' This is a TCE-PE handler with the same If guard. Only the target form differs from its
	''' neighbours.
	''' </summary>
	Private Sub MenuTTI_CPE_Click() Handles MenuTTI_CPE.Click
		If supVerificaAutorizacao(MenuTTI_CPE, "") Then
			supLePermissoesFuncao(MenuTTI_CPE)
			supLog(MenuTTI_CPE, "")
			TcePEForms.frmTiposInativacao.Show(0, Nothing)
		End If
	End Sub
	
	Private Sub MenuTTP_CPE_Click() Handles MenuTTP_CPE.Click
		If supVerificaAutorizacao(MenuTTP_CPE, "") Then
			supLePermissoesFuncao(MenuTTP_CPE)
			supLog(MenuTTP_CPE, "")
			TcePEForms.frmTipoRegimePrevidencia.Show(0, Nothing)
		End If
	End Sub
	
	Private Sub MenuTTB_CPE_Click() Handles MenuTTB_CPE.Click
		If supVerificaAutorizacao(MenuTTB_CPE, "") Then
			supLePermissoesFuncao(MenuTTB_CPE)
			supLog(MenuTTB_CPE, "")
			TcePEForms.frmTipoRegimeTrabalho.Show(0, Nothing)
		End If
	End Sub
	
	Private Sub MenuTTV_CPE_Click() Handles MenuTTV_CPE.Click
		If supVerificaAutorizacao(MenuTTV_CPE, "") Then
			supLePermissoesFuncao(MenuTTV_CPE)
			supLog(MenuTTV_CPE, "")
			TcePEForms.frmVerbaSagres.Show(0, Nothing)
		End If
	End Sub
	
	''' <summary>
	''' This TCE-PE handler follows the same shape: authorization, permissions, log, then open.
	''' </summary>
	Private Sub MenuTTN_CPE_Click() Handles MenuTTN_CPE.Click
		If supVerificaAutorizacao(MenuTTN_CPE, "") Then
			supLePermissoesFuncao(MenuTTN_CPE)
			supLog(MenuTTN_CPE, "")
			TcePEForms.frmTipoVinculo.Show(0, Nothing)
		End If
	End Sub
	
	Private Sub MenuTTA_CPE_Click() Handles MenuTTA_CPE.Click
		If supVerificaAutorizacao(MenuTTA_CPE, "") Then
			supLePermissoesFuncao(MenuTTA_CPE)
			supLog(MenuTTA_CPE, "")
			TcePEForms.frmAtoPessoal.Show(0, Nothing)
		End If
	End Sub
	
	''' <summary>
	''' This is the last handler in the class. It opens the TCE-PE civil-status form under the same
	''' If-guarded, Try-less pattern.
	''' </summary>
	Private Sub MenuTTS_CPE_Click() Handles MenuTTS_CPE.Click
		If supVerificaAutorizacao(MenuTTS_CPE, "") Then
			supLePermissoesFuncao(MenuTTS_CPE)
			supLog(MenuTTS_CPE, "")
			TcePEForms.frmTCEPEEstadoCivil.Show(0, Nothing)
		End If
	End Sub
	
End Class
