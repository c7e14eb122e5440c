' Builds and returns, as one SQL string, a query of expense totals by nature of expense: initial
' and updated budget, additional credits, and committed, liquidated and paid amounts, each for the
' period from glfDataInicial to glfDataFinal (the Bim columns) and for the year up to glfDataFinal
' (the Ano columns). Two sources are united per idNaturezaDespesa: movement balances from
' DATAVIEW_SALDO_DESPESA and monthly snapshots from RelLRFBalancoOrcamentario. The union is joined
' to the PPA nature hierarchy so that each nature's totals count under its ancestors, and an outer
' query regroups them by eight level codes. Apart from parInstituicao, every input is read from
' variables outside the function, so these must be set before calling; the function only builds
' text and runs nothing.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports GARMETIX.Financeira.CP.Dominio
Imports Torravo.CP.modConstantesGerais
Imports GARMETIX.Financeira.Dados.SQLServer

Partial Module modAnexo12

    Private Function funMontaSQLModelo2015_Despesas(parInstituicao As Short) As String

        ' Starting from Nothing is harmless, because VB's & operator treats Nothing as an empty
        ' string.
        Dim lc_SQL As String = Nothing

        ' Inclusão dos campos da Instituição obrigatorios para a Órgão
        lc_SQL = lc_SQL & " SELECT Nivel1, Nivel2, Nivel3, Nivel4, Nivel5, Nivel6, Nivel7, Nivel8, dsCatEconomica "
        ' The outer query sums again over the derived table T, which closes at ") T", grouping
        ' only by the level codes and dsCatEconomica.
        lc_SQL = lc_SQL & "      ,Sum (vlOrcadoInicial)                         AS vlOrcadoInicial"
        lc_SQL = lc_SQL & "      ,Sum (vlCredAdic)                              AS vlCredAdic"
        lc_SQL = lc_SQL & "      ,Sum (vlOrcadoAno)                             AS vlOrcadoAno"
        lc_SQL = lc_SQL & "      ,Sum (vlEmpenhadoBim)                          AS vlEmpenhadoBim"
        lc_SQL = lc_SQL & "      ,Sum (vlEmpenhadoAno)                          AS vlEmpenhadoAno"
        lc_SQL = lc_SQL & "      ,Sum (vlDespesaPagaBim)                        AS vlDespesaPagaBim"
        lc_SQL = lc_SQL & "      ,Sum (vlDespesaPagaAno)                        AS vlDespesaPagaAno"
        lc_SQL = lc_SQL & "      ,Sum (vlLiquidadoBim)                          AS vlLiquidadoBim"
        lc_SQL = lc_SQL & "      ,Sum (vlLiquidadoAno)                          AS vlLiquidadoAno"
        lc_SQL = lc_SQL & " FROM (   "

        ' seleciona os demais niveis
        lc_SQL = lc_SQL & " SELECT dbo.Funretornanivel (nd.cdNaturezaDespesa, 1) AS Nivel1 "
        lc_SQL = lc_SQL & "      , dbo.Funretornanivel (nd.cdNaturezaDespesa, 2) AS Nivel2 "
        lc_SQL = lc_SQL & "      , dbo.Funretornanivel (nd.cdNaturezaDespesa, 3) AS Nivel3 "
        lc_SQL = lc_SQL & "      , dbo.Funretornanivel (nd.cdNaturezaDespesa, 4) AS Nivel4 "
        lc_SQL = lc_SQL & "      , dbo.Funretornanivel (nd.cdNaturezaDespesa, 5) AS Nivel5 "
        lc_SQL = lc_SQL & "      , dbo.Funretornanivel (nd.cdNaturezaDespesa, 6) AS Nivel6 "
        lc_SQL = lc_SQL & "      , dbo.Funretornanivel (nd.cdNaturezaDespesa, 7) AS Nivel7 "
        lc_SQL = lc_SQL & "      , dbo.Funretornanivel (nd.cdNaturezaDespesa, 8) AS Nivel8 "

        ' When glfRetornaNivelNoSQL is set, the label is a code rather than a description: level 1
        ' = 3, level 2 = 1 and nrNivel = 2 give the text "312".
        If glfRetornaNivelNoSQL Then
            lc_SQL = lc_SQL & "   , cast(dbo.Funretornanivel (nd.cdNaturezaDespesa, 1) as varchar) + cast(dbo.Funretornanivel (nd.cdNaturezaDespesa, 2) as varchar) + cast(nv.nrNivel as varchar) dsCatEconomica "
        Else
            lc_SQL = lc_SQL & "   , nd.dsNaturezaDespesa                          AS dsCatEconomica"
        End If

        lc_SQL = lc_SQL & "      ,Sum (vlOrcadoInicial)                         AS vlOrcadoInicial"
        lc_SQL = lc_SQL & "      ,Sum (vlCredAdic)                              AS vlCredAdic"
        lc_SQL = lc_SQL & "      ,Sum (vlOrcadoAno)                             AS vlOrcadoAno"
        lc_SQL = lc_SQL & "      ,Sum (vlEmpenhadoBim)                          AS vlEmpenhadoBim"
        lc_SQL = lc_SQL & "      ,Sum (vlEmpenhadoAno)                          AS vlEmpenhadoAno"
        lc_SQL = lc_SQL & "      ,Sum (vlDespesaPagaBim)                        AS vlDespesaPagaBim"
        lc_SQL = lc_SQL & "      ,Sum (vlDespesaPagaAno)                        AS vlDespesaPagaAno"
        lc_SQL = lc_SQL & "      ,Sum (vlLiquidadoBim)                          AS vlLiquidadoBim"
        lc_SQL = lc_SQL & "      ,Sum (vlLiquidadoAno)                          AS vlLiquidadoAno"

        ' glbPrefixoPPA is put in front of the database name, so the hierarchy table is read from
        ' a separate PPA database.
        lc_SQL = lc_SQL & " FROM " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaDespesa HN"

        ' Emissão Multiexercício - 71691
        lc_SQL = lc_SQL & "  INNER JOIN (SELECT Despesa.idNaturezaDespesa"

        ' Movement source: Ano columns take every movement up to glfDataFinal, and Bim columns
        ' take only movements between glfDataInicial and glfDataFinal. funSQLAjustaData turns each
        ' date into SQL text.
        lc_SQL = lc_SQL & "                    , SUM(CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN vlOrcadoMenosEstorno ELSE 0 END) AS vlOrcadoInicial "
        lc_SQL = lc_SQL & "                    , SUM(CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN (  vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno + vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno) ELSE 0 END) AS vlCredAdic "
        lc_SQL = lc_SQL & "                    , SUM(CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN (  vlOrcado + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno + vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno ) ELSE 0 END) AS vlOrcadoAno "
        lc_SQL = lc_SQL & "                    , SUM(CASE WHEN dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " THEN vlEmpenhadoLiquido ELSE 0 END) AS vlEmpenhadoBim "
        lc_SQL = lc_SQL & "                    , SUM(CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN vlEmpenhadoLiquido ELSE 0 END) AS vlEmpenhadoAno "
        lc_SQL = lc_SQL & "                    , SUM(CASE WHEN dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " THEN vlPagoMenosEstorno ELSE 0 END) AS vlDespesaPagaBim "
        lc_SQL = lc_SQL & "                    , SUM(CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN vlPagoMenosEstorno ELSE 0 END) AS vlDespesaPagaAno "
        lc_SQL = lc_SQL & "                    , SUM(CASE WHEN dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " THEN vlLiquidadoMenosEstorno ELSE 0 END) AS vlLiquidadoBim "
        lc_SQL = lc_SQL & "                    , SUM(CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN vlLiquidadoMenosEstorno ELSE 0 END) AS vlLiquidadoAno "


        lc_SQL = lc_SQL & "              FROM DATAVIEW_SALDO_DESPESA SaldoDespesa"
        lc_SQL = lc_SQL & "                   INNER JOIN DESPESA "
        lc_SQL = lc_SQL & "                           ON Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
        lc_SQL = lc_SQL & "                              AND Despesa.cdDespesa = SaldoDespesa.cdDespesa"
        ' Unless glfFormaApresentarIntra is 2, expenses whose category level 3 is 91 are left out,
        ' here and in the snapshot source.
        If glfFormaApresentarIntra <> 2 Then
            lc_SQL = lc_SQL & "                           AND DESPESA.cdCategoriaNivel3 <> 91"
        End If
        ' The UG filter is added to the ON clause of the join, not the WHERE. inGrupo is placed
        ' after IN, so it must already be a parenthesized SQL list.
        If glfCdUG <> "9999" Then
            ' inclusão usuário UG
            lc_SQL = lc_SQL & "    AND SaldoDespesa.cdUnidadeGestora in " & inGrupo
        End If
        ' WHERE 1 = 1 lets every later condition start with AND.
        lc_SQL = lc_SQL & "              WHERE 1 = 1"

        ' inclusão 05/04/2016
        lc_SQL = lc_SQL & "    AND (concat(saldodespesa.cdfuncao,'.',saldodespesa.cdsubfuncao,'.',substring(cdnaturezadespesa,1,3),'__',substring(cdnaturezadespesa,8,2))   NOT IN ('28.841.4.6__76','28.843.4.6__76','28.842.4.6__76','28.844.4.6__76')"
        ' The key is function.subfunction, the first three characters of the nature code, two
        ' underscores, then nature characters 8 and 9. Inside NOT IN the underscores match only
        ' themselves and are not wildcards. From exercise 2020 on, the 77 list also excludes
        ' subfunction 846.
        lc_SQL = lc_SQL & If(glbExercicio >= 2020, "     AND concat(saldodespesa.cdfuncao,'.',saldodespesa.cdsubfuncao,'.',substring(cdnaturezadespesa,1,3),'__',substring(cdnaturezadespesa,8,2))    NOT IN  ('28.841.4.6__77','28.843.4.6__77','28.842.4.6__77','28.844.4.6__77','28.846.4.6__77')", "     AND concat(saldodespesa.cdfuncao,'.',saldodespesa.cdsubfuncao,'.',substring(cdnaturezadespesa,1,3),'__',substring(cdnaturezadespesa,8,2))    NOT IN  ('28.841.4.6__77','28.843.4.6__77','28.842.4.6__77','28.844.4.6__77')")
        ' This closes the parenthesis opened before the first NOT IN, so both exclusion lists stay
        ' one grouped condition.
        lc_SQL = lc_SQL & "        )"
        ' fim 05/04/2016

        lc_SQL = lc_SQL & "              GROUP BY Despesa.idNaturezaDespesa"
        ' HAVING keeps a nature only if at least one of these sums is nonzero, so natures with no
        ' activity in the year produce no row.
        lc_SQL = lc_SQL & "              HAVING "
        lc_SQL = lc_SQL & "                    SUM(CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN vlOrcadoMenosEstorno ELSE 0 END) <> 0"
        lc_SQL = lc_SQL & "                 OR SUM(CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN ( vlOrcadoMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno + vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno ) ELSE 0 END) <> 0"
        lc_SQL = lc_SQL & "                 OR SUM(CASE "
        lc_SQL = lc_SQL & " WHEN dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " THEN ( vlEmpenhadoBruto - vlAnulado) ELSE 0 END) <> 0"
        lc_SQL = lc_SQL & "                 OR SUM(CASE "
        lc_SQL = lc_SQL & " WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN vlEmpenhadoBruto - vlAnulado ELSE 0 END) <> 0"
        lc_SQL = lc_SQL & "                 OR SUM(CASE WHEN dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " THEN vlPagoMenosEstorno ELSE 0 END) <> 0"
        lc_SQL = lc_SQL & "                 OR SUM(CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN vlPagoMenosEstorno ELSE 0 END) <> 0"
        lc_SQL = lc_SQL & "                 OR SUM(CASE WHEN dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " THEN vlLiquidadoMenosEstorno ELSE 0 END) <> 0"
        lc_SQL = lc_SQL & "                 OR SUM(CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN vlLiquidadoMenosEstorno ELSE 0 END) <> 0"

        ' UNION, not UNION ALL, also drops duplicates. A row from one source that is identical in
        ' id and in every value to a row from the other appears once.
        lc_SQL = lc_SQL & " UNION "

        ' seleciona os demais niveis
        lc_SQL = lc_SQL & " SELECT RelLRFBalancoOrcamentario.idNaturezaDespesa AS idNaturezaDespesa "
        ' Snapshot source: rows are limited to the year of glbDtMovimento, and months play the
        ' role of dates. Initial budget is vlInicial of month 1, and the updated budget is
        ' vlAtualizado of the month of glfDataFinal.
        lc_SQL = lc_SQL & "      , SUM(IIF(dtAno = " & Year(glbDtMovimento) & " AND dtMes = 1, vlInicial,0)) As vlOrcadoInicial "
        ' Additional credits are the final month's vlAtualizado minus vlInicial summed over every
        ' month of the year. For example, 1200 updated minus 1000 initial gives 200.
        lc_SQL = lc_SQL & "      , SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes = " & Month(CDate(glfDataFinal)) & ", vlAtualizado,0),0)) - SUM(IIF(dtAno = " & Year(glbDtMovimento) & ", vlInicial,0)) AS vlCredAdic"
        lc_SQL = lc_SQL & "      , SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes = " & Month(CDate(glfDataFinal)) & ", vlAtualizado,0),0)) AS vlOrcadoAno "
        ' Bim months run from the month of glfDataInicial to the month of glfDataFinal, so a
        ' period from March 1 to April 30 gives dtMes BETWEEN 3 AND 4, while the Ano columns take
        ' dtMes <= 4.
        lc_SQL = lc_SQL & "      , SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(Month(CDate(glfDataInicial))) & " AND " & Val(Month(CDate(glfDataFinal))) & ",vlEmpenhado,0),0)) As vlEmpenhadoBim "
        lc_SQL = lc_SQL & "      , SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & Month(CDate(glfDataFinal)) & ", vlEmpenhado,0),0)) AS vlEmpenhadoAno "
        lc_SQL = lc_SQL & "      , SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(Month(CDate(glfDataInicial))) & " AND " & Val(Month(CDate(glfDataFinal))) & ",vlPago,0),0)) As vlDespesaPagaBim "
        lc_SQL = lc_SQL & "      , SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & Month(CDate(glfDataFinal)) & ", vlPago,0),0)) AS vlDespesaPagaAno "
        lc_SQL = lc_SQL & "      , SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(Month(CDate(glfDataInicial))) & " AND " & Val(Month(CDate(glfDataFinal))) & ",vlRealizado,0),0)) As vlLiquidadoBim "
        lc_SQL = lc_SQL & "      , SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & Month(CDate(glfDataFinal)) & ", vlRealizado,0),0)) AS vlLiquidadoAno "

        lc_SQL = lc_SQL & "   FROM DATAVIEW_NATUREZA_DESPESA ND "
        ' With a specific UG and an institution other than Orgao, balance rows are limited by an
        ' inner join to entities of the UG group. Otherwise a LEFT JOIN is used with no entity
        ' filter.
        If glfCdUG <> "9999" And parInstituicao <> enumInstituicao.Orgao Then
            ' se for Poder Executivo/Ministerio/Orçamento geral o SQL abaixo ja retorna Poder Exec/Ministerio/Orçamento geral
            lc_SQL = lc_SQL & " INNER JOIN (RelLRFBalancoOrcamentario "
            lc_SQL = lc_SQL & "            INNER JOIN (SELECT cdEntidade FROM QueryEntidadeLRF "
            lc_SQL = lc_SQL & "                              WHERE QueryEntidadeLRF.cdUnidadeGestora IN " & inGrupo & ") TabelaEntidadeLRF "
            lc_SQL = lc_SQL & "             ON RelLRFBalancoOrcamentario.cdEntidade = TabelaEntidadeLRF.cdEntidade "
            lc_SQL = lc_SQL & "            AND RelLRFBalancoOrcamentario.cdCategoriaEconomica > 0) "
        Else
            lc_SQL = lc_SQL & " LEFT JOIN RelLRFBalancoOrcamentario "
        End If
        ' A nature matches a balance row when its first character equals the category's first
        ' character and its third character equals the category's second.
        lc_SQL = lc_SQL & "           ON VAL(MID(nd.cdNaturezaDespesa,1,1)) = VAL(MID(RelLRFBalancoOrcamentario.cdCategoriaEconomica,1,1)) "
        lc_SQL = lc_SQL & "          AND VAL(MID(nd.cdNaturezaDespesa,3,1))  = VAL(MID(RelLRFBalancoOrcamentario.cdCategoriaEconomica,2,1)) "
        lc_SQL = lc_SQL & "          AND RelLRFBalancoOrcamentario.cdCategoriaEconomica > 0"
        ' Only natures with level 1 equal to 3 or 4, level 2 above zero and levels 3 to 7 at zero
        ' are kept, so the snapshot source reports at that grouping level alone.
        lc_SQL = lc_SQL & "   WHERE ( (     dbo.Funretornanivel (nd.cdNaturezaDespesa,1) BETWEEN 3 AND 4 "
        lc_SQL = lc_SQL & "             AND dbo.Funretornanivel (nd.cdNaturezaDespesa,2) > 0 "
        lc_SQL = lc_SQL & "             AND dbo.Funretornanivel (nd.cdNaturezaDespesa,3) = 0 "
        lc_SQL = lc_SQL & "             AND dbo.Funretornanivel (nd.cdNaturezaDespesa,4) = 0 "
        lc_SQL = lc_SQL & "             AND dbo.Funretornanivel (nd.cdNaturezaDespesa,5) = 0 "
        lc_SQL = lc_SQL & "             AND dbo.Funretornanivel (nd.cdNaturezaDespesa,6) = 0 "
        lc_SQL = lc_SQL & "             AND dbo.Funretornanivel (nd.cdNaturezaDespesa,7) = 0 "
        lc_SQL = lc_SQL & "           ) "
        ' The intra exclusion reads characters 3 and 4 of cdCategoriaEconomica, which mirrors the
        ' cdCategoriaNivel3 test in the movement source.
        If glfFormaApresentarIntra <> 2 Then
            lc_SQL = lc_SQL & "          AND VAL(MID(RelLRFBalancoOrcamentario.cdCategoriaEconomica,3,2)) <> 91"
        End If
        lc_SQL = lc_SQL & "         ) "
        ' Because this WHERE condition tests a column of the joined table, nature rows with no
        ' matching balance row are removed even in the LEFT JOIN case.
        lc_SQL = lc_SQL & "     AND RelLRFBalancoOrcamentario.cdCategoriaEconomica > 0 "

        ' From 2004 onward, categories whose first six digits form either of these two values are
        ' left out.
        If Year(glbDtMovimento) > 2003 Then
            lc_SQL = lc_SQL & "  AND (     VAL(MID(RelLRFBalancoOrcamentario.cdCategoriaEconomica,1,6)) <> 469076 "
            lc_SQL = lc_SQL & "        AND VAL(MID(RelLRFBalancoOrcamentario.cdCategoriaEconomica,1,6)) <> 469077"
            lc_SQL = lc_SQL & "      ) "
        End If

        ' Only entities with codes below 100 are included.
        lc_SQL = lc_SQL & "     AND RelLRFBalancoOrcamentario.cdEntidade < 100 "

        ' Grouping uses the balance table's idNaturezaDespesa, which is also the key selected for
        ' the union.
        lc_SQL = lc_SQL & "   GROUP BY    RelLRFBalancoOrcamentario.idNaturezaDespesa "

        ' Same rule as the first source's HAVING: a nature stays only if at least one of its
        ' snapshot sums is nonzero.
        lc_SQL = lc_SQL & " HAVING SUM(IIF(dtAno = " & Year(glbDtMovimento) & " AND dtMes = 1,vlInicial,0)) <> 0 "
        lc_SQL = lc_SQL & "     OR SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes = " & Month(CDate(glfDataFinal)) & ", vlAtualizado,0),0)) <> 0 "
        lc_SQL = lc_SQL & "     OR SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(Month(CDate(glfDataInicial))) & " AND " & Val(Month(CDate(glfDataFinal))) & ",vlEmpenhado,0),0)) <> 0 "
        lc_SQL = lc_SQL & "     OR SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & Month(CDate(glfDataFinal)) & ", vlEmpenhado,0),0)) <> 0 "
        lc_SQL = lc_SQL & "     OR SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(Month(CDate(glfDataInicial))) & " AND " & Val(Month(CDate(glfDataFinal))) & ",vlRealizado,0),0)) <> 0 "
        lc_SQL = lc_SQL & "     OR SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & Month(CDate(glfDataFinal)) & ", vlRealizado,0),0)) <> 0 "
        lc_SQL = lc_SQL & "     OR SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(Month(CDate(glfDataInicial))) & " AND " & Val(Month(CDate(glfDataFinal))) & ",vlPago,0),0)) <> 0 "
        lc_SQL = lc_SQL & "     OR SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & Month(CDate(glfDataFinal)) & ", vlPago,0),0)) <> 0 "

        ' fim dos dados agrupados FUNCAO / SUBFUNCAO / PROGRAMA / ORGAO
        lc_SQL = lc_SQL & "              ) SALDODESPESA"
        ' Each united row is joined to the hierarchy on its nature id, and ND is then reached
        ' through idNaturezaDespesapai. As a result, a nature's totals are counted once under each
        ' ancestor that has a hierarchy row.
        lc_SQL = lc_SQL & "          ON SaldoDespesa.idNaturezaDespesa = HN.idNaturezaDespesa"
        lc_SQL = lc_SQL & "     INNER JOIN DATAVIEW_NATUREZA_DESPESA ND ON ND.idNaturezaDespesa = HN.idNaturezaDespesapai "
        ' NV supplies the depth (nrNivel) of each ancestor, and the depth limit below is tested
        ' against it.
        lc_SQL = lc_SQL & "     INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesaNivel NV ON ND.idNaturezaDespesaNivel = NV.idNaturezaDespesaNivel "
        lc_SQL = lc_SQL & " WHERE dbo.Funretornanivel (nd.cdNaturezaDespesa, 1) IN ( 3, 4 )"
        ' Ancestors are kept down to level glfNivel, except under PREC_Modelo8, which stops at
        ' level 2. With glfNivel = 4, ancestors at levels 1 to 4 are kept.
        lc_SQL = lc_SQL & "       AND NV.nrNivel <= " & (If(glfModelo <> enumAnexo12Modelo.PREC_Modelo8, glfNivel, 2))
        ' The GROUP BY must repeat the select expressions exactly, including the same
        ' glfRetornaNivelNoSQL choice, or the query would not group.
        lc_SQL = lc_SQL & " GROUP  BY "
        lc_SQL = lc_SQL & "     dbo.Funretornanivel (nd.cdNaturezaDespesa, 1),"
        lc_SQL = lc_SQL & "     dbo.Funretornanivel (nd.cdNaturezaDespesa, 2),"
        lc_SQL = lc_SQL & "     dbo.Funretornanivel (nd.cdNaturezaDespesa, 3),"
        lc_SQL = lc_SQL & "     dbo.Funretornanivel (nd.cdNaturezaDespesa, 4),"
        lc_SQL = lc_SQL & "     dbo.Funretornanivel (nd.cdNaturezaDespesa, 5),"
        lc_SQL = lc_SQL & "     dbo.Funretornanivel (nd.cdNaturezaDespesa, 6),"
        lc_SQL = lc_SQL & "     dbo.Funretornanivel (nd.cdNaturezaDespesa, 7),"
        lc_SQL = lc_SQL & "     dbo.Funretornanivel (nd.cdNaturezaDespesa, 8),"

        If glfRetornaNivelNoSQL Then
            lc_SQL = lc_SQL & "   cast(dbo.Funretornanivel (nd.cdNaturezaDespesa, 1) as varchar) + cast(dbo.Funretornanivel (nd.cdNaturezaDespesa, 2) as varchar) + cast(nv.nrNivel as varchar)  "
        Else
            lc_SQL = lc_SQL & "   nd.dsNaturezaDespesa                           "
        End If

        lc_SQL = lc_SQL & " ) T"
        ' The regrouping merges rows of T that share the same level codes and label.
        lc_SQL = lc_SQL & " GROUP BY Nivel1, Nivel2, Nivel3, Nivel4, Nivel5, Nivel6, Nivel7, Nivel8, dsCatEconomica"

        ' Results are ordered by Nivel1 and then Nivel2 only, so the order within the same pair is
        ' not fixed by this query.
        lc_SQL = lc_SQL & " ORDER BY 1,2 "

        ' The text is only returned here. Running it and reading the columns by their aliases
        ' happens in the caller.
        funMontaSQLModelo2015_Despesas = lc_SQL

    End Function


End Module
