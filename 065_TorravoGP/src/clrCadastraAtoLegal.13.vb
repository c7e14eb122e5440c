' Validates the year, start-date and end-date fields of a legal-act movement form as each field is
' left, and fills related fields and module-level state from database lookups and date arithmetic.
' Leaving the start date reloads the document data of a matching stored movement when the date has
' changed, and records the loaded date in glfDtInicio. Leaving the end date relies on the start
' date already being filled. It computes day and month counts, checks for overlapping movements
' with a different INSS counting rule, and builds the period summary shown in lblApuracao.
Option Strict Off
Option Explicit On
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrCadastraAtoLegal
	Inherits SULibrary.SUControlador
	
	''' <summary>
	''' Runs when the year field is left; the check is skipped when focus is moving to the
	''' specific-query button, so that lookup can open without a validation message.
	''' </summary>
	Sub mskDtAnoDoctoLegal_Leave()
		Try
			If Form.ActiveControl6 Is CmdBotaoConsultaEspecifica Then
				Exit Sub
			End If
			
			If Not supValidaCampo(mskDtAnoDoctoLegal) Then
				Exit Sub
			End If
			
			' Val of a blank field gives 0, so an empty year is accepted without any message.
			If Val(mskDtAnoDoctoLegal.Text) = 0 Then Exit Sub
			If Val(mskDtAnoDoctoLegal.Text) < 1753 Then
				supSMsgBox("Ano não pode ser menor que 1753 (" & mskDtAnoDoctoLegal.Text & ").", vbExclamation + vbOKOnly)
				supVoltaCampo(mskDtAnoDoctoLegal)
				Exit Sub
			End If
			
			Select Case Val(txtNrDocto.Text)
			End Select
		Catch ex As Exception
			' Any exception is passed to supTrataErro, so the handler never lets an error escape
			' to the form.
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Runs when the end date is left. An empty end date marks an open-ended period; otherwise the
	''' period is validated and its counts and summary label are computed from both dates.
	''' </summary>
	Sub mskDtFinalValidade_Leave()
		Dim glbconsAtoLegal As DAORecordset
		
		Try
			If Not supValidaCampo(mskDtFinalValidade) Then
				Exit Sub
			End If
			
			' Open-ended case: occurrences become 999, days are cleared and the summary label is
			' emptied, and the empty date is kept in glfDtFimAnt.
			If mskDtFinalValidade.Text = "" Then
				msknrOcor.Text = "999"
				glfNrOcor = 999
				msknrDias.Clear()
				glfNrDias = 0
				glfDtFimAnt = mskDtFinalValidade.Text
				lblApuracao.Caption = ""
				Exit Sub
			End If
			
			' Nothing below runs unless both dates are filled; with a blank start date the end
			' date is left unchecked.
			If mskDtInicioValidade.Text <> "" And mskDtFinalValidade.Text <> "" Then
				If Not IsDate6(mskDtFinalValidade.Text) Then
					supSMsgBox("Data final inválida.", vbExclamation + vbOKOnly)
					supVoltaCampo(mskDtFinalValidade)
					Exit Sub
				Else
					If CDate6(mskDtFinalValidade.Text) < CDate6(mskDtInicioValidade.Text) Then
						supSMsgBox("Data final não deve ser menor do que a data de início.", vbExclamation + vbOKOnly)
						supVoltaCampo(mskDtFinalValidade)
						Exit Sub
					End If
				End If
				
				If IsDate6(mskDtFinalValidade.Text) Then
					' DateDiff "m" counts month boundaries crossed, and the "d" count gets +1 to
					' include both ends; 01/01/2020 to 31/03/2020 gives 2 months and 90 + 1 = 91
					' days.
					x = Int(DateDiff6("m", mskDtInicioValidade.Text, mskDtFinalValidade.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
					glfConta = Val(DateDiff6("d", mskDtInicioValidade.Text, mskDtFinalValidade.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)) + 1
					' Only the month count is tested against the limit; the day total appears in
					' the message for information.
					If Val(x) > 999 Then
						supSMsgBox("Data fim do movimento está limitada, não podendo ser maior que 999 meses ou 30.434 dias(" & x & " meses, " & Format6(glfConta, "##,##0", 0, 0) & " dias).", vbExclamation + vbOKOnly)
						supVoltaCampo(mskDtFinalValidade)
						Exit Sub
					End If
					
					' The overlap check runs only when an efetividade type is set. The query
					' returns the most recent movement of the same registration and contract that
					' has a different INSS counting flag and a different start date. That movement
					' must start inside the new period, end inside it, be open-ended and start on
					' or before the new end, or end after the new end while starting on or before
					' it.
					If Val(mskcdTipoEfetividade.Text) > 0 Then
						If Not supCreateRecordset(String.Format("SELECT TOP 1 " & vbNewLine &
							"                            " & vbTab & "inApuracaoINSS" & vbNewLine &
							"                            " & vbTab & ",dtInicioValidade" & vbNewLine &
							"                            " & vbTab & ",dtFinalValidade" & vbNewLine &
							"                            FROM MovimentoAtoLegal" & vbNewLine &
							"                            WHERE cdMatricula = {0}" & vbNewLine &
							"                            " & vbTab & "AND sqContrato = {1}" & vbNewLine &
							"                            " & vbTab & "AND CdTipoEfetividade > 0" & vbNewLine &
							"                            " & vbTab & "AND inApuracaoINSS <> {2}" & vbNewLine &
							"                            " & vbTab & "AND (MovimentoAtoLegal.DtInicioValidade <> '{3}')" & vbNewLine &
							"                            " & vbTab & "AND ((MovimentoAtoLegal.DtInicioValidade BETWEEN '{4}' AND '{5}')" & vbNewLine &
							"                            " & vbTab & vbTab & "OR (MovimentoAtoLegal.DtFinalValidade BETWEEN '{6}' AND '{7}')" & vbNewLine &
							"                            " & vbTab & vbTab & "OR (MovimentoAtoLegal.DtFinalValidade IS NULL AND MovimentoAtoLegal.DtInicioValidade <= '{8}')" & vbNewLine &
							"                            " & vbTab & vbTab & "OR (MovimentoAtoLegal.DtFinalValidade > '{9}' AND MovimentoAtoLegal.DtInicioValidade <= '{10}'))" & vbNewLine &
							"                            ORDER BY dtInicioValidade DESC",
							GlbCdMatriculaAtoL,
							GlbSqContratoAtoL,
							Val(chkPadraoINSS.Checked),
							Format6(mskDtInicioValidade.Text, "mm/dd/yyyy", 0, 0),
							Format6(mskDtInicioValidade.Text, "mm/dd/yyyy", 0, 0),
							Format6(mskDtFinalValidade.Text, "mm/dd/yyyy", 0, 0),
							Format6(mskDtInicioValidade.Text, "mm/dd/yyyy", 0, 0),
							Format6(mskDtFinalValidade.Text, "mm/dd/yyyy", 0, 0),
							Format6(mskDtFinalValidade.Text, "mm/dd/yyyy", 0, 0),
							Format6(mskDtFinalValidade.Text, "mm/dd/yyyy", 0, 0),
							Format6(mskDtFinalValidade.Text, "mm/dd/yyyy", 0, 0)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpConexaoLeitura, glbPlataforma, glbconsAtoLegal) Then
							' If the query cannot be opened, the handler stops before any counts
							' or label are updated.
							Exit Sub
						End If
						Try
							With glbconsAtoLegal
								If Not .EOF Then
									' A conflict only triggers a warning; focus is not returned
									' and the counts below are still calculated.
									supSMsgBox("Existe período (" & Format6(.item("dtInicioValidade").Value, "dd/mm/yyyy", 0, 0) & If(IsDate6(.item("DtFinalValidade").Value), " a " & Format6(.item("DtFinalValidade").Value, "dd/mm/yyyy", 0, 0), " ") & ") em conflito no movimento com Tipo de Efetividade com critério de apuração de dias diferentes.", vbExclamation + vbOKOnly)
								End If
							End With
						Finally
							' The Finally block closes the recordset even if building the message
							' fails.
							glbconsAtoLegal.Close()
						End Try
					End If
					
				End If
				' Records the last accepted end date for the other handlers of the form.
				glfDtFimAnt = mskDtFinalValidade.Text
				
				If IsDate6(mskDtFinalValidade.Text) Then
					' Without the INSS rule, days and occurrences are plain inclusive calendar
					' counts; with it, they are set in the branch below.
					If Not chkPadraoINSS.Checked Then
						'Calcula qtdade de dias porque nrDias <> do padrão INSS
						msknrDias.Text = Val(DateDiff6("d", mskDtInicioValidade.Text, mskDtFinalValidade.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)) + 1
						msknrOcor.Text = Int(DateDiff6("m", mskDtInicioValidade.Text, mskDtFinalValidade.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
						glfNrDias = Val(msknrDias.Text)
						glfNrOcor = Val(msknrOcor.Text)
					End If
				Else
					msknrOcor.Text = "999"
					glfNrOcor = 999
					msknrDias.Clear()
					glfNrDias = 0
				End If
				
				lblApuracao.Caption = ""
				If IsDate6(mskDtFinalValidade.Text) Then
					If Not chkPadraoINSS.Checked Then
						' The extra results are read through successive supRetiraRetorno calls
						' assigned in fixed order (running days, years, months), so reordering
						' these lines would put values into the wrong fields.
						glbItemSelect = RetornaDiasCorridosAL(mskDtInicioValidade.Text, mskDtFinalValidade.Text, 0)
						glfDiasCorridosAP = supRetiraRetorno
						glfAnosAp = supRetiraRetorno
						glfMesesAP = supRetiraRetorno
						glfDiasAP = glbItemSelect
					Else
						' INSS branch: the first extra result goes to glbSQL and the second
						' becomes the day count. The occurrence count is recalculated from the
						' month difference.
						glbItemSelect = RetornaDataFimINSSAL(mskDtInicioValidade.Text, mskDtFinalValidade.Text, CInt(Val(msknrDias.Text)), "nrDias")
						glbSQL = supRetiraRetorno
						msknrDias.Text = supRetiraRetorno
						glfNrDias = Val(msknrDias.Text)
						msknrOcor.Text = Int(DateDiff6("m", mskDtInicioValidade.Text, mskDtFinalValidade.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
						glfNrOcor = Val(msknrOcor.Text)
						glfDiasCorridosAP = Val(msknrDias.Text)
						glfAnosAp = supRetiraRetorno
						glfMesesAP = supRetiraRetorno
						glfDiasAP = glbItemSelect
					End If
					' The label starts with the running-day total. The years, months and remaining
					' days follow in one bracket, for example "400 Dias (2 Anos, 1 Mês e 5 Dias)".
					lblApuracao.Caption = Format6(glfDiasCorridosAP, "##,##0", 0, 0) & If(glfDiasCorridosAP > 1, " Dias ", " Dia ")
					If glfAnosAp > 0 Then
						lblApuracao.Caption = lblApuracao.Caption & "(" & Format6(glfAnosAp, "#0", 0, 0) & " Anos"
					End If
					If glfMesesAP > 0 Then
						' The bracket is opened by whichever part comes first, and later parts get
						' a separator instead.
						If InStr(lblApuracao.Caption, "(") = 0 Then
							lblApuracao.Caption = lblApuracao.Caption & "("
						Else
							lblApuracao.Caption = lblApuracao.Caption & ", "
						End If
						lblApuracao.Caption = lblApuracao.Caption & Format6(glfMesesAP, "#0", 0, 0)
						If glfMesesAP > 1 Then
							lblApuracao.Caption = lblApuracao.Caption & " Meses"
						Else
							lblApuracao.Caption = lblApuracao.Caption & " Mês"
						End If
					End If
					' Remaining days are shown only when they differ from the total, so a period
					' shorter than a month shows no bracket.
					If glfDiasAP > 0 And glfDiasCorridosAP <> glfDiasAP Then
						If InStr(lblApuracao.Caption, "(") = 0 Then
							lblApuracao.Caption = lblApuracao.Caption & "("
						Else
							lblApuracao.Caption = lblApuracao.Caption & " e "
						End If
						lblApuracao.Caption = lblApuracao.Caption & Format6(glfDiasAP, "#0", 0, 0)
						If glfDiasAP > 1 Then
							lblApuracao.Caption = lblApuracao.Caption & " Dias"
						Else
							lblApuracao.Caption = lblApuracao.Caption & " Dia"
						End If
					End If
					' The bracket is closed only if some part opened it.
					If InStr(lblApuracao.Caption, "(") <> 0 Then
						lblApuracao.Caption = lblApuracao.Caption & ")"
					End If
				Else
					lblApuracao.Caption = ""
				End If
			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Runs when the start date is left. A changed date reloads the document data of the matching
	''' stored movement, and a missing document year defaults to the year of the start date.
	''' </summary>
	Sub mskDtInicioValidade_Leave()
		Dim glbconsAtoLegal As DAORecordset
		
		Try
			' Leaving toward the movement-type lookup button skips validation so the lookup can
			' open.
			If Form.ActiveControl6 Is cmdConsultaTipoMovEspec Then
				Exit Sub
			End If
			
			If Not supValidaCampo(mskDtInicioValidade) Then
				Exit Sub
			End If
			
			If Not supCampoPreenchido(mskDtInicioValidade) Then
				Exit Sub
			End If
			
			If mskDtInicioValidade.Text <> "" Then
				If Not IsDate6(mskDtInicioValidade.Text) Then
					supSMsgBox("Data de início inválida.", vbExclamation + vbOKOnly)
					supVoltaCampo(mskDtInicioValidade)
					Exit Sub
				End If
				
				If Not supValidaData(mskDtInicioValidade, 0) Then Exit Sub
				'Repopula os campos caso a data tenha sido mexida...
				If CStr(glfDtInicio) <> mskDtInicioValidade.Text Then
					If Not fraPessoa.Visible Then
						mskcdTipoDoctoLegal.Clear()
						lblDsTipoDocumentoLegal.Caption = ""
						mskDtFinalValidade.Clear()
						mskDtAnoDoctoLegal.Clear()
						txtNrDocto.Clear()
					End If
					Dim sql As String
					' In "TB" mode the lookup reads table-level movements by key, with embedded
					' double quotes doubled; otherwise it reads the contract movements. In both
					' cases the highest SqMovimento wins.
					If glfInProcesso = "TB" Then
						sql = "Select top 1 * from MovimentoAtoLegalTabela"
						sql = sql & " where cdChave =""" & Replace(glbChaveAtoL, """", """""") & """"
						sql = sql & " and cdTabela =" & GlbCdMatriculaAtoL
						sql = sql & " and cdTipoMovimentoAto = " & Val(mskcdTipoMovimentoAto.Text)
						If Val(mskcdTipoEfetividade.Text) > 0 Then
							sql = sql & " and cdTipoEfetividade = " & Val(mskcdTipoEfetividade.Text)
						End If
						If IsDate6(mskDtInicioValidade.Text) Then
							sql = sql & " and dtInicioValidade = '" & Format6(mskDtInicioValidade.Text, "mm/dd/yyyy", 0, 0) & "'"
						End If
						If Val(msknrSequencia.Text) > 0 Then
							sql = sql & " and SqMovimento =" & Val(msknrSequencia.Text)
						End If
						sql = sql & " order by SqMovimento DESC"
					Else
						sql = "Select top 1 * from MovimentoAtoLegal"
						sql = sql & " where cdMatricula =" & GlbCdMatriculaAtoL
						sql = sql & " and sqContrato =" & GlbSqContratoAtoL
						sql = sql & " and cdTipoMovimentoAto = " & Val(mskcdTipoMovimentoAto.Text)
						If Val(mskcdTipoEfetividade.Text) > 0 Then
							sql = sql & " and cdTipoEfetividade = " & Val(mskcdTipoEfetividade.Text)
						End If
						If IsDate6(mskDtInicioValidade.Text) Then
							sql = sql & " and dtInicioValidade = '" & Format6(mskDtInicioValidade.Text, "mm/dd/yyyy", 0, 0) & "'"
						End If
						If Val(msknrSequencia.Text) > 0 Then
							sql = sql & " and SqMovimento = " & Val(msknrSequencia.Text)
						End If
						sql = sql & " order by SqMovimento DESC"
					End If
					If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpConexaoLeitura, glbPlataforma, glbconsAtoLegal) Then
						Exit Sub
					End If
					Try
						With glbconsAtoLegal
							If Not .EOF Then
								' glfDtInicio changes only when a record is found, so with no
								' match the same date is queried again on the next leave.
								glfDtInicio = .item("dtInicioValidade").Value
								mskcdTipoDoctoLegal.Text = .item("cdTipoDocumentoLegal").Value
								lblDsTipoDocumentoLegal.Caption = BuscaDescricao("TipoDocumentoLegal", mskcdTipoDoctoLegal.Text, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")
								glfTpDocto = mskcdTipoDoctoLegal.Text
								mskDtAnoDoctoLegal.Text = .item("dtAnoDocumentoLegal").Value
								mskcdAtoPessoal.Text = CStr(.item("cdAtoPessoal").Value)
								mskcdAtoPessoal.Description = BuscaDescricao("AtoPessoal", .item("cdAtoPessoal").Value, "CdAtoPessoal", "DsAtoPessoal", "")
								glfNrDocto = .item("nrDocumentoLegal").Value
								' Both branches strip the mask from the stored number. With a
								' mask, the lotação code returned in glfRetorno is zero-padded to
								' the lotação mask and its name is looked up.
								If Not glfUsaMascara Then
									txtNrDocto.Text = TiraMascaraAto(glfNrDocto, glfRetorno)
								Else
									txtNrDocto.Text = TiraMascaraAto(glfNrDocto, glfRetorno)
									txtcdLotacao.Text = glfRetorno
									txtcdLotacao.Text = supCompletaMascara(txtcdLotacao.Text, glfMascaraLotacao, "0")
									lblnmLotacao.Caption = LeituraLotacao(txtcdLotacao.Text, CStr(glbcdOrganogramaPrincipal))
								End If
							End If
						End With
					Finally
						glbconsAtoLegal.Close()
					End Try
				End If
			End If
			
			
			' A blank or zero document year takes the year of a valid start date.
			If IsDate6(mskDtInicioValidade.Text) AndAlso Val(mskDtAnoDoctoLegal.Text) = 0 Then
				mskDtAnoDoctoLegal.Text = Year(mskDtInicioValidade.Text)
			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
End Class
