' Loads one chart-of-accounts record through the shared glfServicosDB container and, when screen
' objects are linked (glfObjetosVinculados not empty), copies its fields into the form's controls
' and sets which of them are visible and enabled. The single function implements
' IContainerObjeto.CarregaRegistro and works on form-level state owned by the partial class:
' glfServicosDB, glfRSPlanoConta, glfGrupoAssunto and the glf*Anterior/Inicial snapshot fields
' that other members compare against later. Control runs from the select, through
' funCarregaPlanoContas and the other loaders, into branches chosen by glbUFPrefeitura and by
' flags such as glbUsaAudesp, glfSiacePCAMG and glbUsaSICOM. Any failed query or validation
' returns False at once; otherwise the result is True only when the select succeeded and returned
' rows.
Option Strict Off
Option Explicit On

Imports CP.Dominio
Imports CP.Aplicacao
Imports CP.Dominio.Modelo
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dados.ObjetoTransferencia
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports sulibrary.classes
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio

Partial Public Class clsPlanoContaOcorrencia
	Implements IContainerObjeto

	''' <summary>
	''' parWhere is the filter handed to glfServicosDB.Selecionar; the return value tells the
	''' container whether a usable record was loaded, and early exits leave the form partly filled.
	''' </summary>
	Private Function CarregaRegistro(ByRef parWhere As String) As Boolean Implements IContainerObjeto.CarregaRegistro

		' Filled by funNivelPosteriorCadastrado further down; a count above one there locks the
		' account fields and fails the load.
		Dim objContainer2 As New SULibrary.clsContainer

		Dim boolPodeAtualizar As Boolean
		Dim srvPlanoConta As New AplicacaoFinanceiraSRV
		Dim srvCodigoAplicacao As New CodigoAplicacaoSRV
		Dim srvFundoInvestimento As New FundoInvestimentoSRV
		Dim RsElencoPadraoTC As DAORecordset
		Dim intNivelRetornoUG As Short
		Dim strUG_Ativa As String
		Dim rsCC As DAORecordset
		Dim pblnDescentralizada As Boolean

		' The select service must be set before Selecionar, which reads it to choose between a
		' plain and a no-lock select.
		If glfNoLock Then
			glfServicosDB.Servico = enumContainerDBServico.enuSelectNoLock
		Else
			glfServicosDB.Servico = enumContainerDBServico.enuSelect
		End If
		' First value of the result; later steps may turn it to False, and the last line also
		' requires at least one row.
		CarregaRegistro = glfServicosDB.Selecionar(parWhere, "")

		' Runs before the row check, so glfPlanoContaFuncionamento gets its key either from the
		' typed mask boxes (screen mode) or from the loaded fields (no linked objects).
		If glfObjetosVinculados.Count > 0 Then
			glfPlanoContaFuncionamento.cdContaContabil = CInt(glfMskCdContaContabil.Text)
			glfPlanoContaFuncionamento.dtAlteracao = CDate(glfMskDtAlteracao.Text)
		Else
			glfPlanoContaFuncionamento.cdContaContabil = glfServicosDB("cdContaContabil").AsInteger
			glfPlanoContaFuncionamento.dtAlteracao = glfServicosDB("dtAlteracao").AsDate
		End If

		' Main path: only when the select worked and found a row.
		If CarregaRegistro And glfServicosDB.Data.Count > 0 Then

			If Not funCarregaPlanoContas(glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger()) Then
				CarregaRegistro = False
				Exit Function
			End If
			If glfObjetosVinculados.Count > 0 Then
				' Filter is built from the loaded key, e.g. account 1234 gives "cdContaContabil =
				' 1234".
				If Not glfPlanoContaFuncionamento.funCarregaRegistros("cdContaContabil = " & CStr(glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger())) Then
					CarregaRegistro = False
					Exit Function
				End If

				' Previous level is taken from the level box before subCarregaCamposVinculados
				' refreshes the linked fields.
				glfNivelAnterior = glfMskCdNivelContabil.Text
				subCarregaCamposVinculados()

				Call subHabilitaFuncionamento()
				Call subConfigCamposFraContabil(True)

				' Snapshot of the closing code as loaded, kept for comparison after the user
				' edits.
				glfCdEncerramentoAnterior = CShort(glfServicosDB.Data.FieldByName("cdEncerramento").AsInteger)

				' Delete stays disabled on a centralizing database and enabled on any other type.
				glfButtonBar.set_ButtonEnabled("Exclui", glfTipoBaseDados <> GARMETIX.Financeira.Dominio.enuTipoBaseDados.enuTBDCentralizadora)
			Else
				' Without linked objects the previous level comes from the account recordset
				' instead of the screen.
				glfNivelAnterior = glfRSPlanoConta("cdNivelContabil")
			End If

			' A record whose account code is 0 is treated as a new account; later SICOM and level
			' checks test this flag.
			glfContaNova = IIf(glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger() = 0, True, False)
			' The *Anterior and *Inicial fields keep the loaded values; glfidContaCorrente is the
			' working copy that drives the branches at the origin/destination and bank checks
			' below.
			glfTipoContaAnterior = glfServicosDB.Data.FieldByName("idTipoConta").AsString

			glfDsContaContabilInicial = glfServicosDB.Data.FieldByName("dsConta").AsString
			glfIdOperacaoInicial = glfServicosDB.Data.FieldByName("idOperacao").AsString

			glfIdContaCorrenteAnterior = glfServicosDB.Data.FieldByName("idContaCorrente").AsInteger()
			glfidContaCorrente = glfServicosDB.Data.FieldByName("idContaCorrente").AsInteger()

			' The two middle arguments are passed as empty strings; the plan validity id comes
			' from glfRSPlanoConta.
			Call subInicializaGrupos(CInt(glfRSPlanoConta("idPlanoContaVigencia")), VB6SpecialMethods.ByVal6(glfServicosDB.Data.FieldByName("cdContaContabil").AsString), "", "", glfServicosDB.Data.FieldByName("idTipoConta").AsString)

			If glfObjetosVinculados.Count > 0 Then
				glfGuias.Tab = 0
			End If

			glfSituacaoAnterior = CShort(glfServicosDB.Data.FieldByName("idSituacao").AsInteger())

			'exibe ou nao o campo deposito quando for selecionado deposito
			'Antigo chkDeposito
			If (glfObjetosVinculados.Count > 0) Then
				' The deposit check box shows only when the account falls in the PR deposit group.
				glfchkDeposito.Visible = glfGrupoAssunto.GrupoContaDepositoPR()
				' Origin/destination is only kept for the first account type: on PR it shows for
				' transfer groups, on SC with a non-standard plan when glfidContaCorrente is 9,
				' and in every other case it is hidden, disabled and cleared.
				If (glfcboTipoConta.ListIndex = 0) Then
					If glbUfPrefeitura = "PR" Then
						glfMskCdOrigemDestino.Text = glfServicosDB.Data.FieldByName("cdOrigemDestino").AsString
						glfMskCdOrigemDestino.Visible = glfGrupoAssunto.GrupoTransferenciasFinanceirasConcedidas() Or glfGrupoAssunto.GrupoTransferenciasFinanceirasRecebidas()
						glfMskCdOrigemDestino.Enabled = glfGrupoAssunto.GrupoTransferenciasFinanceirasConcedidas() Or glfGrupoAssunto.GrupoTransferenciasFinanceirasRecebidas()
						If Not (glfGrupoAssunto.GrupoTransferenciasFinanceirasConcedidas() Or glfGrupoAssunto.GrupoTransferenciasFinanceirasRecebidas()) Then
							glfMskCdOrigemDestino.Text = ""
						End If
					ElseIf (glbUFPrefeitura = "SC" And glfidPlanoPadrao = enuTipoPlanoConta.enuTPCNaoPadrao) Then
						glfMskCdOrigemDestino.Visible = glfidContaCorrente = 9
						glfMskCdOrigemDestino.Enabled = glfidContaCorrente = 9
						If glfidContaCorrente = 9 Then
							' Format6 with "0000" left-pads, so a stored 12 shows as "0012".
							glfMskCdOrigemDestino.Text = VB6Methods.Format6(glfServicosDB.Data.FieldByName("cdOrigemDestino").AsInteger(), "0000", 0, 0)
						Else
							glfMskCdOrigemDestino.Text = ""
						End If
					Else
						glfMskCdOrigemDestino.Visible = False
						glfMskCdOrigemDestino.Enabled = False
						glfMskCdOrigemDestino.Text = ""
					End If

				Else
					glfMskCdOrigemDestino.Visible = False
					glfMskCdOrigemDestino.Enabled = False
					glfMskCdOrigemDestino.Text = ""
				End If
			End If

			If (glfObjetosVinculados.Count > 0) Then
				' Loads the multiple-source data for the account; a failure aborts the whole load.
				If Not funCarregaMultiplasFontes(glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger()) Then
					CarregaRegistro = False
					Exit Function
				End If

				If (glfcboTipoConta.ListIndex = 0) Then

					' Previous funding source kept so later code can tell whether it changed.
					glfFonteAnterior = glfServicosDB.Data.FieldByName("cdFonteRecurso").AsInteger()

					'Alterado parametros da função para trazer corretamente o valor
					glfMskCdFonteRecurso.Description = funBuscaFonteRecurso(CInt(glfMskCdFonteRecurso.Text), False, False, 0, "")

					'TRATA AUDESP CAMPO DESCRICAO
					If glbUsaAudesp And Not boolPodeAtualizar Then

						' The description is locked when the account's origin is the Audesp origin
						' and editable otherwise.
						glfMskDSConta.Enabled = IIf(glfServicosDB.Data.FieldByName("idOrigemConta").AsInteger() = enuIdOrigemConta.Audesp, False, True)

						If glfidContaCorrente = enuTipoConta.enuTCBancos Then

							'Se for Conta do Tipo Conta Bancária hab campo Tipo de Contabilização Bancária
							glfIdContaBanco = 1 'idTipoContabilizacaoBancaria

							' The application code is shown only when a mask is configured and a
							' code is stored: the stored id is turned into a code, the mask
							' applied, then removed again to keep the raw number in
							' glfAplicacaoAnterior and look up its description.
							If glfMascaraCodAplicacao <> "" Then
								If glfServicosDB.Data.FieldByName("cdAplicacao").AsInteger > 0 Then
									glfmskcdAplicacao.Text = fugRetornaCdAplicacaoID(glfServicosDB.Data.FieldByName("cdAplicacao").AsString)
									glfmskcdAplicacao.Text = srvCodigoAplicacao.AplicarMascaraCodigoAplicacao(CInt(glfmskcdAplicacao.Text))
									srvCodigoAplicacao = Nothing
									glfAplicacaoAnterior = CInt(supTiraMascara(glfmskcdAplicacao.Text, glfNivelRetorno))
									glfmskcdAplicacao.Description = funBuscaCodigoAplicacao(glfAplicacaoAnterior, False, 0, 0, 0)
								End If
							End If

							glbSQL = "SELECT 1 FROM TCESP_Cadastros_DomicilioBancario"
							glbSQL = glbSQL & " WHERE cdContaContabil = " & CStr(Val(glfMskCdContaContabil.Text))

							' Failing to open the domicile query stops the load with False.
							If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, rsCC) Then
								CarregaRegistro = False
								Exit Function
							End If
							If rsCC.RecordCount Then

							End If
							rsCC.Close()

							pblnDescentralizada = False
							' The check may set pblnDescentralizada through its ByRef argument;
							' when it returns True the TCE type, source and application fields are
							' locked.
							If fugVerificaTransmissaoCadastroTCE(enuTipoCadastro.ContaBanco, CStr(Val(glfMskCdContaContabil.Text)), pblnDescentralizada) Then

								glfLblTipoContaTCE.Enabled = False
								glfcboTipoContaTCE.Enabled = False
								glfMskCdFonteRecurso.Enabled = False
								glfmskcdAplicacao.Enabled = False
							End If

							' A decentralized registration clears the whole form and rejects the
							' record.
							If pblnDescentralizada Then
								Call supLimpaForm(Nothing)
								CarregaRegistro = False
								Exit Function
							End If
						Else
							If glfMascaraCodAplicacao <> "" Then
								If glfServicosDB.Data.FieldByName("cdAplicacao").AsInteger > 0 Then
									glfmskcdAplicacao.Text = fugRetornaCdAplicacaoID(glfServicosDB.Data.FieldByName("cdAplicacao").AsInteger)
									glfmskcdAplicacao.Text = srvCodigoAplicacao.AplicarMascaraCodigoAplicacao(CInt(glfmskcdAplicacao.Text))
									srvCodigoAplicacao = Nothing
									glfAplicacaoAnterior = CInt(supTiraMascara(glfmskcdAplicacao.Text, glfNivelRetorno))
									glfmskcdAplicacao.Description = funBuscaCodigoAplicacao(glfAplicacaoAnterior, False, 0, 0, 0)
								End If
							End If
						End If

					ElseIf glbUsaAudesp Then
						' With Audesp in use and the first branch not taken, the description is
						' always locked.
						glfMskDSConta.Enabled = False
					End If

					' Balance nature is stored 1-based while the combo is 0-based, so a stored 2
					' selects index 1.
					glfCboNaturezaSaldo.ListIndex = CInt(glfServicosDB.Data.FieldByName("idNaturezaSaldo").AsInteger()) - 1

					' On RS with a linked UG other than 9999, subSetaFormaContabilizacao returns a
					' level through its ByRef argument starting at -1; a returned 2 disables
					' delete.
					If glbUFPrefeitura = "RS" And glfServicosDB.Data.FieldByName("cdUGVinculada").AsInteger() <> 9999 Then
						intNivelRetornoUG = -1
						strUG_Ativa = CStr(glfServicosDB.Data.FieldByName("cdUGVinculada").AsInteger())
						subSetaFormaContabilizacao(intNivelRetornoUG, strUG_Ativa)
						If intNivelRetornoUG = 2 Then
							'UO do Adicionando, n?vel retorno=2
							glfButtonBar.set_ButtonEnabled("Exclui", False)
						End If
					End If

					' A null linked UG shows as "9999"; glfSalvaUGVinculada keeps the same value
					' for later comparison.
					glfMskUGVinculada.Text = CStr(If(Not IsNull(glfServicosDB.Data.FieldByName("cdUGVinculada").Value), glfServicosDB.Data.FieldByName("cdUGVinculada").AsInteger(), "9999"))
					glfSalvaUGVinculada = CStr(If(Not IsNull(glfServicosDB.Data.FieldByName("cdUGVinculada").Value), glfServicosDB.Data.FieldByName("cdUGVinculada").AsInteger(), "9999"))
					' The UG group is padded to four digits (7 becomes "0007"), or "9999" when
					' null.
					glfMskGrupoUG.Text = If(Not IsNull(glfServicosDB.Data.FieldByName("cdGrupoUG").Value), VB6Methods.Format6(glfServicosDB.Data.FieldByName("cdGrupoUG").AsInteger(), "0000", 0, 0), "9999")
					glfSalvaGrupoUG = CBool(If(Not IsNull(glfServicosDB.Data.FieldByName("cdGrupoUG").Value), VB6Methods.Format6(glfServicosDB.Data.FieldByName("cdGrupoUG").AsInteger(), "0000", 0, 0), "9999"))
					glfMskUGVinculada.Description = funBuscaUG(CInt(glfMskUGVinculada.Text), False, "")
					' The shared group object is keyed by the box value before reading; a failed
					' read blanks the description instead of failing the load.
					clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = CInt(Val(glfMskGrupoUG.Text))
					If Not clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas) Then
						glfMskGrupoUG.Description = ""
					Else
						glfMskGrupoUG.Description = clsGrupoUnidadeGestora.dsGrupoUnidadeGestora
					End If

					glfcdUnidadeGestoraCad = Val(glfMskUGVinculada.Text)

					'# Rio de Janeiro
					'visualizar o campo "Elenco do Tribunal de Contas-Padrão" caso o órgão trabalhe com Elencos (implementação RJ)
					glfMskCdElencoPadraoTC.Visible = funValidaRegraCamposElencoPadraoRJ() 'Demanda 574


					' RJ: the description joins the level text and the list text from
					' RJ_ElencoPadrao, and a TC account type of 0 or 9 selects combo index 3 while
					' any other value is positioned by value.
					If glbUFPrefeitura = "RJ" Then
						glfMskCdElencoPadraoTC.Text = glfServicosDB.Data.FieldByName("cdElencoPadraoTC").AsString
						glbSQL = "SELECT dsNivelContabil, dsElencoPadraoTC"
						glbSQL = glbSQL & " FROM RJ_ElencoPadrao "
						glbSQL = glbSQL & " WHERE cdElencoPadraoTC = " & CStr(Val(glfServicosDB.Data.FieldByName("cdElencoPadraoTC").AsString))
						glbSQL = glbSQL & " ORDER BY dsNivelContabil, idUltimoNivel "
						If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.Snapshot, glbPlataforma, RsElencoPadraoTC) Then
							CarregaRegistro = False
							Exit Function
						End If
						If Not RsElencoPadraoTC.EOF Then
							glfMskCdElencoPadraoTC.Description = RsElencoPadraoTC("DsNivelContabil").Value & " " & RsElencoPadraoTC("dsElencoPadraoTC").Value
						End If
						RsElencoPadraoTC.Close()
						If (glfServicosDB.Data.FieldByName("idTipoContaTC").AsInteger() = 0 Or glfServicosDB.Data.FieldByName("idTipoContaTC").AsInteger() = 9) Then
							glfcboTipoContaTCE.ListIndex = 3
						Else
							Call sugPosicionaCombo(glfcboTipoContaTCE, glfServicosDB.Data.FieldByName("idTipoContaTC").AsInteger)
						End If

						'# Rio de Janeiro
						'visualizar o campo Tipo da Conta no TC-RJ caso o órgão trabalhe com Elencos (implementação RJ)
						glfLblTipoContaTCE.Visible = funValidaRegraCamposElencoPadraoRJ()  'Demanda 574
						' The label and combo visibility and enabled state all follow the same RJ
						' list rule.
						glfcboTipoContaTCE.Visible = funValidaRegraCamposElencoPadraoRJ()  'Demanda 574
						glfLblTipoContaTCE.Enabled = funValidaRegraCamposElencoPadraoRJ()  'Demanda 574
						glfcboTipoContaTCE.Enabled = funValidaRegraCamposElencoPadraoRJ()  'Demanda 574

					ElseIf glbUFPrefeitura = "RS" Then
						' RS positions the TC type by value and lets subDisponibilizaContaTCE
						' decide its availability.
						Call sugPosicionaCombo(glfcboTipoContaTCE, glfServicosDB.Data.FieldByName("idTipoContaTC").AsInteger)
						subDisponibilizaContaTCE()
					ElseIf glbUsaAudesp Then
						' Under Audesp a group UG other than 9999 cannot be changed.
						If Val(glfMskGrupoUG.Text) <> 9999 Then
							glfMskGrupoUG.Enabled = False
						End If
						Call sugPosicionaCombo(glfcboTipoContaTCE, glfServicosDB.Data.FieldByName("idTipoContaTC").AsInteger)
						subDisponibilizaContaTCE()
					ElseIf glbUfPrefeitura = "PR" Then
						' PR: the linked-account combo starts hidden at index 0 and shows only for
						' movement or investment bank groups.
						glfLblContaVinculada.Visible = False
						glfCboContaVinculada.Visible = False
						glfCboContaVinculada.ListIndex = 0
						If glfGrupoAssunto.GrupoBancoContasMovimento() Or glfGrupoAssunto.GrupoBancosContaAplicacaoFinanceira() Then
							glfLblContaVinculada.Visible = True
							glfCboContaVinculada.Visible = True
							' TC types 0 and 1 map straight to combo indexes; anything larger
							' falls back to 0, e.g. 3 selects index 0.
							glfCboContaVinculada.ListIndex = IIf(glfServicosDB.Data.FieldByName("idTipoContaTC").AsInteger <= 1, glfServicosDB.Data.FieldByName("idTipoContaTC").AsInteger, 0)
						End If

						glfMskCdElencoPadraoTC.Visible = False
					Else
						'# Rio de Janeiro
						glfMskCdElencoPadraoTC.Visible = False
						' Any other state hides the RJ list and TC type fields and locks a group
						' UG other than 9999.
						glfLblTipoContaTCE.Visible = False
						glfcboTipoContaTCE.Visible = False
						If Val(glfMskGrupoUG.Text) <> 9999 Then
							glfMskGrupoUG.Enabled = False
						End If
					End If

				Else

					' For other account types the same account code must not already exist under a
					' UG other than glbCdUgCriacao; the result lands in the global glbSnapShot.
					glbSQL = "SELECT cdUnidadeGestora FROM PPAPlanoConta WHERE cdUnidadeGestora <> " & glbCdUgCriacao & " and CdContaContabil = " & CStr(Val(glfMskCdContaContabil.Text))
					If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma) Then
						CarregaRegistro = False
						Exit Function
					End If
					If Not glbSnapShot.EOF Then
						' A match warns with the other UG's code, sends focus back to the account
						' box and rejects the load.
						supSMsgBox("Código da Conta Contábil. Verifique pois existe esta conta para a Unidade Gestora: " & glbSnapShot("cdUnidadeGestora").Value, vbExclamation)
						glbSnapShot.Close()
						Call subVoltaCampo(glfMskCdContaContabil)
						CarregaRegistro = False
						Exit Function
					Else
						glbSnapShot.Close()
					End If

					' Cleared whenever the account passes the other-UG check.
					glfGravarNaSequencia = False

				End If
			End If

			If glfObjetosVinculados.Count > 0 Then
				subAtualizaFrameAudesp()
			End If

			'Check box de Fato Gerador
			If glfObjetosVinculados.Count > 0 Then

				If (glfSiacePCAMG) Then

					'PCASP SIACCOR, Permite mais atributos do cadastro de fundo. Preenche os descontinuados por esta conta.

					'Procura Conta no PPA
					glbSQL = "Select * from PPASIACE WHERE cdContaContabil = " & CStr(glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger())
					' SIACE data for the account is read from PPASIACE; a failed query aborts the
					' load.
					If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma) Then
						CarregaRegistro = False
						Exit Function
					End If
					If Not glbSnapShot.EOF Then

						' An indicator of "S" selects index 0 and anything else index 1; only
						' index 1 fills the body code, and only when it is above zero.
						glfCboIdFundo.ListIndex = IIf(glbSnapShot("idIndicadorFundo").Value = "S", 0, 1)
						If glfCboIdFundo.ListIndex > 0 Then

							If Val(glbSnapShot("cdOrgao").Value) > 0 Then
								Call subHabilitaDesabilitaOrgaoMG(True)
								If glfCboIdFundo.ListIndex > 0 Then
									glfMskCdOrgao.Text = IIf(glbSnapShot("cdOrgao").Value <> 0, glbSnapShot("cdOrgao").Value, "")
									'verifica se existe o orgao
									If glfMskCdOrgao.Text <> "" Then
										glfMskCdOrgao.Description = funBuscaOrgaoUnidade(CInt(glfMskCdOrgao.Text), 0, 9999, False)
									End If
								End If
							End If

						Else

							' Body fields are switched off when the fund indicator selects index
							' 0.
							Call subHabilitaDesabilitaOrgaoMG(False)

						End If
					End If

				End If

				'Procura planos de conta antigos, sem mecanismo de mápi
				If glfcboTipoConta.ListIndex = 0 And (glfGrupoAssunto.GrupoBancoContasMovimento() Or glbUFPrefeitura = "RS" Or glbUfPrefeitura = "PR") And glfchkDeposito.Value = VBRUN.CheckBoxConstants.vbChecked Then
					' For old deposit accounts the source and application are reloaded from the
					' row, with a null source shown as 0.
					glfMskCdFonteRecurso.Text = CStr(If(Not IsNull(glfServicosDB.Data.FieldByName("cdFonteRecurso").Value), glfServicosDB.Data.FieldByName("cdFonteRecurso").AsString, 0))
					glfFonteAnterior = Val(glfMskCdFonteRecurso.Text)
					glfMskCdFonteRecurso.Description = funBuscaFonteRecurso(CInt(glfMskCdFonteRecurso.Text), False, False, 0, "")
					If glfMascaraCodAplicacao <> "" Then
						If glfServicosDB.Data.FieldByName("cdAplicacao").AsInteger > 0 Then
							glfmskcdAplicacao.Text = fugRetornaCdAplicacaoID(glfServicosDB.Data.FieldByName("cdAplicacao").AsInteger())
							glfmskcdAplicacao.Text = srvCodigoAplicacao.AplicarMascaraCodigoAplicacao(CInt(glfmskcdAplicacao.Text))
							srvCodigoAplicacao = Nothing
							glfAplicacaoAnterior = CInt(supTiraMascara(glfmskcdAplicacao.Text, glfNivelRetorno))
							glfmskcdAplicacao.Description = funBuscaCodigoAplicacao(glfAplicacaoAnterior, False, 0, 0, 0)
						End If
					End If
				End If

				' On a blocked decentralized base every field is disabled.
				If funVerificaBloqueiaUGDescentralizada() Then
					Call subDesabilitaCampos(True)
				End If

				' For the second account type, outside data replication, the level can change only
				' while the account has no movements.
				If glfcboTipoConta.ListIndex = 1 And Not glfChamadaReplicaDados Then
					If glbUFPrefeitura = "RJ" Then
						glfMskUGVinculada.Visible = False
						glfMskGrupoUG.Visible = False
					End If

					glfMskCdNivelContabil.Enabled = Not funExisteMovimento(glfServicosDB("cdContaContabil").AsInteger, glfServicosDB("dtalteracao").AsDate, glfServicosDB("cdUGVinculada").AsInteger, glfServicosDB("idOrigemConta").AsInteger, "", 0, False, False, "", False)

					' Valida se a conta possui filhas
					If fugExisteContaFilha(CInt(glfMskCdContaContabil.Text), VB6Methods.CDate6(glfMskDtAlteracao.Text), "A", CInt(glfRSPlanoConta("idPlanoContaVigencia"))) Or fugExisteContaFilha(CInt(glfMskCdContaContabil.Text), VB6Methods.CDate6(glfMskDtAlteracao.Text), "S", CInt(glfRSPlanoConta("idPlanoContaVigencia"))) Then
						glfMskCdContaContabil.Enabled = False
						glfcboTipoConta.Enabled = False
						glfLblTipoConta.Enabled = False
						glfMskCdNivelContabil.Enabled = False
					End If

					' A non-standard plan keeps code, type and level read-only regardless of
					' children.
					If glfidPlanoPadrao = enuTipoPlanoConta.enuTPCNaoPadrao Then
						glfcboTipoConta.Enabled = False ' Novo Mšdulo deve ser readonly
						glfLblTipoConta.Enabled = False
						glfMskCdNivelContabil.Enabled = False
						glfMskCdContaContabil.Enabled = False
					End If
				End If


				' On SICOM Paraiba, existing accounts show the posting subtype only for the listed
				' SICOM groups and the first account type.
				If glbUsaSICOM = enuSICOM.SICOM_Paraiba And Not glfContaNova Then
					glfMskCdSubtipoLancamento.Visible = (glfGrupoAssunto.GrupoTipoContaSicom() Or glfGrupoAssunto.GrupoTipoContaSicomDepDiversasOrigens() Or glfGrupoAssunto.GrupoTipoContaSICOMRealizavel() Or glfGrupoAssunto.GrupoTipoContaSicomTransfFinanceirasConcedidas() Or glfGrupoAssunto.GrupoTipoContaSICOMTransfFinanceirasRecebidas() Or glfGrupoAssunto.GrupoTipoContaSICOMTransfFinanceiras()) And glfcboTipoConta.ListIndex = 0
				End If

				' When a later level is already registered, the level lock uses the movement check
				' with its seventh argument set to True, and more than one entry rejects the load.
				If glfMskCdNivelContabil.Text <> "0" And glfcboTipoConta.ListIndex = 1 Then
					If funNivelPosteriorCadastrado(objContainer2) Then
						glfMskCdNivelContabil.Enabled = Not funExisteMovimento(glfServicosDB("cdContaContabil").AsInteger, glfServicosDB("dtalteracao").AsDate, glfServicosDB("cdUGVinculada").AsInteger, glfServicosDB("idOrigemConta").AsInteger, "", 0, True, False, "", False)

						If objContainer2.Count > 1 Then
							If Not glfContaNova Then
								glfMskCdContaContabil.Enabled = False
							End If
							glfcboTipoConta.Enabled = False
							glfLblTipoConta.Enabled = False
							CarregaRegistro = False
							Exit Function
						End If
					End If
				End If

				' SIACE fields open only with glfSiacePCAMG set and a bank account or fund group;
				' in that case the body fields follow the fund combo.
				If glfSiacePCAMG Then
					If glfIdContaBanco = 1 Or glfGrupoAssunto.GrupoContaFundoTCEMG() Then
						subHabDescamposSIACEPCAMG(True)
						Call subHabilitaDesabilitaOrgaoMG(glfCboIdFundo.ListIndex <> 0)


					Else
						subHabDescamposSIACEPCAMG(False)
					End If
				Else
					subHabDescamposSIACEPCAMG(False)
				End If
				If Not glfSiacePCAMG Then
					subHabDescamposSIACEPCAMG(False)
				End If
				' Source/application availability and the subject group setup run after all the
				' field states above are settled.
				subHabilitaFonteRecursoCodigoAplicacao()

				subConfiguraGrupoAssunto() 'Demanda 779
			End If
		ElseIf glfObjetosVinculados.Count > 0 Then
			' No row found in screen mode: a decentralized base refuses new accounts, otherwise
			' the form is prepared for a new record with the level editable.
			If funVerificaBloqueiaUGDescentralizada() Then
				supSMsgBox("Não é permitido realizar o cadastro de Conta Contábil em uma base de dados descentralizada.", vbOKOnly + vbInformation)
				Call subVoltaCampo(glfMskCdContaContabil)
				CarregaRegistro = False
				Exit Function
			Else
				Call subLimpaCamposCarregaRegistros()
				glfMskCdNivelContabil.Enabled = True
				' When funNovaData returns False the alteration fields are cleared as well.
				If Not funNovaData() Then
					Call subLimpaCamposAlteracao()
				End If
			End If
		End If

		If (glfObjetosVinculados.Count > 0) Then
			' Financial product handling runs on both the found and not-found paths in screen
			' mode.
			subHabilitarCampoProdutoFinanceiro()

			' A stored product id fills the screen's financial product object by that id.
			If glfServicosDB.Data.FieldByName("ID_PRODUTO_FINANCEIRO").Value <> Nothing Then
				'Colocar o produto financeiro selecionado em uma VO
				glfProdutoFinanceiroPadraoTela.PreencherPorId(glfServicosDB.Data.FieldByName("ID_PRODUTO_FINANCEIRO").AsInteger)
			End If

		ElseIf glfServicosDB.Data.FieldByName("ID_PRODUTO_FINANCEIRO").Value = Nothing Then
			' Without linked objects an empty product id is stored as Null6.
			glfServicosDB.Data.FieldByName("ID_PRODUTO_FINANCEIRO").Value = VB6VariantMethods.Null6
		End If

		' Action buttons are updated on every path that reaches the end.
		SubDesabilitarBotoesAcao()


		' Even when no step failed, the result is True only if the select returned rows.
		CarregaRegistro = (CarregaRegistro And glfServicosDB.Data.Count > 0)

	End Function

End Class
