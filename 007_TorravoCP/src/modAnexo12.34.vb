' Builds one SQL Server query string for a revenue report and supplies a helper that shades
' spreadsheet rows. The query combines three UNIONed blocks over NaturezaReceitaPCAMS, one per
' hierarchy depth, with zero-valued placeholder rows. It then adds a block for category 9.9.9 read
' from QueryCatEconomica, plus a placeholder for that category as well. Every amount block sums
' DATAVIEW_SALDO_RECEITA rows against the same window from glfDataInicial to glfDataFinal. Both
' functions read only module-level globals: glbExercicio, glbPrefixoPPA, glfDataInicial,
' glfDataFinal, glfCdUG, inGrupo and glfPreencheCorFundo. Those globals must be set before either
' function is called, because the SQL text and the shading both depend on them at call time.
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports SULibrary.modSUEXCEL
Imports SULibrary.clsSUPlanilhaExcel
Imports SULibrary.modSUDadosGrid
Imports <xmlns:ns="urn:schemas-microsoft-com:vml">
Imports SULibrary.modSUUtils

Partial Public Module modAnexo12

    ''' <summary>
    ''' Returns the full SQL text without running it. Each UNIONed SELECT must keep the same
    ''' thirteen columns in the same order: Nivel1 to Nivel8, the description, then the four
    ''' amounts. Column names come from the first SELECT, so later blocks may leave the description
    ''' unaliased. UNION rather than UNION ALL drops rows that are identical in every column.
    ''' </summary>
    Private Function funMontaSQLModelo2015_Receitas_XML_PCA_MS() As String
        Dim SQL As String
        Dim NRR As NaturezaReceitaRegraSRV = New NaturezaReceitaRegraSRV
        ' The helper is set up with the first day of the exercise year, the PPA database prefix
        ' and the alias "SaldoReceita". That alias matches the one given to DATAVIEW_SALDO_RECEITA
        ' in every join below, which is where the helper's filter fragments are inserted.
        NRR.Inicializar(VBLibrary.VB6Methods.CDate6("01/01/" & glbExercicio), glbPrefixoPPA & "PPA.dbo.", "SaldoReceita", 0)
        'MUDAR SE FOR Mudar o Dataview
        SQL = " SELECT     dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,1) AS Nivel1"
        ' First block: top-level natures, where only level 1 is non-zero. Levels 7 and 8 are
        ' grouped and returned but never filtered, so any rows that differ only there stay as
        ' separate rows.
        SQL = SQL & " , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,2) AS Nivel2"
        SQL = SQL & " , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,3) AS Nivel3"
        SQL = SQL & " , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,4) AS Nivel4"
        SQL = SQL & " , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,5) AS Nivel5"
        SQL = SQL & " , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,6) AS Nivel6"
        SQL = SQL & " , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,7) AS Nivel7"
        SQL = SQL & " , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,8) AS Nivel8"
        SQL = SQL & " , dsNaturezaReceitaPCAMS AS dsCatEconomica"
        ' Year-to-date columns take every movement up to and including glfDataFinal, while
        ' vlArrecadadoBim uses BETWEEN, which includes both ends. For example, a movement of 100
        ' before glfDataInicial and one of 50 inside the window give vlArrecadadoBim 50 and
        ' vlArrecadadoAno 150.
        SQL = SQL & " , SUM(IIF(dtMovimento <= " & funSQLAjustaData(glfDataFinal) & ", vlReceitaPrevistaInicialmenosDeducoes,0)) As vlPrevisaoInicial"
        SQL = SQL & " , SUM(IIF(dtMovimento <= " & funSQLAjustaData(glfDataFinal) & ", vlReceitaPrevistaLiquida,0)) AS vlPrevistaAno"
        SQL = SQL & " , SUM(IIF(dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & ",vlReceitaArrecadadaLiquida,0)) As vlArrecadadoBim"
        SQL = SQL & " , SUM(IIF(dtMovimento <= " & funSQLAjustaData(glfDataFinal) & ", vlReceitaArrecadadaLiquida,0)) AS vlArrecadadoAno"
        SQL = SQL & "   FROM  " & glbPrefixoPPA & "PPA.dbo.NaturezaReceitaPCAMS"
        ' With a LEFT JOIN, a nature that has no matching balance still produces a row. Its
        ' dtMovimento is NULL, so every IIF falls to 0 and each sum comes out as 0.
        SQL = SQL & " LEFT JOIN DATAVIEW_SALDO_RECEITA SaldoReceita"
        ' At this depth the join compares only level 1, so every balance under the same top-level
        ' code is added into the top-level row.
        SQL = SQL & "        ON dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,1) = dbo.Funretornanivel(SaldoReceita.cdNaturezaReceita,1)"
        ' These exclusion fragments sit in the ON clause, not in WHERE. Excluded balances
        ' therefore just fail to match, and the nature row itself is still listed.
        SQL = SQL & "    AND NOT " & NRR.ObterSQLFiltroOPCreditoMobiliariaInterno
        SQL = SQL & "    AND NOT " & NRR.ObterSQLFiltroOPCreditoMobiliariaExterno
        SQL = SQL & "    AND NOT " & NRR.ObterSQLFiltroOPCreditoContratualInterno
        SQL = SQL & "    AND NOT " & NRR.ObterSQLFiltroOPCreditoContratualExterno
        ' Only categories 1 and 2 are read from this table; category 9 comes from
        ' QueryCatEconomica further down.
        SQL = SQL & "  WHERE dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,1) IN (1,2)"
        SQL = SQL & "    AND dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,2) = 0"
        SQL = SQL & "    AND dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,3) = 0"
        SQL = SQL & "    AND dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,4) = 0"
        SQL = SQL & "    AND dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,5) = 0"
        SQL = SQL & "    AND dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,6) = 0"
        ' Natures whose generation code starts with 7, 8 or 9 are left out of all three depth
        ' blocks.
        SQL = SQL & "    AND left(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMSGeracao,1) <> '7'"
        SQL = SQL & "    AND left(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMSGeracao,1) <> '8'"
        SQL = SQL & "    AND left(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMSGeracao,1) <> '9'"
        SQL = SQL & "  GROUP BY dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,1)"
        SQL = SQL & "         , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,2)"
        SQL = SQL & "         , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,3)"
        SQL = SQL & "         , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,4)"
        SQL = SQL & "         , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,5)"
        SQL = SQL & "         , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,6)"
        SQL = SQL & "         , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,7)"
        SQL = SQL & "         , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,8)"
        SQL = SQL & "         , dsNaturezaReceitaPCAMS"
        '--------------------------------------------
        SQL = SQL & " UNION"
        '--------------------------------------------
        SQL = SQL & " SELECT dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,1) AS Nivel1"
        ' Second block: natures with a non-zero level 2 and zeros from level 3 to level 6.
        SQL = SQL & "      , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,2) AS Nivel2"
        SQL = SQL & "      , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,3) AS Nivel3"
        SQL = SQL & "      , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,4) AS Nivel4"
        SQL = SQL & "      , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,5) AS Nivel5"
        SQL = SQL & "      , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,6) AS Nivel6"
        SQL = SQL & "      , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,7) AS Nivel7"
        SQL = SQL & "      , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,8) AS Nivel8"
        SQL = SQL & "      , dsNaturezaReceitaPCAMS AS dsCatEconomica"
        SQL = SQL & "      , SUM(IIF(dtMovimento <= " & funSQLAjustaData(glfDataFinal) & ", vlReceitaPrevistaInicialmenosDeducoes,0)) As vlPrevisaoInicial"
        SQL = SQL & "      , SUM(IIF(dtMovimento <= " & funSQLAjustaData(glfDataFinal) & ", vlReceitaPrevistaLiquida,0)) AS vlPrevistaAno"
        SQL = SQL & "      , SUM(IIF(dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & ",vlReceitaArrecadadaLiquida,0)) As vlArrecadadoBim"
        SQL = SQL & "      , SUM(IIF(dtMovimento <= " & funSQLAjustaData(glfDataFinal) & ", vlReceitaArrecadadaLiquida,0)) AS vlArrecadadoAno"
        SQL = SQL & "   FROM  " & glbPrefixoPPA & "PPA.dbo.NaturezaReceitaPCAMS"
        SQL = SQL & " LEFT JOIN DATAVIEW_SALDO_RECEITA SaldoReceita"
        SQL = SQL & "        ON dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,1) = dbo.Funretornanivel(SaldoReceita.cdNaturezaReceita,1)"
        ' The join now also compares level 2, so a row such as 1.1 receives only balances whose
        ' first two levels are 1 and 1.
        SQL = SQL & "       AND dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,2) = dbo.Funretornanivel(SaldoReceita.cdNaturezaReceita,2)"

        SQL = SQL & "       AND NOT " & NRR.ObterSQLFiltroOPCreditoMobiliariaInterno
        SQL = SQL & "       AND NOT " & NRR.ObterSQLFiltroOPCreditoMobiliariaExterno
        SQL = SQL & "       AND NOT " & NRR.ObterSQLFiltroOPCreditoContratualInterno
        SQL = SQL & "       AND NOT " & NRR.ObterSQLFiltroOPCreditoContratualExterno
        SQL = SQL & "  WHERE dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,1) IN (1,2)"
        ' The test "> 0" on level 2 keeps this block from overlapping the first one, where level 2
        ' must be 0.
        SQL = SQL & "    AND dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,2) > 0"
        SQL = SQL & "    AND dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,3) = 0"
        SQL = SQL & "    AND dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,4) = 0"
        SQL = SQL & "    AND dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,5) = 0"
        SQL = SQL & "    AND dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,6) = 0"
        SQL = SQL & "    AND left(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMSGeracao,1) <> '7'"
        SQL = SQL & "    AND left(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMSGeracao,1) <> '8'"
        SQL = SQL & "    AND left(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMSGeracao,1) <> '9'"
        SQL = SQL & "  GROUP BY dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,1)"
        SQL = SQL & "         , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,2)"
        SQL = SQL & "         , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,3)"
        SQL = SQL & "         , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,4)"
        SQL = SQL & "         , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,5)"
        SQL = SQL & "         , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,6)"
        SQL = SQL & "         , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,7)"
        SQL = SQL & "         , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,8)"
        SQL = SQL & "         , dsNaturezaReceitaPCAMS"
        '--------------------------------------------
        SQL = SQL & " UNION"
        '--------------------------------------------
        SQL = SQL & " SELECT dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,1) AS Nivel1"
        ' Third block: natures with non-zero levels 2 and 3 and zeros from level 4 to level 6.
        SQL = SQL & "      , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,2) AS Nivel2"
        SQL = SQL & "      , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,3) AS Nivel3"
        SQL = SQL & "      , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,4) AS Nivel4"
        SQL = SQL & "      , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,5) AS Nivel5"
        SQL = SQL & "      , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,6) AS Nivel6"
        SQL = SQL & "      , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,7) AS Nivel7"
        SQL = SQL & "      , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,8) AS Nivel8"
        SQL = SQL & "      , dsNaturezaReceitaPCAMS AS dsCatEconomica"
        SQL = SQL & "      , SUM(IIF(dtMovimento <= " & funSQLAjustaData(glfDataFinal) & ", vlReceitaPrevistaInicialmenosDeducoes,0)) As vlPrevisaoInicial"
        SQL = SQL & "      , SUM(IIF(dtMovimento <= " & funSQLAjustaData(glfDataFinal) & ", vlReceitaPrevistaLiquida,0)) AS vlPrevistaAno"
        SQL = SQL & "      , SUM(IIF(dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & ",vlReceitaArrecadadaLiquida,0)) As vlArrecadadoBim"
        SQL = SQL & "      , SUM(IIF(dtMovimento <= " & funSQLAjustaData(glfDataFinal) & ", vlReceitaArrecadadaLiquida,0)) AS vlArrecadadoAno"
        SQL = SQL & "   FROM  " & glbPrefixoPPA & "PPA.dbo.NaturezaReceitaPCAMS"
        SQL = SQL & " LEFT JOIN DATAVIEW_SALDO_RECEITA SaldoReceita"
        SQL = SQL & "        ON dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,1) = dbo.Funretornanivel(SaldoReceita.cdNaturezaReceita,1)"
        ' Matching on three levels means a row such as 1.1.2 adds up only balances whose first
        ' three levels are 1, 1 and 2.
        SQL = SQL & "       AND dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,2) = dbo.Funretornanivel(SaldoReceita.cdNaturezaReceita,2)"
        SQL = SQL & "       AND dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,3) = dbo.Funretornanivel(SaldoReceita.cdNaturezaReceita,3)"
        SQL = SQL & "       AND NOT " & NRR.ObterSQLFiltroOPCreditoMobiliariaInterno
        SQL = SQL & "       AND NOT " & NRR.ObterSQLFiltroOPCreditoMobiliariaExterno
        SQL = SQL & "       AND NOT " & NRR.ObterSQLFiltroOPCreditoContratualInterno
        SQL = SQL & "       AND NOT " & NRR.ObterSQLFiltroOPCreditoContratualExterno
        SQL = SQL & "  WHERE dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,1) IN (1,2)"
        ' Levels 2 and 3 must both be non-zero here, which keeps this block apart from the first
        ' two.
        SQL = SQL & "    AND dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,2) > 0"
        SQL = SQL & "    AND dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,3) > 0"
        SQL = SQL & "    AND dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,4) = 0"
        SQL = SQL & "    AND dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,5) = 0"
        SQL = SQL & "    AND dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,6) = 0"
        SQL = SQL & "    AND left(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMSGeracao,1) <> '7'"
        SQL = SQL & "    AND left(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMSGeracao,1) <> '8'"
        SQL = SQL & "    AND left(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMSGeracao,1) <> '9'"
        SQL = SQL & "  GROUP BY dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,1)"
        SQL = SQL & "         , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,2)"
        SQL = SQL & "         , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,3)"
        SQL = SQL & "         , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,4)"
        SQL = SQL & "         , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,5)"
        SQL = SQL & "         , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,6)"
        SQL = SQL & "         , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,7)"
        SQL = SQL & "         , dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,8)"
        SQL = SQL & "         , dsNaturezaReceitaPCAMS"
        SQL = SQL & " UNION "
        ' Fixed placeholder 1.3.4 with zero amounts, so the report always has this line even when
        ' the nature table lacks it.
        SQL = SQL & " SELECT 1 AS Nivel1 "
        SQL = SQL & "      , 3 AS Nivel2 "
        SQL = SQL & "      , 4 AS Nivel3 "
        SQL = SQL & "      , 0 AS Nivel4 "
        SQL = SQL & "      , 0 AS Nivel5 "
        SQL = SQL & "      , 0 AS Nivel6 "
        SQL = SQL & "      , 0 AS Nivel7 "
        SQL = SQL & "      , 0 AS Nivel8 "
        ' The description is left unaliased on purpose; UNION takes the column name dsCatEconomica
        ' from the first SELECT.
        SQL = SQL & "      , 'Compensações Financeiras' "
        SQL = SQL & "      , 0 AS vlPrevisaoInicial "
        SQL = SQL & "      , 0 AS vlPrevistaAno  "
        SQL = SQL & "      , 0 AS vlArrecadadoBim "
        SQL = SQL & "      , 0 AS vlArrecadadoAno "
        ' The placeholder is added only when no nature has levels 1.3.4, whatever its lower levels
        ' are. When such a nature exists, the third block supplies that row instead.
        SQL = SQL & "  WHERE NOT EXISTS (SELECT cdNaturezaReceitaPCAMS "
        SQL = SQL & "                      FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaReceitaPCAMS"
        SQL = SQL & "                     WHERE dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,1) = 1 "
        SQL = SQL & "                       AND dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,2) = 3 "
        SQL = SQL & "                       AND dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,3) = 4) "
        SQL = SQL & " UNION "
        ' Placeholder 1.3.5, following the same rule as 1.3.4.
        SQL = SQL & " SELECT 1 AS Nivel1 "
        SQL = SQL & "      , 3 AS Nivel2 "
        SQL = SQL & "      , 5 AS Nivel3 "
        SQL = SQL & "      , 0 AS Nivel4 "
        SQL = SQL & "      , 0 AS Nivel5 "
        SQL = SQL & "      , 0 AS Nivel6 "
        SQL = SQL & "      , 0 AS Nivel7 "
        SQL = SQL & "      , 0 AS Nivel8 "
        SQL = SQL & "      , 'Receita Decorrente do Direito de Exploração de Bens  Públicos em  Áreas de Domínio Público' "
        SQL = SQL & "      , 0 AS vlPrevisaoInicial "
        SQL = SQL & "      , 0 AS vlPrevistaAno  "
        SQL = SQL & "      , 0 AS vlArrecadadoBim "
        SQL = SQL & "      , 0 AS vlArrecadadoAno "
        SQL = SQL & "  WHERE NOT EXISTS (SELECT cdNaturezaReceitaPCAMS "
        SQL = SQL & "                      FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaReceitaPCAMS"
        SQL = SQL & "                     WHERE dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,1) = 1 "
        SQL = SQL & "                       AND dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,2) = 3 "
        SQL = SQL & "                       AND dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,3) = 5) "
        SQL = SQL & " UNION "
        ' Placeholder 1.5.1, added only when no nature exists with levels 1.5.1.
        SQL = SQL & " SELECT 1 AS Nivel1 "
        SQL = SQL & "      , 5 AS Nivel2 "
        SQL = SQL & "      , 1 AS Nivel3 "
        SQL = SQL & "      , 0 AS Nivel4 "
        SQL = SQL & "      , 0 AS Nivel5 "
        SQL = SQL & "      , 0 AS Nivel6 "
        SQL = SQL & "      , 0 AS Nivel7 "
        SQL = SQL & "      , 0 AS Nivel8 "
        SQL = SQL & "      , 'Receita da Indústria Extrativa Mineral' "
        SQL = SQL & "      , 0 AS vlPrevisaoInicial "
        SQL = SQL & "      , 0 AS vlPrevistaAno  "
        SQL = SQL & "      , 0 AS vlArrecadadoBim "
        SQL = SQL & "      , 0 AS vlArrecadadoAno "
        SQL = SQL & "  WHERE NOT EXISTS (SELECT cdNaturezaReceitaPCAMS "
        SQL = SQL & "                      FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaReceitaPCAMS"
        SQL = SQL & "                     WHERE dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,1) = 1 "
        SQL = SQL & "                       AND dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,2) = 5 "
        SQL = SQL & "                       AND dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,3) = 1) "
        SQL = SQL & " UNION "
        ' Placeholder 2.5.4 for category 2, guarded by NOT EXISTS in the same way.
        SQL = SQL & " SELECT 2 AS Nivel1 "
        SQL = SQL & "      , 5 AS Nivel2 "
        SQL = SQL & "      , 4 AS Nivel3 "
        SQL = SQL & "      , 0 AS Nivel4 "
        SQL = SQL & "      , 0 AS Nivel5 "
        SQL = SQL & "      , 0 AS Nivel6 "
        SQL = SQL & "      , 0 AS Nivel7 "
        SQL = SQL & "      , 0 AS Nivel8 "
        SQL = SQL & "      , 'Restituições' "
        SQL = SQL & "      , 0 AS vlPrevisaoInicial "
        SQL = SQL & "      , 0 AS vlPrevistaAno  "
        SQL = SQL & "      , 0 AS vlArrecadadoBim "
        SQL = SQL & "      , 0 AS vlArrecadadoAno "
        SQL = SQL & "  WHERE NOT EXISTS (SELECT cdNaturezaReceitaPCAMS "
        SQL = SQL & "                      FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaReceitaPCAMS"
        SQL = SQL & "                     WHERE dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,1) = 2 "
        SQL = SQL & "                       AND dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,2) = 5 "
        SQL = SQL & "                       AND dbo.Funretornanivel(NaturezaReceitaPCAMS.cdNaturezaReceitaPCAMS,3) = 4) "

        SQL = SQL & " UNION "

        ' Category 9.9.9 is read from QueryCatEconomica instead of the nature table, and its
        ' balances are reached through Receita instead of by matching nature levels.
        SQL = SQL & " SELECT QueryCatEconomica.cdCategoriaNivel1 AS Nivel1 "
        SQL = SQL & "      , QueryCatEconomica.cdCategoriaNivel2 AS Nivel2"
        SQL = SQL & "      , QueryCatEconomica.cdCategoriaNivel3 AS Nivel3"
        SQL = SQL & "      , QueryCatEconomica.cdCategoriaNivel4 AS Nivel4"
        SQL = SQL & "      , QueryCatEconomica.cdCategoriaNivel5 AS Nivel5"
        SQL = SQL & "      , QueryCatEconomica.cdCategoriaNivel6 AS Nivel6"
        SQL = SQL & "      , QueryCatEconomica.cdCategoriaNivel7 AS Nivel7"
        SQL = SQL & "      , QueryCatEconomica.cdCategoriaNivel8 AS Nivel8"
        SQL = SQL & "      , dsCatEconomica "

        SQL = SQL & "      , SUM(IIF(dtMovimento <= " & funSQLAjustaData(glfDataFinal) & ", vlReceitaPrevistaInicialmenosDeducoes,0)) As vlPrevisaoInicial "
        SQL = SQL & "      , SUM(IIF(dtMovimento <= " & funSQLAjustaData(glfDataFinal) & ", vlReceitaPrevistaLiquida,0)) AS vlPrevistaAno"
        SQL = SQL & "      , SUM(IIF(dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & ", vlReceitaArrecadadaLiquida,0)) As vlArrecadadoBim"
        SQL = SQL & "      , SUM(IIF(dtMovimento <= " & funSQLAjustaData(glfDataFinal) & ", vlReceitaArrecadadaLiquida,0)) AS vlArrecadadoAno "


        SQL = SQL & "   FROM QueryCatEconomica "
        ' The parentheses make Receita join SaldoReceita first, on both cdUnidadeGestora and
        ' cdReceita. The combined result is then LEFT JOINed to the category, so the category row
        ' stays even when nothing matches.
        SQL = SQL & "   LEFT JOIN (Receita "
        SQL = SQL & "              LEFT JOIN DATAVIEW_SALDO_RECEITA SaldoReceita "
        SQL = SQL & "                     ON Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora "
        SQL = SQL & "                    AND Receita.cdReceita = SaldoReceita.cdReceita"
        ' When glfCdUG is "9999", no unit filter is added and balances from every management unit
        ' count. Any other value limits the balances to the units listed in inGrupo, which is
        ' pasted in as a literal SQL list after IN.
        If glfCdUG <> "9999" Then
            SQL = SQL & "                 AND SaldoReceita.cdUnidadeGestora in " & inGrupo
        End If
        SQL = SQL & "             ) "
        ' Receita is matched to the category on levels 1 and 2 only. Every revenue under 9.9
        ' therefore feeds this row, even though its level 3 is not compared.
        SQL = SQL & "          ON QueryCatEconomica.cdCategoriaNivel1 = Receita.cdCategoriaNivel1 "
        SQL = SQL & "         AND QueryCatEconomica.cdCategoriaNivel2 = Receita.cdCategoriaNivel2 "
        ' This fixes the row at 9.9.9 with zeros from level 4 to level 8.
        SQL = SQL & "  WHERE QueryCatEconomica.cdCategoriaNivel1 = 9 "
        SQL = SQL & "    AND QueryCatEconomica.cdCategoriaNivel2 = 9 "
        SQL = SQL & "    AND QueryCatEconomica.cdCategoriaNivel3 = 9 "
        SQL = SQL & "    AND QueryCatEconomica.cdCategoriaNivel4 = 0 "
        SQL = SQL & "    AND QueryCatEconomica.cdCategoriaNivel5 = 0 "
        SQL = SQL & "    AND QueryCatEconomica.cdCategoriaNivel6 = 0 "
        SQL = SQL & "    AND QueryCatEconomica.cdCategoriaNivel7 = 0 "
        SQL = SQL & "    AND QueryCatEconomica.cdCategoriaNivel8 = 0 "
        SQL = SQL & "  GROUP BY QueryCatEconomica.cdCategoriaNivel1 "
        SQL = SQL & "         , QueryCatEconomica.cdCategoriaNivel2 "
        SQL = SQL & "         , QueryCatEconomica.cdCategoriaNivel3 "
        SQL = SQL & "         , QueryCatEconomica.cdCategoriaNivel4 "
        SQL = SQL & "         , QueryCatEconomica.cdCategoriaNivel5 "
        SQL = SQL & "         , QueryCatEconomica.cdCategoriaNivel6 "
        SQL = SQL & "         , QueryCatEconomica.cdCategoriaNivel7 "
        SQL = SQL & "         , QueryCatEconomica.cdCategoriaNivel8 "
        SQL = SQL & "         , dsCatEconomica "

        SQL = SQL & " UNION "
        ' Fallback row for 9.9.9 with zero amounts, added only when QueryCatEconomica has no
        ' category with those first three levels.
        SQL = SQL & " SELECT 9 AS Nivel1 "
        SQL = SQL & "      , 9 AS Nivel2 "
        SQL = SQL & "      , 9 AS Nivel3 "
        SQL = SQL & "      , 0 AS Nivel4 "
        SQL = SQL & "      , 0 AS Nivel5 "
        SQL = SQL & "      , 0 AS Nivel6 "
        SQL = SQL & "      , 0 AS Nivel7 "
        SQL = SQL & "      , 0 AS Nivel8 "
        SQL = SQL & "      , 'Recursos Arrecadados em Exercícios Anteriores (III)' "
        SQL = SQL & "      , 0 AS vlPrevisaoInicial "
        SQL = SQL & "      , 0 AS vlPrevistaAno  "
        SQL = SQL & "      , 0 AS vlArrecadadoBim "
        SQL = SQL & "      , 0 AS vlArrecadadoAno "
        SQL = SQL & "  WHERE NOT EXISTS (SELECT cdCategoriaNivel1 "
        SQL = SQL & "                      FROM QueryCatEconomica "
        SQL = SQL & "                     WHERE cdCategoriaNivel1 = 9 "
        SQL = SQL & "                       AND cdCategoriaNivel2 = 9 "
        SQL = SQL & "                       AND cdCategoriaNivel3 = 9) "

        ' ORDER BY applies to the whole UNION and sorts only on the first three levels. Rows that
        ' share those levels but differ at level 4 or below come back in an order the query does
        ' not fix.
        SQL = SQL & " ORDER BY Nivel1"
        SQL = SQL & "        , Nivel2"
        SQL = SQL & "        , Nivel3"
        ' The text is returned as built, with the dates already formatted by funSQLAjustaData and
        ' the global prefixes already inserted.
        funMontaSQLModelo2015_Receitas_XML_PCA_MS = SQL
    End Function

    ''' <summary>
    ''' Shades rows after row 4 on the current spreadsheet and returns the colour used. It paints
    ''' even rows always, and odd rows only when glfPreencheCorFundo is True. Row 6 is always
    ''' shaded, row 7 only when that flag is set, and rows 1 to 4 never are.
    ''' </summary>
    Private Function funGetCorFundo(parLinha As Integer, Optional parColuna As Short = 1) As enuIndiceCores
        Dim Cor As enuIndiceCores
        ' Or here is not short-circuit, so glfPreencheCorFundo is read even when the row is
        ' already even. The parLinha > 4 test still gates both cases through AndAlso.
        If parLinha > 4 AndAlso (parLinha Mod 2 = 0 Or glfPreencheCorFundo) Then
            Cor = enuIndiceCores.CinzaClaro
            ' Paints row parLinha from column 1 to parColuna. A zero or negative parColuna falls
            ' back to column 1, so the range always contains at least one cell.
            supXLSPintaCelulas(parLinha, 1, parLinha, If(parColuna <= 0, 1, parColuna), enuIndiceCores.CinzaClaro, 0)
        End If
        ' On rows that are not shaded, Cor keeps its default, the enum's zero value, and nothing
        ' is painted.
        funGetCorFundo = Cor
    End Function

End Module
