' Removes a vacation-grant row from the schedule held in GlbProgramacaoFerias and shown in the
' trgDataFerias grid, and ends a suspension on an acquisition period in the database. Before a row
' goes, excluilinha checks it against the payroll reference date glbDtRef and any financial record
' (ficha) for it, may ask the user to confirm, and stores in locExcluiFicha and the
' locFlExcluiFicha flags what the record removal needs. It then shifts later rows up and shrinks
' GlbProgramacaoFerias and the parallel locConcessaoCalculada array together. It also recomputes
' the day balances from the four masked day-count fields. ExcluiDataSuspensaoPeriodo sends its
' UPDATE through supCreateRecordset to the company database.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrConcessaoFerias
	Inherits SUControlador

	''' <summary>
	''' Day counts typed by the user. When excluilinha recomputes balances, it adds the two Abono
	''' fields to the original entitlement and subtracts the two Perde fields. Val turns empty text
	''' into 0.
	''' </summary>
	Public WithEvents mskNrDiasAbonoAfast As SUControls.ISUMask
	Public WithEvents mskNrDiasAbonoAusencia As SUControls.ISUMask
	Public WithEvents mskNrDiasPerdeAfast As SUControls.ISUMask
	Public WithEvents mskNrDiasPerdeAusencia As SUControls.ISUMask

	''' <summary>
	''' Ends the suspension of one acquisition period: the suspension start date becomes the
	''' period's new end date, and both suspension dates are cleared. The row is matched on
	''' matricula, contract, period number and period start date together.
	''' </summary>
	Private Sub ExcluiDataSuspensaoPeriodo(ByVal pcdMatricula As Object, ByVal pSqContrato As Object, ByVal pNrPeriodo As Object, _
                                                     ByVal PdtInicioPeriodo As Object, ByVal PDtInicioSuspensao As Object)
		Dim NrSqlErr As Boolean

		glbSQL = "Update PeriodoAquisicao"
		' Dates go between # signs in month-first mm/dd/yyyy order, so Format6 must be given that
		' pattern here and in the WHERE clause.
		glbSQL = glbSQL & " Set DtFimPeriodo = #" & Format6(PDtInicioSuspensao, "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & ", DtInicioSuspensao = null"
		glbSQL = glbSQL & ", DtFimSuspensao = null"
		glbSQL = glbSQL & " where CdMatricula = " & pcdMatricula
		glbSQL = glbSQL & " AND SqContrato = " & pSqContrato
		glbSQL = glbSQL & " AND NrPeriodo = " & pNrPeriodo
		glbSQL = glbSQL & " AND DtInicioPeriodo = #" & Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "#"

		' NrSqlErr holds the negated result of supCreateRecordset, so a False return sets it True.
		NrSqlErr = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

	End Sub

	''' <summary>
	''' Removes the grid's current row from the schedule after checks that can refuse it. Reaching
	''' the end returns -1, the VB value of True. Each refusal uses Exit Function, which leaves the
	''' default 0 and removes nothing. When the user confirms removal of a financial record, its
	''' month, habilitation sequence and related flags are copied into locExcluiFicha at the same
	''' row index before the rows shift.
	''' </summary>
	Private Function excluilinha() As Short
		Dim PagamentoAnterior As Boolean
		Dim i As Short

		' True when the payment month comes before the reference month. DtPgtoFolha is used if it
		' holds a date, otherwise DtPagamento. Both sides are zero-padded yyyy/MM strings, which
		' sort in month order, so a payment earlier in the same month as glbDtRef gives False.
		PagamentoAnterior = CDate(CStr(IIf(IsDate(GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPgtoFolha), GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPgtoFolha, GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPagamento))).ToString("yyyy/MM") < CDate(glbDtRef).ToString("yyyy/MM")

		' Reset on every call so a previous row's decision does not carry over.
		locFlExcluiFicha = False
		locFlExcluiFichaVer = False

		'Verifica se na linha tem ficha
		If GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao <> "" And GlbProgramacaoFerias(trgDataFerias.RowIndex).InSituacaoConcessao.Value <> "F" _
           Then
			' Only rows with a concession start that are not in situation F are checked. The
			' record is looked up for the first day of the concession's start month: a concession
			' starting mid-month is checked as 01/mm/yyyy of that month.
			If VerificaFichaFinanceira(LoccdMatricula, mskSqContrato.Text, "01/" + Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao, "mm/yyyy", 0, 0), Val(mskNrPeriodo.Text)) Then

				'Se a data de inicio da concessão é menor que a data da folha não pode excluir.
				If Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao, "yyyy/mm/dd", 0, 0) < Format6(glbDtRef, "yyyy/mm/dd", 0, 0) Then
                       'Exibir mensagem se permite programar retroativo
                       If glfPermiteProgramacaoRetroativa = True And PagamentoAnterior = False Then
                           'Verifica se a concessão foi calculada
                           If locConcessaoCalculada(trgDataFerias.RowIndex) <> 0 Then
                               ' Confirmation is asked only when the concession is marked as
                               ' calculated. A Yes stores the concession month in mm/yyyy form.
                               If supFMsgBox("Funcionário COM Ficha Financeira de Férias. Confirma exclusão?", 36, 0) = vbYes Then
                                   locFlExcluiFicha = True
                                   locExcluiFicha(trgDataFerias.RowIndex).dtInicioConcessao = Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao, "mm/yyyy", 0, 0)
                                   locExcluiFicha(trgDataFerias.RowIndex).SqHabilitacaoFicha = GlbProgramacaoFerias(trgDataFerias.RowIndex).SqHabilitacaoFicha
                                   locExcluiFicha(trgDataFerias.RowIndex).inTemDoisPeriodos = GlbProgramacaoFerias(trgDataFerias.RowIndex).inTemDoisPeriodos

                                   ' FichaVer is set when the payroll payment date, the payment
                                   ' date or the concession start falls in the reference month.
                                   If Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPgtoFolha, "yyyy/mm", 0, 0) = Format6(glbDtRef, "yyyy/mm", 0, 0) _
                                   Or Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPagamento, "yyyy/mm", 0, 0) = Format6(glbDtRef, "yyyy/mm", 0, 0) _
                                   Or Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao, "yyyy/mm", 0, 0) = Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                                       locFlExcluiFichaVer = True
                                   End If
                               End If
                           End If
                       Else
                           ' Reached when retroactive programming is off or the payment month
                           ' already precedes the reference month; the row stays.
                           supSMsgBox("Data de início da concessão menor que a data da folha." + Chr(13) + Space(13) + "A alteração não é permitida.", 48)
                           Exit Function
                       End If

				ElseIf IsDate6(GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPgtoFolha) And GlbProgramacaoFerias(trgDataFerias.RowIndex).inAlterado = "" Then
					'Se a data de pagamento é menor que a data da folha não pode alterar.
					If Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPgtoFolha, "yyyy/mm/dd", 0, 0) < Format6(glbDtRef, "yyyy/mm/dd", 0, 0) Then
                           ' Only rows with a valid payroll payment date and an empty change mark
                           ' reach this branch. A payment date before the reference date blocks
                           ' removal.
                           supSMsgBox("A data de pagamento é menor que a data da folha." + Chr(13) + Space(13) + "Alteração não é permitida.", 48)
						Exit Function
					End If
					' Further checks run only if BuscaValorFicha returns a value above zero for
					' this concession start and period.
					If BuscaValorFicha("B", "VI", LoccdMatricula, mskSqContrato.Text, GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao, 3, Val(mskNrPeriodo.Text), 2100, " ") > 0 Then
						If (IsDate6(GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPgtoFolha)) Then
							glbParametro = GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPgtoFolha
						Else
							glbParametro = GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao
						End If
						' Removal stops when VerificaDataMovimentoFolha and then
						' VerificaCalculoFechado both return True for the chosen date.
						If VerificaDataMovimentoFolha(glbParametro, glbParametro) Then
							If VerificaCalculoFechado(-1, 9) Then Exit Function
						End If
						'Verifica se a concessão foi calculada
						If locConcessaoCalculada(trgDataFerias.RowIndex) <> 0 Then
							' In this branch a No answer stops the removal. The payment month is
							' also stored, as yyyy/mm.
							If supFMsgBox("Funcionário COM Ficha Financeira de Férias. Confirma exclusão?", 36, 0) <> vbYes Then Exit Function
							locFlExcluiFicha = True
							locExcluiFicha(trgDataFerias.RowIndex).dtInicioConcessao = Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao, "mm/yyyy", 0, 0)
							locExcluiFicha(trgDataFerias.RowIndex).DtPagamento = Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPgtoFolha, "yyyy/mm", 0, 0)
							locExcluiFicha(trgDataFerias.RowIndex).SqHabilitacaoFicha = GlbProgramacaoFerias(trgDataFerias.RowIndex).SqHabilitacaoFicha
							locExcluiFicha(trgDataFerias.RowIndex).inTemDoisPeriodos = GlbProgramacaoFerias(trgDataFerias.RowIndex).inTemDoisPeriodos

							If Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPgtoFolha, "yyyy/mm", 0, 0) = Format6(glbDtRef, "yyyy/mm", 0, 0) _
                               Or Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPagamento, "yyyy/mm", 0, 0) = Format6(glbDtRef, "yyyy/mm", 0, 0) _
                               Or Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao, "yyyy/mm", 0, 0) = Format6(glbDtRef, "yyyy/mm", 0, 0) Then
								locFlExcluiFichaVer = True
							End If
						End If
					End If
				Else
					' Remaining case: the date checked is DtPgtoFolha when it is a valid date,
					' otherwise the concession start.
					If (IsDate6(GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPgtoFolha)) Then
						glbParametro = GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPgtoFolha
					Else
						glbParametro = GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao
					End If
					If BuscaValorFicha("B", "VI", LoccdMatricula, mskSqContrato.Text, glbParametro, 3, Val(mskNrPeriodo.Text), 2100, " ") > 0 Then
						If VerificaDataMovimentoFolha(glbParametro, glbParametro) Then
							If VerificaCalculoFechado(-1, 9) Then Exit Function
						End If
						'Verifica se a concessão foi calculada
						If locConcessaoCalculada(trgDataFerias.RowIndex) <> 0 Then
							If supFMsgBox("Funcionário COM Ficha Financeira de Férias. Confirma exclusão?", 36, 0) <> vbYes Then Exit Function
							locFlExcluiFicha = True
							locExcluiFicha(trgDataFerias.RowIndex).dtInicioConcessao = Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao, "mm/yyyy", 0, 0)
							locExcluiFicha(trgDataFerias.RowIndex).DtPagamento = Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPgtoFolha, "yyyy/mm", 0, 0)
							locExcluiFicha(trgDataFerias.RowIndex).SqHabilitacaoFicha = GlbProgramacaoFerias(trgDataFerias.RowIndex).SqHabilitacaoFicha
							If Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPgtoFolha, "yyyy/mm", 0, 0) = Format6(glbDtRef, "yyyy/mm", 0, 0) _
                               Or Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPagamento, "yyyy/mm", 0, 0) = Format6(glbDtRef, "yyyy/mm", 0, 0) _
                               Or Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao, "yyyy/mm", 0, 0) = Format6(glbDtRef, "yyyy/mm", 0, 0) Then
								locFlExcluiFichaVer = True
							End If
						End If
					End If
				End If
			End If
		End If
		' Rows run from array index 1, so index 0 is never removed.
		If trgDataFerias.RowIndex > 0 Then
			'exclui linha
			If GlbProgramacaoFerias(trgDataFerias.RowIndex).inAlterado = "C" Then
				' For a row marked C, the matching LocPeriodosAnt entry is flagged and takes this
				' row's advance-payment setting before the shift overwrites this index.
				LocPeriodosAnt(trgDataFerias.RowIndex).campo5 = True
				LocPeriodosAnt(trgDataFerias.RowIndex).campo6 = GlbProgramacaoFerias(trgDataFerias.RowIndex).inPagarComoAdto
			End If
			' Copies each later row one place up, field by field, over the removed row; the last
			' row stays duplicated until the arrays shrink. Example: with Rows = 4, removing row 2
			' copies 3 into 2 and 4 into 3, leaving 4 to be dropped.
			For i = trgDataFerias.RowIndex + 1 To trgDataFerias.Rows
				GlbProgramacaoFerias(i - 1).dtInicioConcessao = GlbProgramacaoFerias(i).dtInicioConcessao
				GlbProgramacaoFerias(i - 1).DtFimConcessao = GlbProgramacaoFerias(i).DtFimConcessao
				GlbProgramacaoFerias(i - 1).NrDiasFeriasConcedidas = GlbProgramacaoFerias(i).NrDiasFeriasConcedidas
				GlbProgramacaoFerias(i - 1).NrDiasAbonoConcedidas = GlbProgramacaoFerias(i).NrDiasAbonoConcedidas
				GlbProgramacaoFerias(i - 1).InTipoConcessao.Value = GlbProgramacaoFerias(i).InTipoConcessao.Value
				GlbProgramacaoFerias(i - 1).DtPagamento = GlbProgramacaoFerias(i).DtPagamento
				GlbProgramacaoFerias(i - 1).SqHabilitacaoFicha = GlbProgramacaoFerias(i).SqHabilitacaoFicha
				GlbProgramacaoFerias(i - 1).CdTipoMedia = GlbProgramacaoFerias(i).CdTipoMedia
				GlbProgramacaoFerias(i - 1).inPagarComoAdto = GlbProgramacaoFerias(i).inPagarComoAdto
				GlbProgramacaoFerias(i - 1).inPagaAdtoAnalitico = GlbProgramacaoFerias(i).inPagaAdtoAnalitico
				GlbProgramacaoFerias(i - 1).InPagtoFolha = GlbProgramacaoFerias(i).InPagtoFolha
				GlbProgramacaoFerias(i - 1).DtPgtoFolha = GlbProgramacaoFerias(i).DtPgtoFolha
				GlbProgramacaoFerias(i - 1).inPgtoFerias.Value = GlbProgramacaoFerias(i).inPgtoFerias.Value
				GlbProgramacaoFerias(i - 1).inPgtoAbono.Value = GlbProgramacaoFerias(i).inPgtoAbono.Value
				GlbProgramacaoFerias(i - 1).inPgtoAbonoAnt.Value = GlbProgramacaoFerias(i).inPgtoAbonoAnt.Value
				GlbProgramacaoFerias(i - 1).inPgtoMediaFerias.Value = GlbProgramacaoFerias(i).inPgtoMediaFerias.Value
				GlbProgramacaoFerias(i - 1).inPagtoFeriasDobro = GlbProgramacaoFerias(i).inPagtoFeriasDobro
				GlbProgramacaoFerias(i - 1).inPgto13Salario.Value = GlbProgramacaoFerias(i).inPgto13Salario.Value
				GlbProgramacaoFerias(i - 1).inPgtoSalarioMesFerias.Value = GlbProgramacaoFerias(i).inPgtoSalarioMesFerias.Value
				GlbProgramacaoFerias(i - 1).VlPercTercoFerias = GlbProgramacaoFerias(i).VlPercTercoFerias
				GlbProgramacaoFerias(i - 1).vlPercTercoAbono = GlbProgramacaoFerias(i).vlPercTercoAbono
				GlbProgramacaoFerias(i - 1).vlPercTercoMedia = GlbProgramacaoFerias(i).vlPercTercoMedia
				GlbProgramacaoFerias(i - 1).VlPerc13Salario = GlbProgramacaoFerias(i).VlPerc13Salario
				GlbProgramacaoFerias(i - 1).cdTipoFerias = GlbProgramacaoFerias(i).cdTipoFerias
				GlbProgramacaoFerias(i - 1).InTransicaoVerbas = GlbProgramacaoFerias(i).InTransicaoVerbas
				GlbProgramacaoFerias(i - 1).InSituacaoConcessao.Value = GlbProgramacaoFerias(i).InSituacaoConcessao.Value
				GlbProgramacaoFerias(i - 1).inFeriasProporcional = GlbProgramacaoFerias(i).inFeriasProporcional
				GlbProgramacaoFerias(i - 1).inMediaProporcional = GlbProgramacaoFerias(i).inMediaProporcional
                   GlbProgramacaoFerias(i - 1).inPgtoMediaAbono = GlbProgramacaoFerias(i).inPgtoMediaAbono
                   GlbProgramacaoFerias(i - 1).inColetivo = GlbProgramacaoFerias(i).inColetivo
                   GlbProgramacaoFerias(i - 1).inPgtoLiquido = GlbProgramacaoFerias(i).inPgtoLiquido
                   GlbProgramacaoFerias(i - 1).dsObservacoes = GlbProgramacaoFerias(i).dsObservacoes

				' Moved in step with the schedule so each row keeps its calculated status.
				locConcessaoCalculada(i - 1) = locConcessaoCalculada(i)
			Next i
			' If the upper bound is above 1 before the shrink, the balances are recomputed here.
			' If it was 1, the check after the shrink does it instead, so every removal recomputes
			' them.
			If UBound6(GlbProgramacaoFerias, 1) > 1 Then
				' Both variables get the same value. Example: original 30, mskNrDiasPerdeAfast 5,
				' mskNrDiasAbonoAusencia 2, others empty gives 30 - 5 - 0 + 0 + 2 = 27.
				locNrDiasSaldoDireitoReal = Val(locNrDiasFeriasDireitoReal_Ori) - Val(mskNrDiasPerdeAfast.Text) - Val(mskNrDiasPerdeAusencia.Text) + Val(mskNrDiasAbonoAfast.Text) + Val(mskNrDiasAbonoAusencia.Text)
				locNrDiasFeriasDireitoReal = Val(locNrDiasFeriasDireitoReal_Ori) + Val(mskNrDiasAbonoAusencia.Text) + Val(mskNrDiasAbonoAfast.Text) - Val(mskNrDiasPerdeAfast.Text) - Val(mskNrDiasPerdeAusencia.Text)
			End If
			' Drops the duplicated last entry. Both arrays lose one element together so their
			' indices keep matching.
			RedimPreserve6(GlbProgramacaoFerias, 0, UBound6(GlbProgramacaoFerias, 1) - 1)
			ReDim Preserve locConcessaoCalculada(0 To UBound6(locConcessaoCalculada, 1) - 1)
			' When no rows remain, the balances are reset and IncluiNovaLinha starts a new row, so
			' the grid is not left empty.
			If UBound6(GlbProgramacaoFerias, 1) = 0 Then
				locNrDiasSaldoDireitoReal = Val(locNrDiasFeriasDireitoReal_Ori) - Val(mskNrDiasPerdeAfast.Text) - Val(mskNrDiasPerdeAusencia.Text) + Val(mskNrDiasAbonoAfast.Text) + Val(mskNrDiasAbonoAusencia.Text)
				locNrDiasFeriasDireitoReal = Val(locNrDiasFeriasDireitoReal_Ori) + Val(mskNrDiasAbonoAusencia.Text) + Val(mskNrDiasAbonoAfast.Text) - Val(mskNrDiasPerdeAfast.Text) - Val(mskNrDiasPerdeAusencia.Text)
				IncluiNovaLinha()
			End If
			' The row count follows the array's upper bound because rows start at index 1.
			trgDataFerias.Rows = UBound6(GlbProgramacaoFerias, 1)
			trgDataFerias.Refresh(0)
		End If

		' Set, with -1 returned, even when RowIndex was 0 and nothing was removed.
		LocExcluido = True
		excluilinha = -1
	End Function

   End Class
