' Prints the "Diárias" report: payment rows for the chosen month and period, grouped by payment
' date, with day, month and grand totals of the number of diárias and of the amount paid. The
' source table depends on the municipality's state: the RJ table for "RJ", the SC table otherwise.
' Each record takes three lines, and the organ and unit for the second line come from a chained
' lookup through Empenho, Despesa and OrgaoUnidade. The method shares form-level state with
' ImprimeCabecalhoDiarias (snpDocumentos, locLinha, locDataPagamento and the
' previous-day/month/year markers), and after every printed line it checks glbSaltouPagina to
' reprint the header. When only one option is chosen it opens and closes the report itself;
' otherwise it adds a new page to a report that is already running.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class frmDoctosEmpenhosPagos
    Inherits SUControls.SUForm

	Private Sub ImprimeDiarias()

		Dim locdbOrgaoUnidade As VBLibrary.DAORecordset
		Dim locdbEmpenho As VBLibrary.DAORecordset
		Dim locdbDespesa As VBLibrary.DAORecordset
		Dim locnrDiarias As Decimal
		Dim locTotMesDiarias As Decimal
		Dim locTotGeralDiarias As Decimal
		Dim locTotDDiarias As Decimal
		Dim locTotMesDDiarias As Decimal
		Dim locTotGeralDDiarias As Decimal
		Dim locInt As Short
		Dim locTexto As String

		' Val turns non-numeric text into 0; this value is used only when this report opens the
		' report on its own.
		Dim nrug As Integer = CInt(Val(mskcdUG.Text))

		' Both queries are identical apart from the table name.
		If glbUFPrefeitura = "RJ" Then
			glbSQL = "SELECT RJ_DocumentoDiarias.* FROM RJ_DocumentoDiarias"
			glbSQL = glbSQL & " WHERE dtMesMovimento = " & Val(mskDtMes.Text)
			glbSQL = glbSQL & " AND dtPagamento BETWEEN #" & locdtInicial & "# AND #" & locdtFinal & "#"
			' The group's unit list is appended as-is, so it must already be a complete SQL list
			' such as "(1, 4)".
			If clsGrupoUnidadeGestora.Consolidado = False Then
				glbSQL = glbSQL & " AND RJ_DocumentoDiarias.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
			End If
			' Sorting by dtPagamento first keeps every payment date contiguous, which the day and
			' month control breaks in the loop depend on.
			glbSQL = glbSQL & " ORDER BY dtPagamento, dtAnoEmpenho, nrEmpenho, nrSequenciaSubempenho, nrMatricula"
		Else
			glbSQL = "SELECT SC_DocumentoDiarias.* FROM SC_DocumentoDiarias"
			glbSQL = glbSQL & " WHERE dtMesMovimento = " & Val(mskDtMes.Text)
			glbSQL = glbSQL & " AND dtPagamento BETWEEN #" & locdtInicial & "# AND #" & locdtFinal & "#"
			If clsGrupoUnidadeGestora.Consolidado = False Then
				glbSQL = glbSQL & " AND SC_DocumentoDiarias.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
			End If
			glbSQL = glbSQL & " ORDER BY dtPagamento, dtAnoEmpenho, nrEmpenho, nrSequenciaSubempenho, nrMatricula"
		End If
		' A failed query jumps to the end of the method, so nothing is printed and nothing is
		' closed.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.tpSnapShot, glbPlataforma, snpDocumentos) Then GoTo 9999
		If snpDocumentos.EOF Then
			' The empty-result message appears only when this is the sole option, so a batch of
			' several reports skips empty sections silently.
			If locNrOpcoesEscolhidas = 1 Then
				supSMsgBox("M1950 - Não existem registros a serem impressos.", MB_ICONINFORMATION + MB_OK)
			End If
			snpDocumentos.Close()
			Exit Sub
		End If

		locNomeRelatorio = "Diárias"
		' For a single option, FunInicializarRelatorio opens the report. Otherwise the running
		' report's header layout is changed, a form feed (character 12) starts a new page, and the
		' header is printed explicitly with locDataPagamento already set, just as before every
		' header call in the loop.
		If locNrOpcoesEscolhidas = 1 Then
			If Not FunInicializarRelatorio(nrug) Then
				snpDocumentos.Close()
				Exit Sub
			End If
		Else
			supAlteraLayOutRelatorio(loccdRelatorio, "<@ " & glbnmEstado & "@><@ " & locExercicio & "@><@ " & glbnmPrefeitura & "@><@ " & locNomeRelatorio & "@><@ " & locPeriodo.Value & "@><MS:00><ME:00><1/6>" & If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", ""))
			locDataPagamento = snpDocumentos("dtPagamento").Value
			locTexto = VB6VariantMethods.Chr6(CShort(12))
			supImprimeLinha(locTexto, "")
			ImprimeCabecalhoDiarias()
		End If

		' The accumulators come in three pairs (day, month and overall), each holding a count of
		' nrDiarias and a sum of vlTotal.
		locnrDiarias = 0
		locTotMesDiarias = 0
		locTotGeralDiarias = 0
		locTotDDiarias = 0
		locTotMesDDiarias = 0
		locTotGeralDDiarias = 0
		' Seeding the markers from the first row means no break total prints before the first
		' record.
		locDiaAnterior = Day(snpDocumentos("dtPagamento").Value)
		locMesAnterior = Month(snpDocumentos("dtPagamento").Value)
		locAnoAnterior = Year(snpDocumentos("dtPagamento").Value)
		locDataPagamentoAnterior = snpDocumentos("dtPagamento").Value

		Do While Not snpDocumentos.EOF
			locLinha = VB6Methods.String6(132, " ")
			' Cancelling stops the loop after the current record. The totals accumulated so far
			' are still printed below.
			If glbRelatorioCancelado = True Then Exit Do
			locDataPagamento = snpDocumentos("dtPagamento").Value
			' After a page jump the header is reprinted. If this row starts a new day, the header
			' shows the previous date, because the previous day's total is printed next on this
			' page.
			If glbSaltouPagina Then
				If Day(snpDocumentos("dtPagamento").Value) <> locDiaAnterior Then
					locDataPagamento = locDataPagamentoAnterior
				End If
				ImprimeCabecalhoDiarias()
				locDataPagamento = snpDocumentos("dtPagamento").Value
			End If
			' A year change sets the markers to 0, which forces both breaks. For example, 15/01 of
			' one year followed by 15/01 of the next would otherwise match on both day and month.
			If locAnoAnterior <> Year(snpDocumentos("dtPagamento").Value) Then
				locDiaAnterior = 0
				locMesAnterior = 0
			End If
			' Day break: print the day totals, a dash rule and a blank line, then a banner with
			' the new date. Before 2001 outside RJ, the count and value sit at columns 20 and 31;
			' otherwise they sit at 36 and 46.
			If Day(snpDocumentos("dtPagamento").Value) <> locDiaAnterior Then
				supMontaLinha(locLinha, "Total do Dia: ", 14, "E", 1)
				If Year(VariaveisGlobais.glbDtMovimento) < 2001 And glbUFPrefeitura <> "RJ" Then
					supMontaLinha(locLinha, VB6Methods.Format6(locnrDiarias, "##,##0.00", 0, 0), 9, "D", 20)
					supMontaLinha(locLinha, VB6Methods.Format6(locTotDDiarias, "###,###,###,##0.00", 0, 0), 18, "D", 31)
				Else
					supMontaLinha(locLinha, VB6Methods.Format6(locnrDiarias, "##,##0.00", 0, 0), 9, "D", 36)
					supMontaLinha(locLinha, VB6Methods.Format6(locTotDDiarias, "###,###,###,##0.00", 0, 0), 18, "D", 46)
				End If
				supImprimeLinha(locLinha, "")
				If glbSaltouPagina Then ImprimeCabecalhoDiarias()
				locTexto = VB6Methods.String6(132, "-")
				supImprimeLinha(locTexto, "<N>")
				locLinha = VB6Methods.String6(132, " ")
				supImprimeLinha(locLinha, "")
				' If the blank line caused a page jump, the reprinted header replaces the date
				' banner.
				If glbSaltouPagina Then
					ImprimeCabecalhoDiarias()
				Else
					supMontaLinha(locLinha, "********  " & snpDocumentos("dtPagamento").Value & "  ********", 40, "E", 1)
					supImprimeLinha(locLinha, "<N>")
				End If
				locnrDiarias = 0
				locTotDDiarias = 0
				locDiaAnterior = Day(snpDocumentos("dtPagamento").Value)
				locDataPagamentoAnterior = snpDocumentos("dtPagamento").Value
			End If
			' Month break: runs after the day break, so the last day's total prints before the
			' month total. It resets the day and month accumulators and both markers.
			If Month(snpDocumentos("dtPagamento").Value) <> locMesAnterior Then
				supMontaLinha(locLinha, "Total do Mês: ", 14, "E", 1)
				If Year(VariaveisGlobais.glbDtMovimento) < 2001 And glbUFPrefeitura <> "RJ" Then
					supMontaLinha(locLinha, VB6Methods.Format6(locTotMesDiarias, "##,##0.00", 0, 0), 9, "D", 20)
					supMontaLinha(locLinha, VB6Methods.Format6(locTotMesDDiarias, "###,###,###,##0.00", 0, 0), 18, "D", 31)
				Else
					supMontaLinha(locLinha, VB6Methods.Format6(locTotMesDiarias, "##,##0.00", 0, 0), 9, "D", 36)
					supMontaLinha(locLinha, VB6Methods.Format6(locTotMesDDiarias, "###,###,###,##0.00", 0, 0), 18, "D", 46)
				End If
				supImprimeLinha(locLinha, "")
				If glbSaltouPagina Then ImprimeCabecalhoDiarias()
				locTexto = VB6Methods.String6(132, "-")
				supImprimeLinha(locTexto, "<N>")
				locLinha = VB6Methods.String6(132, " ")
				supImprimeLinha(locLinha, "")
				If glbSaltouPagina Then ImprimeCabecalhoDiarias()
				locnrDiarias = 0
				locTotMesDiarias = 0
				locTotDDiarias = 0
				locTotMesDDiarias = 0
				locDiaAnterior = Day(snpDocumentos("dtPagamento").Value)
				locMesAnterior = Month(snpDocumentos("dtPagamento").Value)
			End If
			' First line of a record: year, empenho number, subempenho sequence (only when above
			' 0), matrícula, name (cut to 30), destination, and the first 40 characters of
			' dsObjetivo.
			supMontaLinha(locLinha, snpDocumentos("dtAnoEmpenho").Value, 4, "D", 1)
			supMontaLinha(locLinha, snpDocumentos("nrEmpenho").Value, 6, "E", 8)
			If snpDocumentos("nrSequenciaSubEmpenho").Value > 0 Then
				supMontaLinha(locLinha, snpDocumentos("nrSequenciaSubEmpenho").Value, 4, "E", 17)
			End If
			supMontaLinha(locLinha, Trim(snpDocumentos("NrMatricula").Value), 10, "E", 23)
			supMontaLinha(locLinha, Strings.Left(snpDocumentos("nmFuncionario").Value, 30), 30, "E", 35)
			supMontaLinha(locLinha, snpDocumentos("dsDestinoViagem").Value, 25, "E", 66)
			supMontaLinha(locLinha, Mid(snpDocumentos("dsObjetivo").Value, 1, 40), 40, "E", 92)
			supImprimeLinha(locLinha, "")
			If glbSaltouPagina Then ImprimeCabecalhoDiarias()
			' Chained lookup: Empenho gives cdDespesa, Despesa gives organ and unit, and
			' OrgaoUnidade gives the description. If any step finds no row, the organ columns on
			' the second line stay blank. The text empenho number has its apostrophes doubled,
			' while the numeric keys are concatenated directly.
			glbSQL = "SELECT cdDespesa, cdUnidadeGestora FROM Empenho"
			glbSQL = glbSQL & " WHERE dtAnoEmissao = " & snpDocumentos("dtAnoEmpenho").Value
			glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(snpDocumentos("nrEmpenho").Value & "", "'", "''") & "'"
			glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpDocumentos("cdUnidadeGestora").Value
			If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpSnapShot, glbPlataforma, locdbEmpenho) Then GoTo 9999
			If Not locdbEmpenho.EOF Then
				glbSQL = "SELECT cdOrgao, cdUnidade, cdUnidadeGestora FROM Despesa"
				glbSQL = glbSQL & " WHERE cdDespesa = " & locdbEmpenho("cdDespesa").Value
				glbSQL = glbSQL & " AND cdUnidadeGestora = " & locdbEmpenho("cdUnidadeGestora").Value
				If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpSnapShot, glbPlataforma, locdbDespesa) Then GoTo 9999
				If Not locdbDespesa.EOF Then
					glbSQL = "SELECT cdOrgao, cdUnidade, dsOrgaoUnidade FROM OrgaoUnidade"
					glbSQL = glbSQL & " WHERE cdOrgao = " & locdbDespesa("cdOrgao").Value
					glbSQL = glbSQL & " AND cdUnidade = " & locdbDespesa("cdUnidade").Value
					' The unit filter is added only when cdUnidade is not zero.
					If locdbDespesa("cdUnidade").Value <> 0 Then
						glbSQL = glbSQL & " AND cdUnidadeGestora = " & locdbDespesa("cdUnidadeGestora").Value
					End If
					If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpSnapShot, glbPlataforma, locdbOrgaoUnidade) Then GoTo 9999
					If Not locdbOrgaoUnidade.EOF Then
						' Organ and unit are formatted "00" and joined with a dot, so organ 3 and
						' unit 12 print as "03.12" at column 23.
						supMontaLinha(locLinha, VB6Methods.Format6(locdbOrgaoUnidade("cdOrgao").Value, "00", 0, 0), 2, "D", 23)
						supMontaLinha(locLinha, ".", 1, "D", 25)
						supMontaLinha(locLinha, VB6Methods.Format6(locdbOrgaoUnidade("cdUnidade").Value, "00", 0, 0), 2, "D", 26)
						supMontaLinha(locLinha, Strings.Left(locdbOrgaoUnidade("dsOrgaoUnidade").Value, 30), 30, "E", 35)
					End If
					locdbOrgaoUnidade.Close()
				End If
				locdbDespesa.Close()
			End If
			locdbEmpenho.Close()
			' Second line: departure date and time. Columns 23 and 35 are reused because the first
			' line has already been printed.
			supMontaLinha(locLinha, snpDocumentos("dtSaida").Value, 10, "D", 66)
			supMontaLinha(locLinha, VB6Methods.Format6(snpDocumentos("hsSaida").Value, "00:00", 0, 0), 5, "D", 79)
			' dsObjetivo wraps in 40-character slices across the three lines (characters 1–40,
			' 41–80 and 81–120). RTrim stops trailing spaces from triggering a slice, and text
			' beyond 120 characters is not printed.
			If VB6Methods.Len6(RTrim(snpDocumentos("dsObjetivo").Value)) > 40 Then
				supMontaLinha(locLinha, Mid(snpDocumentos("dsObjetivo").Value, 41, 40), 40, "E", 92)
			End If
			supImprimeLinha(locLinha, "")
			If glbSaltouPagina Then ImprimeCabecalhoDiarias()
			' Third line: the payment date appears only in the newer layout, next to the record's
			' count and value, followed by the return date and time.
			If Year(VariaveisGlobais.glbDtMovimento) < 2001 And glbUFPrefeitura <> "RJ" Then
				supMontaLinha(locLinha, VB6Methods.Format6(snpDocumentos("nrDiarias").Value, "##,##0.00", 0, 0), 9, "D", 20)
				supMontaLinha(locLinha, VB6Methods.Format6(snpDocumentos("vlTotal").Value, "###,###,###,##0.00", 0, 0), 18, "D", 31)
			Else
				supMontaLinha(locLinha, snpDocumentos("dtPagamento").Value, 10, "D", 23)
				supMontaLinha(locLinha, VB6Methods.Format6(snpDocumentos("nrDiarias").Value, "##,##0.00", 0, 0), 9, "D", 36)
				supMontaLinha(locLinha, VB6Methods.Format6(snpDocumentos("vlTotal").Value, "###,###,###,##0.00", 0, 0), 18, "D", 46)
			End If
			supMontaLinha(locLinha, snpDocumentos("dtRetorno").Value, 10, "D", 66)
			supMontaLinha(locLinha, VB6Methods.Format6(snpDocumentos("hsRetorno").Value, "00:00", 0, 0), 5, "D", 79)
			If VB6Methods.Len6(RTrim(snpDocumentos("dsObjetivo").Value)) > 80 Then
				supMontaLinha(locLinha, Mid(snpDocumentos("dsObjetivo").Value, 81, 40), 40, "E", 92)
			End If
			supImprimeLinha(locLinha, "")
			If glbSaltouPagina Then ImprimeCabecalhoDiarias()
			locLinha = VB6Methods.String6(132, " ")
			supImprimeLinha(locLinha, "")
			If glbSaltouPagina Then ImprimeCabecalhoDiarias()
			' With fewer than 4 lines left, a form feed and a header are forced so that the next
			' record's three lines and blank stay on one page.
			If glbLinhasRestantes < 4 Then
				locTexto = VB6VariantMethods.Chr6(CShort(12))
				supImprimeLinha(locTexto, "")
				ImprimeCabecalhoDiarias()
			End If
			' Adding after printing means the next row's break check sees totals that include
			' every row up to this one.
			locnrDiarias = locnrDiarias + snpDocumentos("nrDiarias").Value
			locTotMesDiarias = locTotMesDiarias + snpDocumentos("nrDiarias").Value
			locTotGeralDiarias = locTotGeralDiarias + snpDocumentos("nrDiarias").Value
			locTotDDiarias = locTotDDiarias + snpDocumentos("vlTotal").Value
			locTotMesDDiarias = locTotMesDDiarias + snpDocumentos("vlTotal").Value
			locTotGeralDDiarias = locTotGeralDDiarias + snpDocumentos("vlTotal").Value
			snpDocumentos.MoveNext()
		Loop
		' After the loop, the last day and month totals print unconditionally, then the grand
		' total. An early cancel therefore still closes the sections.
		supMontaLinha(locLinha, "Total do Dia: ", 14, "D", 1)
		If Year(VariaveisGlobais.glbDtMovimento) < 2001 And glbUFPrefeitura <> "RJ" Then
			supMontaLinha(locLinha, VB6Methods.Format6(locnrDiarias, "##,##0.00", 0, 0), 9, "D", 20)
			supMontaLinha(locLinha, VB6Methods.Format6(locTotDDiarias, "###,###,###,##0.00", 0, 0), 18, "D", 31)
		Else
			supMontaLinha(locLinha, VB6Methods.Format6(locnrDiarias, "##,##0.00", 0, 0), 9, "D", 36)
			supMontaLinha(locLinha, VB6Methods.Format6(locTotDDiarias, "###,###,###,##0.00", 0, 0), 18, "D", 46)
		End If
		supImprimeLinha(locLinha, "")
		If glbSaltouPagina Then ImprimeCabecalhoDiarias()
		locTexto = VB6Methods.String6(132, "-")
		supImprimeLinha(locTexto, "<N>")
		If glbSaltouPagina Then ImprimeCabecalhoDiarias()
		locLinha = VB6Methods.String6(132, " ")
		supImprimeLinha(locLinha, "")
		If glbSaltouPagina Then ImprimeCabecalhoDiarias()
		supMontaLinha(locLinha, "Total do Mês: ", 14, "D", 1)
		If Year(VariaveisGlobais.glbDtMovimento) < 2001 And glbUFPrefeitura <> "RJ" Then
			supMontaLinha(locLinha, VB6Methods.Format6(locTotMesDiarias, "##,##0.00", 0, 0), 9, "D", 20)
			supMontaLinha(locLinha, VB6Methods.Format6(locTotMesDDiarias, "###,###,###,##0.00", 0, 0), 18, "D", 31)
		Else
			supMontaLinha(locLinha, VB6Methods.Format6(locTotMesDiarias, "##,##0.00", 0, 0), 9, "D", 36)
			supMontaLinha(locLinha, VB6Methods.Format6(locTotMesDDiarias, "###,###,###,##0.00", 0, 0), 18, "D", 46)
		End If
		supImprimeLinha(locLinha, "")
		locTexto = VB6Methods.String6(132, "-")
		supImprimeLinha(locTexto, "<N>")
		If glbSaltouPagina Then ImprimeCabecalhoDiarias()
		locLinha = VB6Methods.String6(132, " ")
		supImprimeLinha(locLinha, "")
		If glbSaltouPagina Then ImprimeCabecalhoDiarias()
		supMontaLinha(locLinha, "Total Geral:  ", 14, "D", 1)
		If Year(VariaveisGlobais.glbDtMovimento) < 2001 And glbUFPrefeitura <> "RJ" Then
			supMontaLinha(locLinha, VB6Methods.Format6(locTotGeralDiarias, "##,##0.00", 0, 0), 9, "D", 20)
			supMontaLinha(locLinha, VB6Methods.Format6(locTotGeralDDiarias, "###,###,###,##0.00", 0, 0), 18, "D", 31)
		Else
			supMontaLinha(locLinha, VB6Methods.Format6(locTotGeralDiarias, "##,##0.00", 0, 0), 9, "D", 36)
			supMontaLinha(locLinha, VB6Methods.Format6(locTotGeralDDiarias, "###,###,###,##0.00", 0, 0), 18, "D", 46)
		End If
		supImprimeLinha(locLinha, "")
		' In a batch, a trailing form feed makes the next report start on a new page.
		If locNrOpcoesEscolhidas > 1 Then
			locTexto = VB6VariantMethods.Chr6(CShort(12))
			supImprimeLinha(locTexto, "")
		End If

		snpDocumentos.Close()
		' For a single option, this method also ends the report with the closing comment, the
		' footer and supFinalizaRelatorio.
		If locNrOpcoesEscolhidas = 1 Then
			ImprimeComentarioFinal()
			ImprimeRodapeRelatorioRel()
			supFinalizaRelatorio(Nothing)
		End If

9999:

	End Sub

End Class
