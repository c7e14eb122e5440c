' Builds a 22-row table of health spending by subfunction and by economic category in the shared
' container glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo; the table's own labels call these
' the expenses not counted in the minimum. One UNION ALL query reads budgeted, updated, committed,
' liquidated and paid amounts up to a cut-off month into a local container. The sub then writes a
' title row and two detail rows, current and capital, for each of seven groups, filling each
' detail row from a filtered copy of that result. A second pass sets each title row to the sums of
' its details, and a last row sums the titles. When the generation type is XML or IA,
' subGerarContainer_Quadro8 runs on the finished table.
Imports Torravo.CP.Dominio.Anexo12RREO
Imports Torravo.CP.Aplicacao.Anexo12RREO
Imports GARMETIX.Financeira.Dados
Imports Framework.Persistencia.Banco
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports Constantes = GARMETIX.Financeira.CP.Dominio.Constantes

Partial Public Module modAnexo12Receitas


    '---------------------------------------------------------------------------
    Private Sub subAlimentaContainerDespesasSaudeSubFuncaoCatEconomicaComputadas_Quadro8(ByVal parnrMesFinal As Short)

        ' nrLinha is raised by one before every Insert, so the rows get nrLinha 1 to 22 in
        ' insertion order. The totals pass further down reaches title rows by these same
        ' positions, so adding, removing or reordering any block here shifts the numbers it
        ' depends on.
        Dim nrLinha As Short
        ' The whole query is built by string concatenation into this one variable and read in a
        ' single call. The three SELECT branches must keep the same column list and column order,
        ' because UNION ALL pairs columns by position and not by name.
        Dim sql As String = ""

        Try

            ' The container is a module-level variable that other code reads, such as
            ' subGerarContainer_Quadro8. Creating a new one here throws away whatever an earlier
            ' call left in it, so each run starts from an empty table with the field layout
            ' defined below.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo = New clsContainer

            ' The fields added here are the only columns later code can read or write. nrLinha
            ' holds the 1-based row order, and idGrupo ties each detail row to the title it totals
            ' into: every title and the grand total use 1, and the detail pairs use 2 through 8.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.AddField("Nrlinha", enuContainerDataType.ctDT_INTEGER)
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.AddField("idGrupo", enuContainerDataType.ctDT_INTEGER)
            ' idTitulo and idTotalGeral are declared boolean, but the code below writes -1 into
            ' them through AsInteger. -1 is the value Visual Basic uses for True. In this sub,
            ' idTotalGeral is set only on the last row.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.AddField("idTitulo", enuContainerDataType.ctDT_BOOLEAN)
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.AddField("idTotalGeral", enuContainerDataType.ctDT_BOOLEAN)
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.AddField("dsLinha", enuContainerDataType.ctDT_STRING)
            ' vlOrcado and vlOrcadoAtualizado take the query's vlOrcado and vlOrcadoAtualizado.
            ' The _l and _m fields take vlEmpenhado and vlLiquidado, and vlDespesaPaga takes
            ' vlPago, so the field names in the container differ from the query's column names.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.AddField("vlOrcado", enuContainerDataType.ctDT_MONEY)
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.AddField("vlOrcadoAtualizado", enuContainerDataType.ctDT_MONEY)
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.AddField("vlDespesaEmpenhada_l", enuContainerDataType.ctDT_MONEY)
            ' Percl, Percm and PercDespPaga hold committed, liquidated and paid amounts as
            ' percentages of vlOrcadoAtualizado. They are money-typed and are assigned only when
            ' both the numerator and vlOrcadoAtualizado are above zero.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.AddField("Percl", enuContainerDataType.ctDT_MONEY)
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.AddField("vlDespesaLiquidada_m", enuContainerDataType.ctDT_MONEY)
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.AddField("Percm", enuContainerDataType.ctDT_MONEY)
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.AddField("vlDespesaPaga", enuContainerDataType.ctDT_MONEY)
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.AddField("PercDespPaga", enuContainerDataType.ctDT_MONEY)
            ' vlInscricaoRP is filled on detail rows only when parnrMesFinal is 12. The totals
            ' pass sums it for every title row whatever the month.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.AddField("vlInscricaoRP", enuContainerDataType.ctDT_MONEY)

            ' The container was just created, so clearing it here works on an empty record set.
            ' The call keeps the table empty even if creating the container or adding fields ever
            ' leaves records behind.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.DeleteAll()

            ' Starting at zero and raising the counter before each Insert makes the first title
            ' row number 1. That matches the first entry the totals pass expects, Indices(6) = 1.
            nrLinha = 0

            ' The query has three branches joined by UNION ALL. The first covers subfunctions 301
            ' to 306 with list levels 2 to 6. The second covers the same subfunctions with list
            ' level 1, limited to two natureza codes. The third covers every other subfunction
            ' with levels 2 to 6 and labels it 999999. Each branch returns one row per subfunction
            ' and category.
            sql = "SELECT"
            sql += "   cdSubFuncao, "
            sql += "   cdCategoriaNivel1, "
            ' The outer SELECT of each branch adds up the per-natureza rows of its derived table
            ' into one row per cdSubFuncao and cdCategoriaNivel1. Coalesce turns an all-null sum
            ' into 0, so later arithmetic never sees a null from the database.
            sql += "   Coalesce (Sum (vlOrcado), 0)                  AS vlOrcado,"
            sql += "   Coalesce (Sum (vlOrcadoAtualizado), 0)        AS vlOrcadoAtualizado,"
            sql += "   Coalesce (Sum (vlEmpenhado), 0)               AS vlEmpenhado,"
            sql += "   Coalesce (Sum (vlLiquidado), 0)               AS vlLiquidado,"
            sql += "   Coalesce (Sum (vlPago), 0)                    AS vlPago,"
            ' The balance is worked out per middle-level row and then summed. For example,
            ' committed 120,000 and liquidated 90,000 give 30,000; a second natureza with 10,000
            ' and 10,000 adds 0, so the result is 30,000. If either side of a row is null, that
            ' row's difference is null and Sum skips it.
            sql += "   Coalesce (Sum (vlEmpenhado - vlLiquidado), 0) AS vlInscricaoRP"
            sql += " FROM"
            sql += "   (SELECT"
            sql += "      DATAVIEW_SALDO_DESPESA.cdSubFuncao,"
            ' Funretornanivel with level 1 pulls the first level of the natureza code, and the
            ' cast to SMALLINT makes it numeric. That is why the VB filters below can test
            ' cdCategoriaNivel1=3 and cdCategoriaNivel1=4 as plain numbers. Rows with 3 feed the
            ' lines labelled Despesas Correntes, and rows with 4 feed the lines labelled Despesas
            ' de Capital.
            sql += "      CAST(dbo.Funretornanivel(dataview_saldo_despesa.cdNaturezaDespesa, 1) AS SMALLINT) AS cdCategoriaNivel1, "

            ' The middle level re-sums the innermost per-commitment rows for each subfunction and
            ' natureza. It renames the balance columns to the names the outer SELECT and the VB
            ' code read: vlOrcado, vlOrcadoAtualizado, vlEmpenhado, vlPago and vlLiquidado.
            sql += "      Sum (DATAVIEW_SALDO_DESPESA.vlOrcadoMenosEstorno) AS vlOrcado,"
            sql += "      Sum (DATAVIEW_SALDO_DESPESA.vlTotalDeCreditosMenosEstorno) AS vlOrcadoAtualizado,"
            sql += "      Sum (DATAVIEW_SALDO_DESPESA.vlEmpenhadoLiquido) AS vlEmpenhado,"
            sql += "      Sum (DATAVIEW_SALDO_DESPESA.vlPago) AS vlPago,"
            sql += "      SUM (DATAVIEW_SALDO_DESPESA.vlLiquidadoMenosEstorno) as vlLiquidado"


            sql += "    FROM"


            ' The innermost SELECT sums the balance view per natureza, unit, year, commitment
            ' number, sub-commitment sequence, primary and secondary expense code, subfunction and
            ' consortium flag. It keeps both expense codes, because the join below matches the
            ' health list against either of them.
            sql += " (SELECT  cdNaturezaDespesa, cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequenciaSubEmpenho,"
            sql += "                       cdDespesa, cdDespesaSecundaria, cdSubFuncao, idConsorcioPublico,"
            sql += "                       SUM(vlOrcadoMenosEstorno) vlOrcadoMenosEstorno,"
            sql += "                       SUM(vltotaldecreditosmenosestorno) vltotaldecreditosmenosestorno,"
            sql += "                       SUM(vlempenhadoliquido) vlempenhadoliquido,"
            ' The paid amount used everywhere above comes from vlPagoMenosEstorno and is renamed
            ' vlPago here. A change to the source column only needs to be made at this point in
            ' each branch.
            sql += "                       SUM(vlPagoMenosEstorno) vlPago,"
            sql += "                       SUM(vlprestacaocontas) vlprestacaocontas,"
            sql += "                       SUM(vlliquidadomenosestorno) vlliquidadomenosestorno"
            sql += " FROM DATAVIEW_SALDO_DESPESA_DESPESA_SECUNDARIA DATAVIEW_SALDO_DESPESA "

            ' Only the month of dtMovimento is compared, against the module value glfnrMesFinal
            ' and not against parnrMesFinal. With glfnrMesFinal = 6, movements from months 1 to 6
            ' are kept. The value is concatenated as text, so it must be a plain number.
            sql += " WHERE MONTH(DATAVIEW_SALDO_DESPESA.dtMovimento) <= " & glfnrMesFinal

            ' This keeps rows whose consortium flag is anything but -1, including null. The outer
            ' WHERE of this branch then tests idConsorcioPublico <> -1 again, and a comparison
            ' with null is not true, so null-flag rows do not reach the final sums.
            sql += " And (DATAVIEW_SALDO_DESPESA.idConsorcioPublico <> - 1 or DATAVIEW_SALDO_DESPESA.idConsorcioPublico is null)"

            ' The unit filter is added only when the unit group is not consolidated and its list
            ' text is not blank. A consolidated run, or an empty list, reads every unit in the
            ' view. Visual Basic's And evaluates both sides either way.
            If Not glfGrupoUnidadeGestora.Consolidado And Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
                ' inGrupoUnidadeGestora is pasted into the SQL exactly as stored, so it must
                ' already be a complete parenthesised SQL list such as "(10, 20)". The same
                ' condition and text are repeated in all three branches, so the branches always
                ' cover the same units.
                sql += " AND DATAVIEW_SALDO_DESPESA.cdUnidadeGestora IN " & glfGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            ' Every non-aggregated column of the innermost SELECT appears in this GROUP BY, as SQL
            ' requires. Leaving one out would make the statement invalid, and adding one would
            ' split the sums into finer rows.
            sql += " GROUP BY  cdNaturezaDespesa, cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequenciaSubEmpenho,"
            sql += "           cdDespesa , cdDespesaSecundaria, cdSubFuncao, idConsorcioPublico"
            sql += "   ) AS DATAVIEW_SALDO_DESPESA"
            ' The health list, filtered to idTipo 2, decides which expense codes count. The inner
            ' join drops any balance row whose primary and secondary codes both miss the list, so
            ' expense codes not in the list never appear in the result.
            sql += "      INNER JOIN (SELECT"
            sql += "                    RELLRFGASTOSSAUDE.cdReduzido,"
            sql += "                    RELLRFGASTOSSAUDE.idNivel"
            sql += "                  FROM"
            sql += "                    RELLRFGASTOSSAUDE"
            sql += "                  WHERE  RELLRFGASTOSSAUDE.idTipo = 2"
            sql += "                  ) AS RELLRFGASTOSSAUDE"
            ' The join matches when cdReduzido equals either the primary or the secondary expense
            ' code. A balance row joins once for each matching list entry, so if both of its codes
            ' are listed, or a code is listed twice, its values enter the sums once per match.
            sql += "        ON RELLRFGASTOSSAUDE.cdReduzido in (dataview_saldo_despesa.cdDespesa, dataview_saldo_despesa.cdDespesaSecundaria) "
            sql += "        "
            sql += "    WHERE "
            ' The first branch keeps only subfunctions 301 to 306. These are the codes the VB
            ' filters below map to the six named groups, from ATENÇÃO BÁSICA to ALIMENTAÇÃO E
            ' NUTRIÇÃO.
            sql += "        DATAVIEW_SALDO_DESPESA.cdSubFuncao in (301, 302, 303, 304, 305, 306) "
            ' In this branch the level test sits in the outer WHERE. The third branch puts the
            ' same test inside the list subquery. With an inner join, both placements keep the
            ' same rows.
            sql += "        AND RELLRFGASTOSSAUDE.idNivel IN (2, 3, 4, 5, 6) "
            ' Because this runs after the join, it removes rows with a null consortium flag as
            ' well as rows flagged -1.
            sql += "        And DATAVIEW_SALDO_DESPESA.idConsorcioPublico <> - 1 "

            sql += "    GROUP BY "
            ' Grouping by natureza at this level gives one row per subfunction and natureza. The
            ' outer GROUP BY then folds them by category, so several naturezas of the same
            ' category add together.
            sql += "        DATAVIEW_SALDO_DESPESA.cdSubFuncao, DATAVIEW_SALDO_DESPESA.cdNaturezaDespesa "
            sql += "    ) AS"
            sql += "   DespesasPorSubfuncao "
            sql += " GROUP BY"

            ' The outer GROUP BY gives at most one row per subfunction and category in this
            ' branch. Across branches, UNION ALL can still return two rows for the same pair.
            sql += "    cdSubFuncao, cdCategoriaNivel1 "
            ' UNION ALL keeps every row and does not merge them. A subfunction from 301 to 306 can
            ' come back once from this branch and once from the next with the same category, and
            ' the VB code adds such pairs together with Sum.
            sql += " UNION ALL "
            sql += "SELECT"
            sql += "   cdSubFuncao, "
            sql += "   cdCategoriaNivel1, "
            sql += "   Coalesce (Sum (vlOrcado), 0)                  AS vlOrcado,"
            sql += "   Coalesce (Sum (vlOrcadoAtualizado), 0)        AS vlOrcadoAtualizado,"
            sql += "   Coalesce (Sum (vlEmpenhado), 0)               AS vlEmpenhado,"
            sql += "   Coalesce (Sum (vlLiquidado), 0)               AS vlLiquidado,"
            sql += "   Coalesce (Sum (vlPago), 0)                    AS vlPago,"
            sql += "   Coalesce (Sum (vlEmpenhado - vlLiquidado), 0) AS vlInscricaoRP"
            sql += " FROM"
            sql += "   (SELECT"
            sql += "      DATAVIEW_SALDO_DESPESA.cdSubFuncao,"
            sql += "      CAST(dbo.Funretornanivel(dataview_saldo_despesa.cdNaturezaDespesa, 1) AS SMALLINT) AS cdCategoriaNivel1, "

            sql += "      Sum (DATAVIEW_SALDO_DESPESA.vlOrcadoMenosEstorno) AS vlOrcado,"
            sql += "      Sum (DATAVIEW_SALDO_DESPESA.vlTotalDeCreditosMenosEstorno) AS vlOrcadoAtualizado,"
            sql += "      Sum (DATAVIEW_SALDO_DESPESA.vlEmpenhadoLiquido) AS vlEmpenhado,"
            sql += "      Sum (DATAVIEW_SALDO_DESPESA.vlPago) AS vlPago,"
            sql += "      SUM (DATAVIEW_SALDO_DESPESA.vlLiquidadoMenosEstorno) as vlLiquidado"

            sql += "    FROM"

            sql += " (SELECT  cdNaturezaDespesa, cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequenciaSubEmpenho,"
            sql += "                       cdDespesa, cdDespesaSecundaria, cdSubFuncao, idConsorcioPublico,"
            sql += "                       SUM(vlOrcadoMenosEstorno) vlOrcadoMenosEstorno,"
            sql += "                       SUM(vltotaldecreditosmenosestorno) vltotaldecreditosmenosestorno,"
            sql += "                       SUM(vlempenhadoliquido) vlempenhadoliquido,"
            sql += "                       SUM(vlPagoMenosEstorno) vlPago,"
            sql += "                       SUM(vlprestacaocontas) vlprestacaocontas,"
            sql += "                       SUM(vlliquidadomenosestorno) vlliquidadomenosestorno"
            sql += " FROM DATAVIEW_SALDO_DESPESA_DESPESA_SECUNDARIA DATAVIEW_SALDO_DESPESA "

            sql += " WHERE MONTH(DATAVIEW_SALDO_DESPESA.dtMovimento) <= " & glfnrMesFinal
            sql += " And (DATAVIEW_SALDO_DESPESA.idConsorcioPublico <> - 1 or DATAVIEW_SALDO_DESPESA.idConsorcioPublico is null)"

            If Not glfGrupoUnidadeGestora.Consolidado And Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
                sql += " AND DATAVIEW_SALDO_DESPESA.cdUnidadeGestora IN " & glfGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            sql += " GROUP BY  cdNaturezaDespesa, cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequenciaSubEmpenho,"
            sql += "           cdDespesa , cdDespesaSecundaria, cdSubFuncao, idConsorcioPublico"
            sql += "   ) AS DATAVIEW_SALDO_DESPESA"
            sql += "      INNER JOIN (SELECT"
            sql += "                    RELLRFGASTOSSAUDE.cdReduzido,"
            sql += "                    RELLRFGASTOSSAUDE.idNivel"
            sql += "                  FROM"
            sql += "                    RELLRFGASTOSSAUDE"
            sql += "                  WHERE  RELLRFGASTOSSAUDE.idTipo = 2"
            ' The second branch takes only level-1 entries of the health list. The first branch
            ' took levels 2 to 6, so a code listed at several levels can contribute in both
            ' branches.
            sql += "                    And RELLRFGASTOSSAUDE.idNivel = 1"
            sql += "                  ) AS RELLRFGASTOSSAUDE"
            sql += "        ON RELLRFGASTOSSAUDE.cdReduzido in (dataview_saldo_despesa.cdDespesa, dataview_saldo_despesa.cdDespesaSecundaria) "
            sql += "        "
            sql += "    WHERE "
            sql += "        DATAVIEW_SALDO_DESPESA.cdSubFuncao in (301, 302, 303, 304, 305, 306) "
            ' Level-1 entries count only when the level-4 part of the natureza code is '01' or
            ' '03'. The comparison is made as text, so the function's result must match these
            ' two-character strings exactly.
            sql += "        And (dbo.Funretornanivel(DATAVIEW_SALDO_DESPESA.cdNaturezaDespesa, 4) = '01' OR dbo.Funretornanivel(DATAVIEW_SALDO_DESPESA.cdNaturezaDespesa, 4) = '03') "
            sql += "        And DATAVIEW_SALDO_DESPESA.idConsorcioPublico <> - 1 "

            sql += "    GROUP BY "
            sql += "        DATAVIEW_SALDO_DESPESA.cdSubFuncao, DATAVIEW_SALDO_DESPESA.cdNaturezaDespesa "
            sql += "    ) AS"
            sql += "   DespesasPorSubfuncao "
            sql += " GROUP BY"
            sql += "    cdSubFuncao, cdCategoriaNivel1 "

            sql += " UNION ALL "
            sql += "SELECT"
            ' The third branch puts every subfunction outside 301 to 306 under the fixed code
            ' 999999. The VB filter for OUTRAS SUBFUNÇÕES looks for exactly this value, so the two
            ' must change together.
            sql += "   999999 AS cdSubFuncao, "
            sql += "   cdCategoriaNivel1, "
            sql += "   Coalesce (Sum (vlOrcado), 0)                  AS vlOrcado,"
            sql += "   Coalesce (Sum (vlOrcadoAtualizado), 0)        AS vlOrcadoAtualizado,"
            sql += "   Coalesce (Sum (vlEmpenhado), 0)               AS vlEmpenhado,"
            sql += "   Coalesce (Sum (vlLiquidado), 0)               AS vlLiquidado,"
            sql += "   Coalesce (Sum (vlPago), 0)                    AS vlPago,"
            sql += "   Coalesce (Sum (vlEmpenhado - vlLiquidado), 0) AS vlInscricaoRP"
            sql += " FROM"
            sql += "   (SELECT"
            sql += "      DATAVIEW_SALDO_DESPESA.cdSubFuncao,"
            sql += "      CAST(dbo.Funretornanivel(dataview_saldo_despesa.cdNaturezaDespesa, 1) AS SMALLINT) AS cdCategoriaNivel1, "

            sql += "      Sum (DATAVIEW_SALDO_DESPESA.vlOrcadoMenosEstorno) AS vlOrcado,"
            sql += "      Sum (DATAVIEW_SALDO_DESPESA.vlTotalDeCreditosMenosEstorno) AS vlOrcadoAtualizado,"
            sql += "      Sum (DATAVIEW_SALDO_DESPESA.vlEmpenhadoLiquido) AS vlEmpenhado,"
            sql += "      Sum (DATAVIEW_SALDO_DESPESA.vlPago) AS vlPago,"
            sql += "      SUM (DATAVIEW_SALDO_DESPESA.vlLiquidadoMenosEstorno) as vlLiquidado"


            sql += "    FROM"


            sql += " (SELECT  cdNaturezaDespesa, cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequenciaSubEmpenho,"
            sql += "                       cdDespesa, cdDespesaSecundaria, cdSubFuncao, idConsorcioPublico,"
            sql += "                       SUM(vlOrcadoMenosEstorno) vlOrcadoMenosEstorno,"
            sql += "                       SUM(vltotaldecreditosmenosestorno) vltotaldecreditosmenosestorno,"
            sql += "                       SUM(vlempenhadoliquido) vlempenhadoliquido,"
            sql += "                       SUM(vlPagoMenosEstorno) vlPago,"
            sql += "                       SUM(vlprestacaocontas) vlprestacaocontas,"
            sql += "                       SUM(vlliquidadomenosestorno) vlliquidadomenosestorno"
            sql += " FROM DATAVIEW_SALDO_DESPESA_DESPESA_SECUNDARIA DATAVIEW_SALDO_DESPESA "

            sql += " WHERE MONTH(DATAVIEW_SALDO_DESPESA.dtMovimento) <= " & glfnrMesFinal
            ' This branch's inner filter leaves out the null allowance the other two have. Its
            ' outer WHERE applies the same <> -1 test, so all three branches end up excluding null
            ' and -1 flags alike.
            sql += " And DATAVIEW_SALDO_DESPESA.idConsorcioPublico <> - 1 "

            If Not glfGrupoUnidadeGestora.Consolidado And Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
                sql += " AND DATAVIEW_SALDO_DESPESA.cdUnidadeGestora IN " & glfGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            sql += " GROUP BY  cdNaturezaDespesa, cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequenciaSubEmpenho,"
            sql += "           cdDespesa , cdDespesaSecundaria, cdSubFuncao, idConsorcioPublico"
            sql += "   ) AS DATAVIEW_SALDO_DESPESA"
            sql += "      INNER JOIN (SELECT"
            sql += "                    RELLRFGASTOSSAUDE.cdReduzido,"
            sql += "                    RELLRFGASTOSSAUDE.idNivel"
            sql += "                  FROM"
            sql += "                    RELLRFGASTOSSAUDE"
            sql += "                  WHERE  RELLRFGASTOSSAUDE.idTipo = 2"
            ' The level filter here sits inside the list subquery rather than the outer WHERE,
            ' with the same effect on an inner join. Level-1 entries for other subfunctions are
            ' not read by any branch.
            sql += "                  AND RELLRFGASTOSSAUDE.idNivel IN (2, 3, 4, 5, 6) "
            sql += "                  ) AS RELLRFGASTOSSAUDE"
            sql += "        ON RELLRFGASTOSSAUDE.cdReduzido in (dataview_saldo_despesa.cdDespesa, dataview_saldo_despesa.cdDespesaSecundaria) "

            sql += "        "
            sql += "    WHERE "
            ' NOT IN covers every subfunction that the first two branches exclude. A subfunction
            ' added to the lists above must also be added here, or its spending would appear under
            ' both its own group and OUTRAS SUBFUNÇÕES.
            sql += "        DATAVIEW_SALDO_DESPESA.cdSubFuncao NOT in (301, 302, 303, 304, 305, 306) "
            sql += "        And DATAVIEW_SALDO_DESPESA.idConsorcioPublico <> - 1 "

            sql += "    GROUP BY "
            sql += "        DATAVIEW_SALDO_DESPESA.cdSubFuncao, DATAVIEW_SALDO_DESPESA.cdNaturezaDespesa "
            sql += "    ) AS"
            sql += "   DespesasPorSubfuncao "
            sql += " GROUP BY"
            ' The GROUP BY uses the real cdSubFuncao, not the 999999 label. This branch therefore
            ' returns one row per real subfunction and category, all labelled 999999, and the VB
            ' code adds them up.
            sql += "    cdSubFuncao, cdCategoriaNivel1 "
            ' The ORDER BY applies to the whole union, sorting by subfunction and then category.
            ' The VB code filters by value rather than relying on row order, so the sort only
            ' affects how dts reads.
            sql += " ORDER BY cdSubFuncao, cdCategoriaNivel1"

            ' dts holds the raw query result for the whole run. It is never filtered directly:
            ' each detail row works on its own filtered copy, so dts stays complete for the next
            ' line.
            Dim dts As New clsContainer
            ' The finished SQL is run, and its rows are read into dts. Any failure here jumps to
            ' the Catch block before a single row has been written to the report container.
            CarregaSQL_Mvto(sql, dts, False)

            'ATENÇÃO BÁSICA (XXXII)
            nrLinha += 1
            ' A title row starts each group. Its money fields are zeroed as placeholders, and the
            ' totals pass later overwrites them with the sums of the group's two detail rows.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Insert()
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("nrLinha").AsInteger = nrLinha
            ' idTitulo gets -1 on every row this sub writes, title and detail alike, so the flag
            ' does not tell the two kinds apart. idGrupo and the position in the table do that.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idTitulo").AsInteger = -1
            ' Every title row uses idGrupo 1. The grand-total pass sums all idGrupo 1 rows, so any
            ' row given group 1 adds into the final total.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idGrupo").AsInteger = 1
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("dsLinha").AsString = "ATENÇÃO BÁSICA (XXXII)"
            ' vlDespesaPaga is zeroed on the first three title rows but not on the later four. The
            ' totals pass assigns it on every title row, so all seven end with the same set of
            ' filled fields.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency = 0
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency = 0
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency = 0
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency = 0
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency = 0
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency = 0

            'ATENÇÃO BÁSICA - Despesas Correntes
            nrLinha += 1
            ' Each detail row copies the full dts into a new container and filters that copy.
            ' Filtering the copy rather than dts keeps the unfiltered result available for the
            ' thirteen detail rows that follow.
            dts.MoveFirst()
            Dim dtsAux As clsContainer = New clsContainer
            dtsAux.DeleteAll()
            dtsAux.DeleteFields()
            ' LoadFromContainer copies the rows and fields of dts into the new, empty container.
            ' DeleteAll and DeleteFields run first on that container, so the copy starts from
            ' nothing.
            dtsAux.LoadFromContainer(dts, "", False)
            ' Subfunction 301 with category 3 can match one row from the first branch and one from
            ' the second. For example, committed 70,000 and 30,000 give 100,000 once Sum is
            ' applied below.
            dtsAux.FilterApplyWhere("cdSubFuncao=301 AND cdCategoriaNivel1=3")

            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Insert()
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("nrLinha").AsInteger = nrLinha
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idTitulo").AsInteger = -1
            ' idGrupo 2 links this pair of detail rows to the ATENÇÃO BÁSICA title row, nrLinha 1,
            ' which the totals pass fills from the rows with idGrupo=2.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idGrupo").AsInteger = 2
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("dsLinha").AsString = "     Despesas Correntes "
            ' When nothing matches, the row keeps its label but none of its money or percentage
            ' fields are assigned. The title total then adds whatever those fields held at insert.
            If dtsAux.Count > 0 Then
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency = dtsAux.FieldByName("vlOrcado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency = dtsAux.FieldByName("vlOrcadoAtualizado").Sum
                ' Sum adds the field over every row left by the filter, so matches from different
                ' union branches become one figure on this line.
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency = dtsAux.FieldByName("vlEmpenhado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency = dtsAux.FieldByName("vlLiquidado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency = dtsAux.FieldByName("vlPago").Sum
                ' vlInscricaoRP is copied only when the parameter is 12; for any other month the
                ' detail row never receives it. The SQL cut-off uses glfnrMesFinal, not this
                ' parameter.
                If parnrMesFinal = 12 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency = dtsAux.FieldByName("vlInscricaoRP").Sum
                End If

                ' The outer test keeps the divisions from running when the updated budget is zero
                ' or negative. Each inner test skips a percentage whose numerator is zero or
                ' negative, leaving that field unassigned.
                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                        ' Committed is divided by the updated budget and then multiplied by 100.
                        ' For example, 60,000 over 80,000 gives 75, and liquidated 40,000 gives
                        ' Percm 50 by the same route.
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percl").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percm").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("PercDespPaga").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                End If

            End If

            'ATENÇÃO BÁSICA - Despesas de Capital
            nrLinha += 1
            ' The capital line repeats the current-expense steps with category 4. Each detail
            ' block builds a new dtsAux, so one block's filter never carries into the next.
            dts.MoveFirst()
            dtsAux = New clsContainer
            dtsAux.DeleteAll()
            dtsAux.DeleteFields()
            dtsAux.LoadFromContainer(dts, "", False)
            dtsAux.FilterApplyWhere("cdSubFuncao=301 AND cdCategoriaNivel1=4")

            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Insert()
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("nrLinha").AsInteger = nrLinha
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idTitulo").AsInteger = -1
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idGrupo").AsInteger = 2
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("dsLinha").AsString = "     Despesas de Capital"
            If dtsAux.Count > 0 Then
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency = dtsAux.FieldByName("vlOrcado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency = dtsAux.FieldByName("vlOrcadoAtualizado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency = dtsAux.FieldByName("vlEmpenhado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency = dtsAux.FieldByName("vlLiquidado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency = dtsAux.FieldByName("vlPago").Sum
                If parnrMesFinal = 12 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency = dtsAux.FieldByName("vlInscricaoRP").Sum
                End If

                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percl").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percm").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("PercDespPaga").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                End If
            End If

            'ASSISTÊNCIA HOSPITALAR E AMBULATORIAL (XXXIII)
            nrLinha += 1
            ' ASSISTÊNCIA HOSPITALAR E AMBULATORIAL is the fourth row, the title for idGrupo 3.
            ' Indices(5) = 4 in the totals pass points to this row.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Insert()
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("nrLinha").AsInteger = nrLinha
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idTitulo").AsInteger = -1
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idGrupo").AsInteger = 1
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("dsLinha").AsString = "ASSISTÊNCIA HOSPITALAR E AMBULATORIAL (XXXIII)"
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency = 0
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency = 0
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency = 0
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency = 0
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency = 0
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency = 0

            'ASSISTÊNCIA HOSPITALAR E AMBULATORIAL - Despesas Correntes
            nrLinha += 1
            dts.MoveFirst()
            dtsAux = New clsContainer
            dtsAux.DeleteAll()
            dtsAux.DeleteFields()
            dtsAux.LoadFromContainer(dts, "", False)
            ' Subfunction 302 is read in both category filters for this group. Data for it can
            ' come only from the first two union branches, because the third excludes 302.
            dtsAux.FilterApplyWhere("cdSubFuncao=302 AND cdCategoriaNivel1=3")

            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Insert()
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("nrLinha").AsInteger = nrLinha
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idTitulo").AsInteger = -1
            ' idGrupo 3 ties this row and the capital row below to the title at nrLinha 4.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idGrupo").AsInteger = 3
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("dsLinha").AsString = "     Despesas Correntes "
            If dtsAux.Count > 0 Then
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency = dtsAux.FieldByName("vlOrcado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency = dtsAux.FieldByName("vlOrcadoAtualizado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency = dtsAux.FieldByName("vlEmpenhado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency = dtsAux.FieldByName("vlLiquidado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency = dtsAux.FieldByName("vlPago").Sum
                If parnrMesFinal = 12 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency = dtsAux.FieldByName("vlInscricaoRP").Sum
                End If

                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percl").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percm").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("PercDespPaga").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                End If

            End If

            'ASSISTÊNCIA HOSPITALAR E AMBULATORIAL - Despesas de Capital
            nrLinha += 1
            dts.MoveFirst()
            dtsAux = New clsContainer
            dtsAux.DeleteAll()
            dtsAux.DeleteFields()
            dtsAux.LoadFromContainer(dts, "", False)
            dtsAux.FilterApplyWhere("cdSubFuncao=302 AND cdCategoriaNivel1=4")

            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Insert()
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("nrLinha").AsInteger = nrLinha
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idTitulo").AsInteger = -1
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idGrupo").AsInteger = 3
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("dsLinha").AsString = "     Despesas de Capital"
            If dtsAux.Count > 0 Then
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency = dtsAux.FieldByName("vlOrcado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency = dtsAux.FieldByName("vlOrcadoAtualizado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency = dtsAux.FieldByName("vlEmpenhado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency = dtsAux.FieldByName("vlLiquidado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency = dtsAux.FieldByName("vlPago").Sum
                If parnrMesFinal = 12 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency = dtsAux.FieldByName("vlInscricaoRP").Sum
                End If

                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percl").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percm").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("PercDespPaga").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                End If
            End If

            'SUPORTE PROFILÁTICO E TERAPÊUTICO (XXXIV)
            nrLinha += 1
            ' SUPORTE PROFILÁTICO E TERAPÊUTICO is row 7, the title for idGrupo 4. It matches
            ' Indices(4) = 7.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Insert()
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("nrLinha").AsInteger = nrLinha
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idTitulo").AsInteger = -1
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idGrupo").AsInteger = 1
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("dsLinha").AsString = "SUPORTE PROFILÁTICO E TERAPÊUTICO (XXXIV)"
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency = 0
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency = 0
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency = 0
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency = 0
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency = 0
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency = 0


            'SUPORTE PROFILÁTICO E TERAPÊUTICO - Despesas Correntes
            nrLinha += 1
            dts.MoveFirst()
            dtsAux = New clsContainer
            dtsAux.DeleteAll()
            dtsAux.DeleteFields()
            dtsAux.LoadFromContainer(dts, "", False)
            ' Subfunction 303 with category 3. As in every detail block, the result must come from
            ' the copy filtered here and not from dts.
            dtsAux.FilterApplyWhere("cdSubFuncao=303 AND cdCategoriaNivel1=3")

            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Insert()
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("nrLinha").AsInteger = nrLinha
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idTitulo").AsInteger = -1
            ' idGrupo 4 ties this row and the next to the title at nrLinha 7.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idGrupo").AsInteger = 4
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("dsLinha").AsString = "     Despesas Correntes "
            If dtsAux.Count > 0 Then
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency = dtsAux.FieldByName("vlOrcado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency = dtsAux.FieldByName("vlOrcadoAtualizado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency = dtsAux.FieldByName("vlEmpenhado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency = dtsAux.FieldByName("vlLiquidado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency = dtsAux.FieldByName("vlPago").Sum
                If parnrMesFinal = 12 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency = dtsAux.FieldByName("vlInscricaoRP").Sum
                End If

                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percl").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percm").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("PercDespPaga").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                End If

            End If

            'SUPORTE PROFILÁTICO E TERAPÊUTICO - Despesas de Capital
            nrLinha += 1
            dts.MoveFirst()
            dtsAux = New clsContainer
            dtsAux.DeleteAll()
            dtsAux.DeleteFields()
            dtsAux.LoadFromContainer(dts, "", False)
            dtsAux.FilterApplyWhere("cdSubFuncao=303 AND cdCategoriaNivel1=4")

            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Insert()
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("nrLinha").AsInteger = nrLinha
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idTitulo").AsInteger = -1
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idGrupo").AsInteger = 4
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("dsLinha").AsString = "     Despesas de Capital"
            If dtsAux.Count > 0 Then
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency = dtsAux.FieldByName("vlOrcado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency = dtsAux.FieldByName("vlOrcadoAtualizado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency = dtsAux.FieldByName("vlEmpenhado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency = dtsAux.FieldByName("vlLiquidado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency = dtsAux.FieldByName("vlPago").Sum
                If parnrMesFinal = 12 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency = dtsAux.FieldByName("vlInscricaoRP").Sum
                End If

                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percl").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percm").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("PercDespPaga").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                End If
            End If

            'VIGILÂNCIA SANITÁRIA (XXXV)
            nrLinha += 1
            ' VIGILÂNCIA SANITÁRIA is row 10, the title for idGrupo 5. From here on the title rows
            ' do not zero vlDespesaPaga; the totals pass sets it.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Insert()
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("nrLinha").AsInteger = nrLinha
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idTitulo").AsInteger = -1
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idGrupo").AsInteger = 1
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("dsLinha").AsString = "VIGILÂNCIA SANITÁRIA (XXXV)"
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency = 0
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency = 0
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency = 0
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency = 0
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency = 0

            'VIGILÂNCIA SANITÁRIA - Despesas Correntes
            nrLinha += 1
            dts.MoveFirst()
            dtsAux = New clsContainer
            dtsAux.DeleteAll()
            dtsAux.DeleteFields()
            dtsAux.LoadFromContainer(dts, "", False)
            ' Subfunction 304 with category 3.
            dtsAux.FilterApplyWhere("cdSubFuncao=304 AND cdCategoriaNivel1=3")

            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Insert()
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("nrLinha").AsInteger = nrLinha
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idTitulo").AsInteger = -1
            ' idGrupo 5 ties this pair to the title at nrLinha 10, which Indices(3) selects.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idGrupo").AsInteger = 5
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("dsLinha").AsString = "     Despesas Correntes "
            If dtsAux.Count > 0 Then
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency = dtsAux.FieldByName("vlOrcado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency = dtsAux.FieldByName("vlOrcadoAtualizado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency = dtsAux.FieldByName("vlEmpenhado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency = dtsAux.FieldByName("vlLiquidado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency = dtsAux.FieldByName("vlPago").Sum
                If parnrMesFinal = 12 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency = dtsAux.FieldByName("vlInscricaoRP").Sum
                End If

                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percl").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percm").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("PercDespPaga").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                End If

            End If

            'VIGILÂNCIA SANITÁRIA - Despesas de Capital
            nrLinha += 1
            dts.MoveFirst()
            dtsAux = New clsContainer
            dtsAux.DeleteAll()
            dtsAux.DeleteFields()
            dtsAux.LoadFromContainer(dts, "", False)
            dtsAux.FilterApplyWhere("cdSubFuncao=304 AND cdCategoriaNivel1=4")

            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Insert()
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("nrLinha").AsInteger = nrLinha
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idTitulo").AsInteger = -1
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idGrupo").AsInteger = 5
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("dsLinha").AsString = "     Despesas de Capital"
            If dtsAux.Count > 0 Then
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency = dtsAux.FieldByName("vlOrcado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency = dtsAux.FieldByName("vlOrcadoAtualizado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency = dtsAux.FieldByName("vlEmpenhado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency = dtsAux.FieldByName("vlLiquidado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency = dtsAux.FieldByName("vlPago").Sum
                If parnrMesFinal = 12 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency = dtsAux.FieldByName("vlInscricaoRP").Sum
                End If

                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percl").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percm").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("PercDespPaga").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                End If
            End If

            'VIGILÂNCIA EPIDEMIOLÓGICA (XXXVI)
            nrLinha += 1
            ' VIGILÂNCIA EPIDEMIOLÓGICA is row 13, the title for idGrupo 6. It matches Indices(2)
            ' = 13.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Insert()
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("nrLinha").AsInteger = nrLinha
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idTitulo").AsInteger = -1
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idGrupo").AsInteger = 1
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("dsLinha").AsString = "VIGILÂNCIA EPIDEMIOLÓGICA (XXXVI)"
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency = 0
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency = 0
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency = 0
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency = 0
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency = 0

            'VIGILÂNCIA EPIDEMIOLÓGICA - Despesas Correntes
            nrLinha += 1
            dts.MoveFirst()
            dtsAux = New clsContainer
            dtsAux.DeleteAll()
            dtsAux.DeleteFields()
            dtsAux.LoadFromContainer(dts, "", False)
            ' Subfunction 305 with category 3.
            dtsAux.FilterApplyWhere("cdSubFuncao=305 AND cdCategoriaNivel1=3")

            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Insert()
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("nrLinha").AsInteger = nrLinha
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idTitulo").AsInteger = -1
            ' idGrupo 6 ties this pair to the title at nrLinha 13.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idGrupo").AsInteger = 6
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("dsLinha").AsString = "     Despesas Correntes "
            If dtsAux.Count > 0 Then
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency = dtsAux.FieldByName("vlOrcado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency = dtsAux.FieldByName("vlOrcadoAtualizado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency = dtsAux.FieldByName("vlEmpenhado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency = dtsAux.FieldByName("vlLiquidado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency = dtsAux.FieldByName("vlPago").Sum
                If parnrMesFinal = 12 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency = dtsAux.FieldByName("vlInscricaoRP").Sum
                End If

                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percl").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percm").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("PercDespPaga").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                End If

            End If

            'VIGILÂNCIA EPIDEMIOLÓGICA - Despesas de Capital
            nrLinha += 1
            dts.MoveFirst()
            dtsAux = New clsContainer
            dtsAux.DeleteAll()
            dtsAux.DeleteFields()
            dtsAux.LoadFromContainer(dts, "", False)
            dtsAux.FilterApplyWhere("cdSubFuncao=305 AND cdCategoriaNivel1=4")

            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Insert()
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("nrLinha").AsInteger = nrLinha
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idTitulo").AsInteger = -1
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idGrupo").AsInteger = 6
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("dsLinha").AsString = "     Despesas de Capital"
            If dtsAux.Count > 0 Then
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency = dtsAux.FieldByName("vlOrcado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency = dtsAux.FieldByName("vlOrcadoAtualizado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency = dtsAux.FieldByName("vlEmpenhado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency = dtsAux.FieldByName("vlLiquidado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency = dtsAux.FieldByName("vlPago").Sum
                If parnrMesFinal = 12 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency = dtsAux.FieldByName("vlInscricaoRP").Sum
                End If

                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percl").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percm").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("PercDespPaga").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                End If
            End If

            'ALIMENTAÇÃO E NUTRIÇÃO (XXXVII)
            nrLinha += 1
            ' ALIMENTAÇÃO E NUTRIÇÃO is row 16, the title for idGrupo 7. It matches Indices(1) =
            ' 16.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Insert()
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("nrLinha").AsInteger = nrLinha
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idTitulo").AsInteger = -1
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idGrupo").AsInteger = 1
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("dsLinha").AsString = "ALIMENTAÇÃO E NUTRIÇÃO (XXXVII)"
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency = 0
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency = 0
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency = 0
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency = 0
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency = 0

            'ALIMENTAÇÃO E NUTRIÇÃO - Despesas Correntes
            nrLinha += 1
            dts.MoveFirst()
            dtsAux = New clsContainer
            dtsAux.DeleteAll()
            dtsAux.DeleteFields()
            dtsAux.LoadFromContainer(dts, "", False)
            ' Subfunction 306 with category 3, the last of the six codes the first two branches
            ' keep.
            dtsAux.FilterApplyWhere("cdSubFuncao=306 AND cdCategoriaNivel1=3")

            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Insert()
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("nrLinha").AsInteger = nrLinha
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idTitulo").AsInteger = -1
            ' idGrupo 7 ties this pair to the title at nrLinha 16.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idGrupo").AsInteger = 7
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("dsLinha").AsString = "     Despesas Correntes "
            If dtsAux.Count > 0 Then
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency = dtsAux.FieldByName("vlOrcado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency = dtsAux.FieldByName("vlOrcadoAtualizado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency = dtsAux.FieldByName("vlEmpenhado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency = dtsAux.FieldByName("vlLiquidado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency = dtsAux.FieldByName("vlPago").Sum
                If parnrMesFinal = 12 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency = dtsAux.FieldByName("vlInscricaoRP").Sum
                End If

                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percl").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percm").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("PercDespPaga").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                End If
            End If

            'ALIMENTAÇÃO E NUTRIÇÃO - Despesas de Capital
            nrLinha += 1
            dts.MoveFirst()
            dtsAux = New clsContainer
            dtsAux.DeleteAll()
            dtsAux.DeleteFields()
            dtsAux.LoadFromContainer(dts, "", False)
            dtsAux.FilterApplyWhere("cdSubFuncao=306 AND cdCategoriaNivel1=4")

            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Insert()
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("nrLinha").AsInteger = nrLinha
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idTitulo").AsInteger = -1
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idGrupo").AsInteger = 7
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("dsLinha").AsString = "     Despesas de Capital"
            If dtsAux.Count > 0 Then
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency = dtsAux.FieldByName("vlOrcado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency = dtsAux.FieldByName("vlOrcadoAtualizado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency = dtsAux.FieldByName("vlEmpenhado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency = dtsAux.FieldByName("vlLiquidado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency = dtsAux.FieldByName("vlPago").Sum
                If parnrMesFinal = 12 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency = dtsAux.FieldByName("vlInscricaoRP").Sum
                End If

                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percl").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percm").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("PercDespPaga").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                End If
            End If


            'OUTRAS SUBFUNÇÕES (XXXVIII)
            nrLinha += 1
            ' OUTRAS SUBFUNÇÕES is row 19, the title for idGrupo 8. It matches Indices(0) = 19 and
            ' collects every subfunction outside 301 to 306.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Insert()
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("nrLinha").AsInteger = nrLinha
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idTitulo").AsInteger = -1
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idGrupo").AsInteger = 1
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("dsLinha").AsString = "OUTRAS SUBFUNÇÕES (XXXVIII)"
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency = 0
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency = 0
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency = 0
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency = 0
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency = 0

            'OUTRAS SUBFUNÇÕES - Despesas Correntes
            nrLinha += 1
            dts.MoveFirst()
            dtsAux = New clsContainer
            dtsAux.DeleteAll()
            dtsAux.DeleteFields()
            dtsAux.LoadFromContainer(dts, "", False)
            ' The third branch returns one 999999 row per real subfunction and category. For
            ' example, category-3 rows of 50,000 for one subfunction and 25,000 for another leave
            ' two matches here, and Sum gives 75,000 on this line.
            dtsAux.FilterApplyWhere("cdSubFuncao=999999 AND cdCategoriaNivel1=3")

            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Insert()
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("nrLinha").AsInteger = nrLinha
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idTitulo").AsInteger = -1
            ' idGrupo 8 is the last detail group. Its title at nrLinha 19 is the first one the
            ' totals pass fills.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idGrupo").AsInteger = 8
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("dsLinha").AsString = "     Despesas Correntes "
            If dtsAux.Count > 0 Then
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency = dtsAux.FieldByName("vlOrcado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency = dtsAux.FieldByName("vlOrcadoAtualizado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency = dtsAux.FieldByName("vlEmpenhado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency = dtsAux.FieldByName("vlLiquidado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency = dtsAux.FieldByName("vlPago").Sum
                If parnrMesFinal = 12 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency = dtsAux.FieldByName("vlInscricaoRP").Sum
                End If

                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percl").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percm").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("PercDespPaga").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                End If
            End If

            'OUTRAS SUBFUNÇÕES - Despesas de Capital
            nrLinha += 1
            dts.MoveFirst()
            dtsAux = New clsContainer
            dtsAux.DeleteAll()
            dtsAux.DeleteFields()
            dtsAux.LoadFromContainer(dts, "", False)
            dtsAux.FilterApplyWhere("cdSubFuncao=999999 AND cdCategoriaNivel1=4")

            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Insert()
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("nrLinha").AsInteger = nrLinha
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idTitulo").AsInteger = -1
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idGrupo").AsInteger = 8
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("dsLinha").AsString = "     Despesas de Capital"
            If dtsAux.Count > 0 Then
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency = dtsAux.FieldByName("vlOrcado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency = dtsAux.FieldByName("vlOrcadoAtualizado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency = dtsAux.FieldByName("vlEmpenhado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency = dtsAux.FieldByName("vlLiquidado").Sum
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency = dtsAux.FieldByName("vlPago").Sum
                If parnrMesFinal = 12 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency = dtsAux.FieldByName("vlInscricaoRP").Sum
                End If

                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percl").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percm").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                    If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                        glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("PercDespPaga").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                    End If
                End If
            End If

            ''''''''''''''''''''''''''''''''''''
            'Calcula os totais
            ''''''''''''''''''''''''''''''''''''
            Dim Indices(7) As Byte
            ' Each entry is the nrLinha of the row that receives a total: the titles of groups 8
            ' down to 2 at 19, 16, 13, 10, 7, 4 and 1, then 22 for the grand total. The loop-free
            ' passes below take them in this order, so the array and the group numbers must stay
            ' aligned.
            Indices = {19, 16, 13, 10, 7, 4, 1, 22}


            ' Each totals pass copies the report container as it stands at that moment. Later
            ' passes therefore see the title values written by earlier ones, which the grand total
            ' relies on.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.MoveFirst()
            dtsAux = New clsContainer
            dtsAux.DeleteAll()
            dtsAux.DeleteFields()
            ' Copying the container itself lets the filter and Sum work on the detail rows without
            ' moving the main container's records or filter state.
            dtsAux.LoadFromContainer(glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo, "", False)
            ' idGrupo=8 matches exactly the two OUTRAS SUBFUNÇÕES detail rows, nrLinha 20 and 21.
            ' Titles use group 1, so a title never adds into its own total.
            dtsAux.FilterApplyWhere("idGrupo=8")
            ' Setting Index to 19 picks the OUTRAS SUBFUNÇÕES title row. The field writes that
            ' follow land on whichever record Index selects, so this number must match that row's
            ' nrLinha.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Index = Indices(0)

            ' The title gets the plain sum of its two detail rows. For example, current 1,000 and
            ' capital 500 give 1,500.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency = dtsAux.FieldByName("vlOrcado").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency = dtsAux.FieldByName("vlOrcadoAtualizado").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency = dtsAux.FieldByName("vlDespesaEmpenhada_l").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency = dtsAux.FieldByName("vlDespesaLiquidada_m").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency = dtsAux.FieldByName("vlDespesaPaga").Sum
            ' vlInscricaoRP is summed whatever the month. When parnrMesFinal is not 12, the detail
            ' rows never received the field, so the title carries the sum of their unassigned
            ' values.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency = dtsAux.FieldByName("vlInscricaoRP").Sum
            ' Percentages on title rows are worked out again from the summed amounts, not added
            ' together. For example, details at 50% of 100 and 100% of 100 give a title with 150
            ' over 200, which is 75, not 150.
            If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percl").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                End If
                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percm").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                End If
                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("PercDespPaga").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                End If
            End If
            ' Dropping the reference before the next pass makes each pass start from a new
            ' container built from the updated report.
            dtsAux = Nothing

            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.MoveFirst()
            dtsAux = New clsContainer
            dtsAux.DeleteAll()
            dtsAux.DeleteFields()
            dtsAux.LoadFromContainer(glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo, "", False)
            dtsAux.FilterApplyWhere("idGrupo=7")
            ' Index 16 is the ALIMENTAÇÃO E NUTRIÇÃO title, filled from the idGrupo=7 rows at
            ' nrLinha 17 and 18.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Index = Indices(1)

            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency = dtsAux.FieldByName("vlOrcado").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency = dtsAux.FieldByName("vlOrcadoAtualizado").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency = dtsAux.FieldByName("vlDespesaEmpenhada_l").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency = dtsAux.FieldByName("vlDespesaLiquidada_m").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency = dtsAux.FieldByName("vlDespesaPaga").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency = dtsAux.FieldByName("vlInscricaoRP").Sum
            If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percl").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                End If
                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percm").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                End If
                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("PercDespPaga").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                End If
            End If
            dtsAux = Nothing

            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.MoveFirst()
            dtsAux = New clsContainer
            dtsAux.DeleteAll()
            dtsAux.DeleteFields()
            dtsAux.LoadFromContainer(glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo, "", False)
            dtsAux.FilterApplyWhere("idGrupo=6")
            ' Index 13 is the VIGILÂNCIA EPIDEMIOLÓGICA title, filled from the idGrupo=6 rows at
            ' nrLinha 14 and 15.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Index = Indices(2)

            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency = dtsAux.FieldByName("vlOrcado").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency = dtsAux.FieldByName("vlOrcadoAtualizado").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency = dtsAux.FieldByName("vlDespesaEmpenhada_l").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency = dtsAux.FieldByName("vlDespesaLiquidada_m").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency = dtsAux.FieldByName("vlDespesaPaga").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency = dtsAux.FieldByName("vlInscricaoRP").Sum
            If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percl").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                End If
                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percm").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                End If
                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("PercDespPaga").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                End If
            End If
            dtsAux = Nothing

            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.MoveFirst()
            dtsAux = New clsContainer
            dtsAux.DeleteAll()
            dtsAux.DeleteFields()
            dtsAux.LoadFromContainer(glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo, "", False)
            dtsAux.FilterApplyWhere("idGrupo=5")
            ' Index 10 is the VIGILÂNCIA SANITÁRIA title, filled from the idGrupo=5 rows at
            ' nrLinha 11 and 12.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Index = Indices(3)

            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency = dtsAux.FieldByName("vlOrcado").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency = dtsAux.FieldByName("vlOrcadoAtualizado").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency = dtsAux.FieldByName("vlDespesaEmpenhada_l").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency = dtsAux.FieldByName("vlDespesaLiquidada_m").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency = dtsAux.FieldByName("vlDespesaPaga").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency = dtsAux.FieldByName("vlInscricaoRP").Sum
            If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percl").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                End If
                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percm").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                End If
                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("PercDespPaga").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                End If
            End If
            dtsAux = Nothing

            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.MoveFirst()
            dtsAux = New clsContainer
            dtsAux.DeleteAll()
            dtsAux.DeleteFields()
            dtsAux.LoadFromContainer(glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo, "", False)
            dtsAux.FilterApplyWhere("idGrupo=4")
            ' Index 7 is the SUPORTE PROFILÁTICO E TERAPÊUTICO title, filled from the idGrupo=4
            ' rows at nrLinha 8 and 9.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Index = Indices(4)

            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency = dtsAux.FieldByName("vlOrcado").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency = dtsAux.FieldByName("vlOrcadoAtualizado").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency = dtsAux.FieldByName("vlDespesaEmpenhada_l").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency = dtsAux.FieldByName("vlDespesaLiquidada_m").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency = dtsAux.FieldByName("vlDespesaPaga").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency = dtsAux.FieldByName("vlInscricaoRP").Sum
            If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percl").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                End If
                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percm").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                End If
                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("PercDespPaga").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                End If
            End If
            dtsAux = Nothing

            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.MoveFirst()
            dtsAux = New clsContainer
            dtsAux.DeleteAll()
            dtsAux.DeleteFields()
            dtsAux.LoadFromContainer(glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo, "", False)
            dtsAux.FilterApplyWhere("idGrupo=3")
            ' Index 4 is the ASSISTÊNCIA HOSPITALAR E AMBULATORIAL title, filled from the
            ' idGrupo=3 rows at nrLinha 5 and 6.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Index = Indices(5)

            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency = dtsAux.FieldByName("vlOrcado").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency = dtsAux.FieldByName("vlOrcadoAtualizado").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency = dtsAux.FieldByName("vlDespesaEmpenhada_l").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency = dtsAux.FieldByName("vlDespesaLiquidada_m").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency = dtsAux.FieldByName("vlDespesaPaga").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency = dtsAux.FieldByName("vlInscricaoRP").Sum
            If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percl").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                End If
                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percm").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                End If
                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("PercDespPaga").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                End If
            End If
            dtsAux = Nothing

            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.MoveFirst()
            dtsAux = New clsContainer
            dtsAux.DeleteAll()
            dtsAux.DeleteFields()
            dtsAux.LoadFromContainer(glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo, "", False)
            dtsAux.FilterApplyWhere("idGrupo=2")
            ' Index 1 is the ATENÇÃO BÁSICA title, filled from the idGrupo=2 rows at nrLinha 2 and
            ' 3. This is the last title total, so all seven titles are final before the
            ' grand-total row is built.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Index = Indices(6)

            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency = dtsAux.FieldByName("vlOrcado").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency = dtsAux.FieldByName("vlOrcadoAtualizado").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency = dtsAux.FieldByName("vlDespesaEmpenhada_l").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency = dtsAux.FieldByName("vlDespesaLiquidada_m").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency = dtsAux.FieldByName("vlDespesaPaga").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency = dtsAux.FieldByName("vlInscricaoRP").Sum
            If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percl").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                End If
                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percm").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                End If
                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("PercDespPaga").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                End If
            End If
            dtsAux = Nothing

            ' The grand-total row comes last, as nrLinha 22. It is appended only after every title
            ' holds its group sum, because its own figures are the sum of those titles.
            nrLinha += 1
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Insert()
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("nrLinha").AsInteger = nrLinha
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idTitulo").AsInteger = -1
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idGrupo").AsInteger = 1
            ' Only this row sets idTotalGeral. It also uses idGrupo 1, like the seven title rows.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("idTotalGeral").AsInteger = -1
            ' The label gives the row as the sum of the seven title rows XXXII to XXXVIII, which
            ' is what the idGrupo=1 filter below adds up.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("dsLinha").AsString = "TOTAL DAS DESPESAS NÃO COMPUTADAS NO CÁLCULO DO MÍNIMO  (XXXIX) = (XXXII + XXXIII + XXXIV + XXXV + XXXVI + XXXVII + XXXVIII)"
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.MoveFirst()
            dtsAux = New clsContainer
            dtsAux.DeleteAll()
            dtsAux.DeleteFields()
            ' The copy is taken after row 22 has been inserted, so row 22 is also in the idGrupo=1
            ' set. Its money fields have not been assigned at the moment of the copy.
            dtsAux.LoadFromContainer(glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo, "", False)
            ' idGrupo=1 picks the seven title rows, already filled by the passes above, together
            ' with row 22 itself.
            dtsAux.FilterApplyWhere("idGrupo=1")
            ' Index 22 selects the grand-total row just inserted, so the sums below are written
            ' there.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Index = Indices(7)

            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency = dtsAux.FieldByName("vlOrcado").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency = dtsAux.FieldByName("vlOrcadoAtualizado").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency = dtsAux.FieldByName("vlDespesaEmpenhada_l").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency = dtsAux.FieldByName("vlDespesaLiquidada_m").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency = dtsAux.FieldByName("vlDespesaPaga").Sum
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency = dtsAux.FieldByName("vlInscricaoRP").Sum
            ' The overall percentages come from the overall sums against the overall updated
            ' budget, in the same way as each title row's.
            If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percl").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                End If
                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percm").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                End If
                If glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                    glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("PercDespPaga").AsCurrency = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency * 100
                End If
            End If
            ' For XML or IA generation the finished table goes on to subGerarContainer_Quadro8.
            ' The call comes after every total, so that routine sees the complete 22 rows.
            If glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML Or glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoIA Then
                subGerarContainer_Quadro8()
            End If

            ' The local query result is no longer needed once the report container is complete.
            ' This line is skipped when an exception jumps to the Catch block.
            dts = Nothing
        Catch ex As Exception
            ' Any error, from the query to the totals, is shown in a message box with style 16,
            ' the critical icon, and the sub then returns normally. The caller cannot tell that
            ' the run failed, and the shared container may be left partly filled.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

End Module
