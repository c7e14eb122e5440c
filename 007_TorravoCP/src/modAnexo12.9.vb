' Builds and runs a chain of SQL queries over revenue and expense data, and leaves the results in
' recordsets and variables held at module level for the rest of the partial module. The revenue
' query covers natures that match any of four credit-operation filters. The expense queries cover
' natures with segments 4, 6 and 76 or 77. A unit-group lookup first produces an IN list, and
' every later query appends that list when a group is chosen. Each step runs only when the query
' before it succeeded, so a failure leaves the later recordsets as they were. Period, unit, depth
' and model settings come from global glf and glb variables that must be set before the call.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Module modAnexo12

    ''' <summary>
    ''' The procedure has no return value; it produces its result through snpReceitaRefinan,
    ''' snpDespesa46, snpDespesa76e77, snpDespesa46Correcao, locdespesaprincipal76,
    ''' locdespesaprincipal77 and locDespesaQuartoNivelZero. parInstituicao matters only in the
    ''' parts that read RelLRFBalancoOrcamentario. When it is 2, the conditions against
    ''' QueryEntidadeLRF and its unit filter are not added, even if a unit group is selected.
    ''' </summary>
    Private Sub MontaSQLRefinanciamento(parInstituicao As Int16)

        ' Used only for the unit-group lookup, and closed right after its row is read.
        Dim locSnapshot As DAORecordset
        ' Supplies the SQL filter fragments for the four credit-operation groupings. It is
        ' replaced by a second instance before the other half of the revenue UNION is built.
        Dim locNaturezaReceitaSRV As New NaturezaReceitaRegraSRV
        Dim locSQL As String
        ' Starts empty and is filled only when a specific unit group is chosen. Every later use
        ' appends it right after IN, so it is expected to hold a parenthesized list of unit codes.
        Dim locFiltroUG As String = ""

        ' Initialized for 1 January of the exercise year, the PPA database prefix and the alias
        ' "Receita", which matches the derived table that the first revenue SELECT exposes.
        locNaturezaReceitaSRV.Inicializar(VB6Methods.CDate6("01/01/" & glbExercicio), glbPrefixoPPA & "PPA.dbo.", "Receita", 0)

        ' "9999" means no unit-group filter. The lookup is skipped, and every later glfCdUG test
        ' then adds no unit condition.
        If glfCdUG <> "9999" Then
            locSQL = "SELECT inGrupoUnidadeGestora FROM GrupoUnidadeGestora WHERE cdGrupoUnidadeGestora = " & glfCdUG
            ' A failed lookup ends the procedure before any recordset is built.
            If supConsultaSQL(locSQL, 0, glbDatabaseMvtoODBC, locSnapshot) Then
                If Not locSnapshot.EOF Then
                    ' Only the first row is read, and its text is used verbatim inside the later
                    ' SQL.
                    locFiltroUG = locSnapshot("inGrupoUnidadeGestora").Value
                End If
                locSnapshot.Close()
            Else
                Exit Sub
            End If
        End If

        'MONTA SNAP DE SALDO
        '-------------------------------------------------------------------------------------------------------------------------------------------------------------------
        locSQL = "  SELECT dbo.Funretornanivel (nr.cdNaturezaReceita, 1) AS Nivel1"
        locSQL = locSQL & "       ,dbo.Funretornanivel (nr.cdNaturezaReceita, 2) AS Nivel2"
        locSQL = locSQL & "       ,dbo.Funretornanivel (nr.cdNaturezaReceita, 3) AS Nivel3"
        locSQL = locSQL & "       ,dbo.Funretornanivel (nr.cdNaturezaReceita, 4) AS Nivel4"
        locSQL = locSQL & "       ,dbo.Funretornanivel (nr.cdNaturezaReceita, 5) AS Nivel5"
        locSQL = locSQL & "       ,dbo.Funretornanivel (nr.cdNaturezaReceita, 6) AS Nivel6"
        locSQL = locSQL & "       ,dbo.Funretornanivel (nr.cdNaturezaReceita, 7) AS Nivel7"
        locSQL = locSQL & "       ,dbo.Funretornanivel (nr.cdNaturezaReceita, 8) AS Nivel8"
        ' The description column is either a label built from the first two level segments plus
        ' the level number, or the stored description. The GROUP BY further down repeats the same
        ' choice. Both must stay in step, or SQL Server rejects the non-grouped column.
        If glfRetornaNivelNoSQL Then
            locSQL = locSQL & "   ,cast(dbo.Funretornanivel (NR.cdNaturezaReceita, 1) as varchar) + cast(dbo.Funretornanivel (NR.cdNaturezaReceita, 2) as varchar) + cast(nv.nrNivel as varchar) dsCatEconomica "
        Else
            locSQL = locSQL & "   ,nr.dsNaturezaReceita AS dsCatEconomica"
        End If
        ' The outer sums add up the per-unit totals of the derived table, so each output row holds
        ' one total across all units that pass the filter.
        locSQL = locSQL & "        ,Sum (Receita.vlPrevisaoInicial) AS vlPrevisaoInicial "
        locSQL = locSQL & "        ,Sum (Receita.vlPrevistaAno) AS vlPrevistaAno "
        locSQL = locSQL & "        ,Sum (Receita.vlArrecadadoBim) AS vlArrecadadoBim "
        locSQL = locSQL & "        ,Sum (Receita.vlArrecadadoAno) AS vlArrecadadoAno "
        locSQL = locSQL & "  FROM DATAVIEW_NATUREZA_RECEITA NR"
        ' H links each ancestor nature (idNaturezaReceitaPai) to its descendants. A leaf's amounts
        ' are therefore counted under every ancestor NR row that H lists for it. For example, a
        ' leaf with 500 collected adds 500 to each of those ancestor rows, which is how totals
        ' appear at every level of the tree.
        locSQL = locSQL & "     INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita  H ON H.idNaturezaReceitaPai = NR.idNaturezaReceita "
        locSQL = locSQL & "     INNER JOIN ( "
        locSQL = locSQL & "        SELECT Receita.idNaturezaReceita,"
        locSQL = locSQL & "               Receita.cdUnidadeGestora,cdNaturezaReceita ,"
        ' Columns filtered by dtMovimento up to the final date are cumulative, and columns
        ' filtered BETWEEN the initial and final dates cover the period only. With a period from
        ' March to April, a collection in February counts in vlArrecadadoAno only, while one in
        ' April counts in both vlArrecadadoBim and vlArrecadadoAno.
        locSQL = locSQL & "               Sum (CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN vlReceitaPrevistaInicialmenosDeducoes ELSE 0 END) AS vlPrevisaoInicial, "
        locSQL = locSQL & "               Sum (CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN vlReceitaPrevistaLiquida ELSE 0 END) AS vlPrevistaAno, "
        locSQL = locSQL & "               Sum (CASE WHEN dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " THEN vlReceitaArrecadadaBruta ELSE 0 END) AS vlArrecadadoBim, "
        locSQL = locSQL & "               Sum (CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN vlReceitaArrecadadaBruta ELSE 0 END) AS vlArrecadadoAno "
        locSQL = locSQL & "          FROM Receita"
        ' The inner join keeps only revenues that have a row in the balance view for the same
        ' unit.
        locSQL = locSQL & "        INNER JOIN DataView_Saldo_Receita SaldoReceita ON SaldoReceita.cdReceita = Receita.cdReceita and SaldoReceita.cdUnidadeGestora = Receita.cdUnidadeGestora "
        ' Grouping by unit as well as by nature keeps cdUnidadeGestora available for the unit
        ' filter applied outside the derived table.
        locSQL = locSQL & "        GROUP BY Receita.idNaturezaReceita, Receita.cdUnidadeGestora, cdNaturezaReceita "
        locSQL = locSQL & "     ) Receita On Receita.idNaturezaReceita = H.idNaturezaReceita "
        ' NV supplies nrNivel, which the label description uses when glfRetornaNivelNoSQL is set.
        locSQL = locSQL & "     INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceitaNivel NV ON NV.idNaturezaReceitaNivel = NR.idNaturezaReceitaNivel"


        ' Depth limit: with the ModeloFENRETEC_a_cr_Novembro model it is fixed at 3. Otherwise it is
        ' glfNivel with a floor of 4, so glfNivel 2 gives 4 and glfNivel 6 gives 6.
        locSQL = locSQL & " WHERE NR.nrnivelreceita <= " & If(glfModelo <> enumAnexo12Modelo.ModeloFENRETEC_a_cr_Novembro, If(glfNivel > 3, glfNivel, 4), 3)

        ' This filter acts on the derived table's cdUnidadeGestora, after the per-unit grouping
        ' and before the outer sums.
        If glfCdUG <> "9999" Then
            locSQL = locSQL & " AND Receita.cdUnidadeGestora IN " & locFiltroUG
        End If

        ' A row must match at least one of the four credit-operation filters. They are ORed inside
        ' parentheses so that the depth and unit conditions before them still apply to every row.
        locSQL = locSQL & "     AND ( " & locNaturezaReceitaSRV.ObterSQLFiltroOPCreditoMobiliariaInterno
        locSQL = locSQL & "        OR " & locNaturezaReceitaSRV.ObterSQLFiltroOPCreditoMobiliariaExterno
        locSQL = locSQL & "        OR " & locNaturezaReceitaSRV.ObterSQLFiltroOPCreditoContratualInterno
        locSQL = locSQL & "        OR " & locNaturezaReceitaSRV.ObterSQLFiltroOPCreditoContratualExterno
        locSQL = locSQL & "         ) "
        ' Grouping by all eight level segments gives one row per nature code at each level that
        ' the depth limit keeps.
        locSQL = locSQL & " GROUP BY dbo.Funretornanivel (nr.cdNaturezaReceita, 1)"
        locSQL = locSQL & "         ,dbo.Funretornanivel (nr.cdNaturezaReceita, 2)"
        locSQL = locSQL & "         ,dbo.Funretornanivel (nr.cdNaturezaReceita, 3)"
        locSQL = locSQL & "         ,dbo.Funretornanivel (nr.cdNaturezaReceita, 4)"
        locSQL = locSQL & "         ,dbo.Funretornanivel (nr.cdNaturezaReceita, 5)"
        locSQL = locSQL & "         ,dbo.Funretornanivel (nr.cdNaturezaReceita, 6)"
        locSQL = locSQL & "         ,dbo.Funretornanivel (nr.cdNaturezaReceita, 7)"
        locSQL = locSQL & "         ,dbo.Funretornanivel (nr.cdNaturezaReceita, 8)"

        If glfRetornaNivelNoSQL Then
            locSQL = locSQL & " , cast(dbo.Funretornanivel (NR.cdNaturezaReceita, 1) as varchar) + cast(dbo.Funretornanivel (NR.cdNaturezaReceita, 2) as varchar) + cast(nv.nrNivel as varchar)"
        Else
            locSQL = locSQL & " , dsNaturezaReceita "
        End If

        ' Rows whose four totals are all zero are dropped.
        locSQL = locSQL & " HAVING Sum(Receita.vlPrevisaoInicial) <> 0"
        locSQL = locSQL & "     OR Sum(Receita.vlPrevistaAno) <> 0"
        locSQL = locSQL & "     OR Sum(Receita.vlArrecadadoBim) <> 0"
        locSQL = locSQL & "     OR Sum(Receita.vlArrecadadoAno) <> 0"

        ' UNION rather than UNION ALL, so a row that is identical in every column in both halves
        ' appears only once. Columns are matched by position, and the first SELECT supplies the
        ' column names.
        locSQL = locSQL & "UNION "

        ' A fresh instance that switches the alias from "Receita" to "NR", the natureza alias
        ' present in the second SELECT.
        locNaturezaReceitaSRV = New NaturezaReceitaRegraSRV
        locNaturezaReceitaSRV.Inicializar(VB6Methods.CDate6("01/01/" & glbExercicio), glbPrefixoPPA & "PPA.dbo.", "NR", 0)

        locSQL = locSQL & " SELECT dbo.Funretornanivel (cdNaturezaReceita, 1) AS Nivel1"
        locSQL = locSQL & "       ,dbo.Funretornanivel (cdNaturezaReceita, 2) AS Nivel2"
        locSQL = locSQL & "       ,dbo.Funretornanivel (cdNaturezaReceita, 3) AS Nivel3"
        locSQL = locSQL & "       ,dbo.Funretornanivel (cdNaturezaReceita, 4) AS Nivel4"
        locSQL = locSQL & "       ,dbo.Funretornanivel (cdNaturezaReceita, 5) AS Nivel5"
        locSQL = locSQL & "       ,dbo.Funretornanivel (cdNaturezaReceita, 6) AS Nivel6"
        locSQL = locSQL & "       ,dbo.Funretornanivel (cdNaturezaReceita, 7) AS Nivel7"
        locSQL = locSQL & "       ,dbo.Funretornanivel (cdNaturezaReceita, 8) AS Nivel8"
        ' This half always uses the stored description, whatever glfRetornaNivelNoSQL says.
        locSQL = locSQL & "       ,dsNaturezaReceita                           AS dsCatEconomica"
        ' This half reads stored monthly figures by dtAno and dtMes instead of dated movements;
        ' the year comes from glbDtMovimento and the months from the period bounds. With a period
        ' from March to April, vlPrevistaAno takes vlAtualizado of month 4 only. vlArrecadadoBim
        ' sums vlRealizado for months 3 and 4, and vlArrecadadoAno sums months 1 to 4.
        locSQL = locSQL & "     ,Sum (CASE WHEN dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & " THEN vlInicial ELSE 0 END) AS vlPrevisaoInicial "
        locSQL = locSQL & "     ,Sum (CASE WHEN dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & " THEN CASE WHEN dtMes = " & Month(CDate(glfDataFinal)) & " THEN vlAtualizado ELSE 0 END ELSE 0 END) AS vlPrevistaAno  "
        locSQL = locSQL & "     ,Sum (CASE WHEN dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & " THEN CASE WHEN dtMes BETWEEN " & Month(CDate(glfDataInicial)) & " AND " & Month(CDate(glfDataFinal)) & " THEN vlRealizado ELSE 0 END ELSE 0 END) AS vlArrecadadoBim "
        locSQL = locSQL & "     ,Sum (CASE WHEN dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & " THEN CASE WHEN dtMes <= " & Month(CDate(glfDataFinal)) & " THEN vlRealizado ELSE 0 END ELSE 0 END) AS vlArrecadadoAno "
        ' The tables are joined with commas, so every join condition sits in the WHERE clause
        ' below.
        locSQL = locSQL & "  FROM DATAVIEW_NATUREZA_RECEITA NR,"
        locSQL = locSQL & "       RelLRFBalancoOrcamentario,"
        locSQL = locSQL & "       QueryEntidadeLRF"
        locSQL = locSQL & " WHERE NR.idNaturezaReceita = RelLRFBalancoOrcamentario.idNaturezaReceita"

        ' The entity link to QueryEntidadeLRF is added only when a unit group is chosen and
        ' parInstituicao is not 2. The unit filter further down uses the same test.
        If glfCdUG <> "9999" And parInstituicao <> 2 Then
            locSQL = locSQL & " AND RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade"
        End If
        ' The restriction to entity codes below 100 applies in every case.
        locSQL = locSQL & "     AND RelLRFBalancoOrcamentario.cdEntidade < 100"

        locSQL = locSQL & "     AND (  " & locNaturezaReceitaSRV.ObterSQLFiltroOPCreditoMobiliariaInterno
        locSQL = locSQL & "         OR " & locNaturezaReceitaSRV.ObterSQLFiltroOPCreditoMobiliariaExterno
        locSQL = locSQL & "         OR " & locNaturezaReceitaSRV.ObterSQLFiltroOPCreditoContratualInterno
        locSQL = locSQL & "         OR " & locNaturezaReceitaSRV.ObterSQLFiltroOPCreditoContratualExterno
        locSQL = locSQL & "         ) "
        locSQL = locSQL & "     AND cdFuncao = 0"
        locSQL = locSQL & "     AND cdCategoriaEconomica <> 0"

        If glfCdUG <> "9999" And parInstituicao <> 2 Then
            locSQL = locSQL & "     AND QueryEntidadeLRF.cdUnidadeGestora IN " & locFiltroUG
        End If

        ' Same eight-level grouping as the first half, so both halves yield rows at the same
        ' granularity.
        locSQL = locSQL & " GROUP BY dbo.Funretornanivel (cdNaturezaReceita, 1)"
        locSQL = locSQL & "         ,dbo.Funretornanivel (cdNaturezaReceita, 2)"
        locSQL = locSQL & "         ,dbo.Funretornanivel (cdNaturezaReceita, 3)"
        locSQL = locSQL & "         ,dbo.Funretornanivel (cdNaturezaReceita, 4)"
        locSQL = locSQL & "         ,dbo.Funretornanivel (cdNaturezaReceita, 5)"
        locSQL = locSQL & "         ,dbo.Funretornanivel (cdNaturezaReceita, 6)"
        locSQL = locSQL & "         ,dbo.Funretornanivel (cdNaturezaReceita, 7)"
        locSQL = locSQL & "         ,dbo.Funretornanivel (cdNaturezaReceita, 8)"
        locSQL = locSQL & "         ,dsNaturezaReceita"
        locSQL = locSQL & " HAVING Sum(CASE WHEN dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & " THEN CASE WHEN dtMes = 2 THEN vlAtualizado ELSE 0 END ELSE 0 END) <> 0"
        locSQL = locSQL & "     OR Sum(CASE WHEN dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & " THEN CASE WHEN dtMes BETWEEN 1 AND 2 THEN vlRealizado ELSE 0 END ELSE 0 END) <> 0"
        locSQL = locSQL & "     OR Sum(CASE WHEN dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & " THEN CASE WHEN dtMes <= 2 THEN vlRealizado ELSE 0 END ELSE 0 END) <> 0"

        ' This ORDER BY sorts the combined UNION result, on the first five levels only.
        locSQL = locSQL & " ORDER BY Nivel1, Nivel2, Nivel3, Nivel4, Nivel5"

        ' The revenue result goes into the module-level snpReceitaRefinan. If this query fails,
        ' none of the expense queries run.
        If supConsultaSQL(locSQL, 0, glbDatabaseMvtoODBC, snpReceitaRefinan) Then

            'MONTA SNAP DE SALDO VALORES DA DESPESA 
            '---------------------------------------------------------------------------------------------------------------------------------------------------------------
            locSQL = ""

            ' The expense query follows the revenue pattern. Movement-based totals per nature are
            ' rolled up through PPAHierarquiaNaturezaDespesa, then combined by UNION with stored
            ' monthly figures from RelLRFBalancoOrcamentario.
            locSQL = locSQL & " SELECT dbo.Funretornanivel (nd.cdNaturezaDespesa, 1) AS Nivel1, "
            locSQL = locSQL & "     dbo.Funretornanivel (nd.cdNaturezaDespesa, 2) AS Nivel2, "
            locSQL = locSQL & "     dbo.Funretornanivel (nd.cdNaturezaDespesa, 3) AS Nivel3, "
            locSQL = locSQL & "     dbo.Funretornanivel (nd.cdNaturezaDespesa, 4) AS Nivel4, "
            locSQL = locSQL & "     dbo.Funretornanivel (nd.cdNaturezaDespesa, 5) AS Nivel5, "
            locSQL = locSQL & "     dbo.Funretornanivel (nd.cdNaturezaDespesa, 6) AS Nivel6, "
            locSQL = locSQL & "     dbo.Funretornanivel (nd.cdNaturezaDespesa, 7) AS Nivel7, "
            locSQL = locSQL & "     dbo.Funretornanivel (nd.cdNaturezaDespesa, 8) AS Nivel8, "
            ' Same description choice as for revenue; the GROUP BY below repeats it.
            If glfRetornaNivelNoSQL Then
                locSQL = locSQL & "  cast(dbo.Funretornanivel (nd.cdNaturezaDespesa, 1) as varchar) + cast(dbo.Funretornanivel (nd.cdNaturezaDespesa, 2) as varchar) + cast(nv.nrNivel as varchar) as dsNaturezaDespesa,  "
            Else
                locSQL = locSQL & "  nd.dsNaturezaDespesa, "
            End If
            ' Function and subfunction stay as separate columns, so one nature can appear once for
            ' each function and subfunction pair.
            locSQL = locSQL & "     despesa.cdfuncao,"
            locSQL = locSQL & "     despesa.cdsubfuncao,"
            locSQL = locSQL & "     Sum(Despesa.vlOrcadoInicial) AS vlOrcadoInicial, "
            locSQL = locSQL & "     Sum(Despesa.vlCredAdic) AS vlCredAdic, "
            locSQL = locSQL & "     Sum(Despesa.vlOrcadoAno) AS vlOrcadoAno, "
            locSQL = locSQL & "     Sum(Despesa.vlEmpenhadoBim) AS vlEmpenhadoBim, "
            locSQL = locSQL & "     Sum(Despesa.vlEmpenhadoAno) AS vlEmpenhadoAno, "
            locSQL = locSQL & "     Sum(Despesa.vlLiquidadoBim) AS vlLiquidadoBim, "
            locSQL = locSQL & "     Sum(Despesa.vlLiquidadoAno) AS vlLiquidadoAno, "
            locSQL = locSQL & "     Sum(Despesa.vlDespesaPagaBim) AS vlDespesaPagaBim, "
            locSQL = locSQL & "     Sum(Despesa.vlDespesaPagaAno) AS vlDespesaPagaAno  "
            locSQL = locSQL & " FROM " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaDespesa H "
            locSQL = locSQL & "     INNER JOIN "
            locSQL = locSQL & "     ("
            locSQL = locSQL & "        SELECT"
            locSQL = locSQL & "           DS.idNaturezaDespesa, "
            locSQL = locSQL & "           DS.cdNaturezaDespesa, "
            locSQL = locSQL & "           DS.dsNaturezaDespesa, "
            locSQL = locSQL & "           DS.cdUnidadeGestora, "
            locSQL = locSQL & "           saldodespesa.cdSubFuncao, "
            locSQL = locSQL & "           saldodespesa.cdFuncao, "

            locSQL = locSQL & "           Sum (CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN vlOrcado ELSE 0 END) AS vlOrcadoInicial, "
            ' vlCredAdic is the net of additional credits: supplementary minus reductions plus
            ' special plus extraordinary, and vlOrcadoAno adds the initial budget to it. Orcado
            ' 1000, suplementar 200, reducao 50 and zero for the rest give vlCredAdic 150 and
            ' vlOrcadoAno 1150.
            locSQL = locSQL & "           Sum (CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN ( vlCreditoSuplementar - vlReducaoOrcamentaria + vlCreditoEspecial + vlCreditoExtraordinario ) ELSE 0 END) AS vlCredAdic, "
            locSQL = locSQL & "           Sum (CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN ( vlOrcado + vlCreditoSuplementar - vlReducaoOrcamentaria + vlCreditoEspecial + vlCreditoExtraordinario ) ELSE 0 END) AS vlOrcadoAno, "
            ' As in the revenue query, period columns use BETWEEN the initial and final dates, and
            ' year columns take everything up to the final date.
            locSQL = locSQL & "           Sum (CASE WHEN dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " THEN ( vlEmpenhadoLiquido ) ELSE 0 END) AS vlEmpenhadoBim, "
            locSQL = locSQL & "           Sum (CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN ( vlEmpenhadoLiquido ) ELSE 0 END) AS vlEmpenhadoAno, "
            locSQL = locSQL & "           Sum (CASE WHEN dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " THEN vlLiquidadoMenosEstorno ELSE 0 END) AS vlLiquidadoBim, "
            locSQL = locSQL & "           Sum (CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN vlLiquidadoMenosEstorno ELSE 0 END) AS vlLiquidadoAno, "
            locSQL = locSQL & "           Sum (CASE WHEN dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " THEN VLPAGOMENOSESTORNO ELSE 0 END) AS vlDespesaPagaBim, "
            locSQL = locSQL & "           Sum (CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN VLPAGOMENOSESTORNO ELSE 0 END) AS vlDespesaPagaAno "
            ' Inside the derived table, totals are grouped per nature, unit, function and
            ' subfunction, before the hierarchy rollup.
            locSQL = locSQL & "        FROM DATAVIEW_DESPESA_DESPESASECUNDARIA DS"
            locSQL = locSQL & "        INNER JOIN DATAVIEW_SALDO_DESPESA SaldoDespesa"
            locSQL = locSQL & "            ON DS.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
            locSQL = locSQL & "           AND DS.cdDespesa = SaldoDespesa.cdDespesa"
            locSQL = locSQL & "           AND DS.cdNaturezaDespesa = SaldoDespesa.cdNaturezaDespesa"
            ' The unit filter is applied here and again in the outer WHERE. This inner one removes
            ' rows before they are aggregated.
            If glfCdUG <> "9999" Then
                locSQL = locSQL & "   WHERE Ds.cdUnidadeGestora IN " & locFiltroUG
            End If
            locSQL = locSQL & "        GROUP BY DS.idNaturezaDespesa,"
            locSQL = locSQL & "                 DS.cdNaturezaDespesa, "
            locSQL = locSQL & "                 DS.dsNaturezaDespesa, "
            locSQL = locSQL & "                 DS.cdUnidadeGestora, "
            locSQL = locSQL & "                 saldodespesa.cdfuncao,"
            locSQL = locSQL & "                 saldodespesa.cdSubFuncao"
            locSQL = locSQL & "     ) Despesa ON Despesa.idNaturezaDespesa = H.idNaturezaDespesa "
            ' Joining on idNaturezaDespesaPai reports each selected leaf under every ancestor
            ' nature that H lists for it.
            locSQL = locSQL & "     INNER JOIN DATAVIEW_NATUREZA_DESPESA ND ON ND.idNaturezaDespesa = H.idNaturezaDespesaPai    "
            locSQL = locSQL & "     INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesaNivel NV ON NV.idNaturezaDespesaNivel = ND.idNaturezaDespesaNivel  "
            ' This is the same depth rule as for revenue, except the ModeloFENRETEC_a_cr_Novembro
            ' model is fixed at 4 here instead of 3.
            locSQL = locSQL & " WHERE NV.nrNivel <= " & If(glfModelo <> enumAnexo12Modelo.ModeloFENRETEC_a_cr_Novembro, If(glfNivel >= 4, glfNivel, 4), 4)
            ' The segment tests use the leaf code from the derived table, not the ancestor ND. So
            ' only leaves with first segment 4, second 6 and fourth 76 or 77 contribute, while
            ' their ancestors above those levels still get rows.
            locSQL = locSQL & "   AND dbo.Funretornanivel (Despesa.cdNaturezaDespesa, 1) = 4 "
            locSQL = locSQL & "   AND dbo.Funretornanivel (Despesa.cdNaturezaDespesa, 2) = 6 "
            locSQL = locSQL & "   AND ( dbo.Funretornanivel (Despesa.cdNaturezaDespesa, 4) = 76 OR dbo.Funretornanivel (Despesa.cdNaturezaDespesa, 4) = 77 ) "
            If glfCdUG <> "9999" Then
                locSQL = locSQL & " AND Despesa.cdUnidadeGestora IN " & locFiltroUG
            End If

            ' Function and subfunction are part of the grouping because they are in the SELECT
            ' list.
            locSQL = locSQL & " GROUP BY dbo.Funretornanivel (nd.cdNaturezaDespesa, 1),"
            locSQL = locSQL & "          dbo.Funretornanivel (nd.cdNaturezaDespesa, 2),"
            locSQL = locSQL & "          dbo.Funretornanivel (nd.cdNaturezaDespesa, 3),"
            locSQL = locSQL & "          dbo.Funretornanivel (nd.cdNaturezaDespesa, 4),"
            locSQL = locSQL & "          dbo.Funretornanivel (nd.cdNaturezaDespesa, 5),"
            locSQL = locSQL & "          dbo.Funretornanivel (nd.cdNaturezaDespesa, 6),"
            locSQL = locSQL & "          dbo.Funretornanivel (nd.cdNaturezaDespesa, 7),"
            locSQL = locSQL & "          dbo.Funretornanivel (nd.cdNaturezaDespesa, 8),"
            locSQL = locSQL & "          despesa.cdfuncao,"
            locSQL = locSQL & "          despesa.cdsubfuncao,"
            If glfRetornaNivelNoSQL Then
                locSQL = locSQL & "  cast(dbo.Funretornanivel (nd.cdNaturezaDespesa, 1) as varchar) + cast(dbo.Funretornanivel (nd.cdNaturezaDespesa, 2) as varchar) + cast(nv.nrNivel as varchar)   "
            Else
                locSQL = locSQL & "  nd.dsNaturezaDespesa "
            End If
            ' A row is dropped only when all nine of its totals are zero.
            locSQL = locSQL & " HAVING Sum(Despesa.vlOrcadoInicial) <> 0"
            locSQL = locSQL & "     OR Sum(Despesa.vlCredAdic) <> 0"
            locSQL = locSQL & "     OR Sum(Despesa.vlOrcadoAno) <> 0"
            locSQL = locSQL & "     OR Sum(Despesa.vlEmpenhadoBim) <> 0"
            locSQL = locSQL & "     OR Sum(Despesa.vlEmpenhadoAno) <> 0"
            locSQL = locSQL & "     OR Sum(Despesa.vlLiquidadoBim) <> 0"
            locSQL = locSQL & "     OR Sum(Despesa.vlLiquidadoAno) <> 0"
            locSQL = locSQL & "     OR Sum(Despesa.vlDespesaPagaBim) <> 0"
            locSQL = locSQL & "     OR Sum(Despesa.vlDespesaPagaAno) <> 0"

            'UNION DOS VALORES DA DESPESA
            '---------------------------------------------------------------------------------------------------------------------------------------------------------------
            locSQL = locSQL & " UNION  "

            ' Second half: stored monthly figures joined to DATAVIEW_DESPESA through digits of
            ' cdCategoriaEconomica.
            locSQL = locSQL & " SELECT "
            locSQL = locSQL & "  dbo.Funretornanivel (D.cdNaturezaDespesa, 1) AS Nivel1, "
            locSQL = locSQL & "  dbo.Funretornanivel (D.cdNaturezaDespesa, 2) AS Nivel2, "
            locSQL = locSQL & "  dbo.Funretornanivel (D.cdNaturezaDespesa, 3) AS Nivel3, "
            locSQL = locSQL & "  dbo.Funretornanivel (D.cdNaturezaDespesa, 4) AS Nivel4, "
            locSQL = locSQL & "  dbo.Funretornanivel (D.cdNaturezaDespesa, 5) AS Nivel5, "
            locSQL = locSQL & "  dbo.Funretornanivel (D.cdNaturezaDespesa, 6) AS Nivel6, "
            locSQL = locSQL & "  dbo.Funretornanivel (D.cdNaturezaDespesa, 7) AS Nivel7, "
            locSQL = locSQL & "  dbo.Funretornanivel (D.cdNaturezaDespesa, 8) AS Nivel8, "
            locSQL = locSQL & "  D.dsNaturezaDespesa, "
            locSQL = locSQL & "  d.cdfuncao,"
            ' UNION matches columns by position, so d.cdprograma values come out under the first
            ' half's cdsubfuncao column.
            locSQL = locSQL & "  d.cdprograma,"
            ' The year comes from glbDtMovimento and the months from the period. vlOrcadoInicial
            ' takes vlInicial of month 1, vlOrcadoAno takes vlAtualizado of the final month, and
            ' the Ano columns cover month 1 through the final month.
            locSQL = locSQL & "  Sum (CASE WHEN dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & " AND dtMes = 1 THEN vlInicial ELSE 0 END) AS vlOrcadoInicial, "
            locSQL = locSQL & "  Sum (CASE WHEN dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & " AND dtMes = " & Month(CDate(glfDataFinal)) & " THEN vlAtualizado ELSE 0 END) - Sum (CASE WHEN dtAno = 2016 THEN vlInicial ELSE 0 END) AS vlCredAdic, "
            locSQL = locSQL & "  Sum (CASE WHEN dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & " AND dtMes = " & Month(CDate(glfDataFinal)) & " THEN vlAtualizado ELSE 0 END) AS vlOrcadoAno, "
            locSQL = locSQL & "  Sum (CASE WHEN dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & " AND dtMes BETWEEN 1 AND " & Month(CDate(glfDataFinal)) & " THEN vlEmpenhado ELSE 0 END) AS vlEmpenhadoBim, "
            locSQL = locSQL & "  Sum (CASE WHEN dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & " AND dtMes <= " & Month(CDate(glfDataFinal)) & " THEN vlEmpenhado ELSE 0 END) AS vlEmpenhadoAno, "
            locSQL = locSQL & "  Sum (CASE WHEN dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & " AND dtMes BETWEEN 1 AND " & Month(CDate(glfDataFinal)) & " THEN vlRealizado ELSE 0 END) AS vlLiquidadoBim, "
            locSQL = locSQL & "  Sum (CASE WHEN dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & " AND dtMes <= " & Month(CDate(glfDataFinal)) & " THEN vlRealizado ELSE 0 END) AS vlLiquidadoAno, "
            ' This half carries no paid figures, so its rows report zero in both paid columns.
            locSQL = locSQL & "  0 AS vlDespesaPagaBim, "
            locSQL = locSQL & "  0 AS vlDespesaPagaAno "
            locSQL = locSQL & " FROM DATAVIEW_DESPESA D "
            locSQL = locSQL & "   INNER JOIN RelLRFBalancoOrcamentario RLRFBO "
            ' cdCategoriaEconomica is turned into text and cut into slices that are compared with
            ' the nature's level segments. Character 1 goes to level 1, 2 to level 2, 3-4 to level
            ' 3, 5-6 to level 4, 7-8 to level 5 and 9-10 to level 6. A code starting 469076 gives
            ' 4, 6, 90 and 76 for levels 1 to 4. Converting each slice to FLOAT makes "09" equal
            ' to 9.
            locSQL = locSQL & "      ON ( CONVERT (FLOAT, Substring (CONVERT (VARCHAR, RLRFBO.cdCategoriaEconomica), 1, 1)) = dbo.Funretornanivel (D.cdNaturezaDespesa, 1) "
            locSQL = locSQL & "     AND CONVERT (FLOAT, Substring (CONVERT (VARCHAR, RLRFBO.cdCategoriaEconomica), 2, 1)) = dbo.Funretornanivel (D.cdNaturezaDespesa, 2) "
            locSQL = locSQL & "     AND CONVERT (FLOAT, Substring (CONVERT (VARCHAR, RLRFBO.cdCategoriaEconomica), 3, 2)) = dbo.Funretornanivel (D.cdNaturezaDespesa, 3) "
            locSQL = locSQL & "     AND CONVERT (FLOAT, Substring (CONVERT (VARCHAR, RLRFBO.cdCategoriaEconomica), 5, 2)) = dbo.Funretornanivel (D.cdNaturezaDespesa, 4) "
            locSQL = locSQL & "     AND CONVERT (FLOAT, Substring (CONVERT (VARCHAR, RLRFBO.cdCategoriaEconomica), 7, 2)) = dbo.Funretornanivel (D.cdNaturezaDespesa, 5) "
            locSQL = locSQL & "     AND CONVERT (FLOAT, Substring (CONVERT (VARCHAR, RLRFBO.cdCategoriaEconomica), 9, 2)) = dbo.Funretornanivel (D.cdNaturezaDespesa, 6) "
            locSQL = locSQL & "     AND CONVERT (FLOAT, Substring (CONVERT (VARCHAR, RLRFBO.cdCategoriaEconomica), 11, 2)) = dbo.Funretornanivel (D.cdNaturezaDespesa, 2) ) "
            ' The first six characters must read 469076 or 469077. By the slicing above, this
            ' keeps levels 1, 2 and 4 at 4, 6 and 76 or 77, as in the first half.
            locSQL = locSQL & "     AND CONVERT (FLOAT, Substring (CONVERT (VARCHAR, RLRFBO.cdCategoriaEconomica), 1, 6)) IN ( 469076, 469077 ) "
            ' The ELRF join and its unit filter are added under the same condition, so ELRF is
            ' referenced only when it is joined.
            If glfCdUG <> "9999" And parInstituicao <> 2 Then
                locSQL = locSQL & " INNER JOIN QueryEntidadeLRF ELRF ON ( RLRFBO.cdEntidade = ELRF.cdEntidade ) "
            End If
            ' The limit of entity codes below 100 applies whatever the unit setting.
            locSQL = locSQL & " WHERE RLRFBO.cdEntidade < 100 "
            If glfCdUG <> "9999" And parInstituicao <> 2 Then
                locSQL = locSQL & " AND ELRF.cdUnidadeGestora IN " & locFiltroUG
            End If
            locSQL = locSQL & " GROUP BY dbo.Funretornanivel (D.cdNaturezaDespesa, 1), "
            locSQL = locSQL & "          dbo.Funretornanivel (D.cdNaturezaDespesa, 2), "
            locSQL = locSQL & "          dbo.Funretornanivel (D.cdNaturezaDespesa, 3), "
            locSQL = locSQL & "          dbo.Funretornanivel (D.cdNaturezaDespesa, 4), "
            locSQL = locSQL & "          dbo.Funretornanivel (D.cdNaturezaDespesa, 5), "
            locSQL = locSQL & "          dbo.Funretornanivel (D.cdNaturezaDespesa, 6), "
            locSQL = locSQL & "          dbo.Funretornanivel (D.cdNaturezaDespesa, 7), "
            locSQL = locSQL & "          dbo.Funretornanivel (D.cdNaturezaDespesa, 8), "
            locSQL = locSQL & "          d.cdfuncao,"
            locSQL = locSQL & "          d.cdprograma,"
            locSQL = locSQL & "          d.dsNaturezaDespesa "
            locSQL = locSQL & " HAVING Sum (CASE WHEN dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & " AND dtMes = " & Month(CDate(glfDataInicial)) & " THEN vlInicial ELSE 0 END) <> 0 "
            locSQL = locSQL & "     OR Sum (CASE WHEN dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & " AND dtMes = " & Month(CDate(glfDataFinal)) & " THEN vlAtualizado ELSE 0 END) <> 0 "
            locSQL = locSQL & "     OR Sum (CASE WHEN dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & " AND dtMes BETWEEN " & Month(CDate(glfDataInicial)) & " AND " & Month(CDate(glfDataFinal)) & " THEN vlEmpenhado ELSE 0 END) <> 0 "
            locSQL = locSQL & "     OR Sum (CASE WHEN dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & " AND dtMes <= " & Month(CDate(glfDataFinal)) & " THEN vlEmpenhado ELSE 0 END) <> 0 "
            locSQL = locSQL & "     OR Sum (CASE WHEN dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & " AND dtMes BETWEEN " & Month(CDate(glfDataInicial)) & " AND " & Month(CDate(glfDataFinal)) & " THEN vlRealizado ELSE 0 END) <> 0 "
            locSQL = locSQL & "     OR Sum (CASE WHEN dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & " AND dtMes <= " & Month(CDate(glfDataFinal)) & " THEN vlRealizado ELSE 0 END) <> 0 "
            ' Sorted on all eight levels, whereas the revenue query sorts on five.
            locSQL = locSQL & " ORDER BY Nivel1, Nivel2, Nivel3, Nivel4, Nivel5, Nivel6, Nivel7, Nivel8"

            ' The result goes into snpDespesa46, and the remaining queries run only if it
            ' succeeds.
            If supConsultaSQL(locSQL, 0, glbDatabaseMvtoODBC, snpDespesa46) Then

                ' Finds DespesaSecundaria rows with category segments 4, 6 and 76 or 77 that have
                ' any non-zero balance. cddespesa and cdCategoriaNivel4 are kept so the loop below
                ' can tell the two fourth-segment values apart.
                locSQL = "SELECT distinct DespesaSecundaria.cddespesa, DespesaSecundaria.cdCategoriaNivel4, "

                ' IIF here works as shorthand for a two-branch CASE expression on SQL Server.
                locSQL = locSQL & " SUM(IIF(dtMovimento <= " & funSQLAjustaData(glfDataFinal) & ",vlOrcadoMenosEstorno,0)) AS vlOrcadoInicial, "

                locSQL = locSQL & " SUM(IIF(dtMovimento <= " & funSQLAjustaData(glfDataFinal) & ",(vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno),0)) As vlCredAdic, "

                locSQL = locSQL & " SUM(IIF(dtMovimento <= " & funSQLAjustaData(glfDataFinal) & ",(vlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno),0)) As vlOrcadoAno, "

                locSQL = locSQL & " SUM(IIF(dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & ",(vlEmpenhadoLiquido),0)) AS vlEmpenhadoBim, "

                locSQL = locSQL & " SUM(IIF(dtMovimento <= " & funSQLAjustaData(glfDataFinal) & ",(vlEmpenhadoLiquido),0)) AS vlEmpenhadoAno, "
                locSQL = locSQL & " SUM(IIF(dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & ",vlLiquidadoMenosEstorno,0)) AS vlLiquidadoBim, "
                locSQL = locSQL & " SUM(IIF(dtMovimento <= " & funSQLAjustaData(glfDataFinal) & ",vlLiquidadoMenosEstorno,0)) AS vlLiquidadoAno, "
                locSQL = locSQL & " SUM(IIF(dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & ",VLPAGOMENOSESTORNO,0)) AS vlDespesaPagaBim, "
                locSQL = locSQL & " SUM(IIF(dtMovimento <= " & funSQLAjustaData(glfDataFinal) & ",VLPAGOMENOSESTORNO,0)) AS vlDespesaPagaAno "

                locSQL = locSQL & "  FROM DespesaSecundaria, DATAVIEW_SALDO_DESPESA SaldoDespesa"
                locSQL = locSQL & " WHERE DespesaSecundaria.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
                ' The balance view is matched on cdDespesaSecundaria, while
                ' DespesaSecundaria.cddespesa is the value that is selected and later used in the
                ' IN lists.
                locSQL = locSQL & "   AND DespesaSecundaria.cdDespesaSecundaria = SaldoDespesa.cdDespesa "
                locSQL = locSQL & "   AND DespesaSecundaria.cdCategoriaNivel1 = 4 AND DespesaSecundaria.cdCategoriaNivel2 = 6 "
                locSQL = locSQL & "   AND (DespesaSecundaria.cdCategoriaNivel4 = 76 OR DespesaSecundaria.cdCategoriaNivel4 = 77) "

                ' This filters on the balance view's unit, using the same list as everywhere else.
                If glfCdUG <> "9999" Then
                    locSQL = locSQL & " AND SaldoDespesa.cdUnidadeGestora IN " & locFiltroUG
                End If

                ' Grouping by expense and fourth segment gives at most one row for each pair.
                locSQL = locSQL & " GROUP BY DespesaSecundaria.cddespesa, DespesaSecundaria.cdCategoriaNivel4 "

                locSQL = locSQL & " HAVING SUM(IIF(dtMovimento <= " & funSQLAjustaData(glfDataFinal) & ",vlOrcado,0)) <> 0 OR "
                locSQL = locSQL & " SUM(IIF(dtMovimento <= " & funSQLAjustaData(glfDataFinal) & ",(vlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno),0)) <> 0 OR "
                locSQL = locSQL & " SUM(IIF(dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & ",(vlEmpenhadoLiquido),0)) <> 0 OR "
                locSQL = locSQL & " SUM(IIF(dtMovimento <= " & funSQLAjustaData(glfDataFinal) & ",(vlEmpenhadoLiquido),0)) <> 0 OR "
                locSQL = locSQL & " SUM(IIF(dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & ",vlLiquidadoMenosEstorno,0)) <> 0 OR "
                locSQL = locSQL & " SUM(IIF(dtMovimento <= " & funSQLAjustaData(glfDataFinal) & ",vlLiquidadoMenosEstorno,0)) <> 0 OR "
                locSQL = locSQL & " SUM(IIF(dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & ",VLPAGOMENOSESTORNO,0)) <> 0 OR "
                locSQL = locSQL & " SUM(IIF(dtMovimento <= " & funSQLAjustaData(glfDataFinal) & ",VLPAGOMENOSESTORNO,0)) <> 0 "

                ' The module-level snpDespesa76e77 is read and closed here, then reused for two
                ' more queries.
                If supConsultaSQL(locSQL, 0, glbDatabaseMvtoODBC, snpDespesa76e77) Then
                    ' Reset to 0 so that a value from an earlier run cannot survive when no row
                    ' matches.
                    locdespesaprincipal76 = 0
                    locdespesaprincipal77 = 0
                    ' A row with fourth segment 76 sets the 76 code, and any other row sets the 77
                    ' code. When several rows share a segment, the last one read wins.
                    Do While Not snpDespesa76e77.EOF
                        If snpDespesa76e77("cdCategoriaNivel4").Value = 76 Then
                            locdespesaprincipal76 = snpDespesa76e77("cdDespesa").Value
                        Else
                            locdespesaprincipal77 = snpDespesa76e77("cdDespesa").Value
                        End If
                        snpDespesa76e77.MoveNext()
                    Loop
                    snpDespesa76e77.Close()
                    ' If the same expense was found for both segments, the 77 slot is cleared so
                    ' the code is not listed twice. Rows (101, 76) and (101, 77) give 101 and 0;
                    ' rows (101, 76) and (205, 77) give 101 and 205.
                    If locdespesaprincipal76 = locdespesaprincipal77 Then
                        locdespesaprincipal77 = 0
                    End If

                    ' Cleared on every run, so only the check below can set it.
                    locDespesaQuartoNivelZero = False
                    ' The check runs only for movement years 2005 and later, and only when at
                    ' least one code was found.
                    If Year(VariaveisGlobais.glbDtMovimento) >= 2005 Then
                        If locdespesaprincipal76 > 0 Or locdespesaprincipal77 > 0 Then
                            locSQL = "SELECT cdCategoriaNivel4 FROM Despesa"
                            ' Both slots go into the IN list, even when one of them is 0.
                            locSQL = locSQL & " WHERE Despesa.cdDespesa IN (" & locdespesaprincipal76 & ", " & locdespesaprincipal77 & ")"
                            If glfCdUG <> "9999" Then
                                locSQL = locSQL & " AND Despesa.cdUnidadeGestora IN " & locFiltroUG
                            End If
                            ' A failure here ends the procedure, so snpDespesa46Correcao is not
                            ' rebuilt.
                            If Not supConsultaSQL(locSQL, 0, glbDatabaseMvtoODBC, snpDespesa76e77) Then
                                Exit Sub
                            Else
                                Do While Not snpDespesa76e77.EOF
                                    ' Set when either found expense has a fourth segment of 0 in
                                    ' Despesa.
                                    If snpDespesa76e77("cdCategoriaNivel4").Value = 0 Then
                                        locDespesaQuartoNivelZero = True
                                    End If
                                    snpDespesa76e77.MoveNext()
                                Loop
                                snpDespesa76e77.Close()
                            End If
                        End If
                    End If
                    ' Balances per found expense code, built with the same formulas as the
                    ' DespesaSecundaria query. The recordset is left open in snpDespesa76e77 after
                    ' this procedure returns.
                    locSQL = "SELECT SaldoDespesa.cdDespesa, SUM(IIF(dtMovimento <= " & funSQLAjustaData(glfDataFinal) & ",vlOrcadoMenosEstorno,0)) AS vlOrcadoInicial, "
                    locSQL = locSQL & " SUM(IIF(dtMovimento <= " & funSQLAjustaData(glfDataFinal) & ",(vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno),0)) As vlCredAdic, "
                    locSQL = locSQL & " SUM(IIF(dtMovimento <= " & funSQLAjustaData(glfDataFinal) & ",(vlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno),0)) As vlOrcadoAno, "
                    locSQL = locSQL & " SUM(IIF(dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & ",(vlEmpenhadoLiquido),0)) AS vlEmpenhadoBim, "
                    locSQL = locSQL & " SUM(IIF(dtMovimento <= " & funSQLAjustaData(glfDataFinal) & ",(vlEmpenhadoLiquido),0)) AS vlEmpenhadoAno, "
                    locSQL = locSQL & " SUM(IIF(dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & ",vlLiquidadoMenosEstorno,0)) AS vlLiquidadoBim, "
                    locSQL = locSQL & " SUM(IIF(dtMovimento <= " & funSQLAjustaData(glfDataFinal) & ",vlLiquidadoMenosEstorno,0)) AS vlLiquidadoAno, "
                    locSQL = locSQL & " SUM(IIF(dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & ",VLPAGOMENOSESTORNO,0)) AS vlDespesaPagaBim, "
                    locSQL = locSQL & " SUM(IIF(dtMovimento <= " & funSQLAjustaData(glfDataFinal) & ",VLPAGOMENOSESTORNO,0)) AS vlDespesaPagaAno "
                    locSQL = locSQL & "  FROM DATAVIEW_SALDO_DESPESA SaldoDespesa "

                    locSQL = locSQL & " WHERE SaldoDespesa.cdDespesa IN (" & locdespesaprincipal76 & ", " & locdespesaprincipal77 & ")"
                    If glfCdUG <> "9999" Then
                        locSQL = locSQL & " AND SaldoDespesa.cdUnidadeGestora IN " & locFiltroUG
                    End If

                    ' Gives one row per found expense code.
                    locSQL = locSQL & " GROUP BY cddespesa "
                    ' The block runs when supCreateRecordset returns True, because Not True is
                    ' False, which equals 0. This call, unlike the others, passes both database
                    ' handles.
                    If (Not supCreateRecordset(locSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, PADRAO, glbPlataforma, snpDespesa76e77)) = 0 Then
                        'MONTA SNAP DOS VALORES ADICIONAL E CORRECAOSNP
                        '---------------------------------------------------------------------------------------------------------------------------------------------------------------
                        locSQL = " SELECT dbo.Funretornanivel (ND.cdNaturezaDespesa, 1) AS Nivel1,"
                        locSQL = locSQL & "        dbo.Funretornanivel (ND.cdNaturezaDespesa, 2) AS Nivel2,"
                        locSQL = locSQL & "        dbo.Funretornanivel (ND.cdNaturezaDespesa, 3) AS Nivel3,"
                        locSQL = locSQL & "        dbo.Funretornanivel (ND.cdNaturezaDespesa, 4) AS Nivel4,"
                        locSQL = locSQL & "        dbo.Funretornanivel (ND.cdNaturezaDespesa, 5) AS Nivel5,"
                        locSQL = locSQL & "        dbo.Funretornanivel (ND.cdNaturezaDespesa, 6) AS Nivel6,"
                        locSQL = locSQL & "        dbo.Funretornanivel (ND.cdNaturezaDespesa, 7) AS Nivel7,"
                        locSQL = locSQL & "        dbo.Funretornanivel (ND.cdNaturezaDespesa, 8) AS Nivel8,"
                        ' Same hierarchy rollup as the main expense query, but it reads movement
                        ' history rather than balances.
                        locSQL = locSQL & "        Sum (Valor.vlCorrecao) AS vlCorrecao,"
                        locSQL = locSQL & "        Sum (Valor.vlAdicional) AS vlAdicional"
                        locSQL = locSQL & " FROM DATAVIEW_NATUREZA_DESPESA ND "
                        locSQL = locSQL & "     INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaDespesa H ON H.idNaturezaDespesaPai = ND.idNaturezaDespesa  "
                        locSQL = locSQL & "     INNER JOIN "
                        locSQL = locSQL & "     ( SELECT Despesa.idNaturezaDespesa,"
                        ' Histories 551 and 552 add their amount, and 553 subtracts it. With 1000
                        ' on 551, 200 on 552 and 300 on 553, the sum is 900.
                        locSQL = locSQL & "              Sum (CASE WHEN cdHistoricoSistema < 553 THEN vlMovimento ELSE vlMovimento * -1 END) AS vlCorrecao, "
                        locSQL = locSQL & "              Sum (CASE WHEN cdHistoricoSistema < 553 THEN vlMovimento ELSE vlMovimento * -1 END) AS vlAdicional               "
                        locSQL = locSQL & "         FROM Despesa "
                        locSQL = locSQL & "            INNER JOIN Movimento ON Movimento.cdDespesa = Despesa.cdDespesa AND Movimento.cdUnidadeGestora = Despesa.cdUnidadeGestora "
                        ' Only the three listed histories are read, dated up to the period end, so
                        ' both columns are cumulative to the final date.
                        locSQL = locSQL & "        WHERE Movimento.cdHistoricoSistema IN ( 551, 552, 553 ) "
                        locSQL = locSQL & "          AND Movimento.dtMovimento <= " & funSQLAjustaData(glfDataFinal)
                        If glfCdUG <> "9999" Then
                            locSQL = locSQL & "      AND Movimento.cdUnidadeGestora IN " & locFiltroUG
                        End If
                        locSQL = locSQL & "        GROUP BY Despesa.idNaturezaDespesa"
                        locSQL = locSQL & "     ) Valor ON Valor.idNaturezaDespesa = H.idNaturezaDespesa"
                        locSQL = locSQL & "     INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesaNivel NV ON NV.idNaturezaDespesaNivel = ND.idNaturezaDespesaNivel  "
                        ' Same depth rule as the main expense query.
                        locSQL = locSQL & " WHERE NV.nrNivel <= " & If(glfModelo <> enumAnexo12Modelo.ModeloFENRETEC_a_cr_Novembro, If(glfNivel >= 4, glfNivel, 4), 4)
                        locSQL = locSQL & "   AND dbo.Funretornanivel (ND.cdNaturezaDespesa, 1) = 4 "
                        locSQL = locSQL & "   AND dbo.Funretornanivel (ND.cdNaturezaDespesa, 2) = 6 "
                        ' Here the segment tests use the ancestor ND, unlike the main expense
                        ' query. Only ancestors with a non-zero third segment and a fourth segment
                        ' of 76 or 77 get rows, so levels above the fourth get none.
                        locSQL = locSQL & "   AND dbo.Funretornanivel (ND.cdNaturezaDespesa, 3) > 0 "
                        locSQL = locSQL & "   AND ( dbo.Funretornanivel (ND.cdNaturezaDespesa, 4) BETWEEN 76 AND 77) "
                        locSQL = locSQL & " GROUP BY dbo.Funretornanivel (ND.cdNaturezaDespesa, 1), "
                        locSQL = locSQL & "          dbo.Funretornanivel (ND.cdNaturezaDespesa, 2), "
                        locSQL = locSQL & "          dbo.Funretornanivel (ND.cdNaturezaDespesa, 3), "
                        locSQL = locSQL & "          dbo.Funretornanivel (ND.cdNaturezaDespesa, 4), "
                        locSQL = locSQL & "          dbo.Funretornanivel (ND.cdNaturezaDespesa, 5), "
                        locSQL = locSQL & "          dbo.Funretornanivel (ND.cdNaturezaDespesa, 6), "
                        locSQL = locSQL & "          dbo.Funretornanivel (ND.cdNaturezaDespesa, 7), "
                        locSQL = locSQL & "          dbo.Funretornanivel (ND.cdNaturezaDespesa, 8) "
                        ' The ordinal positions refer to Nivel1 through Nivel8.
                        locSQL = locSQL & " ORDER BY 1,2,3,4,5,6,7,8 "

                        ' The return value is ignored, so the procedure ends the same way whether
                        ' this query succeeds or fails.
                        supConsultaSQL(locSQL, 0, glbDatabaseMvtoODBC, snpDespesa46Correcao)

                    End If
                End If
            End If
        End If
    End Sub


End Module
