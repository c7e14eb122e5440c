' Builds and prints part of a budget-balance spreadsheet report, with all work passed through
' module-level state. The SQL builder joins revenue-nature rows with report rows and stacks three
' aggregates, one per hierarchy depth, into a single UNION query. It leaves out what two filters
' from NaturezaReceitaRegraSRV match. The header routine resets the row counter locLinhaXLS to 1,
' so it must run before any body row is written. For each row, SubPosicaoImpressaoDosNiveis sets
' locColuna and glfNivelImpressao from the Nivel1–Nivel8 fields, and subImprimePercentualReceita
' then uses locColuna to decide whether its percentage cells are bold.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports CP.Cripto
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.REINF.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Module modAnexo12

  ''' <summary>
  ''' Returns a query only when parInstituicao is 1; for any other value it returns Nothing, not an
  ''' empty string. The query is three SELECTs joined by UNION, for top-level categories,
  ''' second-level ones and third-level ones, and each part aggregates the same four value columns.
  ''' </summary>
  Private Function funMontaSQLModelo2015_ReceitasIndiretas(parInstituicao As Short) As String

    Dim locSQL     As String = ""
    'rotina que irá adicionar a SQL principal da montaSQLModelo2015. Essa rotina estará oculta, pois só entrará em execução quando a 
    'receita for 8 - Receitas indiretas
    Dim locNaturezaIntraorcamentaria As String = ""
    Dim locNaturezaBackup As String = ""

    Dim objNaturareceitaRegraSrv As NaturezaReceitaRegraSRV

    'É necessário que as receitas relativas aos grupos 7 e 8 não saiam mais como 
    'geradores de receitas próprias para impactar nas aplicações em manutenção de
    ' desenvolvimento do ensino e serviços públicos de saúde
    objNaturareceitaRegraSrv = New NaturezaReceitaRegraSRV
    ' The service is given January 1 of the exercise year, the PPA database prefix and the report
    ' table name before either filter text is requested from it.
    objNaturareceitaRegraSrv.Inicializar(VB6Methods.CDate6("01/01/" & glbExercicio), glbPrefixoPPA & "PPA.dbo.", "RelLRFBalancoOrcamentario", 0)

    ' The filter text has every period removed, including any inside literal values, which fuses
    ' the table and column names into one token. That token is then replaced so the filter tests
    ' RelLRFBalancoOrcamentario.cdCategoriaEconomica instead.
    locNaturezaIntraorcamentaria = objNaturareceitaRegraSrv.ObterSQLFiltroOPCreditoMobiliariaInterno
    locNaturezaIntraorcamentaria = Replace(locNaturezaIntraorcamentaria, ".", "")
    locNaturezaIntraorcamentaria = Replace(locNaturezaIntraorcamentaria, "RelLRFBalancoOrcamentarioCDNATUREZARECEITA", "RelLRFBalancoOrcamentario.cdCategoriaEconomica")

    ' The second filter goes through the same two rewrites as the first, so both can be negated
    ' the same way in each UNION part.
    locNaturezaBackup = objNaturareceitaRegraSrv.ObterSQLFiltroOPCreditoMobiliariaExterno
    locNaturezaBackup = Replace(locNaturezaBackup, ".", "")
    locNaturezaBackup = Replace(locNaturezaBackup, "RelLRFBalancoOrcamentarioCDNATUREZARECEITA", "RelLRFBalancoOrcamentario.cdCategoriaEconomica")

    ' This resets the module-level flag; nothing in this function sets it back to another value.
    locPossuiReceitasIndiretas = 0
    ' Concatenating with & treats Nothing as an empty string, so the first append below produces
    ' the text normally. When the institution branch is skipped, though, the function returns
    ' Nothing.
    locSQL = Nothing

    If parInstituicao = 1 Then

      ' The first part returns one row per top-level category. All eight levels are selected so
      ' that the UNION parts have matching columns.
      locSQL = locSQL & "SELECT  dbo.Funretornanivel (cdNaturezaReceita, 1) AS Nivel1"
      locSQL = locSQL & "       ,dbo.Funretornanivel (cdNaturezaReceita, 2) AS Nivel2"
      locSQL = locSQL & "       ,dbo.Funretornanivel (cdNaturezaReceita, 3) AS Nivel3"
      locSQL = locSQL & "       ,dbo.Funretornanivel (cdNaturezaReceita, 4) AS Nivel4"
      locSQL = locSQL & "       ,dbo.Funretornanivel (cdNaturezaReceita, 5) AS Nivel5"
      locSQL = locSQL & "       ,dbo.Funretornanivel (cdNaturezaReceita, 6) AS Nivel6"
      locSQL = locSQL & "       ,dbo.Funretornanivel (cdNaturezaReceita, 7) AS Nivel7"
      locSQL = locSQL & "       ,dbo.Funretornanivel (cdNaturezaReceita, 8) AS Nivel8"
      locSQL = locSQL & "       ,dsNaturezaReceita                          AS dsCatEconomica"

      ' Year filters use glbDtMovimento and month filters use glfDataInicial/glfDataFinal. For a
      ' March–April period, vlPrevistaAno sums vlAtualizado for month 4 only, vlArrecadadoBim sums
      ' vlRealizado for months 3–4, and vlArrecadadoAno sums months 1–4.
      locSQL = locSQL & "      , SUM(iif(dtAno = " & Year(glbDtMovimento) & ",vlInicial,0)) As vlPrevisaoInicial"
      locSQL = locSQL & "      , SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes = " & Month(glfDataFinal) & ", vlAtualizado,0),0)) AS vlPrevistaAno"
      locSQL = locSQL & "      , SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(Month(glfDataInicial)) & " AND " & Val(Month(glfDataFinal)) & ",vlRealizado,0),0)) As vlArrecadadoBim"
      locSQL = locSQL & "      , SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & Month(glfDataFinal) & ", vlRealizado,0),0)) AS vlArrecadadoAno "
      locSQL = locSQL & " FROM DATAVIEW_NATUREZA_RECEITA NR"

      ' Inside this branch parInstituicao is always 1, so the join depends only on glfCdUG. A
      ' specific unit restricts the report rows to entities whose management unit is in inGrupo,
      ' which is pasted as-is and so must already be a parenthesized list. The code "9999" uses a
      ' LEFT JOIN with no unit filter.
      If glfCdUG <> "9999" And parInstituicao <> 2 Then

        locSQL = locSQL & " INNER JOIN (RelLRFBalancoOrcamentario "
        locSQL = locSQL & "            INNER JOIN (SELECT cdEntidade FROM QueryEntidadeLRF "
        locSQL = locSQL & "                              WHERE QueryEntidadeLRF.cdUnidadeGestora IN " & inGrupo & " ) TabelaEntidadeLRF "
        locSQL = locSQL & " ON RelLRFBalancoOrcamentario.cdEntidade = TabelaEntidadeLRF.cdEntidade"
        locSQL = locSQL & "           ) "
      Else
        locSQL = locSQL & " LEFT JOIN RelLRFBalancoOrcamentario "
      End If

      ' At this depth only the first character of the nature code has to equal the first character
      ' of the category code. Every report row sharing that leading digit therefore adds into the
      ' same top-level totals.
      locSQL = locSQL & "           ON VAL(MID(cdNaturezaReceita, 1,1)) = VAL(MID(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 1,1)) "

      ' Keeps natures whose level 1 is 1 or 2 and whose levels 2–7 are zero; level 8 is not
      ' restricted. Report rows must have cdFuncao 0, a nonzero category and an entity code below
      ' 100.
      locSQL = locSQL & " WHERE dbo.Funretornanivel (cdNaturezaReceita, 1) IN ( 1, 2 )"
      locSQL = locSQL & "       AND dbo.Funretornanivel (cdNaturezaReceita, 2) = 0"
      locSQL = locSQL & "       AND dbo.Funretornanivel (cdNaturezaReceita, 3) = 0"
      locSQL = locSQL & "       AND dbo.Funretornanivel (cdNaturezaReceita, 4) = 0"
      locSQL = locSQL & "       AND dbo.Funretornanivel (cdNaturezaReceita, 5) = 0"
      locSQL = locSQL & "       AND dbo.Funretornanivel (cdNaturezaReceita, 6) = 0"
      locSQL = locSQL & "       AND dbo.Funretornanivel (cdNaturezaReceita, 7) = 0"
      locSQL = locSQL & "   AND cdFuncao = 0 "
      locSQL = locSQL & "   AND cdCategoriaEconomica <> 0 "
      locSQL = locSQL & "   AND RelLRFBalancoOrcamentario.cdEntidade < 100 "

      'É necessário que as receitas relativas aos grupos 7 e 8 não saiam mais como 
      'geradores de receitas próprias para impactar nas aplicações em manutenção de
      ' desenvolvimento do ensino e serviços públicos de saúde
      locSQL = locSQL & "     AND  NOT " & locNaturezaIntraorcamentaria
      ' Each filter is placed right after NOT without added parentheses. The text returned by the
      ' service must therefore be a single or already-parenthesized predicate for the negation to
      ' cover all of it.
      locSQL = locSQL & "     AND  NOT " & locNaturezaBackup
      ' The grouping list must mirror the non-aggregated SELECT columns exactly; adding a column
      ' to one without the other makes the query fail.
      locSQL = locSQL & " GROUP BY  dbo.Funretornanivel (cdNaturezaReceita, 1)"
      locSQL = locSQL & "          ,dbo.Funretornanivel (cdNaturezaReceita, 2)"
      locSQL = locSQL & "          ,dbo.Funretornanivel (cdNaturezaReceita, 3)"
      locSQL = locSQL & "          ,dbo.Funretornanivel (cdNaturezaReceita, 4)"
      locSQL = locSQL & "          ,dbo.Funretornanivel (cdNaturezaReceita, 5)"
      locSQL = locSQL & "          ,dbo.Funretornanivel (cdNaturezaReceita, 6)"
      locSQL = locSQL & "          ,dbo.Funretornanivel (cdNaturezaReceita, 7)"
      locSQL = locSQL & "          ,dbo.Funretornanivel (cdNaturezaReceita, 8)"
      locSQL = locSQL & "        , dsNaturezaReceita "

      ' UNION, not UNION ALL, so rows that are identical in every column across parts appear only
      ' once.
      locSQL = locSQL & " UNION "
      locSQL = locSQL & "SELECT  dbo.Funretornanivel (cdNaturezaReceita, 1) AS Nivel1"
      locSQL = locSQL & "       ,dbo.Funretornanivel (cdNaturezaReceita, 2) AS Nivel2"
      locSQL = locSQL & "       ,dbo.Funretornanivel (cdNaturezaReceita, 3) AS Nivel3"
      locSQL = locSQL & "       ,dbo.Funretornanivel (cdNaturezaReceita, 4) AS Nivel4"
      locSQL = locSQL & "       ,dbo.Funretornanivel (cdNaturezaReceita, 5) AS Nivel5"
      locSQL = locSQL & "       ,dbo.Funretornanivel (cdNaturezaReceita, 6) AS Nivel6"
      locSQL = locSQL & "       ,dbo.Funretornanivel (cdNaturezaReceita, 7) AS Nivel7"
      locSQL = locSQL & "       ,dbo.Funretornanivel (cdNaturezaReceita, 8) AS Nivel8"

      ' With this flag, the description becomes the level 1 and level 2 numbers followed by "2".
      ' For example, levels 1 and 7 give "172".
      If glfRetornaNivelNoSQL Then
        'Existe SQL em outro lugar com código similar. Ao fazer manutenção colocar lá também.
        locSQL = locSQL & "   , cast(dbo.Funretornanivel (NR.cdNaturezaReceita, 1) as varchar) + cast(dbo.Funretornanivel (NR.cdNaturezaReceita, 2) as varchar) + cast(2 as varchar) dsCatEconomica "
      Else
        locSQL = locSQL & "       ,dsNaturezaReceita                          AS dsCatEconomica"
      End If

      locSQL = locSQL & "      , SUM(iif(dtAno = " & Year(glbDtMovimento) & ", vlInicial,0)) As vlPrevisaoInicial "
      locSQL = locSQL & "      , SUM(IIF(dtAno = " & Year(glbDtMovimento) & ", IIF(dtMes = " & Month(glfDataFinal) & ", vlAtualizado,0),0)) AS vlPrevistaAno "
      locSQL = locSQL & "      , SUM(IIF(dtAno = " & Year(glbDtMovimento) & ", IIF(dtMes BETWEEN " & Val(Month(glfDataInicial)) & " AND " & Val(Month(glfDataFinal)) & ",vlRealizado,0),0)) As vlArrecadadoBim "
      locSQL = locSQL & "      , SUM(IIF(dtAno = " & Year(glbDtMovimento) & ", IIF(dtMes <= " & Month(glfDataFinal) & ", vlRealizado,0),0)) AS vlArrecadadoAno "
      locSQL = locSQL & " FROM DATAVIEW_NATUREZA_RECEITA NR"
      If glfCdUG <> "9999" And parInstituicao <> 2 Then

        locSQL = locSQL & " INNER JOIN (RelLRFBalancoOrcamentario "
        locSQL = locSQL & "            INNER JOIN (SELECT cdEntidade FROM QueryEntidadeLRF "
        locSQL = locSQL & "                              WHERE QueryEntidadeLRF.cdUnidadeGestora IN " & inGrupo & " ) TabelaEntidadeLRF "
        locSQL = locSQL & " ON RelLRFBalancoOrcamentario.cdEntidade = TabelaEntidadeLRF.cdEntidade"
        locSQL = locSQL & "           ) "
      Else
        locSQL = locSQL & " LEFT JOIN RelLRFBalancoOrcamentario "
      End If
      locSQL = locSQL & "           ON VAL(MID(cdNaturezaReceita, 1,1)) = VAL(MID(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 1,1)) "
      ' The second part also matches the third character of the nature code with the second
      ' character of the category code.
      locSQL = locSQL & "          AND VAL(MID(cdNaturezaReceita, 3,1)) = VAL(MID(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 2,1)) "

      ' Second part: level 2 must be nonzero and levels 3–7 zero, which selects second-level
      ' categories.
      locSQL = locSQL & " WHERE dbo.Funretornanivel (cdNaturezaReceita, 1) IN ( 1, 2 )"
      locSQL = locSQL & "       AND dbo.Funretornanivel (cdNaturezaReceita, 2) <> 0"
      locSQL = locSQL & "       AND dbo.Funretornanivel (cdNaturezaReceita, 3) = 0"
      locSQL = locSQL & "       AND dbo.Funretornanivel (cdNaturezaReceita, 4) = 0"
      locSQL = locSQL & "       AND dbo.Funretornanivel (cdNaturezaReceita, 5) = 0"
      locSQL = locSQL & "       AND dbo.Funretornanivel (cdNaturezaReceita, 6) = 0"
      locSQL = locSQL & "       AND dbo.Funretornanivel (cdNaturezaReceita, 7) = 0"
      locSQL = locSQL & "       AND cdFuncao = 0 "
      locSQL = locSQL & "       AND cdCategoriaEconomica <> 0 "
      locSQL = locSQL & "     AND RelLRFBalancoOrcamentario.cdEntidade < 100"
      'É necessário que as receitas relativas aos grupos 7 e 8 não saiam mais como 
      'geradores de receitas próprias para impactar nas aplicações em manutenção de
      ' desenvolvimento do ensino e serviços públicos de saúde
      locSQL = locSQL & "     AND  NOT " & locNaturezaIntraorcamentaria
      locSQL = locSQL & "     AND  NOT " & locNaturezaBackup
      locSQL = locSQL & " GROUP BY  dbo.Funretornanivel (cdNaturezaReceita, 1)"
      locSQL = locSQL & "          ,dbo.Funretornanivel (cdNaturezaReceita, 2)"
      locSQL = locSQL & "          ,dbo.Funretornanivel (cdNaturezaReceita, 3)"
      locSQL = locSQL & "          ,dbo.Funretornanivel (cdNaturezaReceita, 4)"
      locSQL = locSQL & "          ,dbo.Funretornanivel (cdNaturezaReceita, 5)"
      locSQL = locSQL & "          ,dbo.Funretornanivel (cdNaturezaReceita, 6)"
      locSQL = locSQL & "          ,dbo.Funretornanivel (cdNaturezaReceita, 7)"
      locSQL = locSQL & "          ,dbo.Funretornanivel (cdNaturezaReceita, 8)"
      ' This GROUP BY expression must stay identical to the SELECT expression chosen by the same
      ' flag above. If either one changes alone, the query no longer groups by its own output
      ' column.
      If glfRetornaNivelNoSQL Then
        locSQL = locSQL & "   , cast(dbo.Funretornanivel (NR.cdNaturezaReceita, 1) as varchar) + cast(dbo.Funretornanivel (NR.cdNaturezaReceita, 2) as varchar) + cast(2 as varchar)"
      Else
        locSQL = locSQL & "        , dsNaturezaReceita "
      End If
      If parInstituicao <> 1 Then
        locSQL = locSQL & "HAVING SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes = " & Month(glfDataFinal) & ", vlAtualizado,0),0)) <> 0 "
        locSQL = locSQL & "    OR SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(Month(glfDataInicial)) & " AND " & Val(Month(glfDataFinal)) & ",vlRealizado,0),0)) <> 0 "
        locSQL = locSQL & "    OR SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & Month(glfDataFinal) & ", vlRealizado,0),0)) <> 0 "
      End If

      locSQL = locSQL & "UNION "

      ' Third part: levels 2 and 3 nonzero and levels 4–7 zero, which selects third-level
      ' categories.
      locSQL = locSQL & " SELECT  dbo.Funretornanivel (cdNaturezaReceita, 1) AS Nivel1"
      locSQL = locSQL & "       ,dbo.Funretornanivel (cdNaturezaReceita, 2) AS Nivel2"
      locSQL = locSQL & "       ,dbo.Funretornanivel (cdNaturezaReceita, 3) AS Nivel3"
      locSQL = locSQL & "       ,dbo.Funretornanivel (cdNaturezaReceita, 4) AS Nivel4"
      locSQL = locSQL & "       ,dbo.Funretornanivel (cdNaturezaReceita, 5) AS Nivel5"
      locSQL = locSQL & "       ,dbo.Funretornanivel (cdNaturezaReceita, 6) AS Nivel6"
      locSQL = locSQL & "       ,dbo.Funretornanivel (cdNaturezaReceita, 7) AS Nivel7"
      locSQL = locSQL & "       ,dbo.Funretornanivel (cdNaturezaReceita, 8) AS Nivel8"
      locSQL = locSQL & "       ,dsNaturezaReceita                          AS dsCatEconomica"
      locSQL = locSQL & "      , SUM(iif(dtAno = " & Year(glbDtMovimento) & ", vlInicial,0)) As vlPrevisaoInicial "
      locSQL = locSQL & "      , SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes = " & Month(glfDataFinal) & ", vlAtualizado,0),0)) AS vlPrevistaAno "
      locSQL = locSQL & "      , SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(Month(glfDataInicial)) & " AND " & Val(Month(glfDataFinal)) & ",vlRealizado,0),0)) As vlArrecadadoBim "
      locSQL = locSQL & "      , SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & Month(glfDataFinal) & ", vlRealizado,0),0)) AS vlArrecadadoAno "
      locSQL = locSQL & " FROM DATAVIEW_NATUREZA_RECEITA NR"
      If glfCdUG <> "9999" And parInstituicao <> 2 Then

        locSQL = locSQL & " INNER JOIN (RelLRFBalancoOrcamentario "
        locSQL = locSQL & "            INNER JOIN (SELECT cdEntidade FROM QueryEntidadeLRF "
        locSQL = locSQL & "                              WHERE QueryEntidadeLRF.cdUnidadeGestora IN " & inGrupo & " ) TabelaEntidadeLRF "
        locSQL = locSQL & " ON RelLRFBalancoOrcamentario.cdEntidade = TabelaEntidadeLRF.cdEntidade"
        locSQL = locSQL & "           ) "
      Else
        locSQL = locSQL & " LEFT JOIN RelLRFBalancoOrcamentario "
      End If
      ' Characters 1, 3 and 5 of the nature code are matched to characters 1, 2 and 3 of the
      ' category. For instance, a code whose 1st, 3rd and 5th characters are 1, 7 and 2 matches a
      ' category beginning "172".
      locSQL = locSQL & "           ON  VAL(MID(cdNaturezaReceita, 1,1)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 1,1)) "
      locSQL = locSQL & "              AND VAL(MID(cdNaturezaReceita, 3,1)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 2,1)) "
      locSQL = locSQL & "              AND VAL(MID(cdNaturezaReceita, 5,1)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 3,1)) "
      locSQL = locSQL & " WHERE dbo.Funretornanivel (cdNaturezaReceita, 1) IN ( 1, 2 )"
      locSQL = locSQL & "       AND dbo.Funretornanivel (cdNaturezaReceita, 2) <> 0"
      locSQL = locSQL & "       AND dbo.Funretornanivel (cdNaturezaReceita, 3) <> 0"
      locSQL = locSQL & "       AND dbo.Funretornanivel (cdNaturezaReceita, 4) = 0"
      locSQL = locSQL & "       AND dbo.Funretornanivel (cdNaturezaReceita, 5) = 0"
      locSQL = locSQL & "       AND dbo.Funretornanivel (cdNaturezaReceita, 6) = 0"
      locSQL = locSQL & "       AND dbo.Funretornanivel (cdNaturezaReceita, 7) = 0"
      locSQL = locSQL & "       AND cdFuncao = 0 "
      locSQL = locSQL & "       AND cdCategoriaEconomica <> 0 "
      locSQL = locSQL & "     AND RelLRFBalancoOrcamentario.cdEntidade < 100 "

      'É necessário que as receitas relativas aos grupos 7 e 8 não saiam mais como 
      'geradores de receitas próprias para impactar nas aplicações em manutenção de
      ' desenvolvimento do ensino e serviços públicos de saúde
      locSQL = locSQL & "     AND  NOT " & locNaturezaIntraorcamentaria
      locSQL = locSQL & "     AND  NOT " & locNaturezaBackup
      locSQL = locSQL & " GROUP BY  dbo.Funretornanivel (cdNaturezaReceita, 1)"
      locSQL = locSQL & "          ,dbo.Funretornanivel (cdNaturezaReceita, 2)"
      locSQL = locSQL & "          ,dbo.Funretornanivel (cdNaturezaReceita, 3)"
      locSQL = locSQL & "          ,dbo.Funretornanivel (cdNaturezaReceita, 4)"
      locSQL = locSQL & "          ,dbo.Funretornanivel (cdNaturezaReceita, 5)"
      locSQL = locSQL & "          ,dbo.Funretornanivel (cdNaturezaReceita, 6)"
      locSQL = locSQL & "          ,dbo.Funretornanivel (cdNaturezaReceita, 7)"
      locSQL = locSQL & "          ,dbo.Funretornanivel (cdNaturezaReceita, 8)"
      locSQL = locSQL & "        , dsNaturezaReceita "
      ' Drops third-level groups whose updated forecast, bimester collection and year collection
      ' are all zero. The initial forecast is not tested, so a group with only vlInicial is left
      ' out.
      locSQL = locSQL & " HAVING SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes = " & Month(glfDataFinal) & ", vlAtualizado,0),0)) <> 0 "
      locSQL = locSQL & "     OR SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(Month(glfDataInicial)) & " AND " & Val(Month(glfDataFinal)) & ",vlRealizado,0),0)) <> 0 "
      locSQL = locSQL & "     OR SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & Month(glfDataFinal) & ", vlRealizado,0),0)) <> 0 "
      ' This ORDER BY sorts the combined UNION result, so each top-level row comes before its
      ' subcategories. Rows that tie on the first three levels have no guaranteed order.
      locSQL = locSQL & " ORDER BY Nivel1, Nivel2, Nivel3"

    End If

    Return locSQL

  End Function

  ''' <summary>
  ''' Writes the report title block and sets the row counter back to 1 every time, even when nothing
  ''' is printed.
  ''' </summary>
  Private Sub subCabecalhoPrincipal()

    locLinhaXLS = 1
    ' For XML generation when the prefeitura's UF is "MS", no header is written and locLinhaXLS
    ' stays at 1.
    If Not (glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML And glbUFPrefeitura = "MS") Then

      'Município 
      subXLSImprimeCelula("Município: " & UCase(glbnmCidadePrefeitura), 1, 1, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
      'UF
      subXLSImprimeCelula("UF: " & UCase(glbnmEstado), locLinhaXLS, 5, "C", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
      ' The later header cells are written at whatever row locLinhaXLS holds after each skip call,
      ' which receives it as an argument.
      subXLSPulaLinha(1, locLinhaXLS)

      'Período: 1º Bimestre
      subXLSImprimeCelula("Período: " & glfPeriodo, locLinhaXLS, 1, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
      'BALANÇO ORÇAMENTÁRIO
      subXLSImprimeCelula("BALANÇO ORÇAMENTÁRIO", locLinhaXLS, 5, "C", locFonteXLS, XL_NEGRITO, "", 0, 0, "", 0, "", False, 0)

      subXLSPulaLinha(1, locLinhaXLS)

      '[Órgão]
      subXLSImprimeCelula("Unidade Gestora: " & VB6Methods.Format6(glfCdUG, "0000", 0, 0) & " - " & clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, locLinhaXLS, 1, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
      '[Instituição]
      subXLSImprimeCelula("ORÇAMENTOS FISCAL E DA SEGURIDADE SOCIAL", locLinhaXLS, 5, "C", locFonteXLS, XL_NEGRITO, "", 0, 0, "", 0, "", False, 0)

      ' Skipping two rows leaves a blank line between the header and the first body row.
      subXLSPulaLinha(2, locLinhaXLS)

    End If

  End Sub
  ''' <summary>
  ''' Finds the first pair of adjacent zero levels, starting from Nivel2/Nivel3, and uses it to set
  ''' the print column (1–3) and the extra indent level (0–5). Nivel1 is never read.
  ''' </summary>
  Private Sub SubPosicaoImpressaoDosNiveis(ByVal parContainer As clsContainer)

    If parContainer.FieldByName("Nivel2").AsInteger = 0 And parContainer.FieldByName("Nivel3").AsInteger = 0 Then
      locColuna = 1
      glfNivelImpressao = 0
    Else
      ' A row reaches this test only if Nivel2 and Nivel3 are not both zero. For example, levels
      ' 1,7,0,0 print in column 2 with no extra indent.
      If parContainer.FieldByName("Nivel3").AsInteger = 0 And parContainer.FieldByName("Nivel4").AsInteger = 0 Then
        locColuna = 2
        glfNivelImpressao = 0
      Else
        If parContainer.FieldByName("Nivel4").AsInteger = 0 And parContainer.FieldByName("Nivel5").AsInteger = 0 Then
          locColuna = 3
          glfNivelImpressao = 0
        Else
          ' From the third depth on, the column stays at 3 and only glfNivelImpressao grows. For
          ' example, levels 1,7,2,1,0,0,0,0 fail the three earlier tests and stop here with indent
          ' 1.
          If parContainer.FieldByName("Nivel5").AsInteger = 0 And parContainer.FieldByName("Nivel6").AsInteger = 0 Then
            locColuna = 3
            glfNivelImpressao = 1
          Else
            If parContainer.FieldByName("Nivel6").AsInteger = 0 And parContainer.FieldByName("Nivel7").AsInteger = 0 Then
              locColuna = 3
              glfNivelImpressao = 2
            Else
              If parContainer.FieldByName("Nivel7").AsInteger = 0 And parContainer.FieldByName("Nivel8").AsInteger = 0 Then
                locColuna = 3
                glfNivelImpressao = 3
              Else
                ' There is no Nivel9, so the deepest check looks at Nivel8 alone. A row with all
                ' eight levels nonzero gets indent 5.
                If parContainer.FieldByName("Nivel8").AsInteger = 0 Then
                  locColuna = 3
                  glfNivelImpressao = 4
                Else
                  locColuna = 3
                  glfNivelImpressao = 5
                End If
              End If
            End If
          End If
        End If
      End If
    End If

  End Sub

  ''' <summary>
  ''' When glfPercentual is set, prints two percentages for the current row: bimester collection in
  ''' column 7 and year collection in column 9. Each is computed net of its "R" counterpart over the
  ''' forecast net of locVlPrevisaoAnoR.
  ''' </summary>
  Private Sub subImprimePercentualReceita()

    If glfPercentual = True Then

      'Percentual
      locPercen = 0
      ' Example: forecast 1000 minus 200 gives 800, and bimester collection 150 minus 30 gives
      ' 120, so the cell shows 120 / 800 × 100 = 15. A zero net forecast leaves the value at 0
      ' instead of dividing.
      If locVlPrevisaoAno - locVlPrevisaoAnoR <> 0 Then
        locPercen = ((((locVlArrecadadoBim) - locVlArrecadadoBimR) / ((locVlPrevisaoAno) - locVlPrevisaoAnoR)) * 100)
      End If
      ' Bold is applied only when locColuna is 1, so SubPosicaoImpressaoDosNiveis must already
      ' have run for this row.
      subXLSImprimeCelula(locPercen, locLinhaXLS, 7, "D", locFonteXLS, IIf(locColuna = 1, XL_NEGRITO, 0), "", 0, 0, "", 3, "", False, 0)

      ' locPercen is reset before the second calculation, so a zero net forecast prints 0 rather
      ' than the bimester value.
      locPercen = 0
      If locVlPrevisaoAno - locVlPrevisaoAnoR <> 0 Then
        locPercen = ((((locVlArrecadadoAno) - locVlArrecadadoAnoR) / ((locVlPrevisaoAno) - locVlPrevisaoAnoR)) * 100)
      End If
      subXLSImprimeCelula(locPercen, locLinhaXLS, 9, "D", locFonteXLS, IIf(locColuna = 1, XL_NEGRITO, 0), "", 0, 0, "", 3, "", False, 0)

    End If

  End Sub
End Module
