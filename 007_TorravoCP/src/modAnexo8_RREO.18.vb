' Builds the education expenditure block of the spreadsheet, one row per teaching level with its
' sub-rows, followed by a grand total row. Two recordsets are read once from the movement
' database. The first holds per-category budget, commitment and settlement sums up to the selected
' final month. The second holds correction amounts that are subtracted from the initial budget.
' Both are then scanned again for each printed row, being rewound each time, and the totals
' accumulate in module-level variables. The locLinha29 totals are what the closing row prints, so
' every level row must add into them before that row is written.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Module modAnexo8_RREO

	''' <summary>
	''' Reads glfMesInicial, glfMesFinal, glfCdUG and glbExercicio. It writes at the current
	''' locLinhaXLS row using locFonteXLS, locMascaraXLS and locMilhares, which must already be set.
	''' The locLinha23*, locLinha24* and locLinha29* totals are added to here and never cleared, so
	''' they start from whatever values they hold on entry. For each printed row the method adds up
	''' the matching rows of snpRelatorio, subtracts the matching corrections from snpCorrecao, and
	''' then writes the values.
	''' </summary>
	Private Sub ImprimeDespesaFUNDEB2015_2()

		'execucao no ano e outras fontes
		locVlDotIni = 0
		' The locVl* variables are scratch totals shared by every sub-row. They are cleared before
		' each scan so that one row's sums do not carry into the next.
		locVlDotAtu = 0
		locVlLiqBim = 0
		locVlLiqAte = 0
		locVlNaoLiq = 0
		locVlEmpenhadoAte = 0

		' The result is grouped by category (idTipo, idNivel, idTipoEnsino). Every month filter
		' compares against Val(glfMesFinal) or Val(glfMesInicial), so only a number ends up in the
		' SQL text. For example, "4" becomes 4, and a non-numeric value becomes 0.
		glbSQL = "SELECT idTipo, idNivel, idTipoEnsino,"
		' The commitment up to the period is the committed amount minus the cancelled amount for
		' each month up to the final month. For example, 1,000 committed and 200 cancelled in
		' months 1 to 4 with glfMesFinal 4 gives 800.
		glbSQL = glbSQL & " SUM(CASE WHEN dtMesMovimento <= " & Val(glfMesFinal) & " THEN "
		glbSQL = glbSQL & "               (SaldoDespesa.vlEmpenhado-SaldoDespesa.vlAnulado) "
		glbSQL = glbSQL & "          ELSE 0 END) AS vlEmpenhadoAteBim, "
		' The settled value depends on the consortium flag of the joined expense. With flag 0 it
		' is SaldoDespesa.vlLiquidado. With any other flag it is the sum of the two accountability
		' columns from the consortium view.
		glbSQL = glbSQL & " (CASE WHEN idConsorciopublico =0 THEN "
		glbSQL = glbSQL & "      SUM(CASE WHEN dtMesMovimento <= " & Val(glfMesFinal) & " THEN "
		glbSQL = glbSQL & "              SaldoDespesa.vlLiquidado "
		glbSQL = glbSQL & "          ELSE 0 END) "
		glbSQL = glbSQL & " ELSE "
		' ISNULL turns a group with no consortium match into 0. The view is LEFT JOINed, so its
		' columns are NULL when no row matches.
		glbSQL = glbSQL & "      ISNULL(SUM("
		glbSQL = glbSQL & "          CASE WHEN dtMesMovimento <= " & Val(glfMesFinal) & " THEN "
		glbSQL = glbSQL & "              vlPrestacaoContaRecAntecipados+vlPrestacaoContaRF ELSE 0 END), 0) "
		glbSQL = glbSQL & " END) AS vlLiquidadoAteBim, "
		glbSQL = glbSQL & " (CASE WHEN idConsorciopublico =0 THEN "
		' BETWEEN includes both ends. With glfMesInicial 3 and glfMesFinal 4, months 3 and 4 count
		' toward the in-period settlement, while vlLiquidadoAteBim covers months 1 to 4.
		glbSQL = glbSQL & "      SUM(CASE WHEN dtMesMovimento BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal) & " THEN "
		glbSQL = glbSQL & "              SaldoDespesa.vlLiquidado "
		glbSQL = glbSQL & "          ELSE 0 END) "
		glbSQL = glbSQL & " ELSE "
		glbSQL = glbSQL & "      ISNULL(SUM("
		glbSQL = glbSQL & "          CASE WHEN dtMesMovimento BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal) & " THEN"
		glbSQL = glbSQL & "              vlPrestacaoContaRecAntecipados+vlPrestacaoContaRF ELSE 0 END), 0) "
		glbSQL = glbSQL & " END) AS vlLiquidadoNoBim, "
		' The unsettled amount (committed minus cancelled minus settled) is computed only when the
		' final month is 12. For any other period the column is a literal 0, so the later sums and
		' percentages receive nothing from it.
		If Val(glfMesFinal) = 12 Then
			glbSQL = glbSQL & " SUM(CASE WHEN dtMesMovimento <= " & Val(glfMesFinal) & " THEN (SaldoDespesa.vlEmpenhado - SaldoDespesa.vlAnulado - SaldoDespesa.vlLiquidado) ELSE 0 END) AS vlNaoLiquidado, "
		Else
			glbSQL = glbSQL & " 0 as vlNaoLiquidado, "
		End If

		' The WHERE clause already limits rows to months up to glfMesFinal, so this CASE and the
		' plain SUM of vlDotacaoAtu cover the same months.
		glbSQL = glbSQL & " SUM(CASE WHEN dtMesMovimento <= " & Val(glfMesFinal) & " THEN SaldoDespesa.vlOrcado ELSE 0 END) AS vlDotacaoIni, "
		' The current budget is the original budget plus supplements, minus reductions, plus
		' special and extraordinary credits. For example, 1,000 + 300 − 100 + 50 + 0 gives 1,250.
		glbSQL = glbSQL & " SUM(SaldoDespesa.vlOrcado + SaldoDespesa.vlSuplementado - SaldoDespesa.vlReducao + SaldoDespesa.vlCreditoEspecial + SaldoDespesa.vlCreditoExtraord) AS vlDotacaoAtu "
		' Each balance row is matched to its education classification by reduced code and
		' management unit. A balance with no entry in RelGastosEducacao is dropped by the inner
		' join.
		glbSQL = glbSQL & " FROM SaldoDespesa INNER JOIN RelGastosEducacao "
		glbSQL = glbSQL & "     ON RelGastosEducacao.cdReduzido = SaldoDespesa.cdDespesa "
		glbSQL = glbSQL & "     AND SaldoDespesa.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"
		glbSQL = glbSQL & " INNER JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA AS Despesa "
		glbSQL = glbSQL & "     ON Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora "
		glbSQL = glbSQL & "     AND Despesa.cdDespesa = SaldoDespesa.cdDespesa "
		' The consortium view is matched on unit, expense and month. Its values therefore line up
		' with the balance row of the same month, and a balance row keeps its place when the view
		' has no row for it.
		glbSQL = glbSQL & " LEFT JOIN DATAVIEW_SALDO_DESPESA_CONSORCIO AS ConsP "
		glbSQL = glbSQL & "     ON SaldoDespesa.cdUnidadeGestora = ConsP.cdUnidadeGestora "
		glbSQL = glbSQL & "     AND SaldoDespesa.cdDespesa = ConsP.cdDespesa "
		glbSQL = glbSQL & "     AND RelGastosEducacao.cdUnidadeGestora = ConsP.cdUnidadeGestora "
		glbSQL = glbSQL & "     AND RelGastosEducacao.cdReduzido = Consp.cdDespesa "
		glbSQL = glbSQL & "     AND Consp.nrMes = SaldoDespesa.dtMesMovimento "
		' Only two families of categories are read: idTipo 8 with idNivel 1 or 2, and idTipo 2
		' with idNivel 1, 2, 8, 9, 10, 11 or 13. The row tests further down select only from
		' these.
		glbSQL = glbSQL & " WHERE ((RelGastosEducacao.idTipo = 8 AND idNivel IN(1,2))"
		glbSQL = glbSQL & " OR (RelGastosEducacao.idTipo = 2 AND idNivel IN(1,2,8,9,10,11,13)))"
		glbSQL = glbSQL & " AND SaldoDespesa.dtMesMovimento <= " & Val(glfMesFinal)
		' A unit code below 9998 restricts the query to that one management unit. Any value of
		' 9998 or more leaves the filter out, so all units are added together.
		If Val(glfCdUG) < 9998 Then
			glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora = " & Val(glfCdUG)
		End If
		' Despesa.idConsorcioPublico is part of the grouping so that the CASE on it is valid per
		' group. One category can therefore come back as several rows, one per flag value, and the
		' loops below add all of them.
		glbSQL = glbSQL & " GROUP BY idTipo, idNivel, idTipoEnsino, Despesa.idConsorcioPublico"
		glbSQL = glbSQL & " ORDER BY idTipo, idNivel, idTipoEnsino"
		' If the main recordset cannot be opened, the method returns before writing any cell,
		' before setting glfQuadro and before changing the locLinha totals.
		If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpDynaset, glbPlataforma, snpRelatorio) Then Exit Sub

		' The corrections are summed per category from individual movements, using the same
		' category filter as the main query, so both recordsets classify rows the same way.
		glbSQL = "SELECT idTipo, idNivel, idTipoEnsino, SUM(Movimento.vlMovimento) AS vlCorrecao"
		glbSQL = glbSQL & " FROM Movimento, RelGastosEducacao"
		glbSQL = glbSQL & " WHERE RelGastosEducacao.cdReduzido = Movimento.cdDespesa"
		glbSQL = glbSQL & " AND ((RelGastosEducacao.idTipo = 8 AND idNivel IN(1,2))"
		glbSQL = glbSQL & " OR (RelGastosEducacao.idTipo = 2 AND idNivel IN(1,2,8,9,10,11,13)))"
		' The correction query filters by the calendar month of each movement date rather than a
		' month column, again up to the final month.
		glbSQL = glbSQL & " AND MONTH(dtMovimento) <= " & Val(glfMesFinal)
		' Only movements with history codes 551 or 552 count as corrections, and the unit of each
		' movement must match the classification's unit.
		glbSQL = glbSQL & " AND cdHistoricoSistema IN (551,552) AND Movimento.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"
		If Val(glfCdUG) < 9998 Then
			glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = " & Val(glfCdUG)
		End If
		glbSQL = glbSQL & " GROUP BY idTipo, idNivel, idTipoEnsino ORDER BY idTipo, idNivel, idTipoEnsino"
		' If the correction recordset fails, the method stops after snpRelatorio has been opened
		' but before anything is written.
		If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpDynaset, glbPlataforma, snpCorrecao) Then Exit Sub

		' The first pass fills the two level totals: row 23 (early childhood education) and row 24
		' (primary education). It has no cancellation check, so it always reads to the end.
		Do While Not snpRelatorio.EOF
			' Row 23 takes idTipo 8 with teaching type 2 or 3, and idTipo 2 with level 2 or 13.
			' These are exactly the four groups printed below as its two sub-rows and their
			' splits.
			If (snpRelatorio("idTipo").Value = 8 And (snpRelatorio("idTipoEnsino").Value = 2 Or snpRelatorio("idTipoEnsino").Value = 3)) Or _
			   (snpRelatorio("idTipo").Value = 2 And (snpRelatorio("idNivel").Value = 2 Or snpRelatorio("idNivel").Value = 13)) Then
				' A NULL column adds 0 through the If(IsNull(...)) pattern, so a missing value
				' never turns the running total into an error.
				locLinha23Ini = locLinha23Ini + If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
				locLinha23Atu = locLinha23Atu + If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
				locLinha23Bim = locLinha23Bim + If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
				locLinha23Ate = locLinha23Ate + If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
				locLinha23NaoLiq = locLinha23NaoLiq + If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
				locLinha23EmpAte = locLinha23EmpAte + If(IsNull(snpRelatorio("vlEmpenhadoAteBim").Value), 0, snpRelatorio("vlEmpenhadoAteBim").Value)
			ElseIf (snpRelatorio("idTipo").Value = 8 And snpRelatorio("idTipoEnsino").Value = 1) Or _
				   (snpRelatorio("idTipo").Value = 2 And snpRelatorio("idNivel").Value = 1) Then
				' Row 24 takes idTipo 8 with teaching type 1 and idTipo 2 with level 1, which are
				' the two funding sub-rows printed under primary education.
				locLinha24Ini = locLinha24Ini + If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
				locLinha24Atu = locLinha24Atu + If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
				locLinha24Bim = locLinha24Bim + If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
				locLinha24Ate = locLinha24Ate + If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
				locLinha24NaoLiq = locLinha24NaoLiq + If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
				locLinha24EmpAte = locLinha24EmpAte + If(IsNull(snpRelatorio("vlEmpenhadoAteBim").Value), 0, snpRelatorio("vlEmpenhadoAteBim").Value)
			End If
			snpRelatorio.MoveNext()
		Loop

		' The corrections use the same split as the first pass, but they reduce only the initial
		' budget. For example, an initial budget of 1,000 with corrections of 150 prints 850,
		' while the current budget stays as queried.
		Do While Not snpCorrecao.EOF
			If (snpCorrecao("idTipo").Value = 8 And (snpCorrecao("idTipoEnsino").Value = 2 Or snpCorrecao("idTipoEnsino").Value = 3)) Or _
			   (snpCorrecao("idTipo").Value = 2 And (snpCorrecao("idNivel").Value = 2 Or snpCorrecao("idNivel").Value = 13)) Then
				locLinha23Ini = locLinha23Ini - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
			ElseIf (snpCorrecao("idTipo").Value = 8 And snpCorrecao("idTipoEnsino").Value = 1) Or _
				   (snpCorrecao("idTipo").Value = 2 And snpCorrecao("idNivel").Value = 1) Then
				locLinha24Ini = locLinha24Ini - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
			End If

			snpCorrecao.MoveNext()
		Loop

		' Both recordsets are rewound so that the per-row scans below start from the first row.
		' When a recordset is empty it is already at EOF, and the rewind is skipped.
		If snpRelatorio.RecordCount > 0 Then snpRelatorio.MoveFirst()
		If snpCorrecao.RecordCount > 0 Then snpCorrecao.MoveFirst()


		' glfQuadro keeps this value while the block is written and is set back to 0 at the end.
		' An early Exit Sub leaves it untouched.
		glfQuadro = enumQuadrosAnexo8.QUADRO_MANUTENCAO_DESPESA
		' i numbers the level rows. It is 23 up to 2016 and 22 from 2017 onward. The levels then
		' take i to i+5 and the total takes i+6, which gives 23 to 29 or 22 to 28.
		Dim i As Short = 23

		If glbExercicio >= 2017 Then
			i = 22
		End If

		'EDUCACAO INFANTIL
		subXLSImprimeCelula(VB6Methods.Str6(i) & "-EDUCAÇÃO INFANTIL", locLinhaXLS, 1, "E", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL)
		' The label cell is merged across columns 1 to 3 on the current row. Sub-rows start their
		' labels further right to show nesting.
		subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)
		' Money columns are divided by locMilhares before printing. For example, 2,500,000 with a
		' divisor of 1,000 prints 2,500 under locMascaraXLS.
		subXLSImprimeCelula(locLinha23Ini / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locLinha23Atu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locLinha23EmpAte / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locLinha23Ate / locMilhares, locLinhaXLS, 8, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		' The two percentage columns are written only when the current budget is non-zero, which
		' avoids division by zero. For example, 450 committed against 600 budgeted gives 75 in
		' column 7.
		If locLinha23Atu <> 0 Then
			subXLSImprimeCelula(locLinha23EmpAte / locLinha23Atu * 100, locLinhaXLS, 7, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , XL_FORMATO.XL_FORMATO_PERCENTUAL_1)
			' Column 9 adds settled and unsettled amounts over the current budget. Before month 12
			' the unsettled amount is 0, so settled 300 of 600 gives 50. In December, with 100
			' unsettled, the result is 66.7.
			subXLSImprimeCelula((locLinha23Ate + locLinha23NaoLiq) / locLinha23Atu * 100, locLinhaXLS, 9, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , XL_FORMATO.XL_FORMATO_PERCENTUAL_1)
		End If

		' Column 10 holds the unsettled amount and its bottom border. It is filled only for a
		' December report, which matches the query zeroing vlNaoLiquidado for other months.
		If Val(glfMesFinal) = 12 Then
			subXLSImprimeCelula(locLinha23NaoLiq / locMilhares, locLinhaXLS, 10, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
			subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 10, XL_BORDAEXTERNA.XL_BRD_EXTERNA_INFERIOR, -4138, 0, XL_BORDAINTERNA.XL_BRD_INTERNA_SEM, 0, 0)
		End If

		' Every printed row ends with the same inner-bottom border call over columns 3 to 9.
		subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, XL_BORDAEXTERNA.XL_BRD_EXTERNA_SEM, 0, 0, XL_BORDAINTERNA.XL_BRD_INTERNA_INFERIOR, -4138, 0)

		' subXLSPulaLinha is the only call between rows that is given locLinhaXLS without writing
		' a cell, and every row is printed at locLinhaXLS.
		subXLSPulaLinha(1, locLinhaXLS)

		'Totaliza linhas
		locLinha29Ini = locLinha29Ini + locLinha23Ini
		' Row 23 is added into the grand total. Rows 24 to 28 are added at their own points
		' further down, so the total equals the sum of the six level rows.
		locLinha29Atu = locLinha29Atu + locLinha23Atu
		locLinha29Bim = locLinha29Bim + locLinha23Bim
		locLinha29Ate = locLinha29Ate + locLinha23Ate
		locLinha29NaoLiq = locLinha29NaoLiq + locLinha23NaoLiq
		locLinha29EmpAte = locLinha29EmpAte + locLinha23EmpAte

		' The scratch totals are cleared again because the Creche sub-row is rebuilt from the
		' rewound recordsets rather than from the row 23 totals.
		locVlDotIni = 0
		locVlDotAtu = 0
		locVlLiqBim = 0
		locVlLiqAte = 0
		locVlNaoLiq = 0
		locVlEmpenhadoAte = 0

		' This and every later scan stop early when glbRelatorioCancelado is set. The method still
		' goes on and prints whatever was added up to that point.
		Do While Not snpRelatorio.EOF
			If glbRelatorioCancelado Then Exit Do
			' The Creche sub-row is the union of its two funding splits printed next: idTipo 8
			' with teaching type 2, and idTipo 2 with level 2.
			If (snpRelatorio("idTipo").Value = 8 And snpRelatorio("idTipoEnsino").Value = 2) Or _
				   (snpRelatorio("idTipo").Value = 2 And snpRelatorio("idNivel").Value = 2) Then
				locVlDotIni = locVlDotIni + If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
				locVlDotAtu = locVlDotAtu + If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
				locVlLiqBim = locVlLiqBim + If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
				locVlLiqAte = locVlLiqAte + If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
				locVlNaoLiq = locVlNaoLiq + If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
				locVlEmpenhadoAte = locVlEmpenhadoAte + If(IsNull(snpRelatorio("vlEmpenhadoAteBim").Value), 0, snpRelatorio("vlEmpenhadoAteBim").Value)
			End If
			snpRelatorio.MoveNext()
		Loop

		' Rewinding after each scan is what lets the next sub-row read the same rows again. A
		' missing rewind would leave EOF true and print zeros.
		If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

		' The Creche corrections use the same two-way test as the sums just made, so the initial
		' budget is reduced only by the corrections of these groups.
		Do While Not snpCorrecao.EOF
			If glbRelatorioCancelado Then Exit Do
			If (snpCorrecao("idTipo").Value = 8 And snpCorrecao("idTipoEnsino").Value = 2) Or _
				   (snpCorrecao("idTipo").Value = 2 And snpCorrecao("idNivel").Value = 2) Then
				locVlDotIni = locVlDotIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
			End If
			snpCorrecao.MoveNext()
		Loop
		If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

		'Creche
		subXLSImprimeCelula(VB6Methods.Str6(i) & ".1-Creche", locLinhaXLS, 2, "E", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL)
		' The label is merged only across columns 2 and 3, one level in from the parent row's
		' columns 1 to 3.
		subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3, 0, False)
		subXLSImprimeCelula(locVlDotIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locVlDotAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locVlEmpenhadoAte / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locVlLiqAte / locMilhares, locLinhaXLS, 8, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		' The percentages for this sub-row are relative to its own current budget, not to the row
		' 23 budget.
		If locVlDotAtu <> 0 Then
			subXLSImprimeCelula(locVlEmpenhadoAte / locVlDotAtu * 100, locLinhaXLS, 7, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , XL_FORMATO.XL_FORMATO_PERCENTUAL_1)
			subXLSImprimeCelula((locVlLiqAte + locVlNaoLiq) / locVlDotAtu * 100, locLinhaXLS, 9, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , XL_FORMATO.XL_FORMATO_PERCENTUAL_1)
		End If

		If Val(glfMesFinal) = 12 Then
			subXLSImprimeCelula(locVlNaoLiq / locMilhares, locLinhaXLS, 10, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
			subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 10, XL_BORDAEXTERNA.XL_BRD_EXTERNA_INFERIOR, -4138, 0, XL_BORDAINTERNA.XL_BRD_INTERNA_SEM, 0, 0)
		End If

		subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, XL_BORDAEXTERNA.XL_BRD_EXTERNA_SEM, 0, 0, XL_BORDAINTERNA.XL_BRD_INTERNA_INFERIOR, -4138, 0)

		subXLSPulaLinha(1, locLinhaXLS)

		locVlDotIni = 0
		locVlDotAtu = 0
		locVlLiqBim = 0
		locVlLiqAte = 0
		locVlNaoLiq = 0
		locVlEmpenhadoAte = 0

		' The FUNDEB-funded Creche split reads only idTipo 8 with teaching type 2.
		Do While Not snpRelatorio.EOF
			If glbRelatorioCancelado Then Exit Do
			If snpRelatorio("idTipo").Value = 8 And snpRelatorio("idTipoEnsino").Value = 2 Then
				locVlDotIni = locVlDotIni + If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
				locVlDotAtu = locVlDotAtu + If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
				locVlLiqBim = locVlLiqBim + If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
				locVlLiqAte = locVlLiqAte + If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
				locVlNaoLiq = locVlNaoLiq + If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
				locVlEmpenhadoAte = locVlEmpenhadoAte + If(IsNull(snpRelatorio("vlEmpenhadoAteBim").Value), 0, snpRelatorio("vlEmpenhadoAteBim").Value)
			End If
			snpRelatorio.MoveNext()
		Loop

		If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

		Do While Not snpCorrecao.EOF
			If glbRelatorioCancelado Then Exit Do
			If snpCorrecao("idTipo").Value = 8 And snpCorrecao("idTipoEnsino").Value = 2 Then
				locVlDotIni = locVlDotIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
			End If
			snpCorrecao.MoveNext()
		Loop
		' Like every scan, the correction loop leaves snpCorrecao rewound for the next sub-row.
		If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

		'Creche - Despesas Custeadas com Recursos do FUNDEB
		subXLSImprimeCelula(VB6Methods.Str6(i) & ".1.1-Despesas Custeadas com Recursos do FUNDEB", locLinhaXLS, 3, "E", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL)
		' Third-level labels merge column 3 onto itself, so the text stays in column 3 beside the
		' numeric columns.
		subXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 3, 0, False)
		subXLSImprimeCelula(locVlDotIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locVlDotAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locVlEmpenhadoAte / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locVlLiqAte / locMilhares, locLinhaXLS, 8, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		If locVlDotAtu <> 0 Then
			subXLSImprimeCelula(locVlEmpenhadoAte / locVlDotAtu * 100, locLinhaXLS, 7, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , XL_FORMATO.XL_FORMATO_PERCENTUAL_1)
			subXLSImprimeCelula((locVlLiqAte + locVlNaoLiq) / locVlDotAtu * 100, locLinhaXLS, 9, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , XL_FORMATO.XL_FORMATO_PERCENTUAL_1)
		End If

		If Val(glfMesFinal) = 12 Then
			subXLSImprimeCelula(locVlNaoLiq / locMilhares, locLinhaXLS, 10, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
			subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 10, XL_BORDAEXTERNA.XL_BRD_EXTERNA_INFERIOR, -4138, 0, XL_BORDAINTERNA.XL_BRD_INTERNA_SEM, 0, 0)
		End If

		subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, XL_BORDAEXTERNA.XL_BRD_EXTERNA_SEM, 0, 0, XL_BORDAINTERNA.XL_BRD_INTERNA_INFERIOR, -4138, 0)

		subXLSPulaLinha(1, locLinhaXLS)

		locVlDotIni = 0
		locVlDotAtu = 0
		locVlLiqBim = 0
		locVlLiqAte = 0
		locVlNaoLiq = 0
		locVlEmpenhadoAte = 0

		Do While Not snpRelatorio.EOF
			If glbRelatorioCancelado Then Exit Do
			' The other-tax-revenue Creche split reads only idTipo 2 with level 2. Together with
			' the previous split it rebuilds the Creche sub-row.
			If snpRelatorio("idTipo").Value = 2 And snpRelatorio("idNivel").Value = 2 Then
				locVlDotIni = locVlDotIni + If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
				locVlDotAtu = locVlDotAtu + If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
				locVlLiqBim = locVlLiqBim + If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
				locVlLiqAte = locVlLiqAte + If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
				locVlNaoLiq = locVlNaoLiq + If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
				locVlEmpenhadoAte = locVlEmpenhadoAte + If(IsNull(snpRelatorio("vlEmpenhadoAteBim").Value), 0, snpRelatorio("vlEmpenhadoAteBim").Value)
			End If
			snpRelatorio.MoveNext()
		Loop

		If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

		Do While Not snpCorrecao.EOF
			If glbRelatorioCancelado Then Exit Do
			If snpCorrecao("idTipo").Value = 2 And snpCorrecao("idNivel").Value = 2 Then
				locVlDotIni = locVlDotIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
			End If
			snpCorrecao.MoveNext()
		Loop
		If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

		'Creche - Despesas Custeadas com Outros Recursos de Impostos
		subXLSImprimeCelula(VB6Methods.Str6(i) & ".1.2-Despesas Custeadas com Outros Recursos de Impostos", locLinhaXLS, 3, "E", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL)
		subXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 3, 0, False)
		subXLSImprimeCelula(locVlDotIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locVlDotAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locVlEmpenhadoAte / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locVlLiqAte / locMilhares, locLinhaXLS, 8, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		If locVlDotAtu <> 0 Then
			subXLSImprimeCelula(locVlEmpenhadoAte / locVlDotAtu * 100, locLinhaXLS, 7, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , XL_FORMATO.XL_FORMATO_PERCENTUAL_1)
			subXLSImprimeCelula((locVlLiqAte + locVlNaoLiq) / locVlDotAtu * 100, locLinhaXLS, 9, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , XL_FORMATO.XL_FORMATO_PERCENTUAL_1)
		End If

		If Val(glfMesFinal) = 12 Then
			subXLSImprimeCelula(locVlNaoLiq / locMilhares, locLinhaXLS, 10, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
			subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 10, XL_BORDAEXTERNA.XL_BRD_EXTERNA_INFERIOR, -4138, 0, XL_BORDAINTERNA.XL_BRD_INTERNA_SEM, 0, 0)
		End If

		subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, XL_BORDAEXTERNA.XL_BRD_EXTERNA_SEM, 0, 0, XL_BORDAINTERNA.XL_BRD_INTERNA_INFERIOR, -4138, 0)

		subXLSPulaLinha(1, locLinhaXLS)

		locVlDotIni = 0
		locVlDotAtu = 0
		locVlLiqBim = 0
		locVlLiqAte = 0
		locVlNaoLiq = 0
		locVlEmpenhadoAte = 0
		Do While Not snpRelatorio.EOF
			If glbRelatorioCancelado Then Exit Do
			' The Pre-School sub-row takes idTipo 8 with teaching type 3 and idTipo 2 with level
			' 13. These are the two groups that row 23 holds besides Creche.
			If (snpRelatorio("idTipo").Value = 8 And snpRelatorio("idTipoEnsino").Value = 3) Or _
				(snpRelatorio("idTipo").Value = 2 And snpRelatorio("idNivel").Value = 13) Then
				locVlDotIni = locVlDotIni + If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
				locVlDotAtu = locVlDotAtu + If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
				locVlLiqBim = locVlLiqBim + If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
				locVlLiqAte = locVlLiqAte + If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
				locVlNaoLiq = locVlNaoLiq + If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
				locVlEmpenhadoAte = locVlEmpenhadoAte + If(IsNull(snpRelatorio("vlEmpenhadoAteBim").Value), 0, snpRelatorio("vlEmpenhadoAteBim").Value)
			End If
			snpRelatorio.MoveNext()
		Loop

		If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

		Do While Not snpCorrecao.EOF
			If glbRelatorioCancelado Then Exit Do
			If (snpCorrecao("idTipo").Value = 8 And snpCorrecao("idTipoEnsino").Value = 3) Or _
				(snpCorrecao("idTipo").Value = 2 And snpCorrecao("idNivel").Value = 13) Then
				locVlDotIni = locVlDotIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
			End If
			snpCorrecao.MoveNext()
		Loop
		If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

		'Pré-Escola
		subXLSImprimeCelula(VB6Methods.Str6(i) & ".2-Pré-Escola", locLinhaXLS, 2, "E", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL)
		subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3, 0, False)
		subXLSImprimeCelula(locVlDotIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locVlDotAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locVlEmpenhadoAte / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locVlLiqAte / locMilhares, locLinhaXLS, 8, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		If locVlDotAtu <> 0 Then
			subXLSImprimeCelula(locVlEmpenhadoAte / locVlDotAtu * 100, locLinhaXLS, 7, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , XL_FORMATO.XL_FORMATO_PERCENTUAL_1)
			subXLSImprimeCelula((locVlLiqAte + locVlNaoLiq) / locVlDotAtu * 100, locLinhaXLS, 9, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , XL_FORMATO.XL_FORMATO_PERCENTUAL_1)
		End If

		If Val(glfMesFinal) = 12 Then
			subXLSImprimeCelula(locVlNaoLiq / locMilhares, locLinhaXLS, 10, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
			subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 10, XL_BORDAEXTERNA.XL_BRD_EXTERNA_INFERIOR, -4138, 0, XL_BORDAINTERNA.XL_BRD_INTERNA_SEM, 0, 0)
		End If

		subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, XL_BORDAEXTERNA.XL_BRD_EXTERNA_SEM, 0, 0, XL_BORDAINTERNA.XL_BRD_INTERNA_INFERIOR, -4138, 0)

		subXLSPulaLinha(1, locLinhaXLS)

		locVlDotIni = 0
		locVlDotAtu = 0
		locVlLiqBim = 0
		locVlLiqAte = 0
		locVlNaoLiq = 0
		locVlEmpenhadoAte = 0
		Do While Not snpRelatorio.EOF
			If glbRelatorioCancelado Then Exit Do
			' The FUNDEB-funded Pre-School split reads idTipo 8 with teaching type 3.
			If snpRelatorio("idTipo").Value = 8 And snpRelatorio("idTipoEnsino").Value = 3 Then
				locVlDotIni = locVlDotIni + If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
				locVlDotAtu = locVlDotAtu + If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
				locVlLiqBim = locVlLiqBim + If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
				locVlLiqAte = locVlLiqAte + If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
				locVlNaoLiq = locVlNaoLiq + If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
				locVlEmpenhadoAte = locVlEmpenhadoAte + If(IsNull(snpRelatorio("vlEmpenhadoAteBim").Value), 0, snpRelatorio("vlEmpenhadoAteBim").Value)
			End If
			snpRelatorio.MoveNext()
		Loop

		If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

		Do While Not snpCorrecao.EOF
			If glbRelatorioCancelado Then Exit Do
			If snpCorrecao("idTipo").Value = 8 And snpCorrecao("idTipoEnsino").Value = 3 Then
				locVlDotIni = locVlDotIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
			End If
			snpCorrecao.MoveNext()
		Loop
		If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

		'Pré-Escola - os recursos do FUNDEB
		subXLSImprimeCelula(VB6Methods.Str6(i) & ".2.1-Despesas Custeadas com Recursos do FUNDEB", locLinhaXLS, 3, "E", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL)
		subXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 3, 0, False)
		subXLSImprimeCelula(locVlDotIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locVlDotAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locVlEmpenhadoAte / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locVlLiqAte / locMilhares, locLinhaXLS, 8, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		If locVlDotAtu <> 0 Then
			subXLSImprimeCelula(locVlEmpenhadoAte / locVlDotAtu * 100, locLinhaXLS, 7, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , XL_FORMATO.XL_FORMATO_PERCENTUAL_1)
			subXLSImprimeCelula((locVlLiqAte + locVlNaoLiq) / locVlDotAtu * 100, locLinhaXLS, 9, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , XL_FORMATO.XL_FORMATO_PERCENTUAL_1)
		End If

		If Val(glfMesFinal) = 12 Then
			subXLSImprimeCelula(locVlNaoLiq / locMilhares, locLinhaXLS, 10, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
			subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 10, XL_BORDAEXTERNA.XL_BRD_EXTERNA_INFERIOR, -4138, 0, XL_BORDAINTERNA.XL_BRD_INTERNA_SEM, 0, 0)
		End If

		subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, XL_BORDAEXTERNA.XL_BRD_EXTERNA_SEM, 0, 0, XL_BORDAINTERNA.XL_BRD_INTERNA_INFERIOR, -4138, 0)
		subXLSPulaLinha(1, locLinhaXLS)

		locVlDotIni = 0
		locVlDotAtu = 0
		locVlLiqBim = 0
		locVlLiqAte = 0
		locVlNaoLiq = 0
		locVlEmpenhadoAte = 0

		Do While Not snpRelatorio.EOF
			If glbRelatorioCancelado Then Exit Do
			' The other-tax-revenue Pre-School split reads idTipo 2 with level 13.
			If snpRelatorio("idTipo").Value = 2 And snpRelatorio("idNivel").Value = 13 Then
				locVlDotIni = locVlDotIni + If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
				locVlDotAtu = locVlDotAtu + If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
				locVlLiqBim = locVlLiqBim + If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
				locVlLiqAte = locVlLiqAte + If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
				locVlNaoLiq = locVlNaoLiq + If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
				locVlEmpenhadoAte = locVlEmpenhadoAte + If(IsNull(snpRelatorio("vlEmpenhadoAteBim").Value), 0, snpRelatorio("vlEmpenhadoAteBim").Value)
			End If
			snpRelatorio.MoveNext()
		Loop

		If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

		Do While Not snpCorrecao.EOF
			If glbRelatorioCancelado Then Exit Do
			If snpCorrecao("idTipo").Value = 2 And snpCorrecao("idNivel").Value = 13 Then
				locVlDotIni = locVlDotIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
			End If
			snpCorrecao.MoveNext()
		Loop
		If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

		'Pré-Escola - Despesas Custeadas com Outros Recursos de Impostos
		subXLSImprimeCelula(VB6Methods.Str6(i) & ".2.2-Despesas Custeadas com Outros Recursos de Impostos", locLinhaXLS, 3, "E", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL)
		subXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 3, 0, False)
		subXLSImprimeCelula(locVlDotIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locVlDotAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locVlEmpenhadoAte / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locVlLiqAte / locMilhares, locLinhaXLS, 8, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		If locVlDotAtu <> 0 Then
			subXLSImprimeCelula(locVlEmpenhadoAte / locVlDotAtu * 100, locLinhaXLS, 7, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , XL_FORMATO.XL_FORMATO_PERCENTUAL_1)
			subXLSImprimeCelula((locVlLiqAte + locVlNaoLiq) / locVlDotAtu * 100, locLinhaXLS, 9, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , XL_FORMATO.XL_FORMATO_PERCENTUAL_1)
		End If

		If Val(glfMesFinal) = 12 Then
			subXLSImprimeCelula(locVlNaoLiq / locMilhares, locLinhaXLS, 10, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
			subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 10, XL_BORDAEXTERNA.XL_BRD_EXTERNA_INFERIOR, -4138, 0, XL_BORDAINTERNA.XL_BRD_INTERNA_SEM, 0, 0)
		End If

		subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, XL_BORDAEXTERNA.XL_BRD_EXTERNA_SEM, 0, 0, XL_BORDAINTERNA.XL_BRD_INTERNA_INFERIOR, -4138, 0)

		' i moves to the primary education number before its heading is printed, for example from
		' 23 to 24 up to 2016.
		i = i + 1

		subXLSPulaLinha(1, locLinhaXLS)

		'ENSINO FUNDAMENTAL
		subXLSImprimeCelula(VB6Methods.Str6(i) & "-ENSINO FUNDAMENTAL", locLinhaXLS, 1, "E", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL)
		subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)
		' The primary education row prints the row 24 totals from the first pass, corrections
		' included, and does not rescan the recordsets.
		subXLSImprimeCelula(locLinha24Ini / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locLinha24Atu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locLinha24EmpAte / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locLinha24Ate / locMilhares, locLinhaXLS, 8, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		If locLinha24Atu <> 0 Then
			subXLSImprimeCelula(locLinha24EmpAte / locLinha24Atu * 100, locLinhaXLS, 7, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , XL_FORMATO.XL_FORMATO_PERCENTUAL_1)
			subXLSImprimeCelula((locLinha24Ate + locLinha24NaoLiq) / locLinha24Atu * 100, locLinhaXLS, 9, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , XL_FORMATO.XL_FORMATO_PERCENTUAL_1)
		End If

		If Val(glfMesFinal) = 12 Then
			subXLSImprimeCelula(locLinha24NaoLiq / locMilhares, locLinhaXLS, 10, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
			subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 10, XL_BORDAEXTERNA.XL_BRD_EXTERNA_INFERIOR, -4138, 0, XL_BORDAINTERNA.XL_BRD_INTERNA_SEM, 0, 0)
		End If
		subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, XL_BORDAEXTERNA.XL_BRD_EXTERNA_SEM, 0, 0, XL_BORDAINTERNA.XL_BRD_INTERNA_INFERIOR, -4138, 0)

		subXLSPulaLinha(1, locLinhaXLS)

		'Totaliza linhas
		locLinha29Ini = locLinha29Ini + locLinha24Ini
		' Row 24 is added into the grand total after it is printed. The following sub-rows are not
		' added, so nothing is counted twice.
		locLinha29Atu = locLinha29Atu + locLinha24Atu
		locLinha29Bim = locLinha29Bim + locLinha24Bim
		locLinha29Ate = locLinha29Ate + locLinha24Ate
		locLinha29NaoLiq = locLinha29NaoLiq + locLinha24NaoLiq
		locLinha29EmpAte = locLinha29EmpAte + locLinha24EmpAte

		locVlDotIni = 0
		locVlDotAtu = 0
		locVlLiqBim = 0
		locVlLiqAte = 0
		locVlNaoLiq = 0
		locVlEmpenhadoAte = 0

		Do While Not snpRelatorio.EOF
			If glbRelatorioCancelado Then Exit Do
			' The FUNDEB-funded primary education sub-row reads idTipo 8 with teaching type 1,
			' with its own corrections taken off the initial budget.
			If snpRelatorio("idTipo").Value = 8 And snpRelatorio("idTipoEnsino").Value = 1 Then
				locVlDotIni = locVlDotIni + If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
				locVlDotAtu = locVlDotAtu + If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
				locVlLiqBim = locVlLiqBim + If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
				locVlLiqAte = locVlLiqAte + If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
				locVlNaoLiq = locVlNaoLiq + If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
				locVlEmpenhadoAte = locVlEmpenhadoAte + If(IsNull(snpRelatorio("vlEmpenhadoAteBim").Value), 0, snpRelatorio("vlEmpenhadoAteBim").Value)
			End If
			snpRelatorio.MoveNext()
		Loop

		If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

		Do While Not snpCorrecao.EOF
			If glbRelatorioCancelado Then Exit Do
			If snpCorrecao("idTipo").Value = 8 And snpCorrecao("idTipoEnsino").Value = 1 Then
				locVlDotIni = locVlDotIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
			End If
			snpCorrecao.MoveNext()
		Loop
		If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

		subXLSImprimeCelula(VB6Methods.Str6(i) & ".1-Despesas Custeadas com Recursos do FUNDEB", locLinhaXLS, 2, "E", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL)
		subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3, 0, False)
		subXLSImprimeCelula(locVlDotIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locVlDotAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locVlEmpenhadoAte / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locVlLiqAte / locMilhares, locLinhaXLS, 8, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		If locVlDotAtu <> 0 Then
			subXLSImprimeCelula(locVlEmpenhadoAte / locVlDotAtu * 100, locLinhaXLS, 7, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , XL_FORMATO.XL_FORMATO_PERCENTUAL_1)
			subXLSImprimeCelula((locVlLiqAte + locVlNaoLiq) / locVlDotAtu * 100, locLinhaXLS, 9, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , XL_FORMATO.XL_FORMATO_PERCENTUAL_1)
		End If

		If Val(glfMesFinal) = 12 Then
			subXLSImprimeCelula(locVlNaoLiq / locMilhares, locLinhaXLS, 10, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
			subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 10, XL_BORDAEXTERNA.XL_BRD_EXTERNA_INFERIOR, -4138, 0, XL_BORDAINTERNA.XL_BRD_INTERNA_SEM, 0, 0)
		End If

		subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, XL_BORDAEXTERNA.XL_BRD_EXTERNA_SEM, 0, 0, XL_BORDAINTERNA.XL_BRD_INTERNA_INFERIOR, -4138, 0)

		subXLSPulaLinha(1, locLinhaXLS)

		locVlDotIni = 0
		locVlDotAtu = 0
		locVlLiqBim = 0
		locVlLiqAte = 0
		locVlNaoLiq = 0
		locVlEmpenhadoAte = 0

		Do While Not snpRelatorio.EOF
			If glbRelatorioCancelado Then Exit Do
			' The other-tax-revenue primary education sub-row reads idTipo 2 with level 1.
			If snpRelatorio("idTipo").Value = 2 And snpRelatorio("idNivel").Value = 1 Then
				locVlDotIni = locVlDotIni + If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
				locVlDotAtu = locVlDotAtu + If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
				locVlLiqBim = locVlLiqBim + If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
				locVlLiqAte = locVlLiqAte + If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
				locVlNaoLiq = locVlNaoLiq + If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
				locVlEmpenhadoAte = locVlEmpenhadoAte + If(IsNull(snpRelatorio("vlEmpenhadoAteBim").Value), 0, snpRelatorio("vlEmpenhadoAteBim").Value)
			End If
			snpRelatorio.MoveNext()
		Loop

		If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

		Do While Not snpCorrecao.EOF
			If glbRelatorioCancelado Then Exit Do
			If snpCorrecao("idTipo").Value = 2 And snpCorrecao("idNivel").Value = 1 Then
				locVlDotIni = locVlDotIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
			End If
			snpCorrecao.MoveNext()
		Loop
		If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

		subXLSImprimeCelula(VB6Methods.Str6(i) & ".2-Despesas Custeadas com Outros Recursos de Impostos", locLinhaXLS, 2, "E", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL)
		subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3, 0, False)
		subXLSImprimeCelula(locVlDotIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locVlDotAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locVlEmpenhadoAte / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locVlLiqAte / locMilhares, locLinhaXLS, 8, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		If locVlDotAtu <> 0 Then
			subXLSImprimeCelula(locVlEmpenhadoAte / locVlDotAtu * 100, locLinhaXLS, 7, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , XL_FORMATO.XL_FORMATO_PERCENTUAL_1)
			subXLSImprimeCelula((locVlLiqAte + locVlNaoLiq) / locVlDotAtu * 100, locLinhaXLS, 9, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , XL_FORMATO.XL_FORMATO_PERCENTUAL_1)
		End If

		If Val(glfMesFinal) = 12 Then
			subXLSImprimeCelula(locVlNaoLiq / locMilhares, locLinhaXLS, 10, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
			subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 10, XL_BORDAEXTERNA.XL_BRD_EXTERNA_INFERIOR, -4138, 0, XL_BORDAINTERNA.XL_BRD_INTERNA_SEM, 0, 0)
		End If

		subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, XL_BORDAEXTERNA.XL_BRD_EXTERNA_SEM, 0, 0, XL_BORDAINTERNA.XL_BRD_INTERNA_INFERIOR, -4138, 0)

		subXLSPulaLinha(1, locLinhaXLS)

		locVlDotIni = 0
		locVlDotAtu = 0
		locVlLiqBim = 0
		locVlLiqAte = 0
		locVlNaoLiq = 0
		locVlEmpenhadoAte = 0

		Do While Not snpRelatorio.EOF
			If glbRelatorioCancelado Then Exit Do
			' This scan collects idTipo 2 with level 9 before any heading is written. The values
			' are printed only after i is incremented, on the secondary education row.
			If snpRelatorio("idTipo").Value = 2 And snpRelatorio("idNivel").Value = 9 Then
				locVlDotIni = locVlDotIni + If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
				locVlDotAtu = locVlDotAtu + If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
				locVlLiqBim = locVlLiqBim + If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
				locVlLiqAte = locVlLiqAte + If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
				locVlNaoLiq = locVlNaoLiq + If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
				locVlEmpenhadoAte = locVlEmpenhadoAte + If(IsNull(snpRelatorio("vlEmpenhadoAteBim").Value), 0, snpRelatorio("vlEmpenhadoAteBim").Value)
			End If
			snpRelatorio.MoveNext()
		Loop

		If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

		Do While Not snpCorrecao.EOF
			If glbRelatorioCancelado Then Exit Do
			If snpCorrecao("idTipo").Value = 2 And snpCorrecao("idNivel").Value = 9 Then
				locVlDotIni = locVlDotIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
			End If
			snpCorrecao.MoveNext()
		Loop
		If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

		' From here each level is summed first and then printed under the number i takes after
		' this increment.
		i = i + 1

		'ENSINO MÉDIO
		subXLSImprimeCelula(VB6Methods.Str6(i) & "-ENSINO MÉDIO", locLinhaXLS, 1, "E", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL)
		subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)
		' The values printed here are the level 9 totals from the scan above. Because this row has
		' no sub-rows, the scratch totals are used directly.
		subXLSImprimeCelula(locVlDotIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locVlDotAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locVlEmpenhadoAte / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locVlLiqAte / locMilhares, locLinhaXLS, 8, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		If locVlDotAtu <> 0 Then
			subXLSImprimeCelula(locVlEmpenhadoAte / locVlDotAtu * 100, locLinhaXLS, 7, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , XL_FORMATO.XL_FORMATO_PERCENTUAL_1)
			subXLSImprimeCelula((locVlLiqAte + locVlNaoLiq) / locVlDotAtu * 100, locLinhaXLS, 9, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , XL_FORMATO.XL_FORMATO_PERCENTUAL_1)
		End If

		If Val(glfMesFinal) = 12 Then
			subXLSImprimeCelula(locVlNaoLiq / locMilhares, locLinhaXLS, 10, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
			subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 10, XL_BORDAEXTERNA.XL_BRD_EXTERNA_INFERIOR, -4138, 0, XL_BORDAINTERNA.XL_BRD_INTERNA_SEM, 0, 0)
		End If
		subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, XL_BORDAEXTERNA.XL_BRD_EXTERNA_SEM, 0, 0, XL_BORDAINTERNA.XL_BRD_INTERNA_INFERIOR, -4138, 0)

		' The secondary education row is added into the grand total from the scratch totals before
		' they are cleared for the next level.
		locLinha29Ini = locLinha29Ini + locVlDotIni
		locLinha29Atu = locLinha29Atu + locVlDotAtu
		locLinha29Bim = locLinha29Bim + locVlLiqBim
		locLinha29Ate = locLinha29Ate + locVlLiqAte
		locLinha29NaoLiq = locLinha29NaoLiq + locVlNaoLiq
		locLinha29EmpAte = locLinha29EmpAte + locVlEmpenhadoAte

		subXLSPulaLinha(1, locLinhaXLS)

		locVlDotIni = 0
		locVlDotAtu = 0
		locVlLiqBim = 0
		locVlLiqAte = 0
		locVlNaoLiq = 0
		locVlEmpenhadoAte = 0

		Do While Not snpRelatorio.EOF
			If glbRelatorioCancelado Then Exit Do
			' The level 10 rows collected here are printed under the next number as the higher
			' education row.
			If snpRelatorio("idTipo").Value = 2 And snpRelatorio("idNivel").Value = 10 Then
				locVlDotIni = locVlDotIni + If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
				locVlDotAtu = locVlDotAtu + If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
				locVlLiqBim = locVlLiqBim + If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
				locVlLiqAte = locVlLiqAte + If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
				locVlNaoLiq = locVlNaoLiq + If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
				locVlEmpenhadoAte = locVlEmpenhadoAte + If(IsNull(snpRelatorio("vlEmpenhadoAteBim").Value), 0, snpRelatorio("vlEmpenhadoAteBim").Value)
			End If
			snpRelatorio.MoveNext()
		Loop

		If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

		Do While Not snpCorrecao.EOF
			If glbRelatorioCancelado Then Exit Do
			If snpCorrecao("idTipo").Value = 2 And snpCorrecao("idNivel").Value = 10 Then
				locVlDotIni = locVlDotIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
			End If
			snpCorrecao.MoveNext()
		Loop
		If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

		i = i + 1

		' Higher education prints the level 10 sums and percentages built just before this
		' heading.
		subXLSImprimeCelula(VB6Methods.Str6(i) & "-ENSINO SUPERIOR", locLinhaXLS, 1, "E", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL)
		subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)
		subXLSImprimeCelula(locVlDotIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locVlDotAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locVlEmpenhadoAte / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locVlLiqAte / locMilhares, locLinhaXLS, 8, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		If locVlDotAtu <> 0 Then
			subXLSImprimeCelula(locVlEmpenhadoAte / locVlDotAtu * 100, locLinhaXLS, 7, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , XL_FORMATO.XL_FORMATO_PERCENTUAL_1)
			subXLSImprimeCelula((locVlLiqAte + locVlNaoLiq) / locVlDotAtu * 100, locLinhaXLS, 9, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , XL_FORMATO.XL_FORMATO_PERCENTUAL_1)
		End If

		If Val(glfMesFinal) = 12 Then
			subXLSImprimeCelula(locVlNaoLiq / locMilhares, locLinhaXLS, 10, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
			subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 10, XL_BORDAEXTERNA.XL_BRD_EXTERNA_INFERIOR, -4138, 0, XL_BORDAINTERNA.XL_BRD_INTERNA_SEM, 0, 0)
		End If

		subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, XL_BORDAEXTERNA.XL_BRD_EXTERNA_SEM, 0, 0, XL_BORDAINTERNA.XL_BRD_INTERNA_INFERIOR, -4138, 0)

		' The higher education totals join the grand total before the scratch totals are cleared.
		locLinha29Ini = locLinha29Ini + locVlDotIni
		locLinha29Atu = locLinha29Atu + locVlDotAtu
		locLinha29Bim = locLinha29Bim + locVlLiqBim
		locLinha29Ate = locLinha29Ate + locVlLiqAte
		locLinha29NaoLiq = locLinha29NaoLiq + locVlNaoLiq
		locLinha29EmpAte = locLinha29EmpAte + locVlEmpenhadoAte

		subXLSPulaLinha(1, locLinhaXLS)

		locVlDotIni = 0
		locVlDotAtu = 0
		locVlLiqBim = 0
		locVlLiqAte = 0
		locVlNaoLiq = 0
		locVlEmpenhadoAte = 0

		Do While Not snpRelatorio.EOF
			If glbRelatorioCancelado Then Exit Do
			' The level 11 rows collected here are printed under the next number as the vocational
			' education row.
			If snpRelatorio("idTipo").Value = 2 And snpRelatorio("idNivel").Value = 11 Then
				locVlDotIni = locVlDotIni + If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
				locVlDotAtu = locVlDotAtu + If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
				locVlLiqBim = locVlLiqBim + If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
				locVlLiqAte = locVlLiqAte + If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
				locVlNaoLiq = locVlNaoLiq + If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
				locVlEmpenhadoAte = locVlEmpenhadoAte + If(IsNull(snpRelatorio("vlEmpenhadoAteBim").Value), 0, snpRelatorio("vlEmpenhadoAteBim").Value)
			End If
			snpRelatorio.MoveNext()
		Loop

		If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

		Do While Not snpCorrecao.EOF
			If glbRelatorioCancelado Then Exit Do
			If snpCorrecao("idTipo").Value = 2 And snpCorrecao("idNivel").Value = 11 Then
				locVlDotIni = locVlDotIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
			End If
			snpCorrecao.MoveNext()
		Loop
		If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

		i = i + 1

		subXLSImprimeCelula(VB6Methods.Str6(i) & "-ENSINO PROFISSIONAL NÃO INTEGRADO AO ENSINO REGULAR", locLinhaXLS, 1, "E", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL)
		subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)
		subXLSImprimeCelula(locVlDotIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locVlDotAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locVlEmpenhadoAte / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locVlLiqAte / locMilhares, locLinhaXLS, 8, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		If locVlDotAtu <> 0 Then
			subXLSImprimeCelula(locVlEmpenhadoAte / locVlDotAtu * 100, locLinhaXLS, 7, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , XL_FORMATO.XL_FORMATO_PERCENTUAL_1)
			subXLSImprimeCelula((locVlLiqAte + locVlNaoLiq) / locVlDotAtu * 100, locLinhaXLS, 9, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , XL_FORMATO.XL_FORMATO_PERCENTUAL_1)
		End If

		If Val(glfMesFinal) = 12 Then
			subXLSImprimeCelula(locVlNaoLiq / locMilhares, locLinhaXLS, 10, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
			subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 10, XL_BORDAEXTERNA.XL_BRD_EXTERNA_INFERIOR, -4138, 0, XL_BORDAINTERNA.XL_BRD_INTERNA_SEM, 0, 0)
		End If

		subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, XL_BORDAEXTERNA.XL_BRD_EXTERNA_SEM, 0, 0, XL_BORDAINTERNA.XL_BRD_INTERNA_INFERIOR, -4138, 0)

		' The vocational row is added into the grand total in the same way as the other
		' single-line levels.
		locLinha29Ini = locLinha29Ini + locVlDotIni
		locLinha29Atu = locLinha29Atu + locVlDotAtu
		locLinha29Bim = locLinha29Bim + locVlLiqBim
		locLinha29Ate = locLinha29Ate + locVlLiqAte
		locLinha29NaoLiq = locLinha29NaoLiq + locVlNaoLiq
		locLinha29EmpAte = locLinha29EmpAte + locVlEmpenhadoAte

		subXLSPulaLinha(1, locLinhaXLS)

		locVlDotIni = 0
		locVlDotAtu = 0
		locVlLiqBim = 0
		locVlLiqAte = 0
		locVlNaoLiq = 0
		locVlEmpenhadoAte = 0

		Do While Not snpRelatorio.EOF
			If glbRelatorioCancelado Then Exit Do
			' The level 8 rows collected here are printed as the "other" row, the last level
			' before the total.
			If snpRelatorio("idTipo").Value = 2 And snpRelatorio("idNivel").Value = 8 Then
				locVlDotIni = locVlDotIni + If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
				locVlDotAtu = locVlDotAtu + If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
				locVlLiqBim = locVlLiqBim + If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
				locVlLiqAte = locVlLiqAte + If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
				locVlNaoLiq = locVlNaoLiq + If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
				locVlEmpenhadoAte = locVlEmpenhadoAte + If(IsNull(snpRelatorio("vlEmpenhadoAteBim").Value), 0, snpRelatorio("vlEmpenhadoAteBim").Value)
			End If
			snpRelatorio.MoveNext()
		Loop

		If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

		Do While Not snpCorrecao.EOF
			If glbRelatorioCancelado Then Exit Do
			If snpCorrecao("idTipo").Value = 2 And snpCorrecao("idNivel").Value = 8 Then
				locVlDotIni = locVlDotIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
			End If
			snpCorrecao.MoveNext()
		Loop
		If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

		i = i + 1

		subXLSImprimeCelula(VB6Methods.Str6(i) & "-OUTRAS", locLinhaXLS, 1, "E", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL)
		subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)
		subXLSImprimeCelula(locVlDotIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locVlDotAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locVlEmpenhadoAte / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locVlLiqAte / locMilhares, locLinhaXLS, 8, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		If locVlDotAtu <> 0 Then
			subXLSImprimeCelula(locVlEmpenhadoAte / locVlDotAtu * 100, locLinhaXLS, 7, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , XL_FORMATO.XL_FORMATO_PERCENTUAL_1)
			subXLSImprimeCelula((locVlLiqAte + locVlNaoLiq) / locVlDotAtu * 100, locLinhaXLS, 9, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , XL_FORMATO.XL_FORMATO_PERCENTUAL_1)
		End If

		If Val(glfMesFinal) = 12 Then
			subXLSImprimeCelula(locVlNaoLiq / locMilhares, locLinhaXLS, 10, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
			subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 10, XL_BORDAEXTERNA.XL_BRD_EXTERNA_INFERIOR, -4138, 0, XL_BORDAINTERNA.XL_BRD_INTERNA_SEM, 0, 0)
		End If

		subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, XL_BORDAEXTERNA.XL_BRD_EXTERNA_SEM, 0, 0, XL_BORDAINTERNA.XL_BRD_INTERNA_INFERIOR, -4138, 0)

		' After this step the grand total holds rows 23 and 24 plus the secondary, higher,
		' vocational and "other" rows.
		locLinha29Ini = locLinha29Ini + locVlDotIni
		locLinha29Atu = locLinha29Atu + locVlDotAtu
		locLinha29Bim = locLinha29Bim + locVlLiqBim
		locLinha29Ate = locLinha29Ate + locVlLiqAte
		locLinha29NaoLiq = locLinha29NaoLiq + locVlNaoLiq
		locLinha29EmpAte = locLinha29EmpAte + locVlEmpenhadoAte

		subXLSPulaLinha(1, locLinhaXLS)

		' i becomes the total's number: 29 up to 2016, or 28 from 2017.
		i = i + 1

		' The label lists the level numbers that fit the year split used for i at the start, so
		' the printed formula matches the rows above it.
		If glbExercicio <= 2016 Then
			subXLSImprimeCelula(VB6Methods.Str6(i) & "-TOTAL DAS DESPESAS COM AÇÕES TÍPICAS DE MDE (23+24+25+26+27+28)", locLinhaXLS, 1, "E", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL)
		Else
			subXLSImprimeCelula(VB6Methods.Str6(i) & "-TOTAL DAS DESPESAS COM AÇÕES TÍPICAS DE MDE (22+23+24+25+26+27)", locLinhaXLS, 1, "E", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL)
		End If
		subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)
		' The total row prints the accumulated locLinha29 values with the same divisor and mask as
		' the level rows.
		subXLSImprimeCelula(locLinha29Ini / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locLinha29Atu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locLinha29EmpAte / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		subXLSImprimeCelula(locLinha29Ate / locMilhares, locLinhaXLS, 8, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
		If locLinha29Atu <> 0 Then
			' The total's percentages have the same zero-budget guard. They pass an extra "S"
			' argument that the level rows leave empty.
			subXLSImprimeCelula(locLinha29EmpAte / locLinha29Atu * 100, locLinhaXLS, 7, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , "S", XL_FORMATO.XL_FORMATO_PERCENTUAL_1)
			subXLSImprimeCelula((locLinha29Ate + locLinha29NaoLiq) / locLinha29Atu * 100, locLinhaXLS, 9, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , "S", XL_FORMATO.XL_FORMATO_PERCENTUAL_1)
		End If
		If Val(glfMesFinal) = 12 Then
			subXLSImprimeCelula(locLinha29NaoLiq / locMilhares, locLinhaXLS, 10, "D", locFonteXLS, XL_ESTILO.XL_ESTILO_NORMAL, , , , , locMascaraXLS)
			' In December the total's column 10 gets a double top border instead of the bottom
			' border used on the level rows.
			subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 10, XL_BORDAEXTERNA.XL_BRD_SUPERIOR_DUPLO, -4138, 0, XL_BORDAINTERNA.XL_BRD_INTERNA_SEM, 0, 0)
		End If

		subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, XL_BORDAEXTERNA.XL_BRD_EXTERNA_SEM, 0, 0, XL_BORDAINTERNA.XL_BRD_INTERNA_INFERIOR, -4138, 0)
		' A double bottom border under columns 1 to 9 closes the block, and the two-line skip
		' leaves a gap before whatever is printed next.
		subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, XL_BORDAEXTERNA.XL_BRD_EXTERNA_INFERIOR_DUPLO, -4138, 0, XL_BORDAINTERNA.XL_BRD_INTERNA_SEM, 0, 0)
		subXLSPulaLinha(2, locLinhaXLS)

		' glfQuadro is cleared only when the method runs to the end. A failed query returns
		' earlier and leaves it as it was on entry.
		glfQuadro = 0

	End Sub

End Module
