' Prints the event-occurrence report for the screen's filters. The button handler first checks the
' date ranges, the selected-event grid and the option combinations. It then builds one SQL query
' over EventoFuncional and its event, occurrence and person tables, either for people with no
' employee record or for employees with their lotação. When the employee selection needs another
' month or cedência/função criteria, a temporary work table is created, its name is swapped into
' the query, and the name is passed to the deletion routine in Finally. SnpRelato is then read
' once and printed either as person blocks with their events or as event/occurrence/level breaks
' with people beneath, followed by optional texts and the chosen options; the "previous" variables
' decide when a header or detail line repeats.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports GP.Comum
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUTabela


Partial Public Class clrImprimeEvento
	Inherits SULibrary.SUControlador

	''' <summary>
	''' Each validation failure shows a message and leaves with Exit Sub; because that exit is
	''' inside the Try, the Finally block still runs, restoring the mouse pointer and closing
	''' SnpRelato if it was opened.
	''' </summary>
	Public Sub sbbButtonBar_Imprime()
		Dim ctr As Short
		Dim ctr2 As Short
		' Holds the cdPessoa of the last person line printed, not a line count; setting it to 0
		' forces the next record to print its person line.
		Dim LinhaCorrente As Double
		Dim MatriculaAnterior As String
		Dim ContratoAnterior As Short
		Dim SqlInternaSelecao As String
		Dim ctrlLinha As Short
		' Holds the current person's matricula as a number, or 0 when the row has none; the detail
		' loop compares it with each row to decide whether an exact repeat may be skipped.
		Dim DtRefComparacao As Double
		' Uses VB's -1 for yes and 0 for no, so the later plain If ImprimeRef test works.
		Dim ImprimeRef As Short
		Dim SelectEtapa As Object

		Try
			' Each run starts with only index 0, so the text section at the end runs only if this
			' run added entries beyond it.
			ReDim loccdTexto(0)

			If chkImprimeTexto.Value = 1 Then
				Call MaiorTexto()
			End If
			If mskDtNasctoDe.Text <> "" And mskDtNasctoAte.Text <> "" Then
				If CDate6(mskDtNasctoDe.FormattedText) > CDate6(mskDtNasctoAte.FormattedText) Then
					Call supSMsgBox("Data de Nascimento inicial maior do que a final", vbExclamation)
					Exit Sub
				End If
			End If

			If chkCicloVencido.Value = 1 Then
				If mskdtCicloDe.Text = "" Then
					Call supSMsgBox("Data Período Vencimento inicial requerida", vbExclamation)
					Exit Sub
				Else
					If mskdtCicloAte.Text <> "" Then
						' Comparing yyyymmdd strings matches date order, e.g. "20221231" <
						' "20230115".
						If Format6(mskdtCicloDe.FormattedText, "yyyymmdd", 0, 0) > Format6(mskdtCicloAte.FormattedText, "yyyymmdd", 0, 0) Then
							Call supSMsgBox("Data Período Vencimento inicial maior que final", vbExclamation)
							Exit Sub
						End If
					End If
				End If
			End If

			' Observations are printed inside the level-mode detail loop only, so other print
			' levels are refused here.
			If chkMostraObs.Value = 1 And optImprNivel.Value = False Then
				Call supSMsgBox("Impressão de Observação só é possível se Nível de impressão for por Nível", vbExclamation)
				Exit Sub
			End If

			If optEventoSelecionado.Value = True Then
				' A grid with one row whose code is empty or zero counts as nothing entered; with
				' more rows, blank rows are just skipped by the Val > 0 test below.
				If UBound6(locEvento, 1) = 1 And Val(locEvento(1).campo1) = 0 Then
					Call supSMsgBox("Este campo tem conteúdo obrigatório.")
					TrgEvento.RowIndex = 1
					TrgEvento.ColumnIndex = 1
					Exit Sub
				Else
					For ctr = 1 To UBound6(locEvento, 1)
						If Val(locEvento(ctr).campo1) > 0 Then

							' supRetiraRetorno is read twice after ProcuraEvento: the first value
							' goes to campo2 and the next to locNatureza. When the first value is
							' empty, the nature check is skipped.
							glbItemSelect = ProcuraEvento(CShort(locEvento(ctr).campo1))
							locEvento(ctr).campo2 = supRetiraRetorno
							If locEvento(ctr).campo2 <> "" Then
								locNatureza.Value = supRetiraRetorno
								' A "C" (contractual) event is refused when only personal events
								' are chosen, and a "P" event when only contractual ones are
								' chosen.
								If optNatTodos.Value = False Then
									If optNatPessoal.Value = True And locNatureza.Value = "C" Then
										Call supSMsgBox("Este Evento é Contratual!", vbExclamation)
										TrgEvento.RowIndex = ctr
										TrgEvento.ColumnIndex = 1
										Exit Sub
									ElseIf optNatContratual.Value = True And locNatureza.Value = "P" Then
										Call supSMsgBox("Este Evento é Pessoal!", vbExclamation)
										TrgEvento.RowIndex = ctr
										TrgEvento.ColumnIndex = 1
										Exit Sub
									End If
								End If
							End If

							' With the expired-cycle filter, the event must have an occurrence
							' with cycle control, checked with occurrence 0. If the row names an
							' occurrence, that occurrence must have one too.
							If chkCicloVencido.Value = 1 Then
								If Not Tem_Ciclo(Val(locEvento(ctr).campo1), 0) Then
									TrgEvento.RowIndex = ctr
									TrgEvento.ColumnIndex = 1
									Call supSMsgBox("Este evento não dispõe de nenhuma ocorrência com controle de ciclo!", vbExclamation)
									Exit Sub
								Else
									If locEvento(ctr).campo3 <> "" Then
										If Not Tem_Ciclo(Val(locEvento(ctr).campo1), Val(locEvento(ctr).campo3)) Then
											TrgEvento.RowIndex = ctr
											TrgEvento.ColumnIndex = 1
											Call supSMsgBox("Esta ocorrência não dispõe de controle de ciclo!", vbExclamation)
											Exit Sub
										End If
									End If
								End If
							End If

							' Each filled row is compared with every other row holding the same
							' event code. Example: rows (10,"","") and (10,"3","") stop at the
							' first row with "Evento com ocorrência já informado!". Rows
							' (10,"3","") and (10,"3","2") stop at the first row with "Ocorrência
							' com níveis já informada!".
							For ctr2 = 1 To UBound6(locEvento, 1)
								If Val(locEvento(ctr2).campo1) = Val(locEvento(ctr).campo1) And ctr2 <> ctr Then
									If locEvento(ctr).campo3 = locEvento(ctr2).campo3 Then
										If locEvento(ctr).campo5 = locEvento(ctr2).campo5 Then
											Call supSMsgBox("Evento já informado!", vbExclamation)
											TrgEvento.RowIndex = ctr
											TrgEvento.ColumnIndex = 1
											Exit Sub
										End If
									End If
								End If
								If Val(locEvento(ctr2).campo1) = Val(locEvento(ctr).campo1) And ctr2 <> ctr Then
									If locEvento(ctr).campo3 = "" And locEvento(ctr2).campo3 <> "" Then
										Call supSMsgBox("Evento com ocorrência já informado!", vbExclamation)
										TrgEvento.RowIndex = ctr
										TrgEvento.ColumnIndex = 1
										Exit Sub
									End If
								End If
								' Val("") is 0, so an empty occurrence and occurrence "0" compare
								' equal in this rule.
								If Val(locEvento(ctr2).campo1) = Val(locEvento(ctr).campo1) And Val(locEvento(ctr2).campo3) = Val(locEvento(ctr).campo3) And ctr2 <> ctr Then
									If locEvento(ctr).campo5 = "" Then
										Call supSMsgBox("Ocorrência com níveis já informada!", vbExclamation)
										TrgEvento.RowIndex = ctr
										TrgEvento.ColumnIndex = 1
										Exit Sub
									End If
								End If
							Next ctr2
						End If
					Next ctr
				End If
			End If

			' valida  classificação
			If Not optSelFuncionario.Value And Not optOrdemAlfa.Value Then
				supSMsgBox("Classificação incompatível para não funcionários!", vbExclamation)
				Exit Sub
			End If
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

			' "Funcionario" means the query reads the employee table directly. Any other value is
			' the name of a work table built for this run, which changes the query text below and
			' the cleanup in Finally.
			SelectEtapa = "Funcionario"
			If (Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0)) Or
			   dadosSelecaoFuncionario.inCedencia Or
			   dadosSelecaoFuncionario.inFuncao Then
				' The name comes from the seconds since midnight, e.g. Timer6 = 3725.4 gives
				' "Work003725".
				SelectEtapa = "Work" & Format6(Timer6(), "000000", 0, 0)
				Call subTabWorkFuncionarioCriacao(SelectEtapa, dadosSelecaoFuncionario, False, False, False)
			End If

			' People without an employee record: the employee columns are filled with constant
			' placeholders so both branches return the same column list for the print loops.
			If OptSelPessoa.Value Then
				SqlInternaSelecao = " SELECT EventoFuncional.dtEventoOcorrencia,EventoFuncional.dtFimOcorrencia,"
				SqlInternaSelecao = SqlInternaSelecao & " EventoFuncional.cdEvento, EventoFuncional.cdOcorrencia,"
				SqlInternaSelecao = SqlInternaSelecao & " EventoFuncional.cdNivel,"
				SqlInternaSelecao = SqlInternaSelecao & " EventoFuncional.CdMatricula,"
				SqlInternaSelecao = SqlInternaSelecao & " EventoFuncional.SqContrato,"
				SqlInternaSelecao = SqlInternaSelecao & " EventoOcorrencia.nrCiclo,"
				SqlInternaSelecao = SqlInternaSelecao & " Pessoa.CdPessoa,"
				SqlInternaSelecao = SqlInternaSelecao & " Pessoa.Nmfuncionario,"
				SqlInternaSelecao = SqlInternaSelecao & " Pessoa.DtNascimento,"
				' The doubled quotes put the SQL literal " " (one space) in the column; the print
				' loops test matricula for exactly that value to spot non-employee rows.
				SqlInternaSelecao = SqlInternaSelecao & " "" "" AS Matricula, "
				SqlInternaSelecao = SqlInternaSelecao & " "" "" AS Contrato, "
				SqlInternaSelecao = SqlInternaSelecao & " "" "" AS DataAdmissao, "
				SqlInternaSelecao = SqlInternaSelecao & " "" "" AS CodFilial, "
				SqlInternaSelecao = SqlInternaSelecao & " "" "" AS CodLocal, "
				SqlInternaSelecao = SqlInternaSelecao & " "" "" AS codLotacao,"
				SqlInternaSelecao = SqlInternaSelecao & " "" "" AS NomeLotacao"

				SqlInternaSelecao = SqlInternaSelecao & " FROM Pessoa, EventoFuncional, Evento, EventoOcorrencia"
				SqlInternaSelecao = SqlInternaSelecao & " WHERE   Pessoa.CdPessoa = EventoFuncional.cdPessoa"
				SqlInternaSelecao = SqlInternaSelecao & " AND   EventoFuncional.cdEvento = Evento.cdEvento"
				SqlInternaSelecao = SqlInternaSelecao & " AND   EventoFuncional.cdEvento = EventoOcorrencia.cdEvento"
				SqlInternaSelecao = SqlInternaSelecao & " AND   EventoFuncional.cdOcorrencia = EventoOcorrencia.cdOcorrencia"

				If optAmbosSexo.Value = False Then
					SqlInternaSelecao = SqlInternaSelecao & " AND tpSexo = " & If(optMasculino.Value, """M""", """F""")
				End If
				' Dates are written as #mm/dd/yyyy# literals, in month-first order regardless of
				' the mask's display format.
				If mskDtNasctoDe.Text <> "" Then SqlInternaSelecao = SqlInternaSelecao & " AND Pessoa.dtNascimento >= #" & Format6(mskDtNasctoDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
				If mskDtNasctoAte.Text <> "" Then SqlInternaSelecao = SqlInternaSelecao & " AND Pessoa.dtNascimento <= #" & Format6(mskDtNasctoAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

				SqlInternaSelecao = SqlInternaSelecao & MontaSQLEvento()

				' Anyone who has a Funcionario row is excluded, so this branch lists only
				' non-employees.
				SqlInternaSelecao = SqlInternaSelecao & " AND Pessoa.cdPessoa not in (Select cdPessoa from Funcionario)"
				SqlInternaSelecao = SqlInternaSelecao & ClassificaSQL()

			Else
				' When no organogram was chosen, the main one is stored back into
				' dadosSelecaoFuncionario and used for the lotação filter below.
				If dadosSelecaoFuncionario.cdOrganograma = 0 Then dadosSelecaoFuncionario.cdOrganograma = CShort(BuscaOrganogramaPrincipal())
				SqlInternaSelecao = " SELECT EventoFuncional.dtEventoOcorrencia,EventoFuncional.dtFimOcorrencia,"
				SqlInternaSelecao = SqlInternaSelecao & " EventoFuncional.cdEvento, EventoFuncional.cdOcorrencia,"
				SqlInternaSelecao = SqlInternaSelecao & " EventoFuncional.cdNivel,"
				SqlInternaSelecao = SqlInternaSelecao & " EventoFuncional.CdMatricula,"
				SqlInternaSelecao = SqlInternaSelecao & " EventoFuncional.SqContrato,"
				SqlInternaSelecao = SqlInternaSelecao & " EventoOcorrencia.nrCiclo,"
				SqlInternaSelecao = SqlInternaSelecao & " Pessoa.CdPessoa,"
				SqlInternaSelecao = SqlInternaSelecao & " Pessoa.Nmfuncionario,"
				SqlInternaSelecao = SqlInternaSelecao & " Pessoa.DtNascimento,"
				SqlInternaSelecao = SqlInternaSelecao & " Funcionario.CdMatricula As Matricula, "
				SqlInternaSelecao = SqlInternaSelecao & " Funcionario.SqContrato AS Contrato, "
				SqlInternaSelecao = SqlInternaSelecao & " Funcionario.dtAdmissao As DataAdmissao, "
				SqlInternaSelecao = SqlInternaSelecao & " Funcionario.CdFilial as CodFilial, "
				SqlInternaSelecao = SqlInternaSelecao & " Funcionario.CdLocal As CodLocal, "
				SqlInternaSelecao = SqlInternaSelecao & " Lotacao.cdLotacao AS codLotacao,"
				SqlInternaSelecao = SqlInternaSelecao & " Lotacao.nmLotacao AS NomeLotacao"

				SqlInternaSelecao = SqlInternaSelecao & " FROM Funcionario, Pessoa, Lotacao, EventoFuncional,"
				SqlInternaSelecao = SqlInternaSelecao & " Evento, EventoOcorrencia"
				SqlInternaSelecao = SqlInternaSelecao & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
				SqlInternaSelecao = SqlInternaSelecao & " AND   Funcionario.CdLocal = Lotacao.cdLocal"
				SqlInternaSelecao = SqlInternaSelecao & " AND   Pessoa.CdPessoa = EventoFuncional.cdPessoa"
				SqlInternaSelecao = SqlInternaSelecao & " AND   EventoFuncional.cdEvento = Evento.cdEvento"
				SqlInternaSelecao = SqlInternaSelecao & " AND   EventoFuncional.cdEvento = EventoOcorrencia.cdEvento"
				SqlInternaSelecao = SqlInternaSelecao & " AND   EventoFuncional.cdOcorrencia = EventoOcorrencia.cdOcorrencia"

				If optAmbosSexo.Value = False Then
					SqlInternaSelecao = SqlInternaSelecao & " AND tpSexo = " & If(optMasculino.Value, """M""", """F""")
				End If
				If mskDtNasctoDe.Text <> "" Then SqlInternaSelecao = SqlInternaSelecao & " AND Pessoa.dtNascimento >= #" & Format6(mskDtNasctoDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
				If mskDtNasctoAte.Text <> "" Then SqlInternaSelecao = SqlInternaSelecao & " AND Pessoa.dtNascimento <= #" & Format6(mskDtNasctoAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

				SqlInternaSelecao = SqlInternaSelecao & MontaSQLEvento()

				' Lotacao is joined through CdLocal and kept to one organogram. The extra employee
				' criteria are appended only when employees are the selection, and they receive
				' the same SelectEtapa name.
				SqlInternaSelecao = SqlInternaSelecao & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
				If optSelFuncionario.Value Then
					SqlInternaSelecao = SqlInternaSelecao & funSQLSelecao(SelectEtapa, dadosSelecaoFuncionario)
				End If
				SqlInternaSelecao = SqlInternaSelecao & ClassificaSQL()
			End If

			' Replaces the employee table in the finished SQL with the work table created above.
			If SelectEtapa <> "Funcionario" Then
				SqlInternaSelecao = subTabWorkFuncionarioSubstituicao(SelectEtapa, SqlInternaSelecao)
			End If
			' On failure the sub leaves at once; Finally still closes SnpRelato and runs the
			' work-table cleanup.
			If Not supCreateRecordset(SqlInternaSelecao, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
								  clssnArquivo, glbPlataforma, SnpRelato) Then Exit Sub

			If SnpRelato.EOF Then
				supSMsgBox("Não existem dados para impressão.", vbExclamation)
				Exit Sub
			End If

			Call ReDimGlbColunas(0)

			' Report layout 154 is opened with header tokens for the upper-cased company name and
			' the reference month as mm/yyyy.
			If Not supInicializaRelatorio(154, "<@" & UCase(glbNomeEmpresa) & "@><@" & Format6(locDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then Exit Sub

			' No columns were defined for the layout, so the report is marked cancelled before any
			' line is printed.
			If UBoundGlbColunas < 0 Then
				glbRelatorioCancelado = True
				Call supSMsgBox("Falta definição da(s) coluna(s) do relatório!", vbExclamation)
				Exit Sub
			End If

			ImprimeRef = 0
			If supFMsgBox("Imprime as opções selecionadas?", vbQuestion + vbYesNo, 0) = vbYes Then
				ImprimeRef = -1
			End If

			' Person mode: one block per person/matricula/contract, with their events, occurrences
			' and levels beneath.
			If optApresPessoa.Value = True Then
				LinhaCorrente = 0
				MatriculaAnterior = ""
				ContratoAnterior = 0

				DtRefComparacao = 0
				While SnpRelato.EOF = False
					If glbRelatorioCancelado Then Exit While
					If glbSaltouPagina = True Then
						Call ImprimeCabecalho()
					End If
					If chkCicloVencido.Value = 1 Then
						' Due date = dtEventoOcorrencia + nrCiclo months, compared as yyyy/mm/dd
						' strings. A row is skipped when the due date is after the start date and
						' either no end date is given or the due date is on or after it. Example:
						' 2023/01/10 + 12 = 2024/01/10 with range 2023/12/01–2024/02/01 is kept;
						' with no end date it is skipped.
						If Format6(DateAdd6("m", SnpRelato("nrCiclo").Value, SnpRelato("dtEventoOcorrencia").Value), "yyyy/mm/dd", 0, 0) > Format6(mskdtCicloDe.FormattedText, "yyyy/mm/dd", 0, 0) Then
							If mskdtCicloAte.Text = "" Then
								GoTo proximo
							End If
							If Format6(DateAdd6("m", SnpRelato("nrCiclo").Value, SnpRelato("dtEventoOcorrencia").Value), "yyyy/mm/dd", 0, 0) >= Format6(mskdtCicloAte.FormattedText, "yyyy/mm/dd", 0, 0) Then
								GoTo proximo
							End If
						End If
					End If

					' An event tied to a matricula or contract (either non-zero) is printed only
					' on the row of that same matricula and contract. Events with both zero print
					' for every row of the person.
					If (SnpRelato("cdMatricula").Value <> 0 Or SnpRelato("sqContrato").Value <> 0) AndAlso (SnpRelato("cdMatricula").Value <> SnpRelato("matricula").Value Or SnpRelato("sqContrato").Value <> SnpRelato("Contrato").Value) Then GoTo proximo

					' monta informação básica da pessoa
					locLinha = String6(132, " ")
					' A new person block starts whenever the person, matricula or contract differs
					' from the last block printed.
					If (LinhaCorrente <> SnpRelato("cdPessoa").Value) Or
					   (MatriculaAnterior <> Trim(SnpRelato("matricula").Value)) Or
					   (ContratoAnterior <> Val(Trim(SnpRelato("Contrato").Value))) Then

						' A blank line separates blocks. The name takes columns 1–30 and the birth
						' date starts at 33; matricula, admission and lotação follow only for
						' employee rows.
						Call supImprimeLinha(" ", "")
						Call supMontaLinha(locLinha, SnpRelato("nmFuncionario").Value, 30, "E", 1)
						Call supMontaLinha(locLinha, Format6(SnpRelato("DtNascimento").Value, "dd/mm/yyyy", 0, 0), 10, "E", 33)
						DtRefComparacao = 0
						If Not IsNullOrSpace(SnpRelato("matricula").Value) Then
							DtRefComparacao = SnpRelato("matricula").Value
							' The mask splits the matricula before its last character, e.g.
							' 1234567 becomes "123456-7", followed by "/" and the contract.
							Call supMontaLinha(locLinha, Format6(SnpRelato("matricula").Value, "@@@@@@-@", 0, 0) & "/" & SnpRelato("Contrato").Value, 11, "D", 45)

							' Data Admissão
							Call supMontaLinha(locLinha, Format6(SnpRelato("DataAdmissao").Value, "dd/mm/yyyy", 0, 0), 10, "D", 57)

							' Descrição do Local
							If Not IsNullOrSpace(SnpRelato("codLotacao").Value) Then Call supMontaLinha(locLinha, Mid(SnpRelato("NomeLotacao").Value, 1, 30), 30, "E", 84)
						End If

						LinhaCorrente = SnpRelato("cdPessoa").Value
						MatriculaAnterior = SnpRelato("matricula").Value
						ContratoAnterior = Val(Trim(SnpRelato("Contrato").Value))
						If SnpRelato("matricula").Value & "" = " " Then
							DtRefComparacao = Val(SnpRelato("matricula").Value)
						End If
						Call supImprimeLinha(locLinha, "")
						' Clearing the previous event, occurrence and level (level to -1, since 0
						' is a real value) makes the first detail row of the new block always
						' print.
						locEventoAnt = 0
						locOcorrAnt = 0
						LocNivelAnt = -1
					End If

					' mostra Evento/Ocorrencia/Nivel
					locLinha = String6(132, " ")
					' The detail is skipped only for a repeat of the same person, event,
					' occurrence and level. For a row with a numeric matricula, DtRefComparacao
					' equals it, so the second clause depends on the single-space placeholder
					' case.
					ctrlLinha = -1
					If LinhaCorrente = SnpRelato("cdPessoa").Value And
					   ((DtRefComparacao = 0 And SnpRelato("matricula").Value & "" = " ") Or Not (DtRefComparacao = Val(SnpRelato("matricula").Value))) And
					   locEventoAnt = SnpRelato("cdEvento").Value And
					   locOcorrAnt = SnpRelato("cdOcorrencia").Value And
					   SnpRelato("cdNivel").Value = LocNivelAnt Then
						ctrlLinha = 0
					End If
					' ctrlLinha is reused as a "something was written" flag: cleared here, set to
					' -1 by each part added, and tested before printing.
					If ctrlLinha Then
						ctrlLinha = 0
						If Not (locEventoAnt = SnpRelato("cdEvento").Value) Then

							Call supMontaLinha(locLinha, SnpRelato("cdEvento").Value, 4, "D", 23)

							glbItemSelect = ProcuraEvento(SnpRelato("cdEvento").Value)
							Call supMontaLinha(locLinha, Mid(supRetiraRetorno, 1, 30), 30, "E", 29)

							ctrlLinha = -1
						End If

						' Event-only printing stops at the event code and name; otherwise the
						' occurrence is added when it or the event changes.
						If Not optImprEvento.Value Then
							' ocorrência
							If Not (locOcorrAnt = SnpRelato("cdOcorrencia").Value) Or Not (locEventoAnt = SnpRelato("cdEvento").Value) Then

								Call supMontaLinha(locLinha, SnpRelato("cdOcorrencia").Value, 4, "D", 60)

								' After BuscaOcorrenciaTexto, the first supRetiraRetorno value is
								' the description at column 65 and the next is written at column
								' 95 as the text-column value.
								glbItemSelect = BuscaOcorrenciaTexto(SnpRelato("cdEvento").Value, SnpRelato("cdOcorrencia").Value)
								Call supMontaLinha(locLinha, Mid(supRetiraRetorno, 1, 30), 30, "E", 65)
								locOcorrAnt = SnpRelato("cdOcorrencia").Value
								locEventoAnt = SnpRelato("cdEvento").Value

								ctrlLinha = -1

								' Posição da coluna de texto
								Call supMontaLinha(locLinha, supRetiraRetorno, 3, "D", 95)

							End If

							' imprime nivel
							If optImprNivel.Value Then

								' Level 0 prints no level code or name, but the dates are still
								' added and the line still prints.
								If Not (SnpRelato("cdNivel").Value = 0) Then

									Call supMontaLinha(locLinha, SnpRelato("cdNivel").Value, 4, "D", 101)

									Call supMontaLinha(locLinha, Mid(ProcuraEventoNivel(SnpRelato("cdEvento").Value, SnpRelato("cdOcorrencia").Value, SnpRelato("cdNivel").Value), 1, 26), 26, "E", 106)

								End If
								LocNivelAnt = SnpRelato("cdNivel").Value

								' imprime Periodo da ocorrência
								Call supMontaLinha(locLinha, Format6(SnpRelato("dtEventoOcorrencia").Value, "dd/mm/yyyy", 0, 0), 10, "D", 1)
								Call supMontaLinha(locLinha, Format6(SnpRelato("dtFimOcorrencia").Value, "dd/mm/yyyy", 0, 0), 10, "D", 12)

								ctrlLinha = -1

							End If

						End If

						' Nothing new was placed on the line, so no empty detail line is printed.
						If ctrlLinha Then
							Call supImprimeLinha(locLinha, "")
						End If

						' Observations follow each processed row in level mode, which the earlier
						' check requires for this checkbox.
						If optImprNivel.Value = True And chkMostraObs.Value = 1 Then
							ImprimeObservacao()
						End If

					End If
' Rows skipped by the cycle or contract filters jump here, so the recordset always advances and
' the loop ends.
proximo:
					Call SnpRelato.MoveNext()
				End While
			Else	'imprime por evento
				' Event mode: event/occurrence/level sections, chosen by the break option, with
				' people listed beneath.
				locEventoAnt = 0
				LinhaCorrente = 0
				MatriculaAnterior = ""
				ContratoAnterior = 0
				While SnpRelato.EOF = False
					If glbRelatorioCancelado Then Exit While
					If glbSaltouPagina = True Then
						Call ImprimeCabecalho()
					End If

					If chkCicloVencido.Value = 1 Then
						' Same due-date rule as in person mode, but built from the masks' raw
						' Text.
						If Format6(DateAdd6("m", SnpRelato("nrCiclo").Value, SnpRelato("dtEventoOcorrencia").Value), "yyyy/mm/dd", 0, 0) > Format6(mskdtCicloDe.Text, "yyyy/mm/dd", 0, 0) Then
							If mskdtCicloAte.Text = "" Then
								GoTo proximo2
							End If
							If Format6(DateAdd6("m", SnpRelato("nrCiclo").Value, SnpRelato("dtEventoOcorrencia").Value), "yyyy/mm/dd", 0, 0) >= Format6(mskdtCicloAte.Text, "yyyy/mm/dd", 0, 0) Then
								GoTo proximo2
							End If
						End If
					End If

					locLinha = String6(132, " ")

					' Event break opens a section when the event changes, occurrence break when
					' event or occurrence changes, and level break when any of the three changes.
					If optquebraEvento.Value Then
						If Not (locEventoAnt = SnpRelato("cdEvento").Value) Then
							Call CabecalhoEventoPessoa()
						End If
					End If
					If optQuebraOcorrencia.Value Then
						If Not (locEventoAnt = SnpRelato("cdEvento").Value) Or Not (locOcorrAnt = SnpRelato("cdOcorrencia").Value) Then
							Call CabecalhoEventoPessoa()
						End If
					End If
					If optQuebraNivel.Value Then
						' Under level break LinhaCorrente is cleared on every record, so the
						' person line prints again for each row.
						LinhaCorrente = 0
						If Not (locEventoAnt = SnpRelato("cdEvento").Value) Or Not (locOcorrAnt = SnpRelato("cdOcorrencia").Value) Or Not (LocNivelAnt = SnpRelato("cdNivel").Value) Then
							Call CabecalhoEventoPessoa()
						End If
					End If

					' Here the person line is keyed on the event row's cdMatricula and sqContrato,
					' not on the employee columns used in person mode.
					If LinhaCorrente <> SnpRelato("cdPessoa").Value Or MatriculaAnterior <> SnpRelato("cdMatricula").Value Or ContratoAnterior <> SnpRelato("sqContrato").Value Then

						locLinha = String6(132, " ")
						Call supMontaLinha(locLinha, SnpRelato("nmFuncionario").Value, 30, "E", 5)
						Call supMontaLinha(locLinha, Format6(SnpRelato("DtNascimento").Value, "dd/mm/yyyy", 0, 0), 10, "E", 39)

						If Not IsNullOrSpace(SnpRelato("matricula").Value) Then
							Call supMontaLinha(locLinha, Format6(SnpRelato("matricula").Value, "@@@@@@-@", 0, 0) & "/" & SnpRelato("Contrato").Value, 16, "D", 54)

							' Data Admissão
							Call supMontaLinha(locLinha, Format6(SnpRelato("DataAdmissao").Value, "dd/mm/yyyy", 0, 0), 10, "D", 78)

							' Descrição do Local
							If Not IsNullOrSpace(SnpRelato("codLotacao").Value) Then Call supMontaLinha(locLinha, Mid(SnpRelato("NomeLotacao").Value, 1, 30), 30, "E", 103)
						End If

						Call supImprimeLinha(locLinha, "")

						LinhaCorrente = SnpRelato("cdPessoa").Value
						MatriculaAnterior = SnpRelato("cdMatricula").Value
						ContratoAnterior = SnpRelato("sqContrato").Value
					End If

					' imprime ocorrencia
					ctrlLinha = 0
					' The occurrence line is rebuilt from blanks when the occurrence changes: code
					' at 38, description at 43, then the next returned value at 72.
					If optImprOcorrencia.Value = True Or optImprNivel.Value = True Then
						If Not (locOcorrAnt = SnpRelato("cdOcorrencia").Value) Then

							locLinha = String6(132, " ")
							Call supMontaLinha(locLinha, SnpRelato("cdOcorrencia").Value, 4, "D", 38)

							glbItemSelect = BuscaOcorrenciaTexto(SnpRelato("cdEvento").Value, SnpRelato("cdOcorrencia").Value)
							Call supMontaLinha(locLinha, Mid(supRetiraRetorno, 1, 30), 30, "E", 43)

							' Posição da coluna de texto
							Call supMontaLinha(locLinha, supRetiraRetorno, 3, "D", 72)

							locOcorrAnt = SnpRelato("cdOcorrencia").Value
							' Resetting the previous level to -1 makes the level print again under
							' each new occurrence.
							LocNivelAnt = -1
							ctrlLinha = -1
						End If
						If optImprNivel.Value = True And Not (LocNivelAnt = SnpRelato("cdNivel").Value) Then
							If Not (SnpRelato("cdNivel").Value = 0) Then
								Call supMontaLinha(locLinha, SnpRelato("cdNivel").Value, 4, "D", 79)
								Call supMontaLinha(locLinha, Mid(ProcuraEventoNivel(SnpRelato("cdEvento").Value, SnpRelato("cdOcorrencia").Value, SnpRelato("cdNivel").Value), 1, 26), 26, "E", 84)
								ctrlLinha = -1
							End If
							LocNivelAnt = SnpRelato("cdNivel").Value
						End If
					End If

					' In level mode, the period dates go at columns 111 and 122, but the line
					' prints only if an occurrence or non-zero level was written to it.
					If optImprNivel.Value = True Then
						' imprime Periodo da ocorrência
						Call supMontaLinha(locLinha, Format6(SnpRelato("dtEventoOcorrencia").Value, "dd/mm/yyyy", 0, 0), 10, "D", 111)
					End If

					If optImprNivel.Value = True Then
						Call supMontaLinha(locLinha, Format6(SnpRelato("dtFimOcorrencia").Value, "dd/mm/yyyy", 0, 0), 10, "D", 122)
					End If

					If ctrlLinha <> 0 Then
						Call supImprimeLinha(locLinha, "")
					End If
proximo2:
					Call SnpRelato.MoveNext()
				End While
			End If

			'Impressão do texto
			If chkImprimeTexto.Value = 1 And UBound6(loccdTexto, 1) > 0 Then
				' Prints the texts collected in loccdTexto, which the earlier ReDim restarted for
				' this run.
				imprimeTexto()
			End If

			'Imprime opções
			If ImprimeRef Then
				' Runs only when the user answered yes to printing the selected options.
				ImprimeOpcoes()
			End If

			' Closes the report once all detail, text and option lines are written.
			Call supFinalizaRelatorio(Nothing)

		Catch ex As Exception
			' Any exception goes to the shared error handler; Finally still cleans up afterwards.
			supTrataErro(Err, Nothing)
		Finally
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			' Any SelectEtapa value other than "Funcionario" is passed to the work-table deletion
			' routine.
			If SelectEtapa <> "Funcionario" Then subTabWorkFuncionarioDelecao(SelectEtapa)

			' SnpRelato is closed whenever it exists, whatever path led here.
			If SnpRelato IsNot Nothing Then Call SnpRelato.Close()
		End Try
	End Sub
End Class
