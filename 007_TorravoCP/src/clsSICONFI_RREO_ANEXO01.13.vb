' Accumulates revenue and expense totals for a span of months into shared fields: forecast and
' collected revenue, initial and updated budget, additional credits, committed, liquidated,
' unprocessed and paid expense, plus a separate intra-budget set. Each stage builds SQL text in
' glbSQL from the period months, the unit code and the institution type. It runs the query through
' supCreateRecordset and adds each returned row into the totals, with NULL read as zero. Stages
' are nested, so a later stage runs only when the query before it returns 0. The order is main
' revenue, reestimate correction, main expense, intra revenue, intra expense, and finally the
' glfTemIntra flag.
Imports VBLibrary.VB6ObjectAttribute
Imports VBLibrary.VB6AnnotationAttribute
Imports System.Runtime.InteropServices
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Dominio
Imports SULibrary.modSULIB
Imports Torravo.CP.GarmeTix
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio

Partial Public Class clsSICONFI_RREO_ANEXO01

    ''' <summary>
    ''' Runs the queries in a fixed order and leaves its results only in the glf* fields. It reads
    ''' glfDtMesInicial, glfDtMesFinal, glfCdUG, glfInstituicao and VariaveisGlobais.glbDtMovimento,
    ''' so the caller must set these first. With a bimester of months 3 to 4, every "Bim" column
    ''' sums months 3 to 4 and every "Ano" column sums months 1 to 4. A failed intra query exits
    ''' early, so the totals already written stay as they are and glfTemIntra is not touched.
    ''' </summary>
    Private Sub TotalizaReceitaDespesa()
        ' This service is used only to supply the exclusion subquery for nature codes in the
        ' reestimate correction query.
        Dim objNaturezaReceitaRegraSRV As NaturezaReceitaRegraSRV

        'Totaliza Previsões
        objNaturezaReceitaRegraSRV = New NaturezaReceitaRegraSRV()
        ' Initializes the service for January 1 of the movement year and the PPA database prefix.
        ' It must happen before ObterSQLBaseAnexo01RREOExclusao is called further down, which
        ' builds its SQL from this state.
        objNaturezaReceitaRegraSRV.Inicializar(CDate("01/01/" & CStr(Year(VariaveisGlobais.glbDtMovimento))), glbPrefixoPPA & "PPA.dbo.", "NR", 0)

        'Zera totalizadores da REccita
        glfTotalPrevisaoIni = 0
        glfTotalPrevisaoAno = 0
        glfTotalArrecadadoBim = 0
        glfTotalArrecadadoAno = 0
        glfTotalOrcadoIni = 0
        glfTotalOrcadoAno = 0
        glfTotalEmpenhadoBim = 0
        glfTotalEmpenhadoAno = 0
        glfTotalLiquidadoBim = 0
        glfTotalLiquidadoAno = 0
        glfVlNaoProcessado = 0
        glfTotalNaoProcessado = 0
        glfTotalDespesasPagas = 0

        'Zera totalizadores INTRA
        glfVlPrevisaoIntraIni = 0
        glfVlPrevisaoIntraAno = 0
        glfVlArrecadadoIntraBim = 0
        glfVlArrecadadoIntraAno = 0
        glfVlOrcadoIntraIni = 0
        glfVlCredAdicIntra = 0
        glfVlOrcadoAnoIntra = 0
        glfVlEmpenhadoIntraBim = 0
        glfVlEmpenhadoIntraAno = 0
        glfVlLiquidadoIntraBim = 0
        glfVlLiquidadoIntraAno = 0
        glfVlNaoProcessadoIntra = 0
        glfVlDespesasPagasIntra = 0

        'RECEITA
        'previsão inicial
        glbSQL = "SELECT SUM(IIF(month(dtmovimento) <= " & CStr(glfDtMesFinal) & ",vlReceitaPrevistaLiquida,0)) As vlPrevisaoInicial, "
        'previsão anual
        glbSQL = glbSQL & "SUM(IIF(month(dtmovimento) <= " & CStr(glfDtMesFinal) & ", vlReceitaPrevistaLiquida,0)) AS vlPrevistaAno, "
        'Receita líquida arrecadada BIM
        glbSQL = glbSQL & "SUM(IIF(month(dtmovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlReceitaArrecadadaLiquida,0)) As vlArrecadadoBim, "
        'receita líquida arrecadada Ano
        glbSQL = glbSQL & "SUM(IIF(month(dtmovimento) <= " & CStr(glfDtMesFinal) & ", vlReceitaArrecadadaLiquida,0)) AS vlArrecadadoAno "

        ' The old-style comma join is turned into an inner join by the two equality conditions
        ' that follow. Dropping either one would multiply rows across receipts.
        glbSQL = glbSQL & " FROM Receita, DATAVIEW_SALDO_RECEITA SaldoReceita "
        glbSQL = glbSQL & " WHERE Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
        glbSQL = glbSQL & " AND Receita.cdReceita = SaldoReceita.cdReceita"
        ' Only revenue whose first category level is 1 or 2 enters the main revenue totals. Levels
        ' 7 and 8 are summed separately as intra revenue further down.
        glbSQL = glbSQL & " AND Receita.cdCategoriaNivel1 IN(1,2)"

        ' The unit filter is added for any unit code other than 9999. With 9999 the query spans
        ' every unit in the tables.
        If Val(glfCdUG) <> 9999 Then
            glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = " & Val(glfCdUG)
        End If

        ' When glfInstituicao is 1, a second SELECT with the same four column aliases is appended
        ' with UNION. The result then has up to two rows, and the loop below adds both into the
        ' same totals. UNION collapses identical rows, so two branches with exactly equal sums
        ' give a single row.
        If glfInstituicao = 1 Then
            glbSQL = glbSQL & " UNION SELECT SUM(IIF(dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & ", vlInicial,0)) As vlPrevisaoInicial, "
            ' The updated forecast is taken only from the row of the final month, not summed over
            ' months. Example: if vlAtualizado is 1000 in month 2 and 1200 in month 4 and the
            ' period ends in month 4, vlPrevistaAno gets 1200.
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & ",IIF(dtMes = " & CStr(glfDtMesFinal) & ", vlAtualizado,0),0)) AS vlPrevistaAno, "
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlRealizado,0),0)) As vlArrecadadoBim, "
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & ",IIF(dtMes <= " & CStr(glfDtMesFinal) & ", vlRealizado,0),0)) AS vlArrecadadoAno "
            glbSQL = glbSQL & " FROM RelLRFBalancoOrcamentario, dataview_natureza_receita Natureza "

            ' QueryEntidadeLRF is joined only when a specific unit is chosen. Its join and unit
            ' conditions are added under the same test further down, so the two tests must change
            ' together or the SQL gets an unfiltered cross product.
            If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then glbSQL = glbSQL & ", QueryEntidadeLRF "

            glbSQL = glbSQL & " WHERE RelLRFBalancoOrcamentario.IdNaturezaReceita = Natureza.IdNaturezaReceita "
            glbSQL = glbSQL & " AND cdFuncao = 0 AND cdPrograma = 0 AND cdSubprograma = 0 "
            ' The nature code's first level is computed by a database function here, while the
            ' main branch above uses Receita.cdCategoriaNivel1 directly.
            glbSQL = glbSQL & " AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) BETWEEN 1 AND 2"

            If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then
                glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade"
                glbSQL = glbSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & Val(glfCdUG)
            End If

            ' Only rows whose entity code is below 100 are summed from the balance table.
            glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade < 100"
        End If

        ' A return of 0 lets the query proceed, with the result in glbSnapShot. Any other value
        ' skips every stage nested inside, leaving all totals at zero.
        If supCreateRecordset(glbSQL, 0, _
                            glbDatabaseMvto, _
                            glbDatabaseMvtoODBC, TipoRecordset.ForwardOnly, glbPlataforma) = 0 Then

            ' With an aggregate query the recordset normally holds one row per SELECT branch. Each
            ' row's four sums are added into the totals, and a NULL sum (no matching rows) counts
            ' as zero.
            If Not glbSnapShot.EOF Then
                Do While Not glbSnapShot.EOF
                    'previsão inicial
                    glfTotalPrevisaoIni = glfTotalPrevisaoIni + _
                                (IIf(IsNull(glbSnapShot("vlPrevisaoInicial").Value), 0, _
                                    glbSnapShot("vlPrevisaoInicial").Value))
                    'previsão anual
                    glfTotalPrevisaoAno = glfTotalPrevisaoAno + _
                                (IIf(IsNull(glbSnapShot("vlPrevistaAno").Value), 0, _
                                    glbSnapShot("vlPrevistaAno").Value))

                    'Receita líquida arrecadada BIM
                    glfTotalArrecadadoBim = glfTotalArrecadadoBim + _
                                (IIf(IsNull(glbSnapShot("vlArrecadadoBim").Value), 0, _
                                    glbSnapShot("vlArrecadadoBim").Value))
                    'receita líquida arrecadada Ano
                    glfTotalArrecadadoAno = glfTotalArrecadadoAno + _
                                (IIf(IsNull(glbSnapShot("vlArrecadadoAno").Value), 0, _
                                    glbSnapShot("vlArrecadadoAno").Value))

                    ' The recordset is forward-only, so each row can be read once, in order.
                    glbSnapShot.MoveNext()
                Loop
            End If
            ' The shared glbSnapShot is closed here because the next supCreateRecordset call
            ' refills the same recordset.
            glbSnapShot.Close()

            'Desconsidera as receitas da reestimativa
            glbSQL = "SELECT SUM(IIF(" & glfPrevRec.SqlReestimativaReceitaComReestimativaDeducaoEstorno & ", vlMovimento, vlMovimento *-1)) As vlCorrigido "
            glbSQL = glbSQL & "FROM Movimento, Receita "
            glbSQL = glbSQL & "WHERE Movimento.cdReceita = Receita.cdReceita AND Movimento.cdUnidadeGestora = Receita.cdUnidadeGestora "
            glbSQL = glbSQL & " AND MONTH(dtMovimento) <= " & Val(glfDtMesFinal) & " "
            ' SqlReestimativa limits the movements to reestimate entries. Both SQL fragments come
            ' from glfPrevRec, which must be set before this method runs.
            glbSQL &= " AND " & glfPrevRec.SqlReestimativa

            ' Natures returned by the exclusion subquery from the service initialized at the start
            ' are left out of the correction.
            glbSQL = glbSQL & " AND Receita.idNaturezaReceita not in (" & objNaturezaReceitaRegraSRV.ObterSQLBaseAnexo01RREOExclusao & ")"


            If Val(glfCdUG) <> 9999 Then
                glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = " & Val(glfCdUG)
            End If

            If supCreateRecordset(glbSQL, 0, _
                glbDatabaseMvto, _
                glbDatabaseMvtoODBC, TipoRecordset.ForwardOnly, glbPlataforma) = 0 Then

                ' Only the initial forecast is corrected. The annual forecast and collected totals
                ' keep the values read above.
                If Not glbSnapShot.EOF Then
                    glfTotalPrevisaoIni = glfTotalPrevisaoIni - IIf(IsNull(glbSnapShot("vlCorrigido").Value), 0, glbSnapShot("vlCorrigido").Value)
                End If
                glbSnapShot.Close()

                'Busca Valores das Contas Retificadoras da Receita
                If glfInstituicao <> 1 Then
                    glbSQL = "SELECT SUM(vlInicial) As vlPrevisaoInicial, "
                    glbSQL = glbSQL & "SUM(IIF(dtMes = " & CStr(glfDtMesFinal) & ", vlAtualizado,0)) AS vlPrevistaAno, "
                    glbSQL = glbSQL & "SUM(IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlRealizado,0)) As vlArrecadadoBim, "
                    glbSQL = glbSQL & "SUM(IIF(dtMes <= " & CStr(glfDtMesFinal) & ", vlRealizado,0)) AS vlArrecadadoAno "
                    glbSQL = glbSQL & "FROM RelLRFRefinanciamentoDivida "
                    glbSQL = glbSQL & "WHERE val(mid(cdCategoriaEconomica, 1,1)) BETWEEN 1 AND 2"
                End If

                'DESPESA

                glbSQL = "SELECT SUM(CASE"
                ' Each CASE with ELSE 0 counts movement rows only inside the period. Months after
                ' glfDtMesFinal add nothing, so the columns reflect the state at the end of the
                ' period.
                glbSQL = glbSQL & "      WHEN Month (dtmovimento) <= " & CStr(glfDtMesFinal) & " THEN vlOrcadoMenosEstorno"
                glbSQL = glbSQL & "      ELSE 0"
                glbSQL = glbSQL & "  END) AS vlOrcadoInicial,"

                glbSQL = glbSQL & " SUM(CASE"
                ' Additional credit is the net of supplementary, special and extraordinary credits
                ' minus reductions. Example: 300 + 50 + 0 − 100 gives 250.
                glbSQL = glbSQL & "         WHEN Month (dtmovimento) <= " & CStr(glfDtMesFinal) & " THEN ( vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno "
                glbSQL = glbSQL & "                                                                 + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno )"
                glbSQL = glbSQL & "         ELSE 0"
                glbSQL = glbSQL & "     END) AS vlCredAdic,"

                glbSQL = glbSQL & " SUM(CASE"
                glbSQL = glbSQL & "        WHEN Month (dtmovimento) <= " & CStr(glfDtMesFinal)
                'Nao Considerar TJ no caso de ser a ADM DIRETA ou INDIRETA
                If fugBuscaIdFormaContabilizacaoUG(glfCdUG) = 3 And
                   Val(glfCdUG) <> 9999 And Val(glbCdUgCriacao) <> Val(glfCdUG) Then
                    ' The filter sits inside the WHEN of vlOrcadoAno only. Rows of units whose
                    ' idformacontabilizacao is 3 then add zero to the updated budget but still
                    ' count in every other column.
                    glbSQL = glbSQL & " AND UG.idformacontabilizacao <> 3"
                End If
                glbSQL = glbSQL & " THEN ( vlOrcadoMenosEstorno"
                glbSQL = glbSQL & "                                           + vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno"
                glbSQL = glbSQL & "                                           + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno )"
                glbSQL = glbSQL & "        ELSE 0"
                glbSQL = glbSQL & "     END) AS vlOrcadoAno,"

                glbSQL = glbSQL & " SUM(CASE"
                glbSQL = glbSQL & "        WHEN Month (dtmovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & " THEN ( vlEmpenhadoLiquido )"
                glbSQL = glbSQL & "        ELSE 0"
                glbSQL = glbSQL & "     END) AS vlEmpenhadoBim,"

                glbSQL = glbSQL & " SUM(CASE"
                glbSQL = glbSQL & "        WHEN Month (dtmovimento) <= " & CStr(glfDtMesFinal) & " THEN vlEmpenhadoLiquido"
                glbSQL = glbSQL & "        ELSE 0"
                glbSQL = glbSQL & "     END) AS vlEmpenhadoAno,"

                glbSQL = glbSQL & " SUM(CASE"
                glbSQL = glbSQL & "        WHEN Month (dtmovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & " THEN vlLiquidadoMenosEstorno"
                glbSQL = glbSQL & "        ELSE 0"
                glbSQL = glbSQL & "     END) AS vlLiquidadoBim,"

                glbSQL = glbSQL & " SUM(CASE"
                glbSQL = glbSQL & "        WHEN Month (dtmovimento) <= " & CStr(glfDtMesFinal) & " THEN vlLiquidadoMenosEstorno"
                glbSQL = glbSQL & "        ELSE 0"
                glbSQL = glbSQL & "     END) AS vlLiquidadoAno"


                ' The unprocessed column exists only when the period ends in month 12. The loop
                ' reads it only under a condition that also requires month 12, so the SELECT and
                ' the reading must keep the same rule.
                If Val(glfDtMesFinal) = 12 Then
                    glbSQL = glbSQL & ", SUM(CASE"
                    ' Unprocessed is committed minus liquidated. Example: 800 committed and 650
                    ' liquidated give 150.
                    glbSQL = glbSQL & "         WHEN month(dtmovimento) <= " & CStr(glfDtMesFinal) & " THEN (vlEmpenhadoLiquido - (vlLiquidadoMenosEstorno))"
                    glbSQL = glbSQL & "         ELSE 0"
                    glbSQL = glbSQL & "      END) AS vlNaoProcessado "
                End If

                'Totaliza Restos a pagar processados da despesa
                glbSQL = glbSQL & " ,SUM(CASE WHEN Month(dtmovimento) BETWEEN 1 AND " & Val(glfDtMesFinal) & " THEN "
                glbSQL = glbSQL & "          CASE WHEN vlRetencaoMenosEstorno = 0 THEN vlPagoMenosEstorno"
                glbSQL = glbSQL & "               ELSE vlRetencaoMenosEstorno"
                glbSQL = glbSQL & "          END"
                glbSQL = glbSQL & "      END) AS vlDespesasPagas"

                glbSQL = glbSQL & " FROM   Despesa,"
                glbSQL = glbSQL & "        DATAVIEW_SALDO_DESPESA SaldoDespesa"

                'Nao Considerar TJ no caso de ser a ADM DIRETA ou INDIRETA
                If fugBuscaIdFormaContabilizacaoUG(glfCdUG) = 3 And
                   Val(glfCdUG) <> 9999 And Val(glbCdUgCriacao) <> Val(glfCdUG) Then
                    ' The UG table is added to FROM only under the same test that adds the UG
                    ' filter in the WHEN clause above.
                    glbSQL = glbSQL & "        ,UnidadeGestora UG"
                End If

                glbSQL = glbSQL & " WHERE  Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"

                'Nao Considerar TJ no caso de ser a ADM DIRETA ou INDIRETA
                If fugBuscaIdFormaContabilizacaoUG(glfCdUG) = 3 And
                   Val(glfCdUG) <> 9999 And Val(glbCdUgCriacao) <> Val(glfCdUG) Then
                    ' Joins the UG alias to the balance rows so each balance row is checked
                    ' against its own unit's accounting form.
                    glbSQL = glbSQL & "    AND UG.cdunidadegestora = SaldoDespesa.cdUnidadeGestora"
                End If

                glbSQL = glbSQL & "    AND Despesa.cdDespesa = SaldoDespesa.cdDespesa"
                ' Excluding third-level category 91 here keeps these rows apart from the intra
                ' expense query further down, which selects only category 91. This way no amount
                ' is counted in both sets.
                glbSQL = glbSQL & "    AND Despesa.cdCategoriaNivel3 <> 91"
                ' A row is kept when its first category level is 3 or 4, or when its subfunction
                ' is 999 whatever its category.
                glbSQL = glbSQL & "    AND (Despesa.cdCategoriaNivel1 IN (3,4) OR SaldoDespesa.cdSubfuncao = 999) "


                ' Acerto de Contas referente ao Decreto 6.838/2014 para 2017
                If glbExercicio >= 2017 Then
                    ' Subfunction 997 is removed only from the exercise year named in the check
                    ' onward. Earlier years keep it.
                    glbSQL = glbSQL & "   AND saldodespesa.cdSubFuncao NOT IN (997)"
                End If

                If Val(glfCdUG) <> 9999 Then
                    glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora = " & Val(glfCdUG)
                End If

                ' Excludes rows whose category levels are 4 and 6 at the same time as level 4 is
                ' 76 or 77. Rows matching only some of these levels stay in.
                glbSQL = glbSQL & " AND NOT ( despesa.cdcategorianivel1 = 4"
                glbSQL = glbSQL & "       AND despesa.cdcategorianivel2 = 6"
                glbSQL = glbSQL & "       AND ( despesa.cdcategorianivel4 = 76"
                glbSQL = glbSQL & "         OR despesa.cdcategorianivel4 = 77 ) )"

                '' Considera o valor do orçamento do ANO, do empenho do BIM, Liquidado BIM, Liquidado Ano
                '' e Não processado 30/07/2O04
                '' Considera os cálculos normais, para os demais (CREDITO ADIC.)

                glbSQL = glbSQL & " UNION"

                'Se UNIÃO calcular as contas do Tesouro Nacional
                glbSQL = glbSQL & " SELECT SUM(CASE"
                ' The initial budget of this branch comes only from the month-1 row of the
                ' movement year.
                glbSQL = glbSQL & "               WHEN dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & " AND dtMes = 1 THEN vlInicial"
                glbSQL = glbSQL & "               ELSE 0"
                glbSQL = glbSQL & "            END)             AS vlOrcadoInicial,"

                glbSQL = glbSQL & " SUM(CASE"
                glbSQL = glbSQL & "        WHEN dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & " THEN CASE"
                glbSQL = glbSQL & "                                                          WHEN dtMes = " & Val(glfDtMesFinal) & " THEN vlAtualizado"
                glbSQL = glbSQL & "                                                          ELSE 0"
                glbSQL = glbSQL & "                                                       END"
                glbSQL = glbSQL & "        ELSE 0"
                ' Additional credit here is the updated value at the final month minus the year's
                ' initial values. Example: updated 1200 in the final month and initial 1000 give
                ' 200.
                glbSQL = glbSQL & "     END) - SUM(CASE"
                glbSQL = glbSQL & "                   WHEN dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & " THEN vlInicial"
                glbSQL = glbSQL & "                   ELSE 0"
                glbSQL = glbSQL & "                END) AS vlCredAdic,"

                glbSQL = glbSQL & " SUM(CASE"
                glbSQL = glbSQL & "        WHEN dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & " THEN CASE"
                glbSQL = glbSQL & "                                                          WHEN dtMes = " & Val(glfDtMesFinal) & " THEN vlAtualizado"
                glbSQL = glbSQL & "                                                          ELSE 0"
                glbSQL = glbSQL & "                                                       END"
                glbSQL = glbSQL & "        ELSE 0"
                glbSQL = glbSQL & "     END)             AS vlOrcadoAno,"

                glbSQL = glbSQL & " SUM(CASE"
                glbSQL = glbSQL & "        WHEN dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & " THEN CASE"
                glbSQL = glbSQL & "                                                          WHEN dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & " THEN vlEmpenhado"
                glbSQL = glbSQL & "                                                          ELSE 0"
                glbSQL = glbSQL & "                                                       END"
                glbSQL = glbSQL & "        ELSE 0"
                glbSQL = glbSQL & "    END)             AS vlEmpenhadoBim,"

                glbSQL = glbSQL & " SUM(CASE"
                glbSQL = glbSQL & "        WHEN dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & " THEN CASE"
                glbSQL = glbSQL & "                                                          WHEN dtMes <= " & Val(glfDtMesFinal) & " THEN vlEmpenhado"
                glbSQL = glbSQL & "                                                          ELSE 0"
                glbSQL = glbSQL & "                                                       END"
                glbSQL = glbSQL & "        ELSE 0"
                glbSQL = glbSQL & "     END)             AS vlEmpenhadoAno,"

                glbSQL = glbSQL & " SUM(CASE"
                glbSQL = glbSQL & "        WHEN dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & " THEN CASE"
                glbSQL = glbSQL & "                                  WHEN dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & " THEN vlRealizado"
                glbSQL = glbSQL & "                                  ELSE 0"
                glbSQL = glbSQL & "                               END"
                glbSQL = glbSQL & "        ELSE 0"
                glbSQL = glbSQL & "     END)             AS vlLiquidadoBim,"

                glbSQL = glbSQL & " SUM(CASE"
                glbSQL = glbSQL & "        WHEN dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & " THEN CASE"
                glbSQL = glbSQL & "                                  WHEN dtMes <= " & Val(glfDtMesFinal) & " THEN vlRealizado"
                glbSQL = glbSQL & "                                  ELSE 0"
                glbSQL = glbSQL & "                               END"
                glbSQL = glbSQL & "        ELSE 0"
                glbSQL = glbSQL & "     END)             AS vlLiquidadoAno"

                ' The unprocessed column is added to this branch under the same month-12 test as
                ' the first branch. A UNION requires both branches to have the same number of
                ' columns.
                If Val(glfDtMesFinal) = 12 Then
                    glbSQL = glbSQL & ", SUM(IIF(dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & ",IIF(dtMes <= " & CStr(glfDtMesFinal) & ", (vlEmpenhado - vlRealizado),0),0)) AS vlNaoProcessado "
                End If

                ' Paid expense in this branch sums vlpago over every row joined, with no year or
                ' month condition.
                glbSQL = glbSQL & " ,sum(vlpago) AS vlDespesasPagas "

                glbSQL = glbSQL & " FROM   QueryCatEconomica,"
                glbSQL = glbSQL & "        RelLRFBalancoOrcamentario"
                If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then glbSQL = glbSQL & ", QueryEntidadeLRF "

                ' The first and second digits of the category code, taken as text, must equal
                ' category levels 1 and 2. Example: a code starting 31 matches level 1 = 3 and
                ' level 2 = 1.
                glbSQL = glbSQL & " WHERE QueryCatEconomica.cdCategoriaNivel1 = Convert(Numeric, Substring(Convert(VarChar, RelLRFBalancoOrcamentario.cdCategoriaEconomica), 1, 1))"
                glbSQL = glbSQL & "   AND QueryCatEconomica.cdCategoriaNivel2 = CONVERT(NUMERIC, Substring(CONVERT(VARCHAR, RelLRFBalancoOrcamentario.cdCategoriaEconomica), 2, 1))"
                glbSQL = glbSQL & "   AND (( QueryCatEconomica.cdCategoriaNivel4 = 0"
                glbSQL = glbSQL & "           AND QueryCatEconomica.cdCategoriaNivel5 = 0"
                glbSQL = glbSQL & "           AND QueryCatEconomica.cdCategoriaNivel6 = 0"
                glbSQL = glbSQL & "           AND QueryCatEconomica.cdCategoriaNivel7 = 0"
                glbSQL = glbSQL & "           AND QueryCatEconomica.cdCategoriaNivel2 > 0"
                glbSQL = glbSQL & "           AND QueryCatEconomica.cdCategoriaNivel3 = 0"
                glbSQL = glbSQL & "           AND QueryCatEconomica.cdCategoriaNivel1 BETWEEN 3 AND 4 ))"
                ' The pattern skips any code whose third and fourth characters are 91. This
                ' mirrors the category-91 exclusion in the first branch.
                glbSQL = glbSQL & "   AND RelLRFBalancoOrcamentario.cdCategoriaEconomica NOT LIKE '__91%'"
                glbSQL = glbSQL & "   AND RelLRFBalancoOrcamentario.cdEntidade < 100"
                glbSQL = glbSQL & "   AND RelLRFBalancoOrcamentario.cdCategoriaEconomica > 0"
                ' The entity table is joined only when a specific unit is chosen and the
                ' institution type is not 2, under the same test used for the FROM clause above.
                If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then
                    glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade"
                    glbSQL = glbSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & Val(glfCdUG)
                End If

                'Total das Despesas
                If supCreateRecordset(glbSQL, 0, _
                                    glbDatabaseMvto, _
                                    glbDatabaseMvtoODBC, TipoRecordset.ForwardOnly, glbPlataforma) = 0 Then

                    ' Each row from either UNION branch is added into the shared expense totals,
                    ' with NULL columns read as zero.
                    If Not glbSnapShot.EOF Then
                        Do While Not glbSnapShot.EOF
                            glfTotalOrcadoIni = glfTotalOrcadoIni + _
                                        (IIf(IsNull(glbSnapShot("vlOrcadoInicial").Value), 0, _
                                        (glbSnapShot("vlOrcadoInicial").Value)))
                            glfTotalCredAdic = glfTotalCredAdic + _
                                        (IIf(IsNull(glbSnapShot("vlCredAdic").Value), 0, _
                                        (glbSnapShot("vlCredAdic").Value)))
                            glfTotalOrcadoAno = glfTotalOrcadoAno + _
                                        (IIf(IsNull(glbSnapShot("VlOrcadoAno").Value), 0, _
                                        (glbSnapShot("VlOrcadoAno").Value)))

                            glfTotalEmpenhadoBim = glfTotalEmpenhadoBim + _
                                        (IIf(IsNull(glbSnapShot("vlEmpenhadoBim").Value), 0, _
                                        (glbSnapShot("vlEmpenhadoBim").Value)))

                            glfTotalEmpenhadoAno = glfTotalEmpenhadoAno + _
                                            (IIf(IsNull(glbSnapShot("vlEmpenhadoAno").Value), 0, _
                                            (glbSnapShot("vlEmpenhadoAno").Value)))

                            glfTotalLiquidadoBim = glfTotalLiquidadoBim + _
                                        (IIf(IsNull(glbSnapShot("vlLiquidadoBim").Value), 0, _
                                        (glbSnapShot("vlLiquidadoBim").Value)))
                            glfTotalLiquidadoAno = glfTotalLiquidadoAno + _
                                        (IIf(IsNull(glbSnapShot("vlLiquidadoAno").Value), 0, _
                                        (glbSnapShot("vlLiquidadoAno").Value)))

                            glfTotalDespesasPagas = glfTotalDespesasPagas + _
                                        (IIf(IsNull(glbSnapShot("vlDespesasPagas").Value), 0, _
                                        (glbSnapShot("vlDespesasPagas").Value)))

                            ' Unprocessed is read only when the year is at or past the shown year
                            ' and the period ends in month 12. The column exists only in month 12,
                            ' so reading it in other months would fail.
                            If Year(VariaveisGlobais.glbDtMovimento) >= 2007 And _
                                Val(glfDtMesFinal) = 12 Then
                                glfTotalNaoProcessado = glfTotalNaoProcessado + _
                                        (IIf(IsNull(glbSnapShot("vlNaoProcessado").Value), 0, _
                                        (glbSnapShot("vlNaoProcessado").Value)))
                            End If

                            glbSnapShot.MoveNext()
                        Loop
                    End If

                    'soma o valor das contas retificadoras (Calculo da despesa com o IR/SE 04/02/2011)
                    Dim ldcVlCorrecao As Decimal

                    ' Moves the correction value from initial budget to additional credit.
                    ' Example: initial 1000 and correction 50 become 950 and +50, so their sum
                    ' stays the same. The last argument is False here and True for the intra
                    ' totals further down.
                    ldcVlCorrecao = funRetornaValorCorrecao(0, 0, 0, False)
                    glfTotalOrcadoIni = glfTotalOrcadoIni - ldcVlCorrecao
                    glfTotalCredAdic = glfTotalCredAdic + ldcVlCorrecao

                    'Pega o valor das receitas intra governamentais
                    glbSQL = "SELECT SUM(IIF(month(dtmovimento) <= " & CStr(glfDtMesFinal) & ",vlReceitaPrevistaLiquida,0)) As vlPrevisaoInicial, "
                    'previsão anual
                    glbSQL = glbSQL & "SUM(IIF(month(dtmovimento) <= " & CStr(glfDtMesFinal) & ", vlReceitaPrevistaLiquida,0)) AS vlPrevistaAno, "
                    'Receita líquida arrecadada BIM
                    glbSQL = glbSQL & "SUM(IIF(month(dtmovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlReceitaArrecadadaLiquida,0)) As vlArrecadadoBim, "
                    'receita líquida arrecadada Ano
                    glbSQL = glbSQL & "SUM(IIF(month(dtmovimento) <= " & CStr(glfDtMesFinal) & ", vlReceitaArrecadadaLiquida,0)) AS vlArrecadadoAno "
                    ' Intra revenue reads only the balance view. It has no join to Receita, so the
                    ' unit filter applies to the view's own unit code.
                    glbSQL = glbSQL & "FROM dataview_saldo_receita saldoreceita "
                    glbSQL = glbSQL & "WHERE  cast(COALESCE(SUBSTRING(REPLACE(saldoreceita.cdNaturezareceita,'.', ''),1,1),0) as smallint) IN (7,8) "

                    If Val(glfCdUG) <> 9999 Then
                        glbSQL = glbSQL & " AND SaldoReceita.cdUnidadeGestora = " & Val(glfCdUG)
                    End If

                    'Se UNIÃO é necessário pegar do RelLRF pois, as contas intra da união não
                    'estão contabilizada na conta 73.00.00.00
                    'Pois pelo MCASP, a conta intra da união se inicia apenas no nivel 2.
                    If glfInstituicao = 1 Then
                        glbSQL = glbSQL & " UNION SELECT SUM(IIF(dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & ", vlInicial,0)) As vlPrevisaoInicial, "
                        glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & ",IIF(dtMes = " & CStr(glfDtMesFinal) & ", vlAtualizado,0),0)) AS vlPrevistaAno, "
                        glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlRealizado,0),0)) As vlArrecadadoBim, "
                        glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & ",IIF(dtMes <= " & CStr(glfDtMesFinal) & ", vlRealizado,0),0)) AS vlArrecadadoAno "
                        glbSQL = glbSQL & "FROM RelLRFBalancoOrcamentario, dataview_natureza_receita natureza "

                        If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then glbSQL = glbSQL & ", QueryEntidadeLRF "

                        glbSQL = glbSQL & "WHERE cdFuncao = 0 AND cdPrograma = 0 AND cdSubprograma = 0 "
                        glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.IdNaturezaReceita = natureza.IdNaturezaReceita "
                        ' In this branch the first nature level comes from the database function
                        ' and must be 7 or 8, matching the balance-view branch above.
                        glbSQL = glbSQL & " AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) BETWEEN 7 AND 8"

                        If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then
                            glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade"
                            glbSQL = glbSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & Val(glfCdUG)
                        End If

                        glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade < 100"
                    End If

                    ' This query fills snpReceitaIntra rather than glbSnapShot, so the shared
                    ' recordset is not used for the intra revenue.
                    If supCreateRecordset(glbSQL, 0, _
                                        glbDatabaseMvto, _
                                        glbDatabaseMvtoODBC, TipoRecordset.ForwardOnly, glbPlataforma, snpReceitaIntra) = 0 Then

                        ' No separate EOF check is needed here, because the loop condition already
                        ' skips an empty result.
                        Do While Not snpReceitaIntra.EOF
                            'previsão inicial
                            glfVlPrevisaoIntraIni = glfVlPrevisaoIntraIni + (IIf(IsNull(snpReceitaIntra("vlPrevisaoInicial").Value), 0, _
                                        (snpReceitaIntra("vlPrevisaoInicial").Value)))
                            'previsão anual
                            glfVlPrevisaoIntraAno = glfVlPrevisaoIntraAno + (IIf(IsNull(snpReceitaIntra("vlPrevistaAno").Value), 0, _
                                        (snpReceitaIntra("vlPrevistaAno").Value)))
                            'arrecadado bim
                            glfVlArrecadadoIntraBim = glfVlArrecadadoIntraBim + (IIf(IsNull(snpReceitaIntra("vlArrecadadoBim").Value), 0, _
                                        (snpReceitaIntra("vlArrecadadoBim").Value)))
                            'Arrecadado ano
                            glfVlArrecadadoIntraAno = glfVlArrecadadoIntraAno + (IIf(IsNull(snpReceitaIntra("vlArrecadadoAno").Value), 0, _
                                        (snpReceitaIntra("vlArrecadadoAno").Value)))
                            snpReceitaIntra.MoveNext()
                        Loop
                    Else
                        ' A failed intra revenue query ends the method. Intra expense is then
                        ' never summed and glfTemIntra is left unchanged.
                        Exit Sub
                    End If
                    snpReceitaIntra.Close()

                    'DESPESAS
                    'Barra retirada para pegar estorno
                    glbSQL = "SELECT SUM(IIF(month(dtmovimento) <= " & glfDtMesFinal & ",vlOrcadoMenosEstorno,0)) AS vlOrcadoInicial, "
                    glbSQL = glbSQL & "SUM(IIF(month(dtmovimento) <= " & glfDtMesFinal & ",(vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno),0)) As vlCredAdic, "
                    glbSQL = glbSQL & "SUM(IIF(month(dtmovimento) <= " & glfDtMesFinal & ",(vlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno),0)) As vlOrcadoAno, "
                    glbSQL = glbSQL & "SUM(IIF(month(dtmovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",(vlEmpenhadoLiquido),0)) AS vlEmpenhadoBim, "
                    glbSQL = glbSQL & "SUM(IIF(month(dtmovimento) <= " & CStr(glfDtMesFinal) & ",(vlEmpenhadoLiquido),0)) AS vlEmpenhadoAno, "
                    'Como no SICONFI traz o ano todo, deve pegar o liquidado menos estorno independente de ser 12 ou menos
                    glbSQL = glbSQL & "SUM(IIF(month(dtmovimento) <= " & CStr(glfDtMesFinal) & ",(CASE WHEN vlRetencaoMenosEstorno = 0 THEN vlPagoMenosEstorno ELSE vlRetencaoMenosEstorno END),0)) AS vlDespesasPagas, "
                    ' Both branches produce the Bim and Ano liquidated columns. Only the month-12
                    ' branch adds vlNaoProcessado, which the loop reads only when the final month
                    ' is 12.
                    If Val(glfDtMesFinal) < 12 Then
                        glbSQL = glbSQL & "SUM(IIF(month(dtmovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlLiquidadoMenosEstorno,0)) AS vlLiquidadoBim, "
                        glbSQL = glbSQL & "SUM(IIF(month(dtmovimento) <= " & CStr(glfDtMesFinal) & ",vlLiquidadoMenosEstorno,0)) AS vlLiquidadoAno "
                    Else
                        glbSQL = glbSQL & "SUM(IIF(month(dtmovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlLiquidadoMenosEstorno,0)) AS vlLiquidadoBim, "
                        glbSQL = glbSQL & "SUM(IIF(month(dtmovimento) <= " & CStr(glfDtMesFinal) & ",vlLiquidadoMenosEstorno,0)) AS vlLiquidadoAno, "
                        ' Here unprocessed is gross committed minus cancelled and liquidated.
                        ' Example: 1000 gross, 100 cancelled and 600 liquidated give 300.
                        glbSQL = glbSQL & "SUM(IIF(month(dtmovimento) <= " & CStr(glfDtMesFinal) & ", (vlempenhadobruto - (vlanulado + vlLiquidadoMenosEstorno)),0)) AS vlNaoProcessado "
                    End If

                    glbSQL = glbSQL & " FROM Despesa, DATAVIEW_SALDO_DESPESA SaldoDespesa "
                    glbSQL = glbSQL & " WHERE Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora AND Despesa.cdDespesa = SaldoDespesa.cdDespesa "
                    ' Only third-level category 91 is summed here, which is the set left out of
                    ' the main expense query.
                    glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel3 = 91"

                    If Val(glfCdUG) <> 9999 Then
                        glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora = " & Val(glfCdUG)
                    End If

                    ' This branch takes the initial budget from the final-month row of the year,
                    ' not from month 1 as in the main expense query's UNION branch.
                    glbSQL = glbSQL & " UNION SELECT SUM(IIF(dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & " AND dtMes = " & CStr(glfDtMesFinal) & ", vlInicial,0)) As vlOrcadoInicial, "
                    glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & ",IIF(dtMes = " & CStr(glfDtMesFinal) & ", vlAtualizado,0),0)) - SUM(IIF(dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & ", vlInicial,0)) AS vlCredAdic, "
                    glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & ",IIF(dtMes = " & CStr(glfDtMesFinal) & ", vlAtualizado,0),0)) AS vlOrcadoAno, "
                    glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlEmpenhado,0),0)) As vlEmpenhadoBim, "
                    glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & ",IIF(dtMes <= " & CStr(glfDtMesFinal) & ", vlEmpenhado,0),0)) AS vlEmpenhadoAno, "
                    glbSQL = glbSQL & " sum(vlpago) As vlDespesasPagas, "
                    glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlRealizado,0),0)) As vlLiquidadoBim, "
                    glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & ",IIF(dtMes <= " & CStr(glfDtMesFinal) & ", vlRealizado,0),0)) AS vlLiquidadoAno "
                    If Val(glfDtMesFinal) = 12 Then
                        glbSQL = glbSQL & ", SUM(IIF(dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & ",IIF(dtMes <= " & CStr(glfDtMesFinal) & ", (vlEmpenhado - vlRealizado),0),0)) AS vlNaoProcessado "
                    End If

                    ' The FROM list and the entity conditions below use the same unit and
                    ' institution test. All three must agree so that QueryEntidadeLRF is declared
                    ' exactly when it is referenced.
                    If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then
                        glbSQL = glbSQL & " FROM DATAVIEW_NATUREZA_DESPESA Natureza"
                        glbSQL = glbSQL & "     ,RelLRFBalancoOrcamentario"
                        glbSQL = glbSQL & "     ,QueryEntidadeLRF"
                    Else
                        glbSQL = glbSQL & "FROM DATAVIEW_NATUREZA_DESPESA Natureza, RelLRFBalancoOrcamentario "
                    End If

                    ' The nature levels are matched to character slices of the category code:
                    ' character 1, character 2, and characters 3 to 4. Example: a code beginning
                    ' 3191 needs levels 3, 1 and 91, which also passes the level-3 = 91 check
                    ' below.
                    glbSQL = glbSQL & " WHERE dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,1) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,1,1)) "
                    glbSQL = glbSQL & "   AND dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,2) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,2,1)) "
                    glbSQL = glbSQL & "   AND dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,3) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,3,2)) "
                    glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdCategoriaEconomica > 0"
                    ' The parentheses opened here close only after the level-1 range condition.
                    ' The entity join and the level checks sit inside them, so their count must
                    ' stay balanced when conditions are added.
                    glbSQL = glbSQL & " AND ((dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,4) = 0 AND dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,5) = 0 "
                    If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then
                        glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade "
                    End If

                    glbSQL = glbSQL & " AND dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,6) = 0 AND dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,7) = 0 "
                    glbSQL = glbSQL & " AND dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,2) > 0 "
                    glbSQL = glbSQL & " AND dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,1) BETWEEN 3 AND 4)) "

                    glbSQL = glbSQL & " AND dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,3) = 91"
                    If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then
                        glbSQL = glbSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & Val(glfCdUG)
                    End If
                    glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade < 100"

                    ' The results go to snpDespesaIntra. A non-zero return ends the method before
                    ' the intra correction and the glfTemIntra check.
                    If supCreateRecordset(glbSQL, 0, _
                                        glbDatabaseMvto, _
                                        glbDatabaseMvtoODBC, TipoRecordset.ForwardOnly, glbPlataforma, snpDespesaIntra) = 0 Then

                        ' Each row from either branch is added into the intra expense totals, with
                        ' NULL read as zero.
                        Do While Not snpDespesaIntra.EOF
                            glfVlOrcadoIntraIni = glfVlOrcadoIntraIni + _
                                           IIf(IsNull(snpDespesaIntra("vlOrcadoInicial").Value), 0, _
                                           snpDespesaIntra("vlOrcadoInicial").Value)
                            glfVlCredAdicIntra = glfVlCredAdicIntra + _
                                           IIf(IsNull(snpDespesaIntra("vlCredAdic").Value), 0, _
                                           snpDespesaIntra("vlCredAdic").Value)
                            glfVlOrcadoAnoIntra = glfVlOrcadoAnoIntra + _
                                           IIf(IsNull(snpDespesaIntra("VlOrcadoAno").Value), 0, _
                                           snpDespesaIntra("VlOrcadoAno").Value)

                            glfVlEmpenhadoIntraBim = glfVlEmpenhadoIntraBim + _
                                           IIf(IsNull(snpDespesaIntra("vlEmpenhadoBim").Value), 0, _
                                           snpDespesaIntra("vlEmpenhadoBim").Value)

                            glfVlEmpenhadoIntraAno = glfVlEmpenhadoIntraAno + _
                                           IIf(IsNull(snpDespesaIntra("vlEmpenhadoAno").Value), 0, _
                                          snpDespesaIntra("vlEmpenhadoAno").Value)

                            glfVlLiquidadoIntraBim = glfVlLiquidadoIntraBim + _
                                           IIf(IsNull(snpDespesaIntra("vlLiquidadoBim").Value), 0, _
                                           snpDespesaIntra("vlLiquidadoBim").Value)
                            glfVlLiquidadoIntraAno = glfVlLiquidadoIntraAno + _
                                           IIf(IsNull(snpDespesaIntra("vlLiquidadoAno").Value), 0, _
                                           snpDespesaIntra("vlLiquidadoAno").Value)

                            glfVlDespesasPagasIntra = glfVlDespesasPagasIntra + _
                                       IIf(IsNull(snpDespesaIntra("vlDespesasPagas").Value), 0, _
                                       snpDespesaIntra("vlDespesasPagas").Value)

                            ' Unprocessed is read only in month 12, matching the SELECT branches
                            ' that create the column.
                            If Val(glfDtMesFinal) = 12 Then
                                glfVlNaoProcessadoIntra = glfVlNaoProcessadoIntra + _
                                                   IIf(IsNull(snpDespesaIntra("vlNaoProcessado").Value), 0, _
                                                   snpDespesaIntra("vlNaoProcessado").Value)
                            End If

                            snpDespesaIntra.MoveNext()
                        Loop
                    Else
                        Exit Sub
                    End If

                    'soma o valor das contas retificadoras (Calculo da despesa com o IR/SE 04/02/2011)
                    ldcVlCorrecao = funRetornaValorCorrecao(0, 0, 0, True)
                    glfVlOrcadoIntraIni = glfVlOrcadoIntraIni - ldcVlCorrecao
                    glfVlCredAdicIntra = glfVlCredAdicIntra + ldcVlCorrecao

                    snpDespesaIntra.Close()

                    ' glfTemIntra becomes True when any intra total is positive. Unprocessed
                    ' counts only when the period ends in month 12, and the paid intra total is
                    ' not part of the test. This method never sets the flag to False, so it keeps
                    ' its previous value when every total is zero or negative.
                    If glfVlPrevisaoIntraIni > 0 Or _
                        glfVlPrevisaoIntraAno > 0 Or _
                        glfVlArrecadadoIntraBim > 0 Or _
                        glfVlArrecadadoIntraAno > 0 Or _
                        glfVlOrcadoIntraIni > 0 Or _
                        glfVlCredAdicIntra > 0 Or _
                        glfVlOrcadoAnoIntra > 0 Or _
                        glfVlEmpenhadoIntraBim > 0 Or _
                        glfVlEmpenhadoIntraAno > 0 Or _
                        glfVlLiquidadoIntraBim > 0 Or _
                        glfVlLiquidadoIntraAno > 0 Or _
                        (Val(glfDtMesFinal) = 12 And glfVlNaoProcessadoIntra > 0) Then
                        glfTemIntra = True
                    End If
                End If
            End If

        End If


    End Sub
End Class
