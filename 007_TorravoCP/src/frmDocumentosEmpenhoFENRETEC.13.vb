' Validates and prefills the date fields of the commitment document form's note, receipt, ticket,
' daily and generic document tabs, and fills the commitment number from a query window. Enter
' handlers copy stored exigibility, liquidation or payment dates into their fields when locAltera
' is 0, and every KeyDown handler turns F2 into a press of the field's calendar button. Most Leave
' handlers first return early when focus is moving to a calendar button, the tab strip or a
' document-number field. They then run supValidaCampo and supValidaData, which leave the parsed
' date in locData (locDataSaida for departure dates) for the checks that follow. Those checks
' compare it with the global movement date, glbMes, the commitment emission date and, for proof
' dates, the payment date that DataPagamento settles in locdtPagamento.
Imports SUControls
Imports SULibrary.modSULIB
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Partial Public Class frmDocumentosEmpenhoFENRETEC
	Inherits SUControls.SUForm

		'----------------------------------------------------------------------------------------
		' Objetivo  : Campos comuns utilizados no formulario.

		' Data de tratamento

		' Datas

		' Data de emissão do empenho

	Private Sub mskDtComprovacaoNota_Leave() Handles mskDtComprovacaoNota.Leave

		'---------------------------------------------------------------------------------------
		' Valida a Data de Comprovação para Notas

		If Me.ActiveControl6 Is cmdConsultaDataNota(4) Then
			' Focus went to this field's own calendar button, so validating now would interrupt
			' picking a date from it.
			Exit Sub
		End If

		' The same early exit applies to the tab strip and the six document-number fields, so the
		' user can switch tabs or start another document without being held on an unfinished date.
		If Me.ActiveControl6 Is Me.picTabs Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtnrNota Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtRecibo Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtBilhete Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.mskAnoFolha Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtMatriculaDiaria Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtDocumento Then
			Exit Sub
		End If

		' A field rejected by supValidaCampo ends the handler without a message; otherwise
		' supValidaData parses the text into locData, which every check below reads.
		If Not supValidaCampo(Me.mskDtComprovacaoNota) Then

			Exit Sub

		Else

			If supValidaData(Me.mskDtComprovacaoNota, locData) = False Then

				Exit Sub

			End If

		End If

		' DateDiff6 with "d" counts days from glbDtMovimento to locData, so a positive result
		' means the proof date is after the movement date; e.g. movement 10/03 and proof 12/03
		' give 2 and are refused.
		If VB6VariantMethods.DateDiff6("d", glbDtMovimento, locData, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
			supSMsgBox("Data da Comprovação maior que Data de Movimento", vbExclamation)
			supVoltaCampo(Me.mskDtComprovacaoNota)
			Exit Sub
		End If

		'Ajuste realizado para a troca do movimento bimensal para mensal

		If Year(glbDtMovimento) < 2001 Then

			' For movement years before 2001 only the month is compared with glbMes; the day and
			' the year of the typed date are not checked here.
			If Month(CDate(Me.mskDtComprovacaoNota.Text)) <> glbMes Then
				supSMsgBox("A data de comprovação deve estar no intervalo do mês de movimento.", vbCritical)
				supVoltaCampo(Me.mskDtComprovacaoNota)
				Exit Sub
			End If

		Else

			' From 2001 on the proof date must match a payment date; nothing is looked up again
			' when the text already equals locdtPagamento.
			If Me.mskDtComprovacaoNota.Text <> locdtPagamento Then
				' An empty locdtPagamento is seeded with the parsed date before DataPagamento
				' runs.
				If locdtPagamento = "" Then
					locdtPagamento = locData
				End If

				DataPagamento()

				' After DataPagamento an empty locdtPagamento is read as no payment on that date
				' and the user is sent back; a non-empty value lets focus leave.
				If locdtPagamento = "" Then
					supSMsgBox("Não existe pagamento nesta Data", vbInformation)
					supVoltaCampo(Me.mskDtComprovacaoNota)
				End If
			End If

		End If
	End Sub

	''' <summary>
	''' Prefills only when locAltera is 0; with any other value the field keeps its text. The source
	''' follows the same 2001 split the Leave handler uses: before it the exigibility date, from it
	''' on the payment date.
	''' </summary>
	Private Sub mskDtComprovacaoRecibo_Enter() Handles mskDtComprovacaoRecibo.Enter

		'----------------------------------------------------------------------------------------
		' Coloca data da comprovacao para data de exigibilidade - 003

		If locAltera = 0 Then
			If Year(glbDtMovimento) < 2001 Then
				Me.mskDtComprovacaoRecibo.Text = locDtExigibilidade
			Else
				Me.mskDtComprovacaoRecibo.Text = locdtPagamento
			End If
		End If

	End Sub

	Private Sub mskDtComprovacaoRecibo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDtComprovacaoRecibo.KeyDown

		'----------------------------------------------------------------------------------------
		' Abre calendario para a data de comprovacao
		If KeyCode = 113 Then
			' KeyCode 113 is F2: focus goes to the receipt calendar button at index 1 and setting
			' its Value presses it, so the key and a click act the same.
			supVoltaCampo(cmdConsultaDataRecibo(1))
			cmdConsultaDataRecibo(1).Value = True
		End If

	End Sub

	Private Sub mskDtComprovacaoRecibo_Leave() Handles mskDtComprovacaoRecibo.Leave

		'----------------------------------------------------------------------------------------
		' Valida Data de comprovacao

		If Me.ActiveControl6 Is cmdConsultaDataRecibo(1) Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.picTabs Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtnrNota Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtRecibo Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtBilhete Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.mskAnoFolha Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtMatriculaDiaria Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtDocumento Then
			Exit Sub
		End If

		' A disabled receipt proof field is skipped, so a locked field never raises messages; the
		' note proof date has no such check.
		If Me.mskDtComprovacaoRecibo.Enabled = False Then
			Exit Sub
		End If

		If Not supValidaCampo(Me.mskDtComprovacaoRecibo) Then

			Exit Sub

		End If

		If supValidaData(Me.mskDtComprovacaoRecibo, locData) = False Then

			Exit Sub

		End If

		'Ajuste realizado para a troca do movimento bimensal para mensal

		If Year(glbDtMovimento) < 2001 Then

			' There is no comparison with glbDtMovimento for the receipt; only the month rule or
			' the payment lookup applies.
			If Month(CDate(Me.mskDtComprovacaoRecibo.Text)) <> glbMes Then
				supSMsgBox("A data de comprovação deve estar no intervalo do mês de movimento.", vbCritical)
				supVoltaCampo(Me.mskDtComprovacaoRecibo)
				Exit Sub
			End If

		Else
			' Same payment lookup as the note proof date, sharing locdtPagamento, so a payment
			' date settled on one tab is the value compared on the other.
			If Me.mskDtComprovacaoRecibo.Text <> locdtPagamento Then
				If locdtPagamento = "" Then
					locdtPagamento = locData
				End If

				DataPagamento()

				If locdtPagamento = "" Then
					supSMsgBox("Não existe pagamento nesta Data", vbInformation)
					supVoltaCampo(Me.mskDtComprovacaoRecibo)
				End If
			End If
		End If

	End Sub

	Private Sub mskDtEmissaoBilhete_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDtEmissaoBilhete.KeyDown

		'----------------------------------------------------------------------------------------
		' Abre calendario para a data de emissao

		If KeyCode = 113 Then
			' F2 presses the ticket calendar at index 0; index 1 of that button array serves the
			' departure date.
			supVoltaCampo(cmdConsultaDataBilhete(0))
			cmdConsultaDataBilhete(0).Value = True
		End If

	End Sub

	Private Sub mskDtEmissaoBilhete_Leave() Handles mskDtEmissaoBilhete.Leave

		'----------------------------------------------------------------------------------------
		' Valida a Data de Emissao
		If Me.ActiveControl6 Is cmdConsultaDataBilhete(0) Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.picTabs Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtnrNota Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtRecibo Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtBilhete Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.mskAnoFolha Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtMatriculaDiaria Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtDocumento Then
			Exit Sub
		End If

		' A failed supValidaCampo does not end the handler; the emptiness check below then decides
		' whether the emission comparison runs.
		If supValidaCampo(Me.mskDtEmissaoBilhete) = True Then

			If supValidaData(Me.mskDtEmissaoBilhete, locData) = False Then

				Exit Sub

			End If

		End If

		If Me.mskDtEmissaoBilhete.Text <> "" Then
			' Counts days from locData to locdtEmissaoEmpenho, so positive means the ticket date
			' is before the commitment's emission; e.g. ticket 05/04 against emission 08/04 gives
			' 3. This is only a warning: Yes keeps the date, No sends the user back.
			If VB6VariantMethods.DateDiff6("d", locData, Me.locdtEmissaoEmpenho, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then

				If supFMsgBox("Data do documento menor que Data de emissão, Confirma?", vbQuestion + vbYesNo, 0) = vbNo Then
					supVoltaCampo(Me.mskDtEmissaoBilhete)

					Exit Sub
				End If

			End If
		End If

	End Sub

	Private Sub mskDtExigibilidadeDoc_Enter() Handles mskDtExigibilidadeDoc.Enter

		'----------------------------------------------------------------------------------------
		' Coloca data exigibilidade para data de comprovacao - 003
		If locAltera = 0 Then
			' With locAltera at 0 the stored exigibility date is copied in each time the field is
			' entered, replacing what was typed.
			Me.mskDtExigibilidadeDoc.Text = locDtExigibilidade
		End If

	End Sub

	Private Sub mskDtExigibilidadeDoc_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDtExigibilidadeDoc.KeyDown

		'----------------------------------------------------------------------------------------
		' Abre calendario para a data de exigibilidade

		If KeyCode = 113 Then
			' F2 opens the document-tab calendar at index 3.
			supVoltaCampo(cmdConsultaDataDoc(3))
			cmdConsultaDataDoc(3).Value = True
		End If

	End Sub

	Private Sub mskDtExigibilidadeDoc_Leave() Handles mskDtExigibilidadeDoc.Leave

		'----------------------------------------------------------------------------------------
		' Valida a Data de Exigibilidade
		If Me.ActiveControl6 Is cmdConsultaDataDoc(3) Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.picTabs Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtnrNota Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtRecibo Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtBilhete Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.mskAnoFolha Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtMatriculaDiaria Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtDocumento Then
			Exit Sub
		End If

		If supValidaCampo(Me.mskDtExigibilidadeDoc) = True Then

			' An unparseable date is replaced by locDtExigibilidade instead of sending the user
			' back, and the range check below still runs.
			If supValidaData(Me.mskDtExigibilidadeDoc, locData) = False Then

				Me.mskDtExigibilidadeDoc.Text = locDtExigibilidade

			End If

			' Rejects locData below 1980 or above the movement year plus ten; with glbDtMovimento
			' in 2005 the upper limit is 2015. After the message the user is returned to the
			' field.
			If locData < 1980 Or locData > Year(glbDtMovimento) + 10 Then
				supSMsgBox("Ano Inválido", vbInformation)
				supVoltaCampo(Me.mskDtExigibilidadeDoc)
			End If

		End If

	End Sub

	Private Sub mskDtExigibilidadeNota_Enter() Handles mskDtExigibilidadeNota.Enter

		'----------------------------------------------------------------------------------------
		' Coloca data exigibilidade para data de comprovacao

		If locAltera = 0 Then
			' Same prefill as the document tab, from locDtExigibilidade.
			Me.mskDtExigibilidadeNota.Text = locDtExigibilidade
		End If

	End Sub

	Private Sub mskDtExigibilidadeNota_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDtExigibilidadeNota.KeyDown

		'----------------------------------------------------------------------------------------
		' Abre calendario para a data de exigibilidade
		If KeyCode = 113 Then
			' F2 opens the note-tab calendar at index 2.
			supVoltaCampo(cmdConsultaDataNota(2))
			cmdConsultaDataNota(2).Value = True
		End If

	End Sub

	Private Sub mskDtExigibilidadeNota_Leave() Handles mskDtExigibilidadeNota.Leave

		'----------------------------------------------------------------------------------------
		' Valida a Data de Exigibilidade
		If Me.ActiveControl6 Is cmdConsultaDataNota(2) Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.picTabs Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtnrNota Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtRecibo Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtBilhete Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.mskAnoFolha Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtMatriculaDiaria Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtDocumento Then
			Exit Sub
		End If

		If supValidaCampo(Me.mskDtExigibilidadeNota) = True Then

			' A bad date falls back to locDtExigibilidade, as on the document tab.
			If supValidaData(Me.mskDtExigibilidadeNota, locData) = False Then

				Me.mskDtExigibilidadeNota.Text = locDtExigibilidade

			End If

			' Same 1980 to movement-year-plus-ten range as the other exigibility dates.
			If locData < 1980 Or locData > Year(glbDtMovimento) + 10 Then
				supSMsgBox("Ano Inválido", vbInformation)
				supVoltaCampo(Me.mskDtExigibilidadeNota)
			End If

		End If

	End Sub

	Private Sub mskDtExigibilidadeRecibo_Enter() Handles mskDtExigibilidadeRecibo.Enter

		'----------------------------------------------------------------------------------------
		' Coloca data exigibilidade para data de comprovacao - 003

		If locAltera = 0 Then
			' Same exigibility prefill for the receipt tab.
			Me.mskDtExigibilidadeRecibo.Text = locDtExigibilidade
		End If

	End Sub

	Private Sub mskDtExigibilidadeRecibo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDtExigibilidadeRecibo.KeyDown

		'----------------------------------------------------------------------------------------
		' Abre calendario para a data de exigibilidade
		If KeyCode = 113 Then
			' F2 opens the receipt-tab calendar at index 3.
			supVoltaCampo(cmdConsultaDataRecibo(3))
			cmdConsultaDataRecibo(3).Value = True
		End If

	End Sub

	Private Sub mskDtExigibilidadeRecibo_Leave() Handles mskDtExigibilidadeRecibo.Leave

		'----------------------------------------------------------------------------------------
		' Valida a Data de Exigibilidade
		If Me.ActiveControl6 Is cmdConsultaDataRecibo(3) Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.picTabs Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtnrNota Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtRecibo Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtBilhete Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.mskAnoFolha Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtMatriculaDiaria Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtDocumento Then
			Exit Sub
		End If

		If supValidaCampo(Me.mskDtExigibilidadeRecibo) = True Then

			' Falls back to locDtExigibilidade on a bad date, then the range check still runs.
			If supValidaData(Me.mskDtExigibilidadeRecibo, locData) = False Then

				Me.mskDtExigibilidadeRecibo.Text = locDtExigibilidade

			End If

			' Same year range as the note and document exigibility dates.
			If locData < 1980 Or locData > Year(glbDtMovimento) + 10 Then
				supSMsgBox("Ano Inválido", vbInformation)
				supVoltaCampo(Me.mskDtExigibilidadeRecibo)
			End If

		End If

	End Sub

	Private Sub mskDtJustificativaDoc_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDtJustificativaDoc.KeyDown

		'----------------------------------------------------------------------------------------
		' Abre calendario para a data de justificativa

		If KeyCode = 113 Then
			' F2 opens the document-tab calendar at index 4.
			supVoltaCampo(cmdConsultaDataDoc(4))
			cmdConsultaDataDoc(4).Value = True
		End If

	End Sub

	Private Sub mskDtJustificativaDoc_Leave() Handles mskDtJustificativaDoc.Leave

		'----------------------------------------------------------------------------------------
		' Valida a Data de justificativa
		If Me.ActiveControl6 Is cmdConsultaDataDoc(4) Then
			' Justification dates skip validation only for their own calendar button; switching
			' tabs or moving to a document-number field still validates them.
			Exit Sub
		End If


		' An empty justification date is accepted; only typed text is parsed and range-checked.
		If supValidaCampo(Me.mskDtJustificativaDoc) = True Then
			If Me.mskDtJustificativaDoc.Text <> "" Then
				' A bad date returns the user to the field, since this handler has no stored
				' justification date to fall back on.
				If supValidaData(Me.mskDtJustificativaDoc, locData) = False Then
					supVoltaCampo(Me.mskDtJustificativaDoc)

					Exit Sub
				End If

				If locData < 1980 Or locData > Year(glbDtMovimento) + 10 Then
					supSMsgBox("Ano Inválido", vbInformation)
					supVoltaCampo(Me.mskDtJustificativaDoc)
				End If
			End If
		End If

	End Sub

	Private Sub mskDtJustificativaNota_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDtJustificativaNota.KeyDown

		'----------------------------------------------------------------------------------------
		' Abre calendario para a data de justificativa

		If KeyCode = 113 Then
			' F2 opens the note-tab calendar at index 3.
			supVoltaCampo(cmdConsultaDataNota(3))
			cmdConsultaDataNota(3).Value = True
		End If

	End Sub

	Private Sub mskDtJustificativaNota_Leave() Handles mskDtJustificativaNota.Leave

		'----------------------------------------------------------------------------------------
		' Valida a Data de justificativa
		If Me.ActiveControl6 Is cmdConsultaDataNota(3) Then
			Exit Sub
		End If

		If supValidaCampo(Me.mskDtJustificativaNota) = True Then
			If Me.mskDtJustificativaNota.Text <> "" Then
				' Same handling as the document justification: empty passes, bad date returns the
				' user.
				If supValidaData(Me.mskDtJustificativaNota, locData) = False Then
					supVoltaCampo(Me.mskDtJustificativaNota)

					Exit Sub
				End If

				' Same range rule; e.g. with movement in 2010 anything above 2020 is refused.
				If locData < 1980 Or locData > Year(glbDtMovimento) + 10 Then
					supSMsgBox("Ano Inválido", vbInformation)
					supVoltaCampo(Me.mskDtJustificativaNota)
				End If
			End If
		End If

	End Sub

	Private Sub mskDtJustificativaRecibo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDtJustificativaRecibo.KeyDown

		'----------------------------------------------------------------------------------------
		' Abre calendario para a data de justificativa

		If KeyCode = 113 Then
			' F2 opens the receipt-tab calendar at index 4.
			supVoltaCampo(cmdConsultaDataRecibo(4))
			cmdConsultaDataRecibo(4).Value = True
		End If

	End Sub

	Private Sub mskDtJustificativaRecibo_Leave() Handles mskDtJustificativaRecibo.Leave

		'----------------------------------------------------------------------------------------
		' Valida a Data de justificativa
		If Me.ActiveControl6 Is cmdConsultaDataRecibo(4) Then
			Exit Sub
		End If

		If supValidaCampo(Me.mskDtJustificativaRecibo) = True Then
			If Me.mskDtJustificativaRecibo.Text <> "" Then
				' A bad receipt justification date sends the user back and stops before the range
				' check.
				If supValidaData(Me.mskDtJustificativaRecibo, locData) = False Then
					supVoltaCampo(Me.mskDtJustificativaRecibo)

					Exit Sub
				End If

				' Same year range as the other justification dates.
				If locData < 1980 Or locData > Year(glbDtMovimento) + 10 Then
					supSMsgBox("Ano Inválido", vbInformation)
					supVoltaCampo(Me.mskDtJustificativaRecibo)

				End If
			End If
		End If

	End Sub

	Private Sub mskDtLiquidacaoDoc_Enter() Handles mskDtLiquidacaoDoc.Enter

		'----------------------------------------------------------------------------------------
		' Coloca data liquidacao para data de comprovacao - 003
		If locAltera = 0 Then
			' With locAltera at 0 the stored liquidation date is copied in on each entry.
			Me.mskDtLiquidacaoDoc.Text = locDtLiquidacao
		End If

	End Sub

	Private Sub mskDtLiquidacaoDoc_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDtLiquidacaoDoc.KeyDown

		'----------------------------------------------------------------------------------------
		' Abre calendario para a data de liquidacao
		If KeyCode = 113 Then '                 F2/Calendario
			' F2 opens the document-tab calendar at index 2.
			supVoltaCampo(cmdConsultaDataDoc(2))
			cmdConsultaDataDoc(2).Value = True
		End If

	End Sub

	Private Sub mskDtLiquidacaoDoc_Leave() Handles mskDtLiquidacaoDoc.Leave

		'----------------------------------------------------------------------------------------
		' Valida a Data de Liquidacao
		If Me.ActiveControl6 Is cmdConsultaDataDoc(2) Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.picTabs Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtnrNota Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtRecibo Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtBilhete Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.mskAnoFolha Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtMatriculaDiaria Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtDocumento Then
			Exit Sub
		End If

		If supValidaCampo(Me.mskDtLiquidacaoDoc) = True Then

			' A bad date is replaced by locDtLiquidacao rather than sending the user back.
			If supValidaData(Me.mskDtLiquidacaoDoc, locData) = False Then

				Me.mskDtLiquidacaoDoc.Text = locDtLiquidacao

			End If

			' Only the document liquidation date gets the 1980 to movement-year-plus-ten range
			' check; the note and receipt ones stop after the fallback.
			If locData < 1980 Or locData > Year(glbDtMovimento) + 10 Then
				supSMsgBox("Ano Inválido", vbInformation)
				supVoltaCampo(Me.mskDtLiquidacaoDoc)

			End If

		End If

	End Sub

	Private Sub mskDtLiquidacaoNota_Enter() Handles mskDtLiquidacaoNota.Enter

		'----------------------------------------------------------------------------------------
		' Coloca data liquidacao para data de comprovacao - 003
		If locAltera = 0 Then
			' Same liquidation prefill for the note tab.
			Me.mskDtLiquidacaoNota.Text = locDtLiquidacao
		End If

	End Sub

	Private Sub mskDtLiquidacaoNota_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDtLiquidacaoNota.KeyDown

		'----------------------------------------------------------------------------------------
		' Abre calendario para a data de liquidacao
		If KeyCode = 113 Then '                 F2/Calendario
			' F2 opens the note-tab calendar at index 1.
			supVoltaCampo(cmdConsultaDataNota(1))
			cmdConsultaDataNota(1).Value = True
		End If


	End Sub

	Private Sub mskDtLiquidacaoNota_Leave() Handles mskDtLiquidacaoNota.Leave

		'----------------------------------------------------------------------------------------
		' Valida a Data de Liquidacao
		If Me.ActiveControl6 Is cmdConsultaDataNota(1) Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.picTabs Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtnrNota Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtRecibo Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtBilhete Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.mskAnoFolha Then
			Exit Sub
		End If


		If Me.ActiveControl6 Is Me.txtMatriculaDiaria Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtDocumento Then
			Exit Sub
		End If


		If supValidaCampo(Me.mskDtLiquidacaoNota) = True Then

			' Only the fallback to locDtLiquidacao applies here; no year range follows.
			If supValidaData(Me.mskDtLiquidacaoNota, locData) = False Then

				Me.mskDtLiquidacaoNota.Text = locDtLiquidacao

			End If

		End If


	End Sub

	Private Sub mskDtLiquidacaoRecibo_Enter() Handles mskDtLiquidacaoRecibo.Enter

		'----------------------------------------------------------------------------------------
		' Coloca data liquidacao para data de comprovacao - 003
		If locAltera = 0 Then
			' Same liquidation prefill for the receipt tab.
			Me.mskDtLiquidacaoRecibo.Text = locDtLiquidacao
		End If

	End Sub

	Private Sub mskDtLiquidacaoRecibo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDtLiquidacaoRecibo.KeyDown

		'----------------------------------------------------------------------------------------
		' Abre calendario para a data de liquidacao
		If KeyCode = 113 Then '                 F2/Calendario
			' F2 opens the receipt-tab calendar at index 2.
			supVoltaCampo(cmdConsultaDataRecibo(2))
			cmdConsultaDataRecibo(2).Value = True
		End If


	End Sub

	Private Sub mskDtLiquidacaoRecibo_Leave() Handles mskDtLiquidacaoRecibo.Leave

		'----------------------------------------------------------------------------------------
		' Valida a Data de Liquidacao
		If Me.ActiveControl6 Is cmdConsultaDataRecibo(2) Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.picTabs Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtnrNota Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtRecibo Then
			Exit Sub
		End If


		If Me.ActiveControl6 Is Me.txtBilhete Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.mskAnoFolha Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtMatriculaDiaria Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtDocumento Then
			Exit Sub
		End If

		If supValidaCampo(Me.mskDtLiquidacaoRecibo) = True Then

			' Same fallback as the note liquidation date, with no range check.
			If supValidaData(Me.mskDtLiquidacaoRecibo, locData) = False Then

				Me.mskDtLiquidacaoRecibo.Text = locDtLiquidacao

			End If

		End If


	End Sub

	Private Sub mskDtSaidaBilhete_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDtSaidaBilhete.KeyDown

		'----------------------------------------------------------------------------------------
		' Abre calendario para a data de saida

		If KeyCode = 113 Then
			' F2 opens the ticket calendar at index 1.
			supVoltaCampo(cmdConsultaDataBilhete(1))
			cmdConsultaDataBilhete(1).Value = True
		End If

	End Sub

	Private Sub mskDtSaidaBilhete_Leave() Handles mskDtSaidaBilhete.Leave

		'----------------------------------------------------------------------------------------
		' Valida a Data de Saida
		If Me.ActiveControl6 Is cmdConsultaDataBilhete(1) Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.picTabs Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtnrNota Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtRecibo Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtBilhete Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.mskAnoFolha Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtMatriculaDiaria Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtDocumento Then
			Exit Sub
		End If

		If supValidaCampo(Me.mskDtSaidaBilhete) = True Then

			' Parses into locDataSaida, not locData, so the date held for the other fields is not
			' overwritten; nothing else is checked for the ticket departure date.
			If supValidaData(Me.mskDtSaidaBilhete, locDataSaida) = False Then

				Exit Sub

			End If

		End If

	End Sub

	Private Sub mskDtSaidaDiaria_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDtSaidaDiaria.KeyDown

		'----------------------------------------------------------------------------------------
		' Abre calendario para a data de saida

		If KeyCode = 113 Then
			' F2 opens the daily calendar at index 0.
			supVoltaCampo(cmdConsultaDataDiaria(0))
			cmdConsultaDataDiaria(0).Value = True
		End If

	End Sub

	Private Sub mskDtSaidaDiaria_Leave() Handles mskDtSaidaDiaria.Leave

		'----------------------------------------------------------------------------------------
		' Valida a Data de Saida
		If Me.ActiveControl6 Is cmdConsultaDataDiaria(0) Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.picTabs Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtnrNota Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtRecibo Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtBilhete Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.mskAnoFolha Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtMatriculaDiaria Then
			Exit Sub
		End If

		If Me.ActiveControl6 Is Me.txtDocumento Then
			Exit Sub
		End If

		If supValidaCampo(Me.mskDtSaidaDiaria) = True Then

			' Also parses into locDataSaida, which the emission comparison below reads.
			If supValidaData(Me.mskDtSaidaDiaria, locDataSaida) = False Then

				Exit Sub

			End If

		End If

		If Me.mskDtSaidaDiaria.Text <> "" Then
			' Same emission warning as the ticket emission date, based on locDataSaida; e.g.
			' departure 01/06 against emission 03/06 gives 2 and asks for confirmation.
			If VB6VariantMethods.DateDiff6("d", locDataSaida, Me.locdtEmissaoEmpenho, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then

				If supFMsgBox("Data do documento menor que Data de emissão, Confirma?", vbQuestion + vbYesNo, 0) = vbNo Then
					supVoltaCampo(Me.mskDtSaidaDiaria)

					Exit Sub
				End If

			End If
		End If

	End Sub

	Private Sub mskEmpenho_ButtonClick() Handles mskEmpenho.ButtonClick

		'----------------------------------------------------------------------------------------
		' Janela de consulta de numero de empenho

		glbTopCalendario = CInt(Me.mskEmpenho.Top + Me.Top + 1560)
		' The query window is placed from the field and form coordinates: the top adds the field's
		' Top, the form's Top and 1560, e.g. 600 + 1000 + 1560 = 3160; the left starts at the
		' field's right edge moved 700 to the left.
		glbLeftCalendario = CInt(Me.mskEmpenho.Left + Me.mskEmpenho.Width + Me.Left - 700)

		If glbLeftCalendario > Screen6.Height Then
			glbLeftCalendario = glbLeftCalendario - 2655
		End If

		' LocControle stays at -1 while the modal query is open and goes back to 0 once Show
		' returns, since Show(1, ...) blocks until that window closes.
		LocControle = -1

		CPGeral.frmParametroConsultaEmpenho.Show(1, Nothing)

		LocControle = 0

		' An empty glbItemSelect means nothing was chosen and the field keeps its text. A chosen
		' number is copied in and the global cleared, so a later query does not reuse it; the TAB
		' keystroke then moves focus on as if the user had tabbed out.
		If glbItemSelect <> "" Then
			Me.mskEmpenho.Text = glbItemSelect
			glbItemSelect = VB6VariantMethods.Null6

			' Move o cursor
			SendKeys("{TAB}", False)

		End If

	End Sub

	Private Sub mskEmpenho_KeyPress(ByRef KeyAscii As Short) Handles mskEmpenho.KeyPress
		' Typed double quotes and apostrophes are dropped by setting KeyAscii to 0, so neither
		' reaches the commitment number from the keyboard; text placed by the query button is not
		' filtered here.
		If VB6VariantMethods.Chr6(KeyAscii) = """" Then
			KeyAscii = 0
		End If
		If VB6VariantMethods.Chr6(KeyAscii) = "'" Then
			KeyAscii = 0
		End If
	End Sub
End Class
