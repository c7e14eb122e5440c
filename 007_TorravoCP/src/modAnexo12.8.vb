' Computes the revenue and expenditure totals for one report section. It builds SQL text, runs it
' against the movement database and accumulates the returned sums into module-level fields shared
' with the rest of modAnexo12. Revenue comes first: level-1 category 1 and 2 rows, optionally
' joined with RelLRFBalancoOrcamentario figures, then minus refinancing amounts. Expenditure rows
' are passed to subTotalizaValoresAno, after which intra totals are built from level-1 7/8 revenue
' and level-3 91 expenditure. Each recordset is read to the end before the next query runs, so the
' steps must stay in this order.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.ApplicationServices
Imports GARMETIX.Financeira.Aplicacao.CP
Imports GARMETIX.Financeira.Aplicacao.PL
Imports GARMETIX.Financeira.Aplicacao.FM
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.PE
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports GARMETIX.Financeira.Aplicacao.OP
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support
Partial Module modAnexo12


    ''' <summary>
    ''' Rebuilds the loc totals from scratch on each call. When parInstituicao is 1, the
    ''' RelLRFBalancoOrcamentario rows are added to the revenue and intra-revenue queries; any other
    ''' value subtracts RelLRFRefinanciamentoDivida instead. The period comes from glfDataInicial
    ''' and glfDataFinal, and the unit scope from glfCdUG and inGrupo.
    ''' </summary>
    Private Sub TotalizaReceitaDespesa(parInstituicao As Short)


        Dim BndReceita As New NaturezaReceitaRegraSRV
        Dim lStrSql As String

        ' Prepared with 1 January of glbExercicio, the glbPrefixoPPA-qualified PPA database path
        ' and the natureza-receita view name.
        BndReceita.Inicializar(VB6Methods.CDate6("01/01/" & glbExercicio), _
                               glbPrefixoPPA & "PPA.dbo.", _
                               "dataview_natureza_receita", 0)

        lStrSql = ""

        ' All revenue and expenditure totals are zeroed first because every later step adds to or
        ' subtracts from them. An early Exit Sub therefore leaves zeros or partial sums, never the
        ' previous call's values.
        locTotalPrevisaoIni = 0
        locTotalPrevisaoAno = 0
        locTotalArrecadadoBim = 0
        locTotalArrecadadoAno = 0

        locTotalOrcadoIni = 0
        locTotalOrcadoAno = 0
        locTotalEmpenhadoBim = 0
        locTotalEmpenhadoAno = 0
        locTotalLiquidadoBim = 0
        locTotalLiquidadoAno = 0
        locTotalDespesaPagaBim = 0
        locTotalDespesaPagaAno = 0

        ' Intra totals are reset here as well. They are refilled only on the deepest success path,
        ' and for revenue only when glfFormaApresentarIntra is 1 or 2.
        locVlPrevisaoIntraIni = 0
        locVlPrevisaoIntraAno = 0
        locVlArrecadadoIntraBim = 0
        locVlArrecadadoIntraAno = 0

        locVlOrcadoIntraIni = 0
        locVlCredAdicIntra = 0
        locVlOrcadoAnoIntra = 0
        locVlEmpenhadoIntraBim = 0
        locVlEmpenhadoIntraAno = 0
        locVlLiquidadoIntraBim = 0
        locVlLiquidadoIntraAno = 0
        locVlDespesaPagaIntraBim = 0
        locVlDespesaPagaIntraAno = 0

        ' Both containers are replaced with new empty instances, so rows loaded by an earlier call
        ' never carry into this one, even when the loads below are skipped.
        glfReceitasIntra = Nothing
        glfReceitasIntra = New clsContainer
        glfReceitasIntraCorrecao = Nothing
        glfReceitasIntraCorrecao = New clsContainer
        'Apuração das receitas
        lStrSql = lStrSql & " SELECT SUM(IIF(month(dtmovimento) <= " & Month(CDate(glfDataFinal)) & ", vlReceitaPrevistaInicialmenosDeducoes,0)) As vlPrevisaoInicial "
        lStrSql = lStrSql & "      , SUM(IIF(month(dtmovimento) <= " & Month(CDate(glfDataFinal)) & ", vlReceitaPrevistaLiquida,0)) AS vlPrevistaAno "
        ' Bimester columns sum from the start month to the end month, and year columns sum every
        ' month up to the end month. With a start month of 3 and an end month of 4,
        ' vlArrecadadoBim covers months 3–4 and vlArrecadadoAno covers months 1–4.
        lStrSql = lStrSql & "      , SUM(IIF(month(dtmovimento) BETWEEN " & Val(Month(CDate(glfDataInicial))) & " AND " & Val(Month(CDate(glfDataFinal))) & ",vlReceitaArrecadadaLiquida,0)) As vlArrecadadoBim "
        lStrSql = lStrSql & "      , SUM(IIF(month(dtmovimento) <= " & Month(CDate(glfDataFinal)) & ", vlReceitaArrecadadaLiquida,0)) AS vlArrecadadoAno "
        lStrSql = lStrSql & "   FROM Receita "
        ' Each Receita row is matched to its balances by both unit and revenue code, so a revenue
        ' code repeated in another unit does not pick up that unit's balances.
        lStrSql = lStrSql & "      , DATAVIEW_SALDO_RECEITA SaldoReceita "
        lStrSql = lStrSql & "  WHERE Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora "
        lStrSql = lStrSql & "    AND Receita.cdReceita = SaldoReceita.cdReceita "
        ' Only level-1 categories 1 and 2 enter the main revenue total. Categories 7 and 8 are
        ' collected separately into the intra figures further down.
        lStrSql = lStrSql & "    AND Receita.cdCategoriaNivel1 IN (1,2) "


        ' When glfCdUG is "9999", no unit restriction is added. Otherwise inGrupo, spliced
        ' directly after IN and so already a parenthesised SQL list, limits the units.
        If glfCdUG <> "9999" Then
            lStrSql = lStrSql & " AND Receita.cdUnidadeGestora IN " & inGrupo
        End If

        ' The second SELECT is appended as a UNION branch. Each branch returns one aggregated row,
        ' and the loop below adds every row it gets back, so both sources land in the same totals.
        If parInstituicao = 1 Then

            lStrSql = lStrSql & " UNION "
            lStrSql = lStrSql & " SELECT SUM(IIF(dtAno = " & Year(glbDtMovimento) & ", vlInicial,0)) As vlPrevisaoInicial"
            ' The updated forecast is taken only from the end month's row rather than summed over
            ' months, unlike the realised amounts in the next two columns.
            lStrSql = lStrSql & "      , SUM(IIF(dtAno = " & Year(glbDtMovimento) & ", IIF(dtMes = " & Month(CDate(glfDataFinal)) & ", vlAtualizado,0),0)) AS vlPrevistaAno"
            lStrSql = lStrSql & "      , SUM(IIF(dtAno = " & Year(glbDtMovimento) & ", IIF(dtMes BETWEEN " & Val(Month(CDate(glfDataInicial))) & " AND " & Val(Month(CDate(glfDataFinal))) & ",vlRealizado,0),0)) As vlArrecadadoBim "
            lStrSql = lStrSql & "      , SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & Month(CDate(glfDataFinal)) & ", vlRealizado,0),0)) AS vlArrecadadoAno "
            lStrSql = lStrSql & "   FROM RelLRFBalancoOrcamentario "

            ' Inside this branch parInstituicao is always 1, so only the glfCdUG test decides
            ' whether QueryEntidadeLRF is joined.
            If glfCdUG <> "9999" And parInstituicao <> 2 Then
                lStrSql = lStrSql & "   , QueryEntidadeLRF "
            End If

            ' Only rows with function, program and subprogram all zero are summed here. The first
            ' digit of cdCategoriaEconomica must also be 1 or 2, mirroring the Receita filter
            ' above.
            lStrSql = lStrSql & "WHERE cdFuncao = 0 "
            lStrSql = lStrSql & "  AND cdPrograma = 0 "
            lStrSql = lStrSql & "  AND cdSubprograma = 0 "
            lStrSql = lStrSql & "  AND VAL(MID(cdCategoriaEconomica, 1,1)) BETWEEN 1 AND 2"

            If glfCdUG <> "9999" And parInstituicao <> 2 Then
                lStrSql = lStrSql & " AND RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade"
                lStrSql = lStrSql & " AND QueryEntidadeLRF.cdUnidadeGestora IN " & inGrupo
            End If

            ' Entities numbered 100 or more are left out of every RelLRFBalancoOrcamentario query
            ' in this routine.
            lStrSql = lStrSql & " AND RelLRFBalancoOrcamentario.cdEntidade < 100"

        End If


        ' Called without a recordset argument, supCreateRecordset fills the shared glbSnapShot,
        ' which is read immediately below. If this first query fails, nothing else runs and all
        ' totals stay at zero.
        If supCreateRecordset(lStrSql, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) = True Then
            If glbSnapShot.EOF = False Then
                Do While glbSnapShot.EOF = False
                    ' SUM returns Null when no row matches, so Null aggregates are turned into
                    ' zero before adding. An empty branch therefore contributes nothing.
                    locTotalPrevisaoIni = locTotalPrevisaoIni + IIf(IsNull(glbSnapShot("vlPrevisaoInicial").Value), 0, glbSnapShot("vlPrevisaoInicial").Value)
                    locTotalPrevisaoAno = locTotalPrevisaoAno + IIf(IsNull(glbSnapShot("vlPrevistaAno").Value), 0, glbSnapShot("vlPrevistaAno").Value)
                    locTotalArrecadadoBim = locTotalArrecadadoBim + IIf(IsNull(glbSnapShot("vlArrecadadoBim").Value), 0, glbSnapShot("vlArrecadadoBim").Value)
                    locTotalArrecadadoAno = locTotalArrecadadoAno + IIf(IsNull(glbSnapShot("vlArrecadadoAno").Value), 0, glbSnapShot("vlArrecadadoAno").Value)
                    glbSnapShot.MoveNext()
                Loop
            End If
            ' glbSnapShot must be closed before the next supCreateRecordset call reuses it.
            glbSnapShot.Close()

            ' When parInstituicao is not 1, the RelLRFBalancoOrcamentario branch was not queried,
            ' and refinancing amounts are subtracted from the revenue totals instead.
            If parInstituicao <> 1 Then
                ' Unlike the other columns, vlPrevisaoInicial sums vlInicial with no month test.
                ' No column in this query filters on dtAno.
                lStrSql = "SELECT SUM(vlInicial) As vlPrevisaoInicial, "
                lStrSql = lStrSql & "SUM(IIF(dtMes = " & Month(CDate(glfDataFinal)) & ", vlAtualizado,0)) AS vlPrevistaAno, "
                lStrSql = lStrSql & "SUM(IIF(dtMes BETWEEN " & Val(Month(CDate(glfDataInicial))) & " AND " & Val(Month(CDate(glfDataFinal))) & ",vlRealizado,0)) As vlArrecadadoBim, "
                lStrSql = lStrSql & "SUM(IIF(dtMes <= " & Month(CDate(glfDataFinal)) & ", vlRealizado,0)) AS vlArrecadadoAno "
                lStrSql = lStrSql & "FROM RelLRFRefinanciamentoDivida "
                lStrSql = lStrSql & "WHERE val(mid(cdCategoriaEconomica, 1,1)) BETWEEN 1 AND 2"
                ' A failure here ends the routine after the first revenue sums were added. The
                ' revenue totals are left unadjusted and the expenditure totals stay at zero.
                If Not supCreateRecordset(lStrSql, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    Exit Sub
                End If
                If Not glbSnapShot.EOF Then
                    Do While Not glbSnapShot.EOF
                        ' Uses the same Null-to-zero guard as the addition loop, but subtracts.
                        ' For example, a forecast of 500 000 minus 40 000 of refinancing leaves
                        ' 460 000 in locTotalPrevisaoIni.
                        locTotalPrevisaoIni = locTotalPrevisaoIni - IIf(IsNull(glbSnapShot("vlPrevisaoInicial").Value), 0, glbSnapShot("vlPrevisaoInicial").Value)
                        locTotalPrevisaoAno = locTotalPrevisaoAno - IIf(IsNull(glbSnapShot("vlPrevistaAno").Value), 0, glbSnapShot("vlPrevistaAno").Value)
                        locTotalArrecadadoBim = locTotalArrecadadoBim - IIf(IsNull(glbSnapShot("vlArrecadadoBim").Value), 0, glbSnapShot("vlArrecadadoBim").Value)
                        locTotalArrecadadoAno = locTotalArrecadadoAno - IIf(IsNull(glbSnapShot("vlArrecadadoAno").Value), 0, glbSnapShot("vlArrecadadoAno").Value)
                        glbSnapShot.MoveNext()
                    Loop
                End If
                glbSnapShot.Close()
            End If


            ' snpReceitaRefinan is not opened in this routine. Its matching rows are subtracted
            ' whatever parInstituicao is, after the optional RelLRFRefinanciamentoDivida step.
            If Not snpReceitaRefinan.EOF Then
                ' MoveFirst rewinds the cursor, which may sit anywhere after earlier reads. The
                ' EOF test above keeps MoveFirst off an empty set.
                snpReceitaRefinan.MoveFirst()
                Do While Not snpReceitaRefinan.EOF
                    ' Only rows with Nivel1 = 2 and Nivel2 = 0 are subtracted. Any other row is
                    ' skipped but still moved past.
                    If snpReceitaRefinan("Nivel1").Value = 2 And snpReceitaRefinan("Nivel2").Value = 0 Then
                        locTotalPrevisaoIni = locTotalPrevisaoIni - IIf(IsNull(snpReceitaRefinan("vlPrevisaoInicial").Value), 0, snpReceitaRefinan("vlPrevisaoInicial").Value)
                        locTotalPrevisaoAno = locTotalPrevisaoAno - IIf(IsNull(snpReceitaRefinan("vlPrevistaAno").Value), 0, snpReceitaRefinan("vlPrevistaAno").Value)
                        locTotalArrecadadoBim = locTotalArrecadadoBim - IIf(IsNull(snpReceitaRefinan("vlArrecadadoBim").Value), 0, snpReceitaRefinan("vlArrecadadoBim").Value)
                        locTotalArrecadadoAno = locTotalArrecadadoAno - IIf(IsNull(snpReceitaRefinan("vlArrecadadoAno").Value), 0, snpReceitaRefinan("vlArrecadadoAno").Value)
                    End If
                    snpReceitaRefinan.MoveNext()
                Loop
            End If


            ' The expenditure query has two UNION branches: movement balances from Despesa and
            ' DATAVIEW_SALDO_DESPESA, then RelLRFBalancoOrcamentario figures by expenditure
            ' nature. Both branches produce the same nine columns in the same order, and the loop
            ' reads them by name.
            lStrSql = "SELECT SUM(CASE"
            lStrSql = lStrSql & "      WHEN Month (dtmovimento) <= " & Month(CDate(glfDataFinal)) & " THEN vlOrcadoMenosEstorno"
            lStrSql = lStrSql & "      ELSE 0"
            lStrSql = lStrSql & "  END) AS vlOrcadoInicial,"
            lStrSql = lStrSql & " SUM(CASE"
            ' Additional credits are supplementary plus special plus extraordinary credits minus
            ' reductions, each net of reversals. For example, 300 + 50 + 20 − 70 gives a
            ' vlCredAdic of 300.
            lStrSql = lStrSql & "         WHEN Month (dtmovimento) <= " & Month(CDate(glfDataFinal)) & " THEN ( vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno "
            lStrSql = lStrSql & "                                                                 + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno )"
            lStrSql = lStrSql & "         ELSE 0"
            lStrSql = lStrSql & "     END) AS vlCredAdic,"
            lStrSql = lStrSql & " SUM(CASE"
            ' vlOrcadoAno adds the initial budget to the same additional-credit expression, so in
            ' this branch it equals vlOrcadoInicial + vlCredAdic.
            lStrSql = lStrSql & "        WHEN Month (dtmovimento) <= " & Month(CDate(glfDataFinal)) & " THEN ( vlOrcadoMenosEstorno"
            lStrSql = lStrSql & "                                           + vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno"
            lStrSql = lStrSql & "                                           + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno )"
            lStrSql = lStrSql & "        ELSE 0"
            lStrSql = lStrSql & "     END) AS vlOrcadoAno,"
            lStrSql = lStrSql & " SUM(CASE"
            ' Commitment, payment and settlement each have a bimester column (start to end month)
            ' and a year column (months up to the end month). These are the same windows as in the
            ' revenue query.
            lStrSql = lStrSql & "        WHEN Month (dtmovimento) BETWEEN " & Val(Month(CDate(glfDataInicial))) & " AND " & Val(Month(CDate(glfDataFinal))) & " THEN ( vlEmpenhadoLiquido )"
            lStrSql = lStrSql & "        ELSE 0"
            lStrSql = lStrSql & "     END) AS vlEmpenhadoBim,"
            lStrSql = lStrSql & " SUM(CASE"
            lStrSql = lStrSql & "        WHEN Month (dtmovimento) <= " & Month(CDate(glfDataFinal)) & " THEN vlEmpenhadoLiquido"
            lStrSql = lStrSql & "        ELSE 0"
            lStrSql = lStrSql & "     END) AS vlEmpenhadoAno,"
            lStrSql = lStrSql & " SUM(CASE"
            lStrSql = lStrSql & "        WHEN Month (dtmovimento) BETWEEN " & Val(Month(CDate(glfDataInicial))) & " AND " & Val(Month(CDate(glfDataFinal))) & " THEN VLPAGOMENOSESTORNO"
            lStrSql = lStrSql & "        ELSE 0"
            lStrSql = lStrSql & "     END) AS vlDespesaPagaBim,"
            lStrSql = lStrSql & " SUM(CASE"
            lStrSql = lStrSql & "        WHEN Month (dtmovimento) <= " & Month(CDate(glfDataFinal)) & " THEN VLPAGOMENOSESTORNO"
            lStrSql = lStrSql & "        ELSE 0"
            lStrSql = lStrSql & "     END) AS vlDespesaPagaAno,"
            lStrSql = lStrSql & " SUM(CASE"
            lStrSql = lStrSql & "        WHEN Month (dtmovimento) BETWEEN " & Val(Month(CDate(glfDataInicial))) & " AND " & Val(Month(CDate(glfDataFinal))) & " THEN vlLiquidadoMenosEstorno"
            lStrSql = lStrSql & "        ELSE 0"
            lStrSql = lStrSql & "     END) AS vlLiquidadoBim,"
            lStrSql = lStrSql & " SUM(CASE"
            lStrSql = lStrSql & "        WHEN Month (dtmovimento) <= " & Month(CDate(glfDataFinal)) & " THEN vlLiquidadoMenosEstorno"
            lStrSql = lStrSql & "        ELSE 0"
            lStrSql = lStrSql & "     END) AS vlLiquidadoAno"
            ' Comma join: the WHERE below pairs each Despesa row with its balance by unit and
            ' expenditure code.
            lStrSql = lStrSql & " FROM   Despesa,"
            lStrSql = lStrSql & "        DATAVIEW_SALDO_DESPESA SaldoDespesa"
            lStrSql = lStrSql & " WHERE  Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
            lStrSql = lStrSql & "    AND Despesa.cdDespesa = SaldoDespesa.cdDespesa"
            lStrSql = lStrSql & "    AND (concat(saldodespesa.cdfuncao,'.',saldodespesa.cdsubfuncao,'.',substring(cdnaturezadespesa,1,3),'__',substring(cdnaturezadespesa,8,2))   NOT IN ('28.841.4.6__76','28.843.4.6__76','28.842.4.6__76','28.844.4.6__76')"

            ' From exercise 2020 on, the excluded list for the 77 suffix gains an entry for
            ' subfunction 846. Earlier years keep the four-entry list.
            If glbExercicio >= 2020 Then
                lStrSql = lStrSql & "     AND concat(saldodespesa.cdfuncao,'.',saldodespesa.cdsubfuncao,'.',substring(cdnaturezadespesa,1,3),'__',substring(cdnaturezadespesa,8,2))    NOT IN  ('28.841.4.6__77','28.843.4.6__77','28.842.4.6__77','28.844.4.6__77','28.846.4.6__77')"
            Else
                lStrSql = lStrSql & "     AND concat(saldodespesa.cdfuncao,'.',saldodespesa.cdsubfuncao,'.',substring(cdnaturezadespesa,1,3),'__',substring(cdnaturezadespesa,8,2))    NOT IN  ('28.841.4.6__77','28.843.4.6__77','28.842.4.6__77','28.844.4.6__77')"
            End If

            ' Closes the parenthesis opened before the first NOT IN, so both exclusion lists apply
            ' together with AND.
            lStrSql = lStrSql & "        )"
            ' A row qualifies in two ways. Either its level-1 category is 3 or 4 and level 3 is
            ' not 91, or it matches one of the two 99-coded category triples under function 99 and
            ' program 999.
            lStrSql = lStrSql & "    AND ( (Despesa.cdCategoriaNivel1 IN (3,4) "
            ' Level-3 91 rows are kept out of the main expenditure totals and are summed later
            ' into the intra totals instead.
            lStrSql = lStrSql & "    AND Despesa.cdCategoriaNivel3 <> 91"
            lStrSql = lStrSql & "          )"
            lStrSql = lStrSql & "       OR (  ( (   Despesa.cdCategoriaNivel1 = 7"
            lStrSql = lStrSql & "               AND Despesa.cdCategoriaNivel2 = 7"
            lStrSql = lStrSql & "               AND Despesa.cdCategoriaNivel3 = 99"
            lStrSql = lStrSql & "               ) "
            lStrSql = lStrSql & "             OR "
            lStrSql = lStrSql & "               (   Despesa.cdCategoriaNivel1 = 9"
            lStrSql = lStrSql & "               AND Despesa.cdCategoriaNivel2 = 9"
            lStrSql = lStrSql & "               AND Despesa.cdCategoriaNivel3 = 99"
            lStrSql = lStrSql & "               ) "

            lStrSql = lStrSql & "             ) "
            lStrSql = lStrSql & "             AND Despesa.cdFuncao=99"
            lStrSql = lStrSql & "             AND Despesa.cdprograma=999"
            lStrSql = lStrSql & "          )"

            ' Program 997 rows join the selection only for exercises up to 2016, or when
            ' generating XML for the municipal model. This OR sits inside the outer parenthesis
            ' that is closed just below.
            If glbExercicio <= 2016 Or (glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML And glfModelo = enumAnexo12Modelo.eModeloMUNICIPIO) Then
                lStrSql = lStrSql & "  OR ( Despesa.cdPrograma = 997 ) "
            End If

            lStrSql = lStrSql & "        ) "

            ' The unit restriction comes after the closing parenthesis, so it is ANDed with the
            ' whole category group rather than with one alternative.
            If glfCdUG <> "9999" Then
                lStrSql = lStrSql & " AND SaldoDespesa.cdUnidadeGestora IN " & inGrupo
            End If


            ' The second branch reads RelLRFBalancoOrcamentario through DATAVIEW_NATUREZA_DESPESA
            ' and limits every column to the year of glbDtMovimento.
            lStrSql = lStrSql & " UNION"
            lStrSql = lStrSql & " SELECT SUM(CASE"
            ' The initial budget here counts only the month-1 rows of that year.
            lStrSql = lStrSql & "               WHEN dtAno = " & Year(glbDtMovimento) & " AND dtMes = 1 THEN vlInicial"
            lStrSql = lStrSql & "               ELSE 0"
            lStrSql = lStrSql & "            END)             AS vlOrcadoInicial,"
            lStrSql = lStrSql & " SUM(CASE"
            lStrSql = lStrSql & "        WHEN dtAno = " & Year(glbDtMovimento) & " THEN CASE"
            lStrSql = lStrSql & "                                                          WHEN dtMes = " & Val(Month(CDate(glfDataFinal))) & " THEN vlAtualizado"
            lStrSql = lStrSql & "                                                          ELSE 0"
            lStrSql = lStrSql & "                                                       END"
            lStrSql = lStrSql & "        ELSE 0"
            ' Additional credits are the end-month updated value minus vlInicial summed over every
            ' month of the year. With 1 200 updated and a single initial row of 1 000, vlCredAdic
            ' is 200.
            lStrSql = lStrSql & "     END) - SUM(CASE"
            lStrSql = lStrSql & "                   WHEN dtAno = " & Year(glbDtMovimento) & " THEN vlInicial"
            lStrSql = lStrSql & "                   ELSE 0"
            lStrSql = lStrSql & "                END) AS vlCredAdic,"
            lStrSql = lStrSql & " SUM(CASE"
            lStrSql = lStrSql & "        WHEN dtAno = " & Year(glbDtMovimento) & " THEN CASE"
            lStrSql = lStrSql & "                                                          WHEN dtMes = " & Val(Month(CDate(glfDataFinal))) & " THEN vlAtualizado"
            lStrSql = lStrSql & "                                                          ELSE 0"
            lStrSql = lStrSql & "                                                       END"
            lStrSql = lStrSql & "        ELSE 0"
            lStrSql = lStrSql & "     END)             AS vlOrcadoAno,"
            lStrSql = lStrSql & " SUM(CASE"
            lStrSql = lStrSql & "        WHEN dtAno = " & Year(glbDtMovimento) & " THEN CASE"
            ' Bimester columns test dtMes between the start and end months, and year columns test
            ' dtMes up to the end month, both within the same dtAno.
            lStrSql = lStrSql & "                                                          WHEN dtMes BETWEEN " & Val(Month(CDate(glfDataInicial))) & " AND " & Val(Month(CDate(glfDataFinal))) & " THEN vlEmpenhado"
            lStrSql = lStrSql & "                                                          ELSE 0"
            lStrSql = lStrSql & "                                                       END"
            lStrSql = lStrSql & "        ELSE 0"
            lStrSql = lStrSql & "    END)             AS vlEmpenhadoBim,"
            lStrSql = lStrSql & " SUM(CASE"
            lStrSql = lStrSql & "        WHEN dtAno = " & Year(glbDtMovimento) & " THEN CASE"
            lStrSql = lStrSql & "                                                          WHEN dtMes <= " & Val(Month(CDate(glfDataFinal))) & " THEN vlEmpenhado"
            lStrSql = lStrSql & "                                                          ELSE 0"
            lStrSql = lStrSql & "                                                       END"
            lStrSql = lStrSql & "        ELSE 0"
            lStrSql = lStrSql & "     END)             AS vlEmpenhadoAno,"
            lStrSql = lStrSql & " SUM(CASE"
            lStrSql = lStrSql & "        WHEN dtAno = " & Year(glbDtMovimento) & " THEN CASE"
            lStrSql = lStrSql & "                                                          WHEN dtMes BETWEEN " & Val(Month(CDate(glfDataInicial))) & " AND " & Val(Month(CDate(glfDataFinal))) & " THEN VlPago"
            lStrSql = lStrSql & "                                                          ELSE 0"
            lStrSql = lStrSql & "                                                       END"
            lStrSql = lStrSql & "        ELSE 0"
            lStrSql = lStrSql & "    END)             AS vlDespesaPagaBim,"
            lStrSql = lStrSql & " SUM(CASE"
            lStrSql = lStrSql & "        WHEN dtAno = " & Year(glbDtMovimento) & " THEN CASE"
            lStrSql = lStrSql & "                                                          WHEN dtMes <= " & Val(Month(CDate(glfDataFinal))) & " THEN vlPago"
            lStrSql = lStrSql & "                                                          ELSE 0"
            lStrSql = lStrSql & "                                                       END"
            lStrSql = lStrSql & "        ELSE 0"
            lStrSql = lStrSql & "     END)             AS vlDespesaPagaAno,"
            lStrSql = lStrSql & " SUM(CASE"
            lStrSql = lStrSql & "        WHEN dtAno = " & Year(glbDtMovimento) & " THEN CASE"
            ' Settled amounts here come from vlRealizado, while the Despesa branch uses
            ' vlLiquidadoMenosEstorno for the same columns.
            lStrSql = lStrSql & "                                  WHEN dtMes BETWEEN " & Val(Month(CDate(glfDataInicial))) & " AND " & Val(Month(CDate(glfDataFinal))) & " THEN vlRealizado"
            lStrSql = lStrSql & "                                  ELSE 0"
            lStrSql = lStrSql & "                               END"
            lStrSql = lStrSql & "        ELSE 0"
            lStrSql = lStrSql & "     END)             AS vlLiquidadoBim,"
            lStrSql = lStrSql & " SUM(CASE"
            lStrSql = lStrSql & "        WHEN dtAno = " & Year(glbDtMovimento) & " THEN CASE"
            lStrSql = lStrSql & "                                  WHEN dtMes <= " & Val(Month(CDate(glfDataFinal))) & " THEN vlRealizado"
            lStrSql = lStrSql & "                                  ELSE 0"
            lStrSql = lStrSql & "                               END"
            lStrSql = lStrSql & "        ELSE 0"
            lStrSql = lStrSql & "     END)             AS vlLiquidadoAno"
            lStrSql = lStrSql & " FROM DATAVIEW_NATUREZA_DESPESA ND "

            ' For a restricted unit scope, the balance table is inner-joined through the
            ' QueryEntidadeLRF entities that belong to inGrupo. Otherwise it is left-joined with
            ' no entity filter.
            If glfCdUG <> "9999" And parInstituicao <> 2 Then
                lStrSql = lStrSql & " INNER JOIN (RelLRFBalancoOrcamentario "
                lStrSql = lStrSql & "            INNER JOIN (SELECT cdEntidade FROM QueryEntidadeLRF "
                lStrSql = lStrSql & "                              WHERE QueryEntidadeLRF.cdUnidadeGestora IN " & inGrupo & " ) TabelaEntidadeLRF "
                lStrSql = lStrSql & " ON RelLRFBalancoOrcamentario.cdEntidade = TabelaEntidadeLRF.cdEntidade"
                lStrSql = lStrSql & "           ) "
            Else
                lStrSql = lStrSql & " LEFT JOIN RelLRFBalancoOrcamentario "
            End If

            ' Links natures to categories by digit. Character 1 of the nature code is compared
            ' with character 1 of the category code, and character 3 with character 2, so a nature
            ' beginning "3.1" matches a category beginning "31".
            lStrSql = lStrSql & " ON  Convert(Numeric, Substring(Convert(VarChar, ND.cdNaturezadespesa), 1, 1)) = Convert(Numeric, Substring(Convert(VarChar, RelLRFBalancoOrcamentario.cdCategoriaEconomica), 1, 1))"
            lStrSql = lStrSql & " AND Convert(Numeric, Substring(Convert(VarChar, ND.cdNaturezadespesa), 3, 1)) = CONVERT(NUMERIC, Substring(CONVERT(VARCHAR, RelLRFBalancoOrcamentario.cdCategoriaEconomica), 2, 1))"
            ' Keeps natures whose level 1 is 3 or 4, whose level 2 is set and whose levels 3 to 7
            ' are all zero. Only these level-2 nature rows drive the join.
            lStrSql = lStrSql & " WHERE ((       dbo.funRetornaNivel(ND.cdNaturezadespesa, 1) BETWEEN 3 AND 4  "
            lStrSql = lStrSql & "           AND  dbo.Funretornanivel(ND.cdNaturezadespesa,2) > 0"
            lStrSql = lStrSql & "           AND  dbo.Funretornanivel(ND.cdNaturezadespesa,3) = 0"
            lStrSql = lStrSql & "           AND  dbo.Funretornanivel(ND.cdNaturezadespesa,4) = 0"
            lStrSql = lStrSql & "           AND  dbo.Funretornanivel(ND.cdNaturezadespesa,5) = 0"
            lStrSql = lStrSql & "           AND  dbo.Funretornanivel(ND.cdNaturezadespesa,6) = 0"
            lStrSql = lStrSql & "           AND  dbo.Funretornanivel(ND.cdNaturezadespesa,7) = 0"
            lStrSql = lStrSql & "       ))"
            ' Category codes with 91 in characters 3–4 are excluded, matching the level-3 91
            ' exclusion in the Despesa branch.
            lStrSql = lStrSql & "   AND CONVERT(NUMERIC, Substring(CONVERT(VARCHAR, RelLRFBalancoOrcamentario.cdCategoriaEconomica), 3, 2)) <> 91 "
            lStrSql = lStrSql & "   AND RelLRFBalancoOrcamentario.cdEntidade < 100"
            ' cdCategoriaEconomica must be positive. Together with the entity limit, these WHERE
            ' tests also drop any left-joined row that found no balance record.
            lStrSql = lStrSql & "   AND RelLRFBalancoOrcamentario.cdCategoriaEconomica > 0"

            ' The result again goes to glbSnapShot. If this query fails, the revenue totals remain
            ' but the expenditure and intra totals stay at zero.
            If supCreateRecordset(lStrSql, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) = True Then
                If glbSnapShot.EOF = False Then
                    Do While glbSnapShot.EOF = False
                        ' Each returned row, one per UNION branch, is handed to
                        ' subTotalizaValoresAno. CDec gets no Null guard here, so every column
                        ' must come back with a number.
                        subTotalizaValoresAno(CDec(glbSnapShot("vlOrcadoInicial").Value) _
                                            , CDec(glbSnapShot("vlCredAdic").Value) _
                                            , CDec(glbSnapShot("VlOrcadoAno").Value) _
                                            , CDec(glbSnapShot("vlEmpenhadoBim").Value) _
                                            , CDec(glbSnapShot("vlEmpenhadoAno").Value) _
                                            , CDec(glbSnapShot("vlLiquidadoBim").Value) _
                                            , CDec(glbSnapShot("vlLiquidadoAno").Value) _
                                            , CDec(glbSnapShot("vlDespesaPagaBim").Value) _
                                            , CDec(glbSnapShot("vlDespesaPagaAno").Value))

                        glbSnapShot.MoveNext()
                    Loop
                End If
                ' Runs once after the loop, even when no rows came back. The False argument
                ' distinguishes it from the intra call further down, which passes True.
                locTotalOrcadoIni = locTotalOrcadoIni - funRetornaValorCorrecao(0, 0, 0, False)
                'Apuração das Receitas Intra
                lStrSql = " SELECT "
                ' The intra revenue query groups by eight level columns inside a UNION, then
                ' regroups the combined rows in the outer SELECT. Both sources thus merge into one
                ' row per level combination before loading into glfReceitasIntra.
                lStrSql = lStrSql & "            Nivel1 "
                lStrSql = lStrSql & "          , Nivel2 "
                lStrSql = lStrSql & "          , Nivel3 "
                lStrSql = lStrSql & "          , Nivel4 "
                lStrSql = lStrSql & "          , Nivel5 "
                lStrSql = lStrSql & "          , Nivel6 "
                lStrSql = lStrSql & "          , Nivel7 "
                lStrSql = lStrSql & "          , Nivel8 "
                lStrSql = lStrSql & "          , SUM(vlPrevisaoInicial) as vlPrevisaoInicial "
                lStrSql = lStrSql & "          , SUM(vlPrevistaAno) as vlPrevistaAno "
                lStrSql = lStrSql & "          , SUM(vlArrecadadoBim) as vlArrecadadoBim "
                lStrSql = lStrSql & "          , SUM(vlArrecadadoAno) as vlArrecadadoAno "
                lStrSql = lStrSql & "  FROM ( "
                lStrSql = lStrSql & "     SELECT "
                ' Receita supplies levels 1 to 3 directly. The Nivel4 to Nivel8 columns repeat
                ' level 3, giving the branch the eight-column shape of the
                ' RelLRFBalancoOrcamentario branch.
                lStrSql = lStrSql & "            RECEITA.cdCategoriaNivel1 AS Nivel1 "
                lStrSql = lStrSql & "          , RECEITA.cdCategoriaNivel2 As Nivel2 "
                lStrSql = lStrSql & "          , RECEITA.cdCategoriaNivel3 As Nivel3 "
                lStrSql = lStrSql & "          , RECEITA.cdCategoriaNivel3 As Nivel4 "
                lStrSql = lStrSql & "          , RECEITA.cdCategoriaNivel3 As Nivel5 "
                lStrSql = lStrSql & "          , RECEITA.cdCategoriaNivel3 As Nivel6 "
                lStrSql = lStrSql & "          , RECEITA.cdCategoriaNivel3 As Nivel7 "
                lStrSql = lStrSql & "          , RECEITA.cdCategoriaNivel3 As Nivel8 "
                ' Uses the same month windows as the main revenue query: year columns run up to
                ' the end month, and bimester columns run from the start month to the end month.
                lStrSql = lStrSql & "          , SUM(IIF(month(dtmovimento) <= " & Month(CDate(glfDataFinal)) & ", vlReceitaPrevistaInicialmenosDeducoes,0)) As vlPrevisaoInicial "
                lStrSql = lStrSql & "          , SUM(IIF(month(dtmovimento) <= " & Month(CDate(glfDataFinal)) & ", vlReceitaPrevistaLiquida,0)) As vlPrevistaAno "
                lStrSql = lStrSql & "          , SUM(IIF(month(dtmovimento) BETWEEN " & Val(Month(CDate(glfDataInicial))) & " And " & Val(Month(CDate(glfDataFinal))) & ",vlReceitaArrecadadaLiquida,0)) As vlArrecadadoBim "
                lStrSql = lStrSql & "          , SUM(IIF(month(dtmovimento) <= " & Month(CDate(glfDataFinal)) & ", vlReceitaArrecadadaLiquida,0)) As vlArrecadadoAno "
                lStrSql = lStrSql & "       FROM DATAVIEW_SALDO_RECEITA SALDORECEITA "
                lStrSql = lStrSql & "      INNER JOIN RECEITA On Receita.cdUnidadeGestora = SALDORECEITA.cdUnidadeGestora "
                lStrSql = lStrSql & "                        And Receita.cdReceita = SALDORECEITA.cdReceita "
                ' Strips the dots from cdNaturezaReceita and casts its first digit, so "7.1.2"
                ' becomes "712" and yields 7. A Null code becomes 0 and is excluded.
                lStrSql = lStrSql & "      WHERE CAST(COALESCE(SUBSTRING(REPLACE(SALDORECEITA.cdNaturezaReceita,'.', ''),1,1),0) as SMALLINT) IN (7,8) "

                If glfCdUG <> "9999" Then
                    lStrSql = lStrSql & "      AND SALDORECEITA.cdUnidadeGestora IN " & inGrupo
                End If

                ' The inner grouping uses all eight Receita level columns, so rows that differ
                ' only in levels 4 to 8 stay apart here. The outer regrouping merges them.
                lStrSql = lStrSql & "   GROUP BY RECEITA.cdCategoriaNivel1 "
                lStrSql = lStrSql & "          , RECEITA.cdCategoriaNivel2 "
                lStrSql = lStrSql & "          , RECEITA.cdCategoriaNivel3 "
                lStrSql = lStrSql & "          , RECEITA.cdCategoriaNivel4 "
                lStrSql = lStrSql & "          , RECEITA.cdCategoriaNivel5 "
                lStrSql = lStrSql & "          , RECEITA.cdCategoriaNivel6 "
                lStrSql = lStrSql & "          , RECEITA.cdCategoriaNivel7 "
                lStrSql = lStrSql & "          , RECEITA.cdCategoriaNivel8 "

                ' Only parInstituicao = 1 adds the RelLRFBalancoOrcamentario branch, as in the
                ' main revenue query.
                If parInstituicao = 1 Then

                    ' UNION ALL keeps rows that happen to be equal across branches, so the outer
                    ' SUM adds both instead of collapsing them into one.
                    lStrSql = lStrSql & " UNION ALL "
                    lStrSql = lStrSql & " SELECT  dbo.Funretornanivel (nr.cdNaturezaReceita, 1) AS Nivel1"
                    lStrSql = lStrSql & "       , dbo.Funretornanivel (nr.cdNaturezaReceita, 2) AS Nivel2"
                    lStrSql = lStrSql & "       , dbo.Funretornanivel (nr.cdNaturezaReceita, 3) AS Nivel3"
                    lStrSql = lStrSql & "       , dbo.Funretornanivel (nr.cdNaturezaReceita, 4) AS Nivel4"
                    lStrSql = lStrSql & "       , dbo.Funretornanivel (nr.cdNaturezaReceita, 5) AS Nivel5"
                    lStrSql = lStrSql & "       , dbo.Funretornanivel (nr.cdNaturezaReceita, 6) AS Nivel6"
                    lStrSql = lStrSql & "       , dbo.Funretornanivel (nr.cdNaturezaReceita, 7) AS Nivel7"
                    lStrSql = lStrSql & "       , dbo.Funretornanivel (nr.cdNaturezaReceita, 8) AS Nivel8"
                    ' Values are limited to the year of glbDtMovimento, and vlPrevistaAno again
                    ' takes only the end month's updated figure.
                    lStrSql = lStrSql & "       , SUM(IIF(dtAno = " & Year(glbDtMovimento) & ", vlInicial,0)) As vlPrevisaoInicial"
                    lStrSql = lStrSql & "       , SUM(IIF(dtAno = " & Year(glbDtMovimento) & ", IIF(dtMes = " & Month(CDate(glfDataFinal)) & ", vlAtualizado,0),0)) AS vlPrevistaAno"
                    lStrSql = lStrSql & "       , SUM(IIF(dtAno = " & Year(glbDtMovimento) & ", IIF(dtMes BETWEEN " & Val(Month(CDate(glfDataInicial))) & " AND " & Val(Month(CDate(glfDataFinal))) & ",vlRealizado,0),0)) As vlArrecadadoBim "
                    lStrSql = lStrSql & "       , SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & Month(CDate(glfDataFinal)) & ", vlRealizado,0),0)) AS vlArrecadadoAno "
                    lStrSql = lStrSql & "  FROM DATAVIEW_NATUREZA_RECEITA NR,"
                    lStrSql = lStrSql & "        RelLRFBalancoOrcamentario "

                    If glfCdUG <> "9999" And parInstituicao <> 2 Then
                        lStrSql = lStrSql & " , QueryEntidadeLRF "
                    End If

                    ' Balance rows join natures by idNaturezaReceita, and the level columns are
                    ' derived from that nature's code through dbo.Funretornanivel.
                    lStrSql = lStrSql & " WHERE  NR.idNaturezaReceita = RelLRFBalancoOrcamentario.idNaturezaReceita "

                    If glfCdUG <> "9999" And parInstituicao <> 2 Then
                        lStrSql = lStrSql & " AND RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade"
                        lStrSql = lStrSql & " AND QueryEntidadeLRF.cdUnidadeGestora IN " & inGrupo
                    End If

                    lStrSql = lStrSql & "  AND cdFuncao = 0 "
                    lStrSql = lStrSql & "  AND cdPrograma = 0 "
                    lStrSql = lStrSql & "  AND cdSubprograma = 0 "
                    ' Requiring a first digit of 7 or 8 in the category code, with zero function,
                    ' program and subprogram, mirrors the 7/8 filter of the Receita branch.
                    lStrSql = lStrSql & "  AND VAL(MID(cdCategoriaEconomica, 1,1)) BETWEEN 7 AND 8"
                    lStrSql = lStrSql & " AND RelLRFBalancoOrcamentario.cdEntidade < 100 "
                    lStrSql = lStrSql & " GROUP BY  dbo.Funretornanivel (cdNaturezaReceita, 1)"
                    lStrSql = lStrSql & "          ,dbo.Funretornanivel (cdNaturezaReceita, 2)"
                    lStrSql = lStrSql & "          ,dbo.Funretornanivel (cdNaturezaReceita, 3)"
                    lStrSql = lStrSql & "          ,dbo.Funretornanivel (cdNaturezaReceita, 4)"
                    lStrSql = lStrSql & "          ,dbo.Funretornanivel (cdNaturezaReceita, 5)"
                    lStrSql = lStrSql & "          ,dbo.Funretornanivel (cdNaturezaReceita, 6)"
                    lStrSql = lStrSql & "          ,dbo.Funretornanivel (cdNaturezaReceita, 7)"
                    lStrSql = lStrSql & "          ,dbo.Funretornanivel (cdNaturezaReceita, 8)"

                End If

                ' Closes the derived table TABELA. The outer GROUP BY then sums each level
                ' combination across both branches.
                lStrSql = lStrSql & " ) TABELA "
                lStrSql = lStrSql & "   GROUP BY TABELA.Nivel1 "
                lStrSql = lStrSql & "          , TABELA.Nivel2 "
                lStrSql = lStrSql & "          , TABELA.Nivel3 "
                lStrSql = lStrSql & "          , TABELA.Nivel4 "
                lStrSql = lStrSql & "          , TABELA.Nivel5 "
                lStrSql = lStrSql & "          , TABELA.Nivel6 "
                lStrSql = lStrSql & "          , TABELA.Nivel7 "
                lStrSql = lStrSql & "          , TABELA.Nivel8 "

                ' If the container fails to load, the correction, intra expenditure and
                ' locTemIntra steps are all skipped, leaving the intra totals at zero.
                If glfReceitasIntra.LoadFromSQL(lStrSql, glbDatabaseMvtoODBC, 0, False) Then
                    'Calcula o valor da previsão inicial intra orcamentaria com reestimativa e deducao
                    lStrSql = ""
                    ' The correction query covers level-1 7 or 8 natures whose levels 2 and 3 are
                    ' zero. It nets the movements selected by the locPrevRec reestimation filter
                    ' up to the end month.
                    lStrSql = lStrSql & " SELECT dbo.funRetornaNivel(Nr.cdNaturezaReceita,1) AS cdCategoriaNivel1 "
                    lStrSql = lStrSql & "      , dbo.funRetornaNivel(Nr.cdNaturezaReceita,2) AS cdCategoriaNivel2 "
                    lStrSql = lStrSql & "      , dbo.funRetornaNivel(Nr.cdNaturezaReceita,3) AS cdCategoriaNivel3 "
                    ' Movements that meet the locPrevRec condition count as positive and all
                    ' others as negative. A matching movement of 800 and a non-matching one of 300
                    ' give a vlCorrecao of 500.
                    lStrSql = lStrSql & "      , SUM(IIF(" & locPrevRec.SqlReestimativaReceitaComReestimativaDeducaoEstorno & ", vlMovimento, vlMovimento *-1)) AS vlCorrecao "
                    lStrSql = lStrSql & "   FROM DATAVIEW_NATUREZA_RECEITA NR"
                    lStrSql = lStrSql & "      , Receita "
                    lStrSql = lStrSql & "      , Movimento "
                    lStrSql = lStrSql & "  WHERE Receita.cdUnidadeGestora = Movimento.cdUnidadeGestora "
                    lStrSql = lStrSql & "    AND Receita.cdReceita = Movimento.cdReceita "
                    ' locPrevRec.SqlReestimativa is spliced into the SQL verbatim, so it must be a
                    ' valid boolean expression over these tables.
                    lStrSql = lStrSql & "    AND " & locPrevRec.SqlReestimativa
                    lStrSql = lStrSql & "    AND dbo.funRetornaNivel(Nr.cdNaturezaReceita, 1) = Receita.cdCategoriaNivel1 "
                    ' Joins nature to revenue on level 1 only, then keeps natures coded 7 or 8 at
                    ' level 1 with levels 2 and 3 zero.
                    lStrSql = lStrSql & "    AND dbo.funRetornaNivel(Nr.cdNaturezaReceita, 1) IN (7,8)"
                    lStrSql = lStrSql & "    AND dbo.funRetornaNivel(Nr.cdNaturezaReceita, 2) = 0 "
                    lStrSql = lStrSql & "    AND dbo.funRetornaNivel(Nr.cdNaturezaReceita, 3) = 0 "
                    lStrSql = lStrSql & "    AND NR.idNaturezaReceita > 0"
                    ' There is no lower month bound and no year test: the correction covers every
                    ' month up to the end month.
                    lStrSql = lStrSql & "    AND MONTH(dtMovimento) <= " & Val(Month(CDate(glfDataFinal)))

                    If glfCdUG <> "9999" Then
                        lStrSql = lStrSql & " AND Movimento.cdUnidadeGestora IN " & inGrupo
                    End If

                    lStrSql = lStrSql & " GROUP BY dbo.funRetornaNivel(Nr.cdNaturezaReceita, 1) "
                    lStrSql = lStrSql & "        , dbo.funRetornaNivel(Nr.cdNaturezaReceita, 2) "
                    lStrSql = lStrSql & "        , dbo.funRetornaNivel(Nr.cdNaturezaReceita, 3) "

                    ' A failed correction load skips both the intra revenue recalculation and the
                    ' whole intra expenditure step.
                    If glfReceitasIntraCorrecao.LoadFromSQL(lStrSql, glbDatabaseMvtoODBC, 0, False) Then
                        ' Intra revenue totals are filled only for presentation modes 1 and 2.
                        ' Other modes leave them at zero.
                        If glfFormaApresentarIntra = 1 Or glfFormaApresentarIntra = 2 Then
                            'Recalcula o valor da previsão inicial intra
                            locVlPrevisaoIntraIni = glfReceitasIntra.SumWhere("vlPrevisaoInicial", "1=1")
                            ' The always-true filter "1=1" makes SumWhere total the column over
                            ' every loaded row.
                            locVlPrevisaoIntraAno = glfReceitasIntra.SumWhere("vlPrevistaAno", "1=1")
                            locVlArrecadadoIntraBim = glfReceitasIntra.SumWhere("vlArrecadadoBim", "1=1")
                            locVlArrecadadoIntraAno = glfReceitasIntra.SumWhere("vlArrecadadoAno", "1=1")
                            ' The correction is subtracted only from the initial forecast, and
                            ' only when correction rows exist. For example, 10 000 loaded minus a
                            ' correction of 500 gives 9 500.
                            If Not glfReceitasIntraCorrecao.EOF Then
                                locVlPrevisaoIntraIni = locVlPrevisaoIntraIni - glfReceitasIntraCorrecao.SumWhere("vlCorrecao", "1=1")
                            End If
                        End If

                        ' The intra expenditure query has the same nine-column layout as the main
                        ' one, but its Despesa branch is restricted to level-3 91 rows.
                        lStrSql = "SELECT SUM(IIF(month(dtmovimento) <= " & Month(CDate(glfDataFinal)) & ",vlOrcadoMenosEstorno,0)) AS vlOrcadoInicial, "
                        lStrSql = lStrSql & "SUM(IIF(month(dtmovimento) <= " & Month(CDate(glfDataFinal)) & ",(vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno),0)) As vlCredAdic, "
                        lStrSql = lStrSql & "SUM(IIF(month(dtmovimento) <= " & Month(CDate(glfDataFinal)) & ",(vlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno),0)) As vlOrcadoAno, "
                        lStrSql = lStrSql & "SUM(IIF(month(dtmovimento) BETWEEN " & Val(Month(CDate(glfDataInicial))) & " AND " & Val(Month(CDate(glfDataFinal))) & ",(vlEmpenhadoLiquido),0)) AS vlEmpenhadoBim, "
                        lStrSql = lStrSql & "SUM(IIF(month(dtmovimento) <= " & Month(CDate(glfDataFinal)) & ",(vlEmpenhadoLiquido),0)) AS vlEmpenhadoAno, "
                        lStrSql = lStrSql & "SUM(IIF(month(dtmovimento) BETWEEN " & Val(Month(CDate(glfDataInicial))) & " AND " & Val(Month(CDate(glfDataFinal))) & ",vlLiquidadoMenosEstorno,0)) AS vlLiquidadoBim, "
                        lStrSql = lStrSql & "SUM(IIF(month(dtmovimento) <= " & Month(CDate(glfDataFinal)) & ",vlLiquidadoMenosEstorno,0)) AS vlLiquidadoAno, "
                        lStrSql = lStrSql & "SUM(IIF(month(dtmovimento) BETWEEN " & Val(Month(CDate(glfDataInicial))) & " AND " & Val(Month(CDate(glfDataFinal))) & ",VLPAGOMENOSESTORNO,0)) AS vlDespesaPagaBim, "
                        lStrSql = lStrSql & "SUM(IIF(month(dtmovimento) <= " & Month(CDate(glfDataFinal)) & ",VLPAGOMENOSESTORNO,0)) AS vlDespesaPagaAno "
                        lStrSql = lStrSql & " FROM Despesa, DATAVIEW_SALDO_DESPESA SaldoDespesa "
                        lStrSql = lStrSql & " WHERE Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora AND Despesa.cdDespesa = SaldoDespesa.cdDespesa "
                        ' Picks the level-3 91 rows that the main expenditure query excluded. It
                        ' applies none of the category, function or exclusion-list tests used
                        ' there.
                        lStrSql = lStrSql & " AND Despesa.cdCategoriaNivel3 = 91"

                        If glfCdUG <> "9999" Then
                            lStrSql = lStrSql & " AND SaldoDespesa.cdUnidadeGestora IN " & inGrupo
                        End If

                        ' In this branch the initial budget is read from the end-month row,
                        ' whereas the main expenditure query reads it from month 1.
                        lStrSql = lStrSql & " UNION SELECT SUM(IIF(dtAno = " & Year(glbDtMovimento) & " AND dtMes = " & Month(CDate(glfDataFinal)) & ", vlInicial,0)) As vlOrcadoInicial, "
                        ' vlCredAdic is the end-month updated value minus vlInicial over the whole
                        ' year, the same rule as in the main query.
                        lStrSql = lStrSql & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes = " & Month(CDate(glfDataFinal)) & ", vlAtualizado,0),0)) - SUM(IIF(dtAno = " & Year(glbDtMovimento) & ", vlInicial,0)) AS vlCredAdic, "
                        lStrSql = lStrSql & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes = " & Month(CDate(glfDataFinal)) & ", vlAtualizado,0),0)) AS vlOrcadoAno, "
                        lStrSql = lStrSql & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(Month(CDate(glfDataInicial))) & " AND " & Val(Month(CDate(glfDataFinal))) & ",vlEmpenhado,0),0)) As vlEmpenhadoBim, "
                        lStrSql = lStrSql & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & Month(CDate(glfDataFinal)) & ", vlEmpenhado,0),0)) AS vlEmpenhadoAno, "
                        lStrSql = lStrSql & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(Month(CDate(glfDataInicial))) & " AND " & Val(Month(CDate(glfDataFinal))) & ",vlRealizado,0),0)) As vlLiquidadoBim, "
                        lStrSql = lStrSql & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & Month(CDate(glfDataFinal)) & ", vlRealizado,0),0)) AS vlLiquidadoAno, "
                        lStrSql = lStrSql & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(Month(CDate(glfDataInicial))) & " AND " & Val(Month(CDate(glfDataFinal))) & ",vlPago,0),0)) As vlDespesaPagaBim, "
                        lStrSql = lStrSql & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & Month(CDate(glfDataFinal)) & ", vlPago,0),0)) AS vlDespesaPagaAno "
                        lStrSql = lStrSql & " FROM DATAVIEW_NATUREZA_DESPESA ND "

                        ' Makes the same unit-scope choice as before, but here the unrestricted
                        ' case uses an inner join.
                        If glfCdUG <> "9999" And parInstituicao <> 2 Then
                            lStrSql = lStrSql & " INNER JOIN (RelLRFBalancoOrcamentario "
                            lStrSql = lStrSql & "            INNER JOIN (SELECT cdEntidade FROM QueryEntidadeLRF "
                            lStrSql = lStrSql & "                              WHERE QueryEntidadeLRF.cdUnidadeGestora IN " & inGrupo & " ) TabelaEntidadeLRF "
                            lStrSql = lStrSql & " ON RelLRFBalancoOrcamentario.cdEntidade = TabelaEntidadeLRF.cdEntidade"
                            lStrSql = lStrSql & "           ) "
                        Else
                            lStrSql = lStrSql & " INNER JOIN RelLRFBalancoOrcamentario "
                        End If

                        ' Matches three digit groups: nature characters 1, 3 and 5–6 against
                        ' category characters 1, 2 and 3–4. A nature starting "3.1.91" therefore
                        ' pairs with a category starting "3191".
                        lStrSql = lStrSql & " ON  val(mid(ND.cdNaturezadespesa,1,1)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,1,1)) "
                        lStrSql = lStrSql & " AND val(mid(ND.cdNaturezadespesa,3,1)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,2,1)) "
                        lStrSql = lStrSql & " AND val(mid(ND.cdNaturezadespesa,5,2)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,3,2)) "
                        ' Only natures with level 1 of 3 or 4, level 2 set, level 3 equal to 91
                        ' and levels 4 to 7 zero qualify.
                        lStrSql = lStrSql & " WHERE ((       dbo.funRetornaNivel(ND.cdNaturezadespesa, 1) BETWEEN 3 AND 4  "
                        lStrSql = lStrSql & "           AND  dbo.Funretornanivel(ND.cdNaturezadespesa,2) > 0 "
                        lStrSql = lStrSql & "           AND  dbo.Funretornanivel(ND.cdNaturezadespesa,3) = 91 "
                        lStrSql = lStrSql & "           AND  dbo.Funretornanivel(ND.cdNaturezadespesa,4) = 0"
                        lStrSql = lStrSql & "           AND  dbo.Funretornanivel(ND.cdNaturezadespesa,5) = 0"
                        lStrSql = lStrSql & "           AND  dbo.Funretornanivel(ND.cdNaturezadespesa,6) = 0"
                        lStrSql = lStrSql & "           AND  dbo.Funretornanivel(ND.cdNaturezadespesa,7) = 0"
                        lStrSql = lStrSql & "       ))"
                        lStrSql = lStrSql & " AND VAL(MID(RelLRFBalancoOrcamentario.cdCategoriaEconomica,3,2)) = 91 "
                        lStrSql = lStrSql & " AND RelLRFBalancoOrcamentario.cdCategoriaEconomica > 0"
                        lStrSql = lStrSql & " AND RelLRFBalancoOrcamentario.cdEntidade < 100"

                        ' Results go to snpDespesaIntra rather than glbSnapShot. On failure the
                        ' mouse pointer is reset to the default before leaving, and locTemIntra
                        ' keeps its earlier value.
                        If Not supCreateRecordset(lStrSql, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpDespesaIntra) Then
                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        End If

                        ' The While test alone handles an empty result, so no separate EOF check
                        ' precedes this loop. Nulls are zeroed as in the revenue loops.
                        Do While Not snpDespesaIntra.EOF
                            locVlOrcadoIntraIni = locVlOrcadoIntraIni + IIf(IsNull(snpDespesaIntra("vlOrcadoInicial").Value), 0, snpDespesaIntra("vlOrcadoInicial").Value)
                            locVlCredAdicIntra = locVlCredAdicIntra + IIf(IsNull(snpDespesaIntra("vlCredAdic").Value), 0, snpDespesaIntra("vlCredAdic").Value)
                            locVlOrcadoAnoIntra = locVlOrcadoAnoIntra + IIf(IsNull(snpDespesaIntra("VlOrcadoAno").Value), 0, snpDespesaIntra("VlOrcadoAno").Value)
                            locVlEmpenhadoIntraBim = locVlEmpenhadoIntraBim + IIf(IsNull(snpDespesaIntra("vlEmpenhadoBim").Value), 0, snpDespesaIntra("vlEmpenhadoBim").Value)
                            locVlEmpenhadoIntraAno = locVlEmpenhadoIntraAno + IIf(IsNull(snpDespesaIntra("vlEmpenhadoAno").Value), 0, snpDespesaIntra("vlEmpenhadoAno").Value)
                            locVlLiquidadoIntraBim = locVlLiquidadoIntraBim + IIf(IsNull(snpDespesaIntra("vlLiquidadoBim").Value), 0, snpDespesaIntra("vlLiquidadoBim").Value)
                            locVlLiquidadoIntraAno = locVlLiquidadoIntraAno + IIf(IsNull(snpDespesaIntra("vlLiquidadoAno").Value), 0, snpDespesaIntra("vlLiquidadoAno").Value)
                            locVlDespesaPagaIntraBim = locVlDespesaPagaIntraBim + IIf(IsNull(snpDespesaIntra("vlDespesaPagaBim").Value), 0, snpDespesaIntra("vlDespesaPagaBim").Value)
                            locVlDespesaPagaIntraAno = locVlDespesaPagaIntraAno + IIf(IsNull(snpDespesaIntra("vlDespesaPagaAno").Value), 0, snpDespesaIntra("vlDespesaPagaAno").Value)

                            snpDespesaIntra.MoveNext()
                        Loop

                        ' Called with True, after the loop, to correct the intra initial budget;
                        ' the main budget correction used False.
                        locVlOrcadoIntraIni = locVlOrcadoIntraIni - funRetornaValorCorrecao(0, 0, 0, True)

                        snpDespesaIntra.Close()

                        ' Set only on this success path. It becomes True when locVlPrevisaoIni or
                        ' the corrected intra initial budget is above zero.
                        locTemIntra = (locVlPrevisaoIni > 0) Or (locVlOrcadoIntraIni > 0)

                    End If

                End If

            End If

        End If

    End Sub

End Module
