' Builds the SQL text and does the row bookkeeping for an expense and revenue spreadsheet/XML
' report. Two functions build queries from shared module settings: the reporting dates, the unit
' filter (glfCdUG with inGrupo), the model, the level (glfNivel) and the database prefix. One
' query totals expenses by nature-of-expense hierarchy and the other totals prior-year commitments
' by category and year of issue. The helper routines share module state with their callers.
' locLinhaXLS drives page breaks, the locVl* accumulators are added to in place, and
' locIndiceLinha is advanced on every call to funCalculaIndice, so the order of calls sets the
' numbering.
Imports CP.XBRL.Dados
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Partial Public Module modAnexo12

	''' <summary>
	''' Builds the query in two stages. The inner subquery totals each nature of expense from the
	''' balance view joined to Despesa. Columns ending in Bim count movements dated from
	''' glfDataInicial to glfDataFinal, and columns ending in Ano count everything up to
	''' glfDataFinal. The outer query joins the hierarchy table so each detail total is credited to
	''' its ancestor rows, then groups on the eight levels returned by FunRetornaNivel.
	''' </summary>
	Private Function funMontaSQLModelo2015_DespesasReduz() As String
		Dim locSQL As String = ""
		locSQL &= " SELECT dbo.FunRetornaNivel(ND.cdNaturezaDespesa, 1) as Nivel1, "
		locSQL &= "     dbo.FunRetornaNivel(ND.cdNaturezaDespesa, 2) as Nivel2, "
		locSQL &= "     dbo.FunRetornaNivel(ND.cdNaturezaDespesa, 3) as Nivel3, "
		locSQL &= "     dbo.FunRetornaNivel(ND.cdNaturezaDespesa, 4) as Nivel4, "
		locSQL &= "     dbo.FunRetornaNivel(ND.cdNaturezaDespesa, 5) as Nivel5, "
		locSQL &= "     dbo.FunRetornaNivel(ND.cdNaturezaDespesa, 6) as Nivel6, "
		locSQL &= "     dbo.FunRetornaNivel(ND.cdNaturezaDespesa, 7) as Nivel7, "
		locSQL &= "     dbo.FunRetornaNivel(ND.cdNaturezaDespesa, 8) as Nivel8, "
		locSQL &= "     Sum (vlOrcadoInicial) AS vlOrcadoInicial, "
		locSQL &= "     Sum (vlCredAdic) AS vlCredAdic, "
		locSQL &= "     Sum (vlOrcadoAno) AS vlOrcadoAno, "
		locSQL &= "     Sum (vlEmpenhadoBim) AS vlEmpenhadoBim, "
		locSQL &= "     Sum (vlEmpenhadoAno) AS vlEmpenhadoAno, "
		locSQL &= "     Sum (vlLiquidadoBim) AS vlLiquidadoBim, "
		locSQL &= "     Sum (vlLiquidadoAno) AS vlLiquidadoAno, "
		locSQL &= "     Sum (vlDespesaPagaBim) AS vlDespesaPagaBim, "
		locSQL &= "     Sum (vlDespesaPagaAno) AS vlDespesaPagaAno "
		' glbPrefixoPPA is concatenated in front of "PPA.dbo", so the prefix selects which
		' database holds the hierarchy and level tables.
		locSQL &= " FROM   " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaDespesa H "
		locSQL &= "     INNER JOIN ( SELECT Despesa.idNaturezaDespesa, "
		locSQL &= "           Sum (CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN vlOrcado ELSE 0 END) AS vlOrcadoInicial, "
		' Additional credit is supplementary minus reduction plus special plus extraordinary, e.g.
		' 100 - 30 + 20 + 0 = 90; vlOrcadoAno adds the same figure to vlOrcadoMenosEstorno.
		locSQL &= "           Sum (CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN ( vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno ) ELSE 0 END) AS vlCredAdic, "
		locSQL &= "           Sum (CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN ( vlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno ) ELSE 0 END) AS vlOrcadoAno, "
		locSQL &= "           Sum (CASE WHEN dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " THEN ( vlEmpenhadoLiquido ) ELSE 0 END) AS vlEmpenhadoBim, "
		locSQL &= "           Sum (CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN ( vlEmpenhadoLiquido ) ELSE 0 END) AS vlEmpenhadoAno, "
		locSQL &= "           Sum (CASE WHEN dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " THEN vlLiquidadoMenosEstorno ELSE 0 END) AS vlLiquidadoBim, "
		locSQL &= "           Sum (CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN vlLiquidadoMenosEstorno ELSE 0 END) AS vlLiquidadoAno, "
		locSQL &= "           Sum (CASE WHEN dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " THEN VLPAGOMENOSESTORNO ELSE 0 END) AS vlDespesaPagaBim, "
		locSQL &= "           Sum (CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN VLPAGOMENOSESTORNO ELSE 0 END) AS vlDespesaPagaAno "
		locSQL &= "        FROM DATAVIEW_SALDO_DESPESA SaldoDespesa "
		locSQL &= "        INNER JOIN  DESPESA ON Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora AND Despesa.cdDespesa = SaldoDespesa.cdDespesa "
		locSQL &= "        WHERE 1 = 1 "
		' With glfCdUG equal to "9999" no unit filter is added and every unit is totalled;
		' otherwise inGrupo is pasted after IN unchanged, so it must already be a parenthesised
		' list.
		If glfCdUG <> "9999" Then
			locSQL = locSQL & " AND Despesa.cdUnidadeGestora in " & inGrupo
		End If
		locSQL &= "        GROUP BY Despesa.idNaturezaDespesa "
		' Joining on H.idNaturezaDespesa and then to ND through idNaturezaDespesaPai means one
		' detail total appears once for every ancestor listed in H, which is how parent levels
		' receive their children's sums.
		locSQL &= "     ) SALDODESPESA On SaldoDespesa.idNaturezaDespesa = H.idNaturezaDespesa  "
		locSQL &= "     INNER JOIN DATAVIEW_NATUREZA_DESPESA ND ON ND.idNaturezaDespesa = H.idNaturezaDespesaPai   "
		locSQL &= "     INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesaNivel NV ON NV.idNaturezaDespesaNivel = ND.idNaturezaDespesaNivel "
		' Level limit: a model other than SemOrcamento with glfNivel = 4 keeps nrNivel <= 4, while
		' SemOrcamento always cuts at level 2.
		locSQL &= " WHERE  nrNivel <= " & If(glfModelo <> enumAnexo12Modelo.SemOrcamento, glfNivel, 2)
		' Only natures whose third level equals 10 are kept, so the result covers that single
		' branch.
		locSQL &= "        AND dbo.FunRetornaNivel(ND.cdNaturezaDespesa, 3) = 10 "
		locSQL &= " GROUP  BY dbo.FunRetornaNivel(ND.cdNaturezaDespesa, 1), "
		locSQL &= "        dbo.FunRetornaNivel(ND.cdNaturezaDespesa, 2), "
		locSQL &= "        dbo.FunRetornaNivel(ND.cdNaturezaDespesa, 3), "
		locSQL &= "        dbo.FunRetornaNivel(ND.cdNaturezaDespesa, 4), "
		locSQL &= "        dbo.FunRetornaNivel(ND.cdNaturezaDespesa, 5), "
		locSQL &= "        dbo.FunRetornaNivel(ND.cdNaturezaDespesa, 6), "
		locSQL &= "        dbo.FunRetornaNivel(ND.cdNaturezaDespesa, 7), "
		locSQL &= "        dbo.FunRetornaNivel(ND.cdNaturezaDespesa, 8) "
		' Only the first two levels set the order, so rows sharing them come back in whatever
		' order the server chooses.
		locSQL &= " ORDER  BY dbo.FunRetornaNivel(ND.cdNaturezaDespesa, 1), "
		locSQL &= "        dbo.FunRetornaNivel(ND.cdNaturezaDespesa, 2) "

		Return locSQL
	End Function
	''' <summary>
	''' Decides whether a page break and a repeated header are needed before the next spreadsheet
	''' row, using locLinhaXLS as the current row. For XML output with glbUFPrefeitura "MS" it
	''' returns at once and no break is ever made.
	''' </summary>
	Private Sub subVerificaNovaPagina(parReceitas As Boolean, parDespesas As Boolean, parIntra As Boolean)
		'Testa se está Pulando Página e se deve imprimir o Cabeçalho
		If glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML And glbUFPrefeitura = "MS" Then Exit Sub

		If glfModelo = enumAnexo12Modelo.SemOrcamento Then
			' SemOrcamento uses fixed 30-row pages counted from glfLinhaControle after a 6-row
			' offset: with glfLinhaControle 0 and locLinhaXLS 37, 37 - 6 - 0 = 31 > 30, so a break
			' is made and the control moves to 30. That header always gets (True, False, False)
			' regardless of the parameters.
			If locLinhaXLS - 6 - glfLinhaControle > 30 Then
				glfLinhaControle = glfLinhaControle + 30
				subXLSNovaPagina(locLinhaXLS)
				ImprimeCabecalhoXLS(True, False, False)
			End If
		Else
			' Other models compare the page number of the current row with that of the row three
			' further on. With 50 rows per page and locLinhaXLS 48, Int(48/50) = 0 and Int(51/50)
			' = 1, so the break comes before the block would straddle pages.
			locLinhaAtualXLS = Int(locLinhaXLS / glbnrLinhasPorPagina)
			locLinhaProxXLS = Int((locLinhaXLS + 3) / glbnrLinhasPorPagina)
			' A non-zero difference converts to True, so any change of page triggers the break.
			If locLinhaProxXLS - locLinhaAtualXLS Then
				subXLSNovaPagina(locLinhaXLS)
				ImprimeCabecalhoXLS(parReceitas, parDespesas, parIntra)
			End If
		End If
	End Sub
	''' <summary>
	''' When intra revenues are shown separately (glfFormaApresentarIntra = 2), adds the intra
	''' totals matching the current glfReceita row to the locVl* accumulators. Nothing is added for
	''' XML output or the SemOrcamento model. The accumulators are only added to here, never reset.
	''' </summary>
	Private Sub subSomarReceitasIntra()
		Dim inFiltro As String = ""
		If glfFormaApresentarIntra = 2 Then 'Separar receitas intra
			inFiltro = ""
			If glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML Or glfModelo = enumAnexo12Modelo.SemOrcamento Then
				'SAIR
			Else
				Dim i As Int16
				' The filter repeats every non-zero level from 2 to 12 of the current row. For
				' Nivel2 = 1, Nivel3 = 2 and all higher levels 0, it becomes " AND Nivel2 = 1 AND
				' Nivel3 = 2". FieldExists skips levels the dataset lacks.
				For i = 2 To 12
					If glfReceita.FieldExists("Nivel" & i) AndAlso glfReceita.FieldByName("Nivel" & i).AsInteger <> 0 Then
						inFiltro &= " AND Nivel" & i & " = " & glfReceita.FieldByName("Nivel" & i).AsInteger
					End If
				Next
				' SumWhere is only called while glfReceitasIntra is not at EOF, so an exhausted or
				' empty intra dataset adds nothing.
				If glfReceitasIntra.EOF = False Then
					' A current Nivel1 of 1 is matched against intra rows with Nivel1 = 7, and any
					' other value against Nivel1 = 8; the same condition is rebuilt for each of
					' the four sums.
					locVlPrevisaoIni += glfReceitasIntra.SumWhere("vlPrevisaoInicial", IIf(glfReceita.FieldByName("Nivel1").AsInteger = 1, "Nivel1 = 7", "Nivel1 = 8") & inFiltro)
					locVlPrevisaoAno += glfReceitasIntra.SumWhere("vlPrevistaAno", IIf(glfReceita.FieldByName("Nivel1").AsInteger = 1, "Nivel1 = 7", "Nivel1 = 8") & inFiltro)
					locVlArrecadadoBim += glfReceitasIntra.SumWhere("vlArrecadadoBim", IIf(glfReceita.FieldByName("Nivel1").AsInteger = 1, "Nivel1 = 7", "Nivel1 = 8") & inFiltro)
					locVlArrecadadoAno += glfReceitasIntra.SumWhere("vlArrecadadoAno", IIf(glfReceita.FieldByName("Nivel1").AsInteger = 1, "Nivel1 = 7", "Nivel1 = 8") & inFiltro)
				End If
			End If
		End If
	End Sub
	''' <summary>
	''' Builds a query that totals prior-year commitments by category and year of issue. The inner
	''' query works per commitment nature and year; the outer query re-sums by category and year.
	''' The category is the first two characters of the nature code returned by
	''' funRetornaCdNaturezaDespesa after its dots are removed.
	''' </summary>
	Private Function funMontaSQL_RestosNProcessados(parFiltroIntra As String) As String

		Dim locSQL As String = ""

		locSQL &= "SELECT cdcategoriarestos,"
		locSQL &= "       dtanoemissao,"
		locSQL &= "       Sum (inscrprocexercant) inscrprocexercant,"
		locSQL &= "       Sum (inscrprocexercref) inscrprocexercref,"
		locSQL &= "       Sum (inscrnaoproc)      inscrnaoproc,"
		locSQL &= "       Sum (inscrnaoprocant)   inscrnaoprocant,"
		locSQL &= "       Sum (vlliquidado)       vlliquidado,"
		locSQL &= "       Sum (canceladoproc)     canceladoproc,"
		locSQL &= "       Sum (canceladonaoproc)  canceladonaoproc,"
		locSQL &= "       Sum (estornoliqrestos)  estornoliqrestos,"
		locSQL &= "       Sum (pagoproc)          pagoproc,"
		locSQL &= "       Sum (pagonaoproc)       pagonaoproc,"
		locSQL &= "       Sum (retidoproc)        retidoproc,"
		locSQL &= "       Sum (retidonaoproc)     retidonaoproc "
		locSQL &= "FROM  ( "
		locSQL &= " SELECT LEFT(REPLACE(" & glbPrefixoPPA & "PPA.dbo.funRetornaCdNaturezaDespesa(Empenho.idNaturezaDespesaRestos),'.',''),2) cdcategoriarestos "
		locSQL &= "      , ValoresEmpenho.dtAnoEmissao "
		' Let Y be the year of glbDtMovimento. Issues older than Y - 1 take InscrProcExercAnt from
		' a correlated subquery: liquidated minus paid over balance rows moved before Y for the
		' same year and nature. Any other year gets 0, and COALESCE turns an empty subquery into
		' 0.
		locSQL &= "      , CASE WHEN ValoresEmpenho.dtAnoEmissao < " & Year(VariaveisGlobais.glbDtMovimento) - 1
		locSQL &= "             THEN COALESCE((SELECT SUM(vlLiquidadoMenosEstorno - vlPagoMenosEstorno) "
		locSQL &= "                              FROM DATAVIEW_SALDO_EMPENHO_RESTOS AS SALDO"
		locSQL &= "                             INNER JOIN EMPENHO E ON E.dtAnoEmissao = SALDO.dtAnoEmissao "
		locSQL &= "                                                 AND E.nrEmpenho = SALDO.nrEmpenho "
		locSQL &= "                                                 AND E.cdUnidadeGestora = SALDO.cdUnidadeGestora "
		locSQL &= "                                                 AND E.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao "
		locSQL &= "                                                 AND Saldo.dtAnoMovimento < " & Year(VariaveisGlobais.glbDtMovimento)
		locSQL &= "                                                 AND E.idNaturezaDespesaRestos = Empenho.idNaturezaDespesaRestos "
		If glfCdUG <> "9999" Then
			locSQL &= "                                              AND Saldo.cdUnidadeGestora IN " & inGrupo
		End If
		locSQL &= "                           ),0) "
		locSQL &= "             ELSE 0 END AS InscrProcExercAnt "
		' Issues of exactly year Y - 1 contribute their initial processed and non-processed
		' amounts to InscrProcExercRef and InscrNaoProc; other years add 0.
		locSQL &= "      , SUM(IIF(ValoresEmpenho.dtAnoEmissao = " & Year(VariaveisGlobais.glbDtMovimento) - 1 & ", vlInicialProcessado,0)) as InscrProcExercRef "
		locSQL &= "      , SUM(IIF(ValoresEmpenho.dtAnoEmissao = " & Year(VariaveisGlobais.glbDtMovimento) - 1 & ", vlInicialNaoProcessado,0)) as InscrNaoProc "
		' InscrNaoProcAnt mirrors InscrProcExercAnt with committed-net minus liquidated, and the
		' same year and unit filters.
		locSQL &= "      , CASE WHEN ValoresEmpenho.dtAnoEmissao < " & Year(VariaveisGlobais.glbDtMovimento) - 1
		locSQL &= "             THEN COALESCE((SELECT SUM(vlEmpenhadoLiquido - vlLiquidadoMenosEstorno) "
		locSQL &= "                              FROM DATAVIEW_SALDO_EMPENHO_RESTOS SALDO "
		locSQL &= "                             INNER JOIN EMPENHO E ON E.dtAnoEmissao = SALDO.dtAnoEmissao "
		locSQL &= "                                                 AND E.nrEmpenho = SALDO.nrEmpenho "
		locSQL &= "                                                 AND E.cdUnidadeGestora = SALDO.cdUnidadeGestora "
		locSQL &= "                                                 AND Saldo.dtAnoMovimento < " & Year(VariaveisGlobais.glbDtMovimento)
		locSQL &= "                                                 AND E.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao "
		If glfCdUG <> "9999" Then
			locSQL &= "                                              AND Saldo.cdUnidadeGestora IN " & inGrupo
		End If
		locSQL &= "                                                 AND E.idNaturezaDespesaRestos = Empenho.idNaturezaDespesaRestos "
		locSQL &= "                          ),0) "
		locSQL &= "             ELSE 0 END AS InscrNaoProcAnt"
		locSQL &= "      , COALESCE(SUM(vlLiquidadoMenosEstorno), 0) AS vlLiquidado "
		locSQL &= "      , COALESCE(SUM(vlCanceladoProcessadoMenosEstorno), 0) AS CanceladoProc "
		locSQL &= "      , COALESCE(SUM(vlCanceladoNaoProcessadoMenosEstorno), 0) AS CanceladoNaoProc "
		locSQL &= "      , COALESCE(SUM(vlEstornoLiquidado), 0) AS EstornoLiqRestos "
		locSQL &= "      , COALESCE(SUM(vlPagoProcessadoMenosEstorno), 0) AS PagoProc "
		locSQL &= "      , COALESCE(SUM(vlPagoNaoProcessadoMenosEstorno), 0) AS PagoNaoProc "
		locSQL &= "      , COALESCE(SUM(vlRetidoProcessadoMenosEstorno), 0) AS RetidoProc "
		locSQL &= "      , COALESCE(SUM(vlRetidoNaoProcessadoMenosEstorno), 0) AS RetidoNaoProc "
		' Empenho, UnidadeGestora and ValoresEmpenho are comma-joined with their conditions in the
		' WHERE below. The LEFT JOIN binds to ValoresEmpenho, so commitments with no qualifying
		' movement keep their row, and the COALESCE calls above turn the missing sums into 0.
		locSQL &= "   FROM Empenho"
		locSQL &= "      , UnidadeGestora "
		locSQL &= "      , ValoresEmpenho "
		locSQL &= " LEFT JOIN "
		locSQL &= "   ( SELECT Movimento.cdUnidadeGestora "
		locSQL &= "          , Movimento.dtAnoEmissao "
		locSQL &= "          , Movimento.nrEmpenho "
		' Each movement measure is the sum over one set of type and history codes minus the sum
		' over its reversing set, totalled per unit, year of issue and commitment number.
		locSQL &= "          , SUM(CASE WHEN cdTipoMovimento in (440,443,828) THEN vlMovimento ELSE 0 END) "
		locSQL &= "            - SUM(CASE WHEN cdTipoMovimento in (441,444,825) THEN vlMovimento ELSE 0 END) vlLiquidadoMenosEstorno,"
		locSQL &= "      SUM(CASE WHEN cdTipoMovimento in (441,444,825) THEN vlMovimento ELSE 0 END) vlEstornoLiquidado,"
		' A row counts as processed when inprocessado = -1, or when it is 0 and inMovimentoRestos
		' = -1. Payments test the movement's own flags, while their reversals test the flags of
		' the Pai row they point to.
		locSQL &= "      SUM(CASE WHEN cdTipoMovimento = 453        AND cdHistoricoSistema NOT IN (455) AND cdHistoricoPadrao NOT IN (576,582) AND (movimento.inprocessado = -1 OR (movimento.inprocessado = 0 AND movimento.inMovimentoRestos = -1)) THEN vlMovimento ELSE 0 END)"
		locSQL &= "    - SUM(CASE WHEN cdTipoMovimento = 454        AND cdHistoricoSistema NOT IN (456) AND cdHistoricoPadrao NOT IN (577,583) AND (pai.inprocessado = -1 OR (pai.inprocessado = 0 AND pai.inMovimentoRestos = -1)) THEN vlMovimento ELSE 0 END) vlPagoProcessadoMenosEstorno,"
		locSQL &= "      SUM(CASE WHEN cdTipoMovimento = 453        AND (movimento.inprocessado = 0 AND movimento.inMovimentoRestos = 0) THEN vlMovimento ELSE 0 END)"
		locSQL &= "    - SUM(CASE WHEN cdTipoMovimento = 454        AND cdHistoricoSistema <> 512 And cdHistoricoPadrao <> 836 AND NOT ( pai.inprocessado = -1 OR ( pai.inprocessado = 0 AND pai.inmovimentorestos = -1 )) THEN vlMovimento ELSE 0 END) vlPagoNaoProcessadoMenosEstorno,"
		locSQL &= "      SUM(CASE WHEN cdTipoMovimento = 433        AND cdHistoricoSistema     IN (576) THEN vlMovimento ELSE 0 END)"
		locSQL &= "    - SUM(CASE WHEN cdTipoMovimento = 434        AND cdHistoricoSistema     IN (577) THEN vlMovimento ELSE 0 END) vlCanceladoNaoProcessadoMenosEstorno,"
		locSQL &= "      SUM(CASE WHEN cdTipoMovimento = 453        AND cdHistoricoSistema     IN (536) AND cdHistoricoPadrao     IN (576) THEN vlReservado ELSE 0 END)"
		locSQL &= "    - SUM(CASE WHEN cdTipoMovimento = 454        AND cdHistoricoSistema     IN (537) AND cdHistoricoPadrao     IN (577) THEN vlReservado ELSE 0 END) vlCanceladoProcessadoMenosEstorno,"
		locSQL &= "      SUM(CASE WHEN cdTipoMovimento in (453,472) AND cdHistoricoSistema IN (455) AND (pai.inprocessado = -1 OR (pai.inprocessado = 0 AND pai.inMovimentoRestos = -1)) THEN vlMovimento ELSE 0 END)"
		' For retentions the reversal tests Avo's flags; COALESCE maps a missing Avo row to 0,
		' which lands in the non-processed branch.
		locSQL &= "    - SUM(CASE WHEN cdTipoMovimento in (454,473) AND cdHistoricoSistema IN (456) AND (Coalesce (avo.inprocessado,0) = -1 OR (Coalesce (avo.inprocessado,0) = 0 AND Coalesce (avo.inmovimentorestos, 0) = -1)) THEN vlMovimento ELSE 0 END) vlRetidoProcessadoMenosEstorno,"
		locSQL &= "      SUM(CASE WHEN cdTipoMovimento in (453,472) AND cdHistoricoSistema IN (455) AND NOT (pai.inprocessado = -1 OR (pai.inprocessado = 0 AND pai.inMovimentoRestos = -1))  THEN vlMovimento ELSE 0 END)"
		locSQL &= "    - SUM(CASE WHEN cdTipoMovimento in (454,473) AND cdHistoricoSistema IN (456) AND NOT (Coalesce (avo.inprocessado,0) = -1 OR (Coalesce (avo.inprocessado,0) = 0 AND Coalesce (avo.inmovimentorestos, 0) = -1)) THEN vlMovimento ELSE 0 END) vlRetidoNaoProcessadoMenosEstorno"
		locSQL &= "     FROM Movimento,"
		' Pai unions Movimento with MovimentoRestos, which has no flag column and is given
		' inMovimentoRestos 0. UNION drops duplicate rows, and the WHERE links each movement to
		' Pai through nrSequenciaSistema.
		locSQL &= "      (SELECT cdUnidadeGestora, nrSequencia, inProcessado, dtAnoEmissao, nrEmpenho, inMovimentoRestos FROM Movimento WHERE cdTipoMovimento NOT IN (464,465)"
		locSQL &= "        UNION"
		locSQL &= "       SELECT cdUnidadeGestora, nrSequencia, inProcessado, dtAnoEmissao, nrEmpenho, 0 inMovimentoRestos FROM MovimentoRestos WHERE cdTipoMovimento NOT IN (464,465)"
		locSQL &= "      ) Pai"
		locSQL &= "      LEFT JOIN"
		locSQL &= "      (SELECT cdUnidadeGestora, nrSequencia, inProcessado, dtAnoEmissao, nrEmpenho, inMovimentoRestos FROM Movimento WHERE cdTipoMovimento NOT IN (464,465)"
		locSQL &= "        UNION"
		locSQL &= "       SELECT cdUnidadeGestora, nrSequencia, inProcessado, dtAnoEmissao, nrEmpenho, 0 inMovimentoRestos FROM MovimentoRestos WHERE cdTipoMovimento NOT IN (464,465)"
		locSQL &= "      ) Avo ON Avo.cdUnidadeGestora = Pai.cdUnidadeGestora "
		locSQL &= "           AND Avo.nrSequencia = Pai.nrSequencia "
		locSQL &= "           AND Avo.dtAnoEmissao = Pai.dtAnoEmissao "
		locSQL &= "           AND Avo.nrEmpenho = Pai.nrEmpenho "
		' Only movements of commitments issued before glbExercicio, dated up to glfDataFinal, with
		' idEmpenho = 1 and in the listed type codes are totalled; the listed history codes are
		' excluded.
		locSQL &= " WHERE Movimento.dtAnoEmissao < " & glbExercicio
		locSQL &= "   AND Movimento.dtMovimento <= " & funSQLAjustaData(glfDataFinal)
		locSQL &= "   AND Movimento.idEmpenho = 1"
		locSQL &= "   AND Movimento.cdTipoMovimento in (433,434,440,441,444,443,825,828,453,454,472,473)"
		locSQL &= "   AND Movimento.cdHistoricoSistema not in (512,513)"
		locSQL &= "  AND Pai.cdUnidadeGestora = Movimento.cdUnidadeGestora"
		locSQL &= "  AND Pai.nrSequencia = Movimento.nrSequenciaSistema"
		locSQL &= "  AND Pai.dtAnoEmissao = Movimento.dtAnoEmissao"
		locSQL &= "  AND Pai.nrEmpenho = Movimento.nrEmpenho"
		locSQL &= " GROUP BY Movimento.cdUnidadeGestora, Movimento.dtAnoEmissao, Movimento.nrEmpenho)  Valores"
		locSQL &= "       ON (ValoresEmpenho.cdunidadegestora = Valores.cdunidadegestora"
		locSQL &= "           AND ValoresEmpenho.dtanoemissao = Valores.dtanoemissao"
		locSQL &= "           AND ValoresEmpenho.nrempenho = Valores.nrempenho)"
		locSQL &= " WHERE Empenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora"
		locSQL &= " AND Empenho.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao"
		locSQL &= " AND Empenho.nrEmpenho = ValoresEmpenho.nrEmpenho"
		' nrSequenciaSubempenho = 0 keeps a single ValoresEmpenho row per commitment, so values
		' are not multiplied across sub-commitments.
		locSQL &= " AND ValoresEmpenho.nrSequenciaSubempenho = 0"
		locSQL &= " AND ValoresEmpenho.dtAnoEmissao < " & Year(VariaveisGlobais.glbDtMovimento)
		locSQL &= " AND Empenho.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
		locSQL &= " AND ValoresEmpenho.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
		' parFiltroIntra is appended verbatim after the last condition, so a non-empty filter must
		' start with " AND".
		If parFiltroIntra <> "" Then
			locSQL &= parFiltroIntra
		End If

		If glfCdUG <> "9999" Then
			locSQL = locSQL & " AND ValoresEmpenho.cdUnidadeGestora IN " & inGrupo
		End If

		locSQL &= " GROUP BY "
		locSQL &= "           empenho.idnaturezadespesarestos,"
		locSQL &= "           valoresempenho.dtanoemissao, "
		locSQL &= "           Left (Replace (" & glbPrefixoPPA & "PPA.dbo.Funretornacdnaturezadespesa (idnaturezadespesarestos), '.', ''), 2)"
		' Zero rows for categories 31, 32, 33, 44, 45 and 46 with year glbExercicio are appended
		' so each of these categories appears in the result even without data. TOP 1 FROM Empenho
		' yields one row each only if Empenho has at least one row.
		locSQL &= " UNION ALL "
		locSQL &= " SELECT TOP 1 31 as cdcategoriarestos, " & glbExercicio & " As dtAnoEmissao, "
		locSQL &= " 0 as InscrProcExercAnt, 0 as InscrProcExercRef, 0 as InscrNaoProc, 0 as InscrNaoProcAnt, "
		locSQL &= " 0 AS vlLiquidado,0 AS CanceladoProc, 0 AS CanceladoNaoProc, 0 AS EstornoLiqRestos, 0 AS PagoProc, 0 AS PagoNaoProc, 0 AS RetidoProc, "
		locSQL &= " 0 AS RetidoNaoProc "
		locSQL &= " FROM Empenho where 1 = 1"
		locSQL &= " UNION ALL"
		locSQL &= " SELECT TOP 1 32 as cdcategoriarestos, " & glbExercicio & " As dtAnoEmissao, "
		locSQL &= " 0 as InscrProcExercAnt, 0 as InscrProcExercRef, 0 as InscrNaoProc, 0 as InscrNaoProcAnt, "
		locSQL &= " 0 AS vlLiquidado,0 AS CanceladoProc, 0 AS CanceladoNaoProc, 0 AS EstornoLiqRestos, 0 AS PagoProc, 0 AS PagoNaoProc, 0 AS RetidoProc, "
		locSQL &= " 0 AS RetidoNaoProc "
		locSQL &= " FROM Empenho where 1 = 1"
		locSQL &= " UNION ALL"
		locSQL &= " SELECT TOP 1 33 as cdcategoriarestos, " & glbExercicio & " As dtAnoEmissao, "
		locSQL &= " 0 as InscrProcExercAnt, 0 as InscrProcExercRef, 0 as InscrNaoProc, 0 as InscrNaoProcAnt, "
		locSQL &= " 0 AS vlLiquidado,0 AS CanceladoProc, 0 AS CanceladoNaoProc, 0 AS EstornoLiqRestos, 0 AS PagoProc, 0 AS PagoNaoProc, 0 AS RetidoProc, "
		locSQL &= " 0 AS RetidoNaoProc "
		locSQL &= " FROM Empenho where 1 = 1"
		locSQL &= " UNION ALL"
		locSQL &= " SELECT TOP 1 44 as cdcategoriarestos, " & glbExercicio & " As dtAnoEmissao, "
		locSQL &= " 0 as InscrProcExercAnt, 0 as InscrProcExercRef, 0 as InscrNaoProc, 0 as InscrNaoProcAnt, "
		locSQL &= " 0 AS vlLiquidado,0 AS CanceladoProc, 0 AS CanceladoNaoProc, 0 AS EstornoLiqRestos, 0 AS PagoProc, 0 AS PagoNaoProc, 0 AS RetidoProc, "
		locSQL &= " 0 AS RetidoNaoProc "
		locSQL &= " FROM Empenho where 1 = 1"
		locSQL &= " UNION ALL"
		locSQL &= " SELECT TOP 1 45 as cdcategoriarestos, " & glbExercicio & " As dtAnoEmissao, "
		locSQL &= " 0 as InscrProcExercAnt, 0 as InscrProcExercRef, 0 as InscrNaoProc, 0 as InscrNaoProcAnt, "
		locSQL &= " 0 AS vlLiquidado,0 AS CanceladoProc, 0 AS CanceladoNaoProc, 0 AS EstornoLiqRestos, 0 AS PagoProc, 0 AS PagoNaoProc, 0 AS RetidoProc, "
		locSQL &= " 0 AS RetidoNaoProc "
		locSQL &= " FROM Empenho where 1 = 1"
		locSQL &= " UNION ALL"
		locSQL &= " SELECT TOP 1 46 as cdcategoriarestos, " & glbExercicio & " As dtAnoEmissao, "
		locSQL &= " 0 as InscrProcExercAnt, 0 as InscrProcExercRef, 0 as InscrNaoProc, 0 as InscrNaoProcAnt, "
		locSQL &= " 0 AS vlLiquidado,0 AS CanceladoProc, 0 AS CanceladoNaoProc, 0 AS EstornoLiqRestos, 0 AS PagoProc, 0 AS PagoNaoProc, 0 AS RetidoProc, "
		locSQL &= " 0 AS RetidoNaoProc "
		locSQL &= " FROM Empenho where 1 = 1"
		locSQL &= " ORDER BY cdcategoriarestos "
		locSQL &= " ) A "
		' The outer grouping merges a zero placeholder with real rows of the same category and
		' year; adding zeros leaves their totals unchanged.
		locSQL &= " GROUP BY cdcategoriarestos, dtanoemissao "
		locSQL &= " ORDER BY cdcategoriarestos, dtanoemissao "

		Return locSQL


	End Function
	''' <summary>
	''' Advances the shared locIndiceLinha and returns it as " (x)", formatted by
	''' funAlgarismosRomanos. With parTotal, it appends the parQtdTotais indices just before it,
	''' joined by " + ". For example, with locIndiceLinha at 4 and parQtdTotais 3, the counter
	''' becomes 5 and the text is " (f(5)) = (f(2) + f(3) + f(4))", where f is funAlgarismosRomanos.
	''' </summary>
	Private Function funCalculaIndice(Optional parTotal As Boolean = False, Optional parQtdTotais As Integer = 0) As String
		Dim locIndice As String
		Dim locSoma As String
		Dim locNum As Integer
		Dim locNum2 As Integer
		locSoma = ""
		Inc(locIndiceLinha)
		locIndice = " (" & funAlgarismosRomanos(locIndiceLinha) & ")"
		If parTotal Then
			locSoma = ""
			locNum2 = locIndiceLinha
			' The loop walks backwards from the new index minus one, prefixing each earlier index.
			' The separator is added only while both counters exceed 1, so the first term has
			' none; parQtdTotais 0 gives " = ()".
			For locNum = parQtdTotais To 1 Step -1
				locNum2 -= 1
				locSoma = funAlgarismosRomanos(locNum2) & locSoma
				If locNum > 1 And locNum2 > 1 Then
					locSoma = " + " & locSoma
				End If
			Next
			locIndice &= " = (" & locSoma & ")"
		End If
		Return locIndice
	End Function
End Module
