' Handles events for a form partial that records documents against settlements of commitments
' (empenho) and sub-commitments. Leaving the sub-commitment field looks up its record and loads
' supplier, expense and settlement totals into the glf* form fields. Other handlers look up
' responsible persons and REINF processes, and check ICMS values when glbUFPrefeitura is "PA".
' Each retention and service-value field goes through the same cycle on Leave: rebuild a
' DocumentoLiquidacaoViewModel from every retention box and store it in
' glfDocumentoLiquidacaoViewmodel. Then run one Validar method, show Erros and return focus on
' failure, or format the field as money on success.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports Microsoft.VisualBasic
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports SULibrary
Imports SULibrary.utils.Validacao.Helper
Imports VBLibrary
Imports System.ComponentModel

Partial Public Class frmDocumentoLiquidacao
	Inherits SUControls.SUForm
	Implements IPesquisaOpenForm
	''' <summary>
	''' Loads the commitment or sub-commitment after the user types its number. It fills the glf*
	''' fields that later handlers read, such as glfCdDespesa, glfCdOrgaoRestos and
	''' glfCdUnidadeRestos, which the responsible-person lookups pass on. It then loads the matching
	''' settlements and their totals and locks the fields.
	''' </summary>
	Private Sub subConsultaSubempenhoPR_Leave()

		Dim strSQLSubEmpenho As clsContainer = New clsContainer
		Dim rsSubEmpenho As clsContainer
		Dim lgSequencia As Integer
		Dim strSQL As AutoStringBuilder = ""

		' Once a settlement has been chosen, its values are already loaded, so leaving the field
		' again must not reload or overwrite them.
		If glfSelecionouLiquidacao Then Exit Sub

		If supValidaCampo(mskNrSubempenho) Then
			' Val gives 0 for blank or non-numeric text, so an empty commitment number stops here
			' and sends focus back to that field.
			If Val(txtNrEmpenho.Text) = 0 Then
				supSMsgBox("É necessário informar o empenho.", vbInformation)
				supVoltaCampo(txtNrEmpenho)
				Exit Sub
			Else
				' For commitments with sub-commitments, a zero sub-commitment number continues
				' only if supCampoPreenchido accepts the field. Otherwise the handler exits
				' without a lookup.
				If glfTemSubempenho Then
					If Val(mskNrSubempenho.Text) = 0 Then
						If Not supCampoPreenchido(mskNrSubempenho) Then
							Exit Sub
						End If
					End If
				End If
			End If

			' The source name is "EmpenhoExtra" for extra-budgetary settlements and "Empenho" for
			' all other types. A blank sub-commitment number is passed as 0.
			rsSubEmpenho = glfDoctoLiquidacao.funObterSQLSubEmpenhos(If(glfTipoLiquidacao = TipoLiquidacaoEnum.Extra_Orcamentaria, "EmpenhoExtra", "Empenho"), Val(mskcdUG.Text), mskdtAnoEmissao.Text, txtNrEmpenho.Text, Val(mskNrSubempenho.Text))
			' EOF means no record matched the UG, year, commitment and sub-commitment, so nothing
			' below runs and focus returns to the sub-commitment field.
			If rsSubEmpenho.EOF Then
				supSMsgBox("Subempenho" & funComplementoTitulo("") & " não Cadastrado.", MsgBoxStyle.Information)
				supVoltaCampo(mskNrSubempenho)
				Exit Sub
			End If

			' This is set to True before subCarregaValores runs. If the flag has been cleared once
			' loading ends, the proven total is reset to zero below.
			glfExisteDoctoAjuste = True

			' Budgetary and extra-budgetary types only take the issue date, and only the budgetary
			' type also loads expense codes. Every other type reads the organ, unit and nature
			' columns of the record instead.
			If glfTipoLiquidacao = TipoLiquidacaoEnum.Empenho Or glfTipoLiquidacao = TipoLiquidacaoEnum.Extra_Orcamentaria Then
				glfDtEmissaoEmpenho = VB6Methods.CDate6(rsSubEmpenho.Fields("dtEmissaoEmpenho").Value)

				If glfTipoLiquidacao = TipoLiquidacaoEnum.Empenho Then
					' Null codes become 0, and the field shows the secondary code when it is
					' positive. Example: cdDespesa 3390 with secondary 0 shows 3390, while a
					' secondary of 339030 shows 339030.
					glfCdDespesa = IIf(IsNull(rsSubEmpenho.Fields("cdDespesa").Value), 0, rsSubEmpenho.Fields("cdDespesa").Value)
					glfCdDespesaSecundaria = IIf(IsNull(rsSubEmpenho.Fields("cdDespesaSecundaria").Value), 0, rsSubEmpenho.Fields("cdDespesaSecundaria").Value)
					mskCdDespesa.Text = CStr(IIf(glfCdDespesaSecundaria > 0, glfCdDespesaSecundaria, glfCdDespesa))
					lbldsContaDespesa.Caption = funBuscaDsDespesa(Val(mskCdDespesa.Text), rsSubEmpenho.Fields("cdUnidadeGestora").Value, False)
				End If
			Else
				glfCdOrgaoRestos = rsSubEmpenho.Fields("cdOrgaoRestos").Value
				glfCdUnidadeRestos = rsSubEmpenho.Fields("cdUnidadeRestos").Value
				lblcdCategoria.Caption = fugRetornacdNaturezaDespesa(rsSubEmpenho.Fields("idNaturezaDespesaRestos").Value)
				glfDtEmissaoEmpenho = VB6Methods.CDate6(rsSubEmpenho.Fields("dtEmissaoEmpenho").Value)
			End If


			' A null supplier becomes 0. The name is looked up with the UG from the record, not
			' the one typed on screen.
			mskCdFornecedor.Text = IIf(IsNull(rsSubEmpenho.Fields("cdFornecedor").Value), 0, rsSubEmpenho.Fields("cdFornecedor").Value)
			lblnmFornecedor.Caption = funBuscaFornecedor(mskCdFornecedor.Text, rsSubEmpenho.Fields("cdUnidadeGestora").Value, False)

			' For type value 0 the category label is replaced only when funMascaraDespesa accepts
			' the code. Otherwise the label keeps its previous text.
			If glfTipoLiquidacao = 0 Then
				'Buscar apenas a descrição da categoria da despesa.
				If funMascaraDespesa(mskCdDespesa.Text) Then lblcdCategoria.Caption = supTiraMascara(glbMascDespesaCat.value, glfNivelRetorno)
			End If

			' A positive system sequence takes precedence. Example: glfSequenciaSistema 0 and
			' glfNrSequencia 5 give 5, while 7 and 5 give 7.
			If glfSequenciaSistema > 0 Then
				lgSequencia = glfSequenciaSistema
			Else
				lgSequencia = glfNrSequencia
			End If

			' The next-to-last argument is True only when a sub-commitment number above zero was
			' typed, so a zero number queries at commitment level.
			strSQL = glfDoctoLiquidacao.ObterSQLLiquidacoes(glfTipoLiquidacao, 1, 2, 0, glbUFPrefeitura, Val(mskcdUG.Text), VariaveisGlobais.glbDTMovimento,
																											Val(mskdtAnoEmissao.Text), glfDoctoLiquidacao.funGetIdEmpenho(glfTipoLiquidacao), Trim(txtNrEmpenho.Text),
																											Val(mskNrSubempenho.Text), glbPrefixoSQL, glbExercicio, Val(mskNrSubempenho.Text) > 0, lgSequencia)

			strSQLSubEmpenho.LoadFromSQL(CStr(strSQL), glbDatabaseMvtoODBC, 0, False)

			' subCarregaValores fills glfVlLiquidado and glfTotalComprovado from the loaded
			' settlements, and the labels below are built from them.
			subCarregaValores(strSQLSubEmpenho, True)

			If Not glfExisteDoctoAjuste Then glfTotalComprovado = 0
			lblVlComprovado.Caption = VB6Methods.Format6(glfTotalComprovado, "#,###,###,###,##0.00", 0, 0)
			' The amount still to prove is liquidated minus proven. Example: 1,000.00 liquidated
			' and 250.00 proven shows 250.00 and 750.00.
			lblVlaComprovar.Caption = VB6Methods.Format6(glfVlLiquidado - glfTotalComprovado, "#,###,###,###,##0.00", 0, 0)

			subDesabilitaCamposAposSelecao(mskNrSubempenho)
			glfDoctoLiquidacao.SubAjustaTelaAquisicaoProducaoRural()

		End If
	End Sub

	''' <summary>
	''' The lookup reads its settings from the glb* globals, so they must all be assigned before
	''' sugConsultaTabela is called. The four entries in glbCampo line up with the four column names
	''' and four widths.
	''' </summary>
	Private Sub mskResponsavelLiquidacao_ButtonClick() Handles mskResponsavelLiquidacao.ButtonClick

		Dim strSql As AutoStringBuilder = ""

		Try
			' The hourglass is restored in Finally, so an exception does not leave the cursor
			' stuck.
			VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

			glbConnect = glbDataBaseCPODBC.Connect
			glbNomeDatabase = ""
			glbTituloConsulta = "Pessoas Responsáveis"
			glbNomeTabela = "Pessoa"
			glbCampo = "cdPessoa @nmPessoa tpidentificadorpessoa dstpidentificadorpessoa"
			glbRetorno = "cdPessoa nmPessoa"

			' CDate throws on a blank or invalid liquidation date. The Catch block then reports it
			' through sugTrataMensagensSistema.
			strSql = glfDoctoLiquidacao.FunObterSQL_Responsavel(0, CDate(mskdtLiquidacao.Text), glfTipoLiquidacao, glfCdOrgaoRestos, glfCdUnidadeRestos, Val(mskcdUG.Text), glfCdDespesa)

			glbNomeColunas = "[Código] [Nome Pessoa] [Identificação] [Descrição da Identificação]"
			glbTamanhoColunas = "8 30 12 32"
			If String.IsNullOrWhiteSpace(CStr(strSql)) Then TratamentoExcecoes.sugRepassaMensagemExcecao("Não há dados a serem consultados.")

			sugConsultaTabela(CStr(strSql), 8200)

			' An empty glbItemSelect means the user closed the lookup without choosing, so the
			' field is left unchanged.
			If glbItemSelect <> "" Then
				mskResponsavelLiquidacao.Text = supRetiraRetorno
				mskResponsavelLiquidacao.Description = supRetiraRetorno
				supProximoCampo((Me))
			End If

		Catch ex As Exception
			sugTrataMensagensSistema(ex)

		Finally
			VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End Try

	End Sub
	''' <summary>
	''' Each check must pass before the next runs: valid, filled, then a liquidation date present. A
	''' typed 0 clears the field, and any other number is looked up for the movement date, UG and
	''' loaded expense or unit codes.
	''' </summary>
	Private Sub mskResponsavelLiquidacao_Leave() Handles mskResponsavelLiquidacao.Leave

		If supValidaCampo(mskResponsavelLiquidacao) Then
			If supCampoPreenchido(mskResponsavelLiquidacao) Then
				If supCampoPreenchido(mskdtLiquidacao) Then
					If Val(mskResponsavelLiquidacao.Text) = 0 Then
						mskResponsavelLiquidacao.Text = ""
					Else
						Dim Responsavel = glfDoctoLiquidacao.funObterResponsavel(CInt(Val(mskResponsavelLiquidacao.Text)), VariaveisGlobais.glbDtMovimento, glfTipoLiquidacao, CShort(Val(mskcdUG.Text)), glfCdDespesa, glfCdOrgaoRestos, glfCdUnidadeRestos)
						' An unknown person keeps the typed text and sends focus back. A found
						' person has its code and name written back.
						If Responsavel Is Nothing Then
							supSMsgBox("Responsável não cadastrado.", MsgBoxStyle.Exclamation)
							supVoltaCampo(mskResponsavelLiquidacao)
						Else
							mskResponsavelLiquidacao.Text = Responsavel.cdPessoa
							mskResponsavelLiquidacao.Description = Responsavel.nmPessoa
						End If
					End If
				End If
			End If
		End If
	End Sub
	''' <summary>
	''' The current tab index is passed before the switch. NextTab and Cancel are not changed in
	''' this handler.
	''' </summary>
	Private Sub sTabDocumentos_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles sTabDocumentos.Changing

		glfDoctoLiquidacao.FunPermiteTrocarAbaDocumento(sTabDocumentos.Tab)

	End Sub
	Private Sub txtSerieSefa_Leave() Handles txtSerieSefa.Leave

		' The series field is validated only for the "PA" state and ignored elsewhere.
		If glbUFPrefeitura = "PA" Then
			supValidaCampo(txtSerieSefa)
		End If

	End Sub
	''' <summary>
	''' Runs only for "PA". The value is formatted first, then checked alone against the note total
	''' and then together with the withheld ICMS. Example: total 1,000.00, highlighted 700.00 and
	''' withheld 400.00 sum to 1,100.00 and are rejected. A blank withheld value counts as 0.
	''' </summary>
	Private Sub txtVlICMSDestacado_Leave() Handles txtVlICMSDestacado.Leave

		If glbUFPrefeitura = "PA" Then
			If supValidaCampo(txtVlICMSDestacado) Then
				txtVlICMSDestacado.Text = VB6Methods.Format6(txtVlICMSDestacado.Text, "#,###,###,###,##0.00", 0, 0)
				If txtVlICMSDestacado.Text <> "" Then
					If txtValor.Text <> "" Then
						If CDec(txtVlICMSDestacado.Text) > CDec(txtValor.Text) Then
							supSMsgBox("Valor do ICMS destacado maior que valor total da nota.", MsgBoxStyle.Exclamation)
							supVoltaCampo(txtVlICMSDestacado)
							Exit Sub
						Else
							If (CDec(txtVlICMSDestacado.Text) + If(txtVlICMSRetido.Text = "", 0D, CDec(txtVlICMSRetido.Text))) > CDec(txtValor.Text) Then
								supSMsgBox("Soma dos valores do ICMS maior que valor total da nota.", MsgBoxStyle.Exclamation)
								supVoltaCampo(txtVlICMSDestacado)
							End If
						End If
					End If
				End If
			End If
		End If
	End Sub
	''' <summary>
	''' Checks the withheld value alone against the total. The check on the sum happens only when
	''' the highlighted field is left.
	''' </summary>
	Private Sub txtVlICMSRetido_Leave() Handles txtVlICMSRetido.Leave

		If glbUFPrefeitura = "PA" Then
			If supValidaCampo(txtVlICMSRetido) Then
				txtVlICMSRetido.Text = VB6Methods.Format6(txtVlICMSRetido.Text, "#,###,###,###,##0.00", 0, 0)
				If txtVlICMSRetido.Text <> "" AndAlso txtValor.Text <> "" Then
					If CDec(txtVlICMSRetido.Text) > CDec(txtValor.Text) Then
						supSMsgBox("Valor do ICMS retido maior que valor total da nota.", MsgBoxStyle.Exclamation)
						supVoltaCampo(txtVlICMSRetido)
					End If
				End If
			End If
		End If
	End Sub
	''' <summary>
	''' Choosing another document type clears the document data loaded for the previous type.
	''' </summary>
	Private Sub cboTipoDocumento_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cboTipoDocumento.SelectionChangeCommitted
		glfDoctoLiquidacao.SubLimpaDocumento()
	End Sub
	''' <summary>
	''' These KeyPress handlers pass each key to supInputNumerico, which can change keyAscii by
	''' reference to filter the input.
	''' </summary>
	Private Sub txtVlICMSRetido_KeyPress(ByRef keyAscii As Short) Handles txtVlICMSRetido.KeyPress
		supInputNumerico(txtVlICMSRetido, keyAscii)
	End Sub
	Private Sub txtVlICMSDestacado_KeyPress(ByRef keyAscii As Short) Handles txtVlICMSDestacado.KeyPress
		supInputNumerico(txtVlICMSDestacado, keyAscii)
	End Sub
	Private Sub mskQtdPneus_KeyPress(ByRef keyAscii As Short) Handles mskQtdPneus.KeyPress
		supInputNumerico(mskQtdPneus, keyAscii)
	End Sub
	Private Sub txtQtCombustivel_KeyPress(ByRef keyAscii As Short) Handles txtQtCombustivel.KeyPress
		supInputNumerico(txtQtCombustivel, keyAscii)
	End Sub
	''' <summary>
	''' Keeps glfDtEmissaoDocto in step with the field on each change, and sets it to 0 when the
	''' text is blank.
	''' </summary>
	Private Sub mskdtEmissaoDocto_Change() Handles mskdtEmissaoDocto.Change
		If Trim(mskdtEmissaoDocto.Text) <> "" Then
			glfDtEmissaoDocto = VB6Methods.CDate6(mskdtEmissaoDocto.Text)
		Else
			glfDtEmissaoDocto = 0
		End If
	End Sub

	''' <summary>
	''' Searches REINF processes for the creating UG, supplier and issue date, so both fields must
	''' be filled first. If nothing is chosen, the field and focus stay as they are.
	''' </summary>
	Private Sub mskCdProcessoReinf_ButtonClick() Handles mskCdProcessoReinf.ButtonClick

		Dim processoReinf As ProcessoReinfViewModel

		Dim _processoReinfServico As New ProcessoReinfServico(False)

		If supCampoPreenchido(mskCdFornecedor) AndAlso supCampoPreenchido(mskdtEmissaoDocto) Then

			processoReinf = _processoReinfServico.Consultar(CShort(glbCdUgCriacao), CInt(mskCdFornecedor.Text), CDate(mskdtEmissaoDocto.Text), glbDataBasePAODBC)

			If processoReinf IsNot Nothing Then

				mskCdProcessoReinf.Text = processoReinf.NrProcesso
				mskCdProcessoReinf.Description = processoReinf.dsTipoProcesso

				supProximoCampo(Me)

			End If

		End If

	End Sub

	Private Sub mskCdProcessoReinf_Leave() Handles mskCdProcessoReinf.Leave

		Dim processoReinf As ProcessoReinfViewModel

		Dim _processoReinfServico As New ProcessoReinfServico(False)


		' The lookup runs only for non-blank text. Unlike the search button, it passes the process
		' number and date but not the supplier.
		If supValidaCampo(mskCdProcessoReinf) AndAlso Not String.IsNullOrWhiteSpace(mskCdProcessoReinf.Text) Then

			If supCampoPreenchido(mskCdFornecedor) AndAlso supCampoPreenchido(mskdtEmissaoDocto) Then

				' A found process overwrites the typed text with its stored number and adds the
				' type description.
				processoReinf = _processoReinfServico.Obter(mskCdProcessoReinf.Text, CDate(mskdtEmissaoDocto.Text), glbDataBasePAODBC)

				If processoReinf Is Nothing Then
					supMsgBox("Número do processo não encontrado.", MsgBoxStyle.Information, "")
					supVoltaCampo(mskCdProcessoReinf)
					Exit Sub
				End If

				mskCdProcessoReinf.Text = processoReinf.NrProcesso
				mskCdProcessoReinf.Description = processoReinf.dsTipoProcesso

			End If

		End If

	End Sub

	Private Sub txtDescricaoRecursoRepassado_Leave() Handles txtDescricaoRecursoRepassado.Leave

		' The field is only checked for content. Its result is not used to stop the user leaving.
		If supValidaCampo(txtDescricaoRecursoRepassado) Then
			supCampoPreenchido(txtDescricaoRecursoRepassado)
		End If

	End Sub

	''' <summary>
	''' Validates the base value. The document total must be filled, and the base itself is required
	''' unless tab 1, which marks a sports-association activity, is visible. A blank base skips
	''' validation but still goes through formatting, which sets it to 0.00.
	''' </summary>
	Private Sub txtVlBase_Leave() Handles txtVlBase.Leave
		If supValidaCampo(txtVlBase) Then

			If Not String.IsNullOrWhiteSpace(txtVlBase.Text) Then

				' If either prerequisite is missing, the handler exits before formatting, so the
				' field keeps its raw text.
				If Not supNumericoPreenchido(txtValor, True) OrElse Not supNumericoPreenchido(txtVlBase, Not sTabDocumentos.TabVisible(1)) Then
					Exit Sub
				End If

				glfDocumentoLiquidacaoViewmodel = FunMontaDocumentoRetencoesREINF()

				If glfDocumentoLiquidacaoViewmodel IsNot Nothing AndAlso Not glfDocumentoLiquidacaoViewmodel.ValidarValorBase() Then
					supSMsgBox(glfDocumentoLiquidacaoViewmodel.Erros, MsgBoxStyle.Exclamation)
					supVoltaCampo(txtVlBase)
					Exit Sub
				End If

			End If

			SubFormataCampoMonetario(txtVlBase)

		End If

	End Sub
	Private Sub txtVlRetencao_Leave() Handles txtVlRetencao.Leave

		If supValidaCampo(txtVlRetencao) Then

			If Not String.IsNullOrWhiteSpace(txtVlRetencao.Text) Then

				' A retention check needs a base to compare against, so the handler stops here
				' when txtVlBase is blank.
				If Not supNumericoPreenchido(txtVlBase, True) Then
					Exit Sub
				End If

				glfDocumentoLiquidacaoViewmodel = FunMontaDocumentoRetencoesREINF()

				If Not glfDocumentoLiquidacaoViewmodel.ValidarValorRetencao() Then
					supSMsgBox(glfDocumentoLiquidacaoViewmodel.Erros, MsgBoxStyle.Exclamation)
					supVoltaCampo(txtVlRetencao)
					Exit Sub
				End If

			End If

			SubFormataCampoMonetario(txtVlRetencao)

		End If

	End Sub
	Private Sub txtvlRetencaoSub_Leave() Handles txtvlRetencaoSub.Leave

		If supValidaCampo(txtvlRetencaoSub) Then

			If Not String.IsNullOrWhiteSpace(txtvlRetencaoSub.Text) Then

				' The subcontractor retention depends on the main retention value rather than
				' directly on the base.
				If Not supNumericoPreenchido(txtVlRetencao, True) Then
					Exit Sub
				End If

				glfDocumentoLiquidacaoViewmodel = FunMontaDocumentoRetencoesREINF()

				If Not glfDocumentoLiquidacaoViewmodel.ValidarValorRetencaoSubContratado() Then
					supSMsgBox(glfDocumentoLiquidacaoViewmodel.Erros, MsgBoxStyle.Exclamation)
					supVoltaCampo(txtvlRetencaoSub)
					Exit Sub
				End If

			End If

			SubFormataCampoMonetario(txtvlRetencaoSub)

		End If

	End Sub
	Private Sub txtvlAdicionalRetencao_Leave() Handles txtvlAdicionalRetencao.Leave

		If supValidaCampo(txtvlAdicionalRetencao) Then

			If Not String.IsNullOrWhiteSpace(txtvlAdicionalRetencao.Text) Then

				' No base check is made before building the view model here.
				glfDocumentoLiquidacaoViewmodel = FunMontaDocumentoRetencoesREINF()

				If Not glfDocumentoLiquidacaoViewmodel.ValidarValorAdicionalRetencao() Then
					supSMsgBox(glfDocumentoLiquidacaoViewmodel.Erros, MsgBoxStyle.Exclamation)
					supVoltaCampo(txtvlAdicionalRetencao)
					Exit Sub
				End If

			End If

			SubFormataCampoMonetario(txtvlAdicionalRetencao)

		End If

	End Sub
	Private Sub txtVlAdicionalRetencaoNR_Leave() Handles txtVlAdicionalRetencaoNR.Leave

		If supValidaCampo(txtVlAdicionalRetencaoNR) Then

			If Not String.IsNullOrWhiteSpace(txtVlAdicionalRetencaoNR.Text) Then

				glfDocumentoLiquidacaoViewmodel = FunMontaDocumentoRetencoesREINF()

				If Not glfDocumentoLiquidacaoViewmodel.ValidarValorAdicionalRetencaoNR() Then
					supSMsgBox(glfDocumentoLiquidacaoViewmodel.Erros, MsgBoxStyle.Exclamation)
					supVoltaCampo(txtVlAdicionalRetencaoNR)
					Exit Sub
				End If

			End If

			SubFormataCampoMonetario(txtVlAdicionalRetencaoNR)

		End If

	End Sub
	Private Sub txtVlRetencaoPrincipalNE_Leave() Handles txtVlRetencaoPrincipalNE.Leave

		If supValidaCampo(txtVlRetencaoPrincipalNE) Then

			If Not String.IsNullOrWhiteSpace(txtVlRetencaoPrincipalNE.Text) Then

				If Not supNumericoPreenchido(txtVlBase, True) Then
					Exit Sub
				End If

				glfDocumentoLiquidacaoViewmodel = FunMontaDocumentoRetencoesREINF()

				If Not glfDocumentoLiquidacaoViewmodel.ValidarValorRetencaoPrincipalNaoEfetuada() Then
					supSMsgBox(glfDocumentoLiquidacaoViewmodel.Erros, MsgBoxStyle.Exclamation)
					supVoltaCampo(txtVlRetencaoPrincipalNE)
					Exit Sub
				End If

			End If

			SubFormataCampoMonetario(txtVlRetencaoPrincipalNE)

		End If

	End Sub

	''' <summary>
	''' The three service-value fields share one helper, so each field is checked against the same
	''' view-model rule.
	''' </summary>
	Private Sub txtVlPrestados25_Leave() Handles txtVlPrestados25.Leave

		If supValidaCampo(txtVlPrestados25) Then

			SubConfereValoresServicosPrestados(txtVlPrestados25)

		End If

	End Sub
	Private Sub txtVlPrestados20_Leave() Handles txtVlPrestados20.Leave

		If supValidaCampo(txtVlPrestados20) Then

			SubConfereValoresServicosPrestados(txtVlPrestados20)

		End If

	End Sub
	Private Sub txtVlPrestados15_Leave() Handles txtVlPrestados15.Leave

		If supValidaCampo(txtVlPrestados15) Then

			SubConfereValoresServicosPrestados(txtVlPrestados15)

		End If

	End Sub

	''' <summary>
	''' Blank text becomes "0.00" first so that CDec does not fail. Example: "1234.5" is redisplayed
	''' with thousands grouping and two decimals.
	''' </summary>
	Private Sub SubFormataCampoMonetario(parCampo As SUControls.SUMask)
		If String.IsNullOrWhiteSpace(parCampo.Text) Then
			parCampo.Text = "0.00"
		End If
		parCampo.Text = VB6Methods.Format6(CDec(parCampo.Text), "####,###,###,##0.00", 0, 0)
	End Sub

	''' <summary>
	''' Mirrors the retention handlers. Blank values skip validation but are still formatted to
	''' 0.00, while a missing base leaves the field unformatted.
	''' </summary>
	Private Sub SubConfereValoresServicosPrestados(parCampoValorPrestado As SUControls.SUMask)
		If Not String.IsNullOrWhiteSpace(parCampoValorPrestado.Text) Then

			If Not supNumericoPreenchido(txtVlBase, True) Then
				Exit Sub
			End If

			glfDocumentoLiquidacaoViewmodel = FunMontaDocumentoRetencoesREINF()

			If Not glfDocumentoLiquidacaoViewmodel.ValidarValorServicoPrestado() Then
				supSMsgBox(glfDocumentoLiquidacaoViewmodel.Erros, MsgBoxStyle.Exclamation)
				supVoltaCampo(parCampoValorPrestado)
				Exit Sub
			End If

		End If

		SubFormataCampoMonetario(parCampoValorPrestado)

	End Sub

	''' <summary>
	''' Snapshots every retention box at call time, so each validation sees all current values, not
	''' just the field being left. Blank boxes count as zero, except the base, which is converted
	''' directly and relies on callers checking txtVlBase first.
	''' </summary>
	Private Function FunMontaDocumentoRetencoesREINF() As DocumentoLiquidacaoViewModel

		Dim result As New DocumentoLiquidacaoViewModel With {
			.VL_BASE = CDec(txtVlBase.Text),
			.VL_RETENCAO = If(String.IsNullOrWhiteSpace(txtVlRetencao.Text), Decimal.Zero, CDec(txtVlRetencao.Text)),
			.VL_SERVICOS15 = If(String.IsNullOrWhiteSpace(txtVlPrestados15.Text), Decimal.Zero, CDec(txtVlPrestados15.Text)),
			.VL_SERVICOS20 = If(String.IsNullOrWhiteSpace(txtVlPrestados20.Text), Decimal.Zero, CDec(txtVlPrestados20.Text)),
			.VL_SERVICOS25 = If(String.IsNullOrWhiteSpace(txtVlPrestados25.Text), Decimal.Zero, CDec(txtVlPrestados25.Text)),
			.VL_RETENCAOPRINNE = If(String.IsNullOrWhiteSpace(txtVlRetencaoPrincipalNE.Text), Decimal.Zero, CDec(txtVlRetencaoPrincipalNE.Text)),
			.VL_ADICIONALRETNR = If(String.IsNullOrWhiteSpace(txtVlAdicionalRetencaoNR.Text), Decimal.Zero, CDec(txtVlAdicionalRetencaoNR.Text)),
			.VL_RETENCAOSUB = If(String.IsNullOrWhiteSpace(txtvlRetencaoSub.Text), Decimal.Zero, CDec(txtvlRetencaoSub.Text)),
			.VL_ADICIONALRET = If(String.IsNullOrWhiteSpace(txtvlAdicionalRetencao.Text), Decimal.Zero, CDec(txtvlAdicionalRetencao.Text)),
			.vlDocumento = If(String.IsNullOrWhiteSpace(txtValor.Text), Decimal.Zero, CDec(txtValor.Text)),
			.EhAtividadeAssociacaoDesportiva = sTabDocumentos.TabVisible(1)
		}
		' Without a loaded service invoice, ContribuinteCPRB and ID_NOTA_FISCAL_SERVICO keep their
		' defaults. When one is loaded, the CPRB flag is True only when ID_CPRB equals 1.
		If glfDoctoLiquidacao.NotaFiscalServico IsNot Nothing Then
			result.ContribuinteCPRB = glfDoctoLiquidacao.NotaFiscalServico.ID_CPRB = 1
			result.ID_NOTA_FISCAL_SERVICO = glfDoctoLiquidacao.NotaFiscalServico.ID
		End If
		Return result

	End Function


	Private Sub mskProcessoProdRural_ButtonClick() Handles mskProcessoProdRural.ButtonClick

		Dim processoReinf As ProcessoReinfViewModel

		Dim _processoReinfServico As New ProcessoReinfServico(False)

		' The supplier and issue-date text are converted without the filled checks used by the
		' REINF search button.
		processoReinf = _processoReinfServico.ConsultarPorIndicativoSuspensao(CShort(glbCdUgCriacao), CInt(mskCdFornecedor.Text), CDate(mskdtEmissaoDocto.Text), glbDataBasePAODBC)

		If processoReinf IsNot Nothing Then

			mskProcessoProdRural.Text = processoReinf.NrProcesso
			mskProcessoProdRural.Description = processoReinf.dsTipoProcesso

			' After a process is chosen, the rural-production frame is adjusted before focus moves
			' to the uncollected-contribution field.
			glfDoctoLiquidacao.SubAjustaFrameAquisicaoProducaoRural()

			txtVlContribPrevNaoRetido.SetFocus()

		End If

	End Sub

End Class
