Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Dominio

Partial Public Class frmCadTransferenciaFinanceira
	Inherits SUControls.SUForm
	'*** EVENTOS ***

	Private Sub mskcdUGDestino_Leave() Handles mskcdUGDestino.Leave
		'Efetua a validacao da UG.

		VB6Methods.DoEvents6()

		'Se o código da unidade gestora estiver INVÁLIDO sai fora
		If Not supValidaCampo(mskcdUGDestino) Then
			Exit Sub
		End If

		'Se data não preenchida sai fora
		If Not supCampoPreenchido(mskdtAlteracao) Then
			Exit Sub
		End If


		'@***** VERIFICA SE O USUÁRIO POSSUI PERMISSÃO PARA A UNIDADE GESTORA OU ORGÃO INFORMADA *****
		'Se não utiliza Órgão
		If glfServicoTransfFinanc.UtilizaOrgao = False Then
			'verifica se o campo está vazio
			If Trim(mskcdUGDestino.Text) = "" Then
				' An empty destination defaults to glbCdUgCriacao before it is padded.
				mskcdUGDestino.Text = modConstantesGerais.glbCdUgCriacao
			End If
			' Pads to four digits, e.g. 12 becomes "0012".
			mskcdUGDestino.Text = VB6Methods.Format6(Val(mskcdUGDestino.Text), "0000", 0, 0)
		End If

		' Compares numeric values, so "12" and "0012" count as the same unit.
		If Val(mskcdUGDestino.Text) = Val(mskcdUGOrigem.Text) Then
			If Not glfServicoTransfFinanc.UtilizaOrgao Then
				supSMsgBox("Unidade Gestora Recebedora deve ser diferente da Unidade Gestora Concessora!", vbExclamation)
			Else
				supSMsgBox("Órgao recebedor deve ser diferente do Órgão concessor!", vbExclamation)
			End If
			supVoltaCampo(mskcdUGDestino)
			Exit Sub
		End If

		'980 - Validar o órgão ou UG destino na Transferência Financeira
		'@***** FIM UNIDADE GESTORA DESTINO OU ORGÃO *****

		'Pego o formato de contabiliza (IBGE/SIAF) para poder comparar com o concessor
		Dim lrsConcessor As New RecordSetFinanceira
		Dim lrsRecebedor As New RecordSetFinanceira

		'OBTER O ORGAO DE ACORDO COM A MENSAGEM DE ERRO QUANDO UNidade NÂO EXISTENTE OU NÂO TEM PERMISSÂO (O USUÁRIO LOGADO NÂO ESTÁ LOTADO NESSE ÓRGÂO)
		If glfServicoTransfFinanc.UtilizaOrgao Then
			'verificar permissão negada
			If funVerificaPermissaoNegadaOrgao(Val(mskcdUGDestino.Text)) Then
				supVoltaCampo(mskcdUGDestino)
				Exit Sub
			End If
			If supCampoPreenchido(mskcdUGDestino) Then
				' An empty description means the órgão was not found, so focus goes back to the
				' field.
				mskcdUGDestino.Description = funBuscaOrgaoUnidade(CInt(mskcdUGDestino.Text), 0, 9999, True)
				If mskcdUGDestino.Description = "" Then
					supVoltaCampo(mskcdUGDestino)
					Exit Sub
				End If
			End If
		Else
			'Não utiliza orgao pois caso a parte fina não exista para alguma unidade não poderá
			' emprestar para a mesma, pois de alguma forma a mesma tem que estar cadastrada na base para não entrar aqui.
			'Ao pular parte este controle estava sendo feito apenas no local onde inseria o valor e caso tentasse emprestar para uma unidade
			'que não tivesse o mesmo exercício da base não havia este controle.
			If Val(mskcdUGDestino.Text) >= 9998 Then
				' Codes 9998 and above are rejected here, the same limit the lookup at
				' mskcdUGOrigem_ButtonClick applies with cdUnidadeGestora < 9998.
				supSMsgBox("Unidade Gestora inválida.", vbInformation)
				subVoltaCampo(mskcdUGDestino)
				Exit Sub
			End If
			'fim

			glbSQL = "         SELECT top 1 cdUnidadeGestora,dsUnidadeGestora,idFormaContabilizacao"
			' Takes the single most recent active row whose vigência year is not after
			' glbExercicio, so the unit's current accounting form is compared.
			glbSQL = glbSQL & "  FROM " & glbPrefixoPPA & "PPA.dbo.PPAUnidadeGestora"
			glbSQL = glbSQL & " Where idSituacao = 0"
			glbSQL = glbSQL & "   and cdUnidadeGestora = " & Val(mskcdUGOrigem.Text)
			glbSQL = glbSQL & "   and Year(dtVigencia) <= " & glbExercicio
			glbSQL = glbSQL & " ORDER  BY dtVigencia desc"
			lrsConcessor.setSQL(glbSQL, enuBancoFinanceira.banco1)

			' The receiving unit is looked up only when the giving unit's query ran. If either
			' query fails, no message is shown.
			If lrsConcessor.Exec() Then

				glbSQL = "         SELECT top 1 cdUnidadeGestora,dsUnidadeGestora,idFormaContabilizacao"
				glbSQL = glbSQL & "  FROM " & glbPrefixoPPA & "PPA.dbo.PPAUnidadeGestora"
				glbSQL = glbSQL & " Where idSituacao = 0"
				glbSQL = glbSQL & "   and cdUnidadeGestora = " & Val(mskcdUGDestino.Text)
				glbSQL = glbSQL & "   and Year(dtVigencia) <= " & glbExercicio
				glbSQL = glbSQL & " ORDER  BY dtVigencia desc"
				lrsRecebedor.setSQL(glbSQL, enuBancoFinanceira.banco1)

				If lrsRecebedor.Exec() Then
					If Not lrsRecebedor.EOF Then
						mskcdUGDestino.Description = lrsRecebedor.Value("dsUnidadeGestora")
					End If
					' An empty description sends focus back, but the checks below still run and
					' may show their own message.
					If mskcdUGDestino.Description = "" Then
						supVoltaCampo(mskcdUGDestino)
					End If

					' The registration and accounting-form checks run only when glbTipoInstituicao
					' is not 1.
					If glbTipoInstituicao <> 1 Then
						If lrsRecebedor.EOF Then 'entra na else
							supSMsgBox("Unidade Gestora não cadastrada!", vbExclamation)
							subVoltaCampo(mskcdUGDestino)
						ElseIf lrsConcessor.EOF Then
							supSMsgBox("Unidade Gestora não cadastrada!", vbExclamation)
							subVoltaCampo(mskcdUGOrigem)
						Else
							' One of the two units must be glbCdUgCriacao. A transfer between two
							' other units is refused.
							If Val(glbCdUgCriacao) <> lrsRecebedor.Value("cdUnidadeGestora") And Val(glbCdUgCriacao) <> lrsConcessor.Value("cdUnidadeGestora") Then
								supSMsgBox("Unidade Gestora inválida! Uma UG deve ser a UG Origem da base", vbInformation)
								subVoltaCampo(mskcdUGDestino)
							End If
							' Giving and receiving units must use different accounting forms
							' (idFormaContabilizacao). Equal forms are refused.
							If lrsConcessor.Value("idFormaContabilizacao") = lrsRecebedor.Value("idFormaContabilizacao") Then
								supSMsgBox("Unidade Gestora inválida! UG's com a mesma forma de contabilização", vbInformation)
								subVoltaCampo(mskcdUGDestino)
							End If
						End If
					End If

					lrsConcessor = Nothing
					lrsRecebedor = Nothing
				End If
			End If
		End If

	End Sub

	Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

		' This text must match the button caption exactly, or the event is ignored.
		If parEvento = "Ajuste de Transferência Financeira de UG para Órgão" Then
			' Opens the adjustment dialog modally. The lines below run only after it closes.
			CType(frmAjusteCadTransfFinanc, VB6Form).Show(1, Nothing)
			' The button stays enabled only while funLocalizaProximaAtualizacao(918) returns
			' False.
			If Not funLocalizaProximaAtualizacao(918) Then
				sbbButtonBar.ButtonEnabled(parEvento) = True
			Else
				sbbButtonBar.ButtonEnabled(parEvento) = False
			End If
		End If

	End Sub

	Private Sub trgTransferenciaFinanceiraFR_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgTransferenciaFinanceiraFR.CellValidate
		' Trims only column 6 before the value is stored.
		If Col = 6 Then
			Value = Trim(Value)
		End If
	End Sub

	Private Sub txtdsFinalidade_Enter() Handles txtdsFinalidade.Enter
		If glbModuloPPA Or glbModuloLDO Then
			' Grava is enabled only in the PPA and LDO modules. Imprime is always turned off on
			' entry.
			sbbButtonBar.ButtonEnabled("Grava") = True
		End If
		sbbButtonBar.ButtonEnabled("Imprime") = False
	End Sub

	Private Sub txtdsFinalidade_Leave() Handles txtdsFinalidade.Leave

		VB6Methods.DoEvents6()

		'Se o campo não estiver correto, sai fora
		If Not supValidaCampo(txtdsFinalidade) Then
			Exit Sub
		End If

		'Campo não preenchido, não efetua nenhuma critica,e sai fora
		If Not supCampoPreenchido(mskdtAlteracao) Then
			Exit Sub
		End If

		'Verifica se o campo está preenchido
		If Not supCampoPreenchido(txtdsFinalidade) Then
			Exit Sub
		End If


	End Sub

	Private Sub mskcdUGOrigem_ButtonClick() Handles mskcdUGOrigem.ButtonClick

		If Not (glfServicoTransfFinanc.UtilizaOrgao) Then
			glbWhere = "(cdUnidadeGestora < 9998)"
			funConsultaTabela("PPAUnidadeGestora", True)

			mskcdUGOrigem.Enabled = True

			If glbItemSelect <> "" Then
				mskcdUGOrigem.Text = glbItemSelect
				mskcdUGOrigem.Text = VB6Methods.Format6(mskcdUGOrigem.Text, "0000", 0, 0)

				' Clears the selection so a later lookup does not reuse this code.
				glbItemSelect = VB6VariantMethods.Null6
				' Tabs out as if the user had, so the field's own exit handling runs.
				modRotinas.SendKeys("{TAB}", False)
			End If
		Else
			' se utiliza orgao chama consulta tabela como orgao
			funConsultaTabela("Orgao", True)

			mskcdUGOrigem.Enabled = True

			If glbItemSelect <> "" Then
				mskcdUGOrigem.Text = glbItemSelect
				mskcdUGOrigem.Text = VB6Methods.Format6(mskcdUGOrigem.Text, "0000", 0, 0)

				glbItemSelect = VB6VariantMethods.Null6
				modRotinas.SendKeys("{TAB}", False)
			End If

		End If


	End Sub

	Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
		'Permite excluir uma transferencia financeira.

		Dim ldbTransferencia As DAORecordset
		Dim lintExercicio As Short
		Dim llngTransferencia As Integer
		Dim lobjContainerAuxFR As New clsContainerDB
		Dim lstrSQL As String = ""
		Dim lstrServico As String = ""
		' Today is kept as a string in the current culture's date format for the log.
		Dim ldtmData As String = Today
		Dim lstrIn As String = ""
		Dim lstrNulo As Object = Nothing
		Dim lobjContainerDB As New clsContainerDB
		Dim lstrMensagemSistema As String = ""

		VB6Methods.DoEvents6()

		' From here, any runtime error jumps to the handler, which rolls back and clears the form.
		On Error GoTo Err_sbbButtonBar_Exclui

		If Not supConfirmaExclusao Then
			Exit Sub
		End If

		'Obtem o ID da transferencia
		glbSQL = "SELECT * FROM PPATransferenciaFinanceira WHERE cdTransferenciaFinanceira = "
		glbSQL = glbSQL & Val(mskcdTransferenciaFinanceira.Text)
		' The date goes between # delimiters in mm/dd/yyyy form, whatever the user's locale.
		glbSQL = glbSQL & " AND dtAlteracao = #" & VB6Methods.Format6(mskdtAlteracao.Text, "mm/dd/yyyy", 0, 0) & "#"
		If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.ADOSNAPSHOT, glbPlataforma) Then
			Exit Sub
		End If

		If Not glbSnapShot.EOF Then

			' The id is read before the snapshot is closed.
			llngTransferencia = glbSnapShot![idTransferenciaFinanceira].Value

			glbSnapShot.Close()

			lstrIn = ""

			' Cria SQL para obter os detalhes para excluir
			lstrSQL = "SELECT idTransferenciaFinanceiraFR FROM PPATransferenciaFinanceiraFR "
			lstrSQL = lstrSQL & "WHERE idTransferenciaFinanceira = " & llngTransferencia

			If Not supCreateRecordset(lstrSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.ADOSNAPSHOT, _
				glbPlataforma, ldbTransferencia) Then
				sugRollback()
				Exit Sub
			End If

			' Builds a list such as "5, 8, 13" for the IN clauses below.
			While Not ldbTransferencia.EOF
				If lstrIn = "" Then
					lstrIn = ldbTransferencia![idTransferenciaFinanceiraFR].Value
				Else
					lstrIn = lstrIn & ", " & ldbTransferencia![idTransferenciaFinanceiraFR].Value
				End If
				ldbTransferencia.MoveNext()
			End While
			ldbTransferencia.Close()

			' With no detail rows, the other-year checks are skipped.
			If lstrIn <> "" Then
				'980 - Validar a existência de Transferência Financeira em movimentos de Programação Inicial em outros exercícios  ao Excluir os registros 
				If fugExisteRegistroemOutroExercicio("MovimentoTransferencia", " idTransferenciaFinanceiraFR IN (" & lstrIn & ")", CShort(2013), lintExercicio, 0, enuBancoFinanceira.banco1) = True Then
					supSMsgBox("Transferência Financeira já utilizada no Exercício de " & lintExercicio & " em movimentos de Programação Inicial. A mesma não pode ser excluída.", vbInformation)
					Exit Sub
				End If
				If fugExisteRegistroemOutroExercicio("TransferenciaAuxiliar", " idTransferenciaFinanceiraFR IN (" & lstrIn & ")", CShort(2013), lintExercicio, 0, enuBancoFinanceira.banco1) = True Then
					supSMsgBox("Transferência Financeira já utilizada no Exercício de " & lintExercicio & " em movimentos de Programação Inicial. A mesma não pode ser excluída.", vbInformation)
					Exit Sub
				End If
			End If

			' The transaction opens only after the read-only checks, so the early exits above
			' leave nothing to undo.
			sugBeginTrans()

			'Inclui Bloqueio
			SugBloqueiaAcessoMultiUsuario()

			' In LOA, detail rows are written back through the container one by one. Other modules
			' remove all details with a single DELETE.
			If glbModuloLOA Then

				'Configura e executa a gravação da transferencia funcional programática
				With lobjContainerAuxFR
					.Inicializar("PPATransferenciaFinanceiraFR", enuBancoFinanceira.banco3, TipoParametro.tpContainer)

					.CamposChave = "idTransferenciaFinanceiraFR,idTransferenciaFinanceira"
				End With

				' LOOP VARRE GRIDDATA
				glfGridData.Dados.MoveFirst()

				While Not glfGridData.Dados.EOF

					' Only grid rows with a name and a positive value are processed.
					If glfGridData.Dados.FieldByName("nmTransferencia").AsString <> "" And _
						glfGridData.Dados.FieldByName("vlTransferidoFR").AsCurrency > 0 Then

						' Only rows that still carry their old values are matched to a stored
						' detail.
						If (glfGridData.Dados.FieldByName("cdAplicacao_Old").AsString <> "") And _
						(glfGridData.Dados.FieldByName("nmTransferencia_Old").AsString <> "") And _
						(glfGridData.Dados.FieldByName("vlTransferidoFR_Old").AsCurrency <> 0) Then

							' Finds the stored detail by its old funding source, and by its old
							' aplicação when that column is shown.
							lstrSQL = "SELECT * FROM PPATransferenciaFinanceiraFR WHERE idTransferenciaFinanceira = " & Val(llngTransferencia)

							lstrSQL = lstrSQL & " AND cdFonteRecurso = " & glfGridData.Dados.FieldByName("CdFonteRecurso_Old").AsInteger

							If glfGridData.ColunaPorNome("cdAplicacao").Visivel Then

								lstrSQL = lstrSQL & " AND cdAplicacao = " & fugRetornaidCdAplicacao(Val(supTiraMascara(glfGridData.Dados.FieldByName("cdAplicacao_Old").AsString, lstrNulo)), 0)
							End If

							If Not supCreateRecordset(lstrSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.ADOSNAPSHOT, _
								glbPlataforma, ldbTransferencia) Then
								GoTo Err_sbbButtonBar_Exclui
							End If

							' A missing detail sets the message and rolls everything back through
							' the handler.
							If ldbTransferencia.EOF Then
								lstrMensagemSistema = "Registro detalhe da Transferência Financeira não encontrado, a mesmo pode ter sido excluído por outro usuário!."
								GoTo Err_sbbButtonBar_Exclui
							End If

							With lobjContainerAuxFR

								.Servico = enumContainerDBServico.contCadastrarAlterar

								.Data.FieldByName("idTransferenciaFinanceiraFR").AsInteger = ldbTransferencia![idTransferenciaFinanceiraFR].Value
								.Data.FieldByName("idTransferenciaFinanceira").AsInteger = ldbTransferencia![idTransferenciaFinanceira].Value
								.Data.FieldByName("nmTransferencia").AsString = glfGridData.Dados.FieldByName("nmTransferencia_Old").AsString
								.Data.FieldByName("vlTransferidoFR").AsCurrency = glfGridData.Dados.FieldByName("vlTransferidoFR_Old").AsCurrency
								.Data.FieldByName("CdFonteRecurso").AsInteger = glfGridData.Dados.FieldByName("CdFonteRecurso_Old").AsInteger
								.Data.FieldByName("cdAplicacao").AsString = fugRetornaidCdAplicacao(Val(supTiraMascara(glfGridData.Dados.FieldByName("cdAplicacao_Old").AsString, lstrNulo)), 0)

								If Not .Executar Then
									GoTo Err_sbbButtonBar_Exclui
								End If

								ldbTransferencia.Close()

								' LOG DE REMOÇÂO 
								glbFuncao = Me.Caption
								' One log entry is written for each detail row handled.
								lstrServico = "Exclusão: Código da Transferência Financeira: " & mskcdTransferenciaFinanceira.Text & " | Fonte de Recurso: " & glfGridData.Dados.FieldByName("CdFonteRecurso_Old").AsString & " | Cód. Aplicação/Detalhamento FR: " & glfGridData.Dados.FieldByName("cdAplicacao_Old").AsString

								If Not funIncluiLog(ldtmData, glbFuncao, lstrServico, "A") Then
									GoTo Err_sbbButtonBar_Exclui
								End If

							End With

						End If

					End If

					glfGridData.Dados.MoveNext()

				End While

				'med040 corrige a exlusão da linha na tela, não está excluinto a linha do grid
				'por causa do tamanho da matriz de melhoria(mat014)
				'Como este programa já foi alterado por vários usuários está dando mensagem de já alterado
				'Então tem-se q rever este tipo de procedimento futuramente
				'Está é uma solução de contorno

				'Configura e executa a Exclusão da transferencia funcional programática
				If glfContainerAuxGridExcluiLinha.Count > 0 Then

					' Rows removed from the grid are kept in this container so they can be handled
					' here too.
					glfContainerAuxGridExcluiLinha.MoveFirst()

					With lobjContainerDB
						.Inicializar("PPATransferenciaFinanceiraFR", enuBancoFinanceira.banco3, TipoParametro.tpContainer)

						.CamposChave = "idTransferenciaFinanceiraFR,idTransferenciaFinanceira"
					End With

					While Not glfContainerAuxGridExcluiLinha.EOF

						lstrSQL = "SELECT * FROM PPATransferenciaFinanceiraFR WHERE idTransferenciaFinanceira = " & Val(llngTransferencia)

						lstrSQL = lstrSQL & " AND cdFonteRecurso = " & glfContainerAuxGridExcluiLinha.FieldByName("cdFonteRecurso").AsInteger

						If glfGridData.ColunaPorNome("cdAplicacao").Visivel Then
							lstrSQL = lstrSQL & " AND cdAplicacao = " & fugRetornaidCdAplicacao(Val(supTiraMascara(glfContainerAuxGridExcluiLinha.FieldByName("cdAplicacao").AsString, lstrNulo)), 0)
						End If

						If Not supCreateRecordset(lstrSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.ADOSNAPSHOT, _
								  glbPlataforma, ldbTransferencia) Then
							GoTo Err_sbbButtonBar_Exclui
						End If

						' Removed rows that are no longer stored are skipped without a message.
						If Not ldbTransferencia.EOF Then
							' UPD ESSE CONTAINER NÂO TRALHA A CHAVE POR SER EXCLUSÂO FÍSICA MESMO 
							With lobjContainerDB

								.Servico = enumContainerDBServico.contCadastrarAlterar

								.Data.FieldByName("idTransferenciaFinanceiraFR").AsInteger = ldbTransferencia![idTransferenciaFinanceiraFR].Value
								.Data.FieldByName("idTransferenciaFinanceira").AsInteger = llngTransferencia
								' quando for physical tranzar os campos chaves 
								.Data.FieldByName("nmTransferencia").AsString = glfContainerAuxGridExcluiLinha.FieldByName("nmTransferencia").AsString
								.Data.FieldByName("vlTransferidoFR").AsCurrency = glfContainerAuxGridExcluiLinha.FieldByName("vlTransferidoFR").AsCurrency
								.Data.FieldByName("CdFonteRecurso").AsInteger = glfContainerAuxGridExcluiLinha.FieldByName("cdFonteRecurso").AsInteger
								.Data.FieldByName("cdAplicacao").AsString = fugRetornaidCdAplicacao(Val(supTiraMascara(glfContainerAuxGridExcluiLinha.FieldByName("cdAplicacao").AsString, lstrNulo)), 0)

								If Not .Executar Then
									GoTo Err_sbbButtonBar_Exclui
								End If
								glbFuncao = Me.Caption

								lstrServico = "Exclusão: Código da Transferência Financeira: " & mskcdTransferenciaFinanceira.Text & " | Fonte de Recurso: " & glfContainerAuxGridExcluiLinha.FieldByName("cdFonteRecurso").AsInteger & " | Cód. Aplicação/Detalhamento FR: " & glfContainerAuxGridExcluiLinha.FieldByName("cdAplicacao").AsString

								If Not funIncluiLog(ldtmData, glbFuncao, lstrServico, "A") Then
									GoTo Err_sbbButtonBar_Exclui
								End If

							End With

						End If

						' Closed on every pass, so the recordset can be reused in the next
						' iteration.
						ldbTransferencia.Close()

						glfContainerAuxGridExcluiLinha.MoveNext()

					End While

				End If

			Else

				glbSQL = "DELETE FROM PPATransferenciaFinanceiraFR "
				glbSQL = glbSQL & " WHERE idTransferenciaFinanceira = " & Val(llngTransferencia)

				If Not supCreateRecordset(glbSQL, 0, _
					glbDataBasePA, glbDataBasePAODBC, TipoRecordset.ADODELETE, _
					glbPlataforma) Then
					GoTo Err_sbbButtonBar_Exclui
				End If

			End If

			' The header is deleted after its details, using the same key as the first lookup.
			glbSQL = "DELETE FROM PPATransferenciaFinanceira "
			glbSQL = glbSQL & " WHERE cdTransferenciaFinanceira = " & Val(mskcdTransferenciaFinanceira.Text)
			glbSQL = glbSQL & " AND dtAlteracao = #" & VB6Methods.Format6(mskdtAlteracao.Text, "mm/dd/yyyy", 0, 0) & "#"

			If Not supCreateRecordset(glbSQL, 0, _
				glbDataBasePA, glbDataBasePAODBC, TipoRecordset.ADODELETE, _
				glbPlataforma) Then
				GoTo Err_sbbButtonBar_Exclui
			End If

			glbFuncao = Me.Caption

			' The old value is formatted with grouping, e.g. 1234567.5 gives 1,234,567.50 under
			' comma grouping.
			glbServico = "Exclusão: Código da Transferência Financeira: " & Me.mskcdTransferenciaFinanceira.Text & " | Data de Alteração: " & mskdtAlteracao.Text & " | Valor:" & VB6Methods.Format6(glfVlMovimentoOld, "####,###,###,##0.00", 0, 0)
			If Not funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") Then
				GoTo Err_sbbButtonBar_Exclui
			End If

			' Commits only after all deletes and log entries have succeeded.
			sugCommitTrans()

			supLimpaForm(Me)

		Else

			' No transaction was opened on this path, so only the snapshot is closed.
			glbSnapShot.Close()
			VB6Methods.MsgBox6("Transferência Financeira não encontrada! A mesma pode ter sido excluída por outro usuário. ", MsgBoxStyle.Information, "Exclusão")
			supLimpaForm(Me)

		End If

		' Restores the cursor only on the normal exit. The handler path does not reach this line.
		VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		Exit Sub
Err_sbbButtonBar_Exclui:
		' lstrMensagemSistema is empty unless a detail row was not found.
		sugRollback()

		sugTrataMensagensSistema(lstrMensagemSistema)

		supLimpaForm(Me)
	End Sub

#Region " Windows Form Designer generated code "

	'980 - variavel para obter o valor do grid data, para transferencia para um orgao já encerrado.

	' GUARDA MATRIZ NO CASO DA LINHA SER EXCLUÍDA (NÂO INCLUÍDA) 

#End Region
End Class
