' Builds the SQL text behind the SIOPS report options of this form, picking one query shape from a
' numeric report option. Options 0 and 4 to 9 return SELECT statements over revenue and expense
' balances. Options 1, 2, 3 and 10 first drop and recreate views whose names carry the user's
' code, and then either return a SELECT over those views or, for option 10, return the CREATE VIEW
' text itself. Options 1 and 2 call option 10 first, so the expense view exists before their
' SELECT reads it. Every branch writes the shared glbSQL variable, and the function returns
' whatever glbSQL holds at the end.
Option Compare Text

Imports GARMETIX.Financeira.Dominio

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods

Partial Public Class frmRelSIOPS
    Inherits SUControls.SUForm

#Region "Private Methods"

    ''' <summary>
    ''' Returns the SQL for report option parOpcaoRelatorio, read from the month masks, option
    ''' buttons, filter object and globals. A value outside 0 to 10 matches no Case, so the text
    ''' already in glbSQL is returned unchanged. Only options 1 and 6 read parUsaNotIn. When a view
    ''' cannot be created, control jumps past the assignment to the return value, so the caller gets
    ''' Nothing.
    ''' </summary>
    Private Function fugRetornaSQL(parOpcaoRelatorio As Short,
                          Optional parUsaNotIn As Boolean = False) As String
        ' Holds the WHERE text from objFiltro after its column names are rewritten. The text is
        ' rebuilt from scratch before each use, so no block depends on what an earlier block left
        ' in it.
        Dim filtro As String = ""

        'Montagem do comando SQL
        Select Case parOpcaoRelatorio
            ' Revenue per parent revenue nature (natureza de receita). It gives the forecast, the
            ' updated forecast and the realized amount for the chosen months, plus the next-year
            ' value taken from the temporary table.
            Case 0 'RECEITA_CORRENTE_TOTAL    
                ' The result is grouped by the parent nature code q.cdNaturezaReceita and not by
                ' the receita's own nature, so each row totals every receita underneath that
                ' parent in the hierarchy.
                glbSQL = "SELECT  q.cdNaturezaReceita,"
                ' Mov.vlPrevisao is attached only to the month-1 saldo row of each receita (see
                ' the join condition further down). This SUM therefore adds each receita's January
                ' forecast once per parent group.
                glbSQL += " SUM(Mov.vlPrevisao) AS ReceitaPrevista, "
                ' Val turns the month masks into numbers, so "03" and "06" become BETWEEN 3 AND 6,
                ' and an empty or non-numeric mask becomes 0. The updated forecast adds the seven
                ' forecast deduction columns to vlReceitaPrevista, counting only saldo months
                ' inside that range.
                glbSQL += " SUM ( CASE WHEN A.dtMesMovimento   BETWEEN  " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & " THEN ("
                glbSQL += " vlPrevDedRenuncia + "
                glbSQL += " vlPrevDedRestituicao + "
                glbSQL += " vlPrevDedDescontoConcedido + "
                glbSQL += " vlPrevDedCompensacao + "
                glbSQL += " vlPrevDedOutrasDeducoes + "
                glbSQL += " vlPrevDedFUNDEB + "
                glbSQL += " vlPrevDedRetificacao + "
                glbSQL += " vlReceitaPrevista  "
                glbSQL += "    )  ELSE 0 END ) AS PrevisaoAtualizada , "
                ' The realized amount uses the same month window. It adds the seven realized
                ' deduction columns to vlReceitaArrecadada, mirroring the forecast sum above
                ' column for column.
                glbSQL += " SUM ( CASE WHEN A.dtMesMovimento   BETWEEN  " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & " THEN ("
                glbSQL += " vlDedRenuncia + "
                glbSQL += " vlDedRestituicao + "
                glbSQL += " vlDedDescontoConcedido + "
                glbSQL += " vlDedCompensacao + "
                glbSQL += " vlDedOutrasDeducoes + "
                glbSQL += " vlDedFUNDEB + "
                glbSQL += " vlDedRetificacao + "
                glbSQL += " vlReceitaArrecadada "
                glbSQL += "    )  ELSE 0 END ) AS ReceitaRealizada ,"
                ' T.vlInicial is part of the GROUP BY, so it is reported once per group and not
                ' summed. COALESCE turns a nature with no temporary-table row into 0.
                glbSQL += " COALESCE(T.vlInicial, 0) AS ReceitaProximoExercicio"
                ' Only the first 200 characters of the description taken from the dated occurrence
                ' row are kept. The column is grouped by its full value, while the select list
                ' shows the truncated text.
                glbSQL += " ,subString(NRO.dsDetalhadaNaturezaReceita,1,200) as dsDetalhadaNaturezaReceita"
                glbSQL += " ,q.idNaturezaReceitaNivel"
                glbSQL += " FROM SaldoReceita A"
                ' Saldo and receita rows are matched on both the receita code and the managing
                ' unit (unidade gestora). The same receita code under two units therefore stays
                ' two separate receitas.
                glbSQL += " INNER JOIN Receita R ON (A.cdreceita = R.cdreceita AND A.cdUnidadeGestora = R.cdUnidadeGestora)"
                ' The hierarchy table has one row per ancestor of a nature, so one receita is
                ' repeated once per ancestor. Example: a receita whose nature has parents P1 and
                ' P2 adds its amounts to both the P1 group and the P2 group.
                glbSQL += " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita HNR " & " ON   HNR.idNaturezaReceita = r.idNaturezaReceita"
                ' Q supplies the parent's code and level. Because this is a LEFT JOIN, a hierarchy
                ' row with no matching parent nature still keeps its saldo rows, and they are
                ' grouped under a null code.
                glbSQL += " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceita Q ON (Q.idNaturezaReceita = HNR.idNaturezaReceitapai)"
                ' The temporary table named by glfNomeTabTemp must expose cdNaturezaReceita and
                ' vlInicial. It is joined by the parent nature code, the same key the result is
                ' grouped by.
                glbSQL += " LEFT JOIN " & glfNomeTabTemp & " T ON (q.cdNaturezaReceita = T.cdNaturezaReceita )"
                ' The correlated TOP 1 subquery picks the latest occurrence dated in or before
                ' glbExercicio. Example: with alterations dated in 2019 and 2023 and glbExercicio
                ' 2021, the 2019 row supplies the description. With no qualifying row, the
                ' description is null.
                glbSQL += " LEFT JOIN " & glbPrefixoPPA & "ppa..PPANaturezaReceitaOcorrencia NRO ON NRO.idNaturezaReceita = q.idNaturezaReceita"
                glbSQL += " AND NRO.dtAlteracao = (SELECT TOP 1 dtAlteracao FROM " & glbPrefixoPPA & "ppa..PPANaturezaReceitaOcorrencia"
                glbSQL += " Where idNaturezaReceita = NRO.idNaturezaReceita And Year(dtAlteracao) <= " & glbExercicio & " ORDER BY dtAlteracao DESC)         "
                ' The derived table Mov nets each receita's January forecast movements. Type 470
                ' with history 470 adds, and type 471 with history 471 subtracts. Example: 1000
                ' added and 200 removed give vlPrevisao 800.
                glbSQL += " LEFT JOIN (Select receita.cdReceita,"
                glbSQL += " SUM ( CASE WHEN Movimento.cdTipoMovimento = 470 and " &
                              " Movimento.cdHistoricoSistema = 470 " &
                              " THEN Movimento.vlMovimento " &
                              "ELSE " &
                              "case when Movimento.cdTipoMovimento = 471 and " &
                                " Movimento.cdHistoricoSistema = 471 " &
                                   " THEN Movimento.vlMovimento * - 1 " &
                                     "else 0 END " &
                               " end ) " &
                                        "AS vlPrevisao "
                glbSQL += " From receita"
                glbSQL += " inner join Movimento on movimento.cdReceita = Receita.cdReceita AnD movimento.cdUnidadeGestora = Receita.cdUnidadeGestora"
                glbSQL += " Where Movimento.cdTipoMovimento IN (470 , 471)"
                ' The WHERE lets the wider list of history codes through, but the CASE above gives
                ' every code other than 470/470 and 471/471 a value of 0. Those extra rows only
                ' widen the set of receitas that get a Mov row.
                glbSQL += " AND Movimento.cdHistoricoSistema in (470, 596, 598, 600, 606, 602, 608, 604, 471, 597, 599, 601, 607, 603, 605, 609)"
                ' Only movements dated in month 1 count, so vlPrevisao is the opening forecast no
                ' matter which month range was chosen.
                glbSQL += " AND MONTH(movimento.dtMovimento ) = 1"
                glbSQL += " group by receita.cdReceita "
                glbSQL += " ) AS Mov ON Mov.cdReceita = R.cdReceita"
                ' This condition sits inside the Mov join. It attaches Mov only to the month-1
                ' saldo row, so twelve monthly saldo rows do not add the same forecast twelve
                ' times.
                glbSQL += "  AND a.dtmesmovimento = 1 "
                ' The grouping includes the temporary value, the full description and the level,
                ' alongside the parent code. Each of these must stay in the GROUP BY because each
                ' is selected without being aggregated.
                glbSQL += " GROUP BY q.cdNaturezaReceita,"
                glbSQL += " T.vlInicial "
                glbSQL += " ,NRO.dsDetalhadaNaturezaReceita,q.idNaturezaReceitaNivel"
                ' A parent row is kept when its updated forecast is above zero, its realized
                ' amount is non-zero, or it has a next-year value. A group whose only figure is a
                ' negative updated forecast is dropped.
                glbSQL += " HAVING ("
                glbSQL += "  SUM ( CASE WHEN A.dtMesMovimento  BETWEEN  " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & " THEN ("
                glbSQL += " vlPrevDedRenuncia + "
                glbSQL += " vlPrevDedRestituicao + "
                glbSQL += " vlPrevDedDescontoConcedido + "
                glbSQL += " vlPrevDedCompensacao + "
                glbSQL += " vlPrevDedOutrasDeducoes + "
                glbSQL += " vlPrevDedFUNDEB + "
                glbSQL += " vlPrevDedRetificacao + "
                glbSQL += " vlReceitaPrevista  "
                glbSQL += "    )  ELSE 0 END ) > 0)  "
                glbSQL += " OR  (SUM ( CASE WHEN A.dtMesMovimento  BETWEEN  " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & " THEN ("
                glbSQL += " vlDedRenuncia + "
                glbSQL += " vlDedRestituicao + "
                glbSQL += " vlDedDescontoConcedido + "
                glbSQL += " vlDedCompensacao + "
                glbSQL += " vlDedOutrasDeducoes + "
                glbSQL += " vlDedFUNDEB + "
                glbSQL += " vlDedRetificacao + "
                glbSQL += " vlReceitaArrecadada "
                glbSQL += "    )  ELSE 0 END ) <> 0 )"
                ' This keeps natures that have only a next-year value in the temporary table and
                ' no movement in the chosen months.
                glbSQL += " OR (T.vlInicial <> 0 ) "
                glbSQL += " ORDER BY q.cdNaturezaReceita"
            ' Expense per program code. Budget columns come from cdTipoDespesa 0 rows and
            ' execution columns from cdTipoDespesa 1 rows of the per-user Query_Despesa view.
            ' parUsaNotIn switches between the listed program codes and all the others.
            Case 1 ' dados para orcados ou realizados nesse caso poem a mascara original (usa not in)
                ' Option 10 drops and recreates the per-user Query_Despesa view that the SELECT
                ' below reads. Its return value is ignored, and glbSQL is reassigned with = on the
                ' next line so the view text is discarded.
                fugRetornaSQL(10)
                glbSQL = "  SELECT Despesa.cdPrograma,"
                ' The initial appropriation (dotação inicial) is summed only from type-0 rows,
                ' which the option-10 view builds from the budget lines themselves.
                glbSQL += "         SUM ( CASE WHEN cdTipoDespesa=0 THEN vlOrcado ELSE 0 END ) As DotacaoInicial ,"
                ' Example: orcado 1000, suplementado 200, reducao 50, credito especial 30 and
                ' credito extraordinario 0 give an updated appropriation of 1180.
                glbSQL += "         SUM ( CASE WHEN cdTipoDespesa=0 THEN ( vlOrcado + vlSuplementado - vlReducao + vlCreditoEspecial + vlCreditoExtraord ) ELSE 0 END ) As DotacaoAtualizada ,"
                ' Commitments (empenhos) are reported net of cancellations, and only type-1 rows
                ' are read. In the option-10 view those are budget lines without secondary lines,
                ' plus the secondary lines themselves.
                glbSQL += "         SUM ( CASE WHEN cdTipoDespesa=1 THEN SaldoDespesa.vlEmpenhado - SaldoDespesa.vlAnulado ELSE 0 END ) AS DespesaEmpenhada ,"
                glbSQL += "         SUM ( CASE WHEN cdTipoDespesa=1 THEN SaldoDespesa.vlLiquidado ELSE 0 END ) AS DespesaLiquidada ,"
                glbSQL += "         SUM ( CASE WHEN cdTipoDespesa=1 THEN SaldoDespesa.vlPago ELSE 0 END) AS DespesaPaga,"
                ' The next-year value is grouped, not summed, so it appears once per program. If
                ' no temporary-table row matches, it is null.
                glbSQL += "         T.vlInicial DespesaProximoExercicio"
                ' Format6 applies the "0000" pattern to the user code, so user 7 reads
                ' Query_Despesa0007. The comma join is tied together by the WHERE equalities
                ' below.
                glbSQL += "    FROM SaldoDespesa, Query_Despesa" & Format6(glbCdUsuario, "0000") & " Despesa"
                ' Here the temporary table must carry cdSubfuncao. The program code of the expense
                ' is compared with it.
                glbSQL += "    LEFT JOIN " & glfNomeTabTemp & " T ON (Despesa.cdPrograma = T.cdSubfuncao)"
                glbSQL += "   WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa"
                glbSQL += "     AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
                ' Only saldo months inside the mask range count. Val maps a blank mask to 0.
                glbSQL += "     AND SaldoDespesa.dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text)
                glbSQL += "     AND Despesa.cdPrograma "
                ' When parUsaNotIn is True, the list below becomes an exclusion list, so the same
                ' code serves both halves of the report.
                If parUsaNotIn Then
                    glbSQL &= " NOT "
                End If
                glbSQL += " in (121, 122, 123, 124, 126, 128, 131, 301, 302, 303, 304,305, 306, 271, 272, 273, 571, 572, 573, 841, 842, 843, 844 )"
                ' The next-year value is in the GROUP BY because it is selected without
                ' aggregation.
                glbSQL += " GROUP BY Despesa.cdPrograma, T.vlInicial"
                ' A program is kept only when at least one of its figures is positive.
                glbSQL += " HAVING"
                glbSQL += "    SUM ( CASE WHEN cdTipoDespesa=0 THEN vlOrcado ELSE 0 END ) > 0"
                glbSQL += " OR SUM ( CASE WHEN cdTipoDespesa=0 THEN ( vlOrcado + vlSuplementado - vlReducao + vlCreditoEspecial + vlCreditoExtraord ) ELSE 0 END ) > 0"
                glbSQL += " OR SUM ( CASE WHEN cdTipoDespesa=1 THEN SaldoDespesa.vlEmpenhado - SaldoDespesa.vlAnulado ELSE 0 END ) > 0"
                glbSQL += " OR SUM ( CASE WHEN cdTipoDespesa=1 THEN SaldoDespesa.vlLiquidado ELSE 0 END ) > 0"
                glbSQL += " OR SUM ( CASE WHEN cdTipoDespesa=1 THEN SaldoDespesa.vlPago ELSE 0 END) > 0"
                glbSQL += " OR T.vlInicial > 0"
                ' The second half adds temporary-table rows for programs that have no saldo in the
                ' period. All their amounts are 0 and only the next-year value is filled, so
                ' planned programs still show up. UNION also removes rows repeated between the
                ' halves.
                glbSQL += " UNION "
                glbSQL += "      SELECT T.cdSubfuncao as cdPrograma,"
                glbSQL += "             0 AS DotacaoInicial,"
                glbSQL += "             0 AS DotacaoAtualizada,"
                glbSQL += "             0 AS DespesaEmpenhada,"
                glbSQL += "             0 AS DespesaLiquidada,"
                glbSQL += "             0 AS DespesaPaga,"
                glbSQL += "             T.vlInicial DespesaProximoExercicio"
                glbSQL += "       FROM  " & glfNomeTabTemp & " T"
                ' NOT EXISTS repeats the first half's join and month range for the program code of
                ' T. It keeps a T row only when no such saldo row is found.
                glbSQL += "      WHERE not Exists (select 1 from  SaldoDespesa,"
                glbSQL += "                                       Query_Despesa" & Format6(glbCdUsuario, "0000") & " Despesa"
                glbSQL += "                                Where Despesa.cdPrograma = T.cdSubFuncao"
                glbSQL += "                                  and Despesa.cdDespesa = SaldoDespesa.cdDespesa"
                glbSQL += "                                  AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
                glbSQL += "                                  AND SaldoDespesa.dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text)
                glbSQL += "                                  AND Despesa.cdPrograma "
                ' The same IN or NOT IN choice is applied inside the subquery, so both halves test
                ' the program list the same way.
                If parUsaNotIn Then
                    glbSQL &= " NOT "
                End If
                glbSQL += "                                                         IN ( 121, 122, 123, 124, 126, 128, 131, 301,"
                glbSQL += "                                                              302, 303, 304, 305, 306, 271, 272, 273,"
                glbSQL += "                                                              571, 572, 573, 841, 842, 843, 844 )"
                glbSQL += "                        )"
                glbSQL += "  GROUP  BY T.cdSubfuncao,"
                glbSQL += "            T.vlInicial"
                ' The sort is by program code across both halves of the UNION.
                glbSQL += " ORDER BY "
                glbSQL += " Despesa.cdPrograma "

            ' Expense summary by economic category (categoria econômica). It builds a per-user
            ' view of totals per eight-level category key, then reports a header row for every
            ' level at which that key is non-zero.
            Case 2   ' Created from Query_Despesa
                ' Option 10 must run first, because Query_Resumo_Despesa reads from the
                ' Query_Despesa view that option 10 recreates.
                fugRetornaSQL(10)
                'OPCAO_DESPESA_RESUMIDO
                glbSQL = "DROP VIEW Query_Resumo_Despesa" & Format6(glbCdUsuario, "0000")
                ' The DROP result is not checked, so the sequence continues even when the view
                ' does not exist yet, as on a user's first run.
                supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, SUSISTEMA, glbPlataforma)

                ' The view gives one row per full category key. It holds the budget and execution
                ' totals for the month range and the next-year value matched on all eight levels.
                glbSQL = "CREATE VIEW Query_Resumo_Despesa" & Format6(glbCdUsuario, "0000") & " AS "
                glbSQL &= "("
                glbSQL &= "  SELECT Despesa.cdCategoriaNivel1, Despesa.cdCategoriaNivel2, Despesa.cdCategoriaNivel3, Despesa.cdCategoriaNivel4,"
                glbSQL &= "         Despesa.cdCategoriaNivel5, Despesa.cdCategoriaNivel6, Despesa.cdCategoriaNivel7, Despesa.cdCategoriaNivel8,"
                glbSQL &= "         SUM ( CASE WHEN cdTipoDespesa=0 THEN vlOrcado ELSE 0 END ) As DotacaoInicial ,"
                glbSQL &= "         SUM ( CASE WHEN cdTipoDespesa=0 THEN ( vlOrcado + vlSuplementado - vlReducao + vlCreditoEspecial + vlCreditoExtraord ) ELSE 0 END ) As DotacaoAtualizada ,"
                glbSQL &= "         SUM ( CASE WHEN cdTipoDespesa=1 THEN SaldoDespesa.vlEmpenhado - SaldoDespesa.vlAnulado ELSE 0 END ) AS DespesaEmpenhada ,"
                glbSQL &= "         SUM ( CASE WHEN cdTipoDespesa=1 THEN SaldoDespesa.vlLiquidado ELSE 0 END ) AS DespesaLiquidada ,"
                glbSQL &= "         SUM ( CASE WHEN cdTipoDespesa=1 THEN SaldoDespesa.vlPago ELSE 0 END) AS DespesaPaga,"
                glbSQL &= "         T.vlInicial vlDespesaProximoExercicio"
                glbSQL &= "    FROM SaldoDespesa, Query_Despesa" & Format6(glbCdUsuario, "0000") & " Despesa"
                ' The temporary table must have all eight category columns here. A partial match
                ' leaves vlDespesaProximoExercicio null, which the final query turns into 0 with
                ' COALESCE.
                glbSQL &= "    LEFT JOIN " & glfNomeTabTemp & " T ON ("
                glbSQL &= "              T.cdCategoriaNivel1 = Despesa.cdCategoriaNivel1"
                glbSQL &= "          AND T.cdCategoriaNivel2 = Despesa.cdCategoriaNivel2"
                glbSQL &= "          AND T.cdCategoriaNivel3 = Despesa.cdCategoriaNivel3"
                glbSQL &= "          AND T.cdCategoriaNivel4 = Despesa.cdCategoriaNivel4"
                glbSQL &= "          AND T.cdCategoriaNivel5 = Despesa.cdCategoriaNivel5"
                glbSQL &= "          AND T.cdCategoriaNivel6 = Despesa.cdCategoriaNivel6"
                glbSQL &= "          AND T.cdCategoriaNivel7 = Despesa.cdCategoriaNivel7"
                glbSQL &= "          AND T.cdCategoriaNivel8 = Despesa.cdCategoriaNivel8)"
                ' The saldo rows are limited to the chosen months before they are grouped by
                ' category key.
                glbSQL &= "   WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa"
                glbSQL &= "     AND SaldoDespesa.dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text)
                glbSQL &= " GROUP BY Despesa.cdCategoriaNivel1, Despesa.cdCategoriaNivel2, Despesa.cdCategoriaNivel3, Despesa.cdCategoriaNivel4,"
                glbSQL &= "          Despesa.cdCategoriaNivel5, Despesa.cdCategoriaNivel6, Despesa.cdCategoriaNivel7, Despesa.cdCategoriaNivel8,"
                glbSQL &= "          T.vlInicial"
                ' Category keys found only in the temporary table are added with zero amounts. NOT
                ' EXISTS leaves out keys already covered by the first half.
                glbSQL &= " UNION"
                glbSQL &= "     SELECT T.cdCategoriaNivel1,"
                glbSQL &= "            T.cdCategoriaNivel2,"
                glbSQL &= "            T.cdCategoriaNivel3,"
                glbSQL &= "            T.cdCategoriaNivel4,"
                glbSQL &= "            T.cdCategoriaNivel5,"
                glbSQL &= "            T.cdCategoriaNivel6,"
                glbSQL &= "            T.cdCategoriaNivel7,"
                glbSQL &= "            T.cdCategoriaNivel8,"
                glbSQL &= "          0 AS DotacaoInicial,"
                glbSQL &= "          0 AS DotacaoAtualizada,"
                glbSQL &= "          0 AS DespesaEmpenhada,"
                glbSQL &= "          0 AS DespesaLiquidada,"
                glbSQL &= "          0 AS DespesaPaga,"
                glbSQL &= "            T.vlInicial vlDespesaProximoExercicio"
                glbSQL &= "      FROM  " & glfNomeTabTemp & " T"
                glbSQL &= "     WHERE  NOT EXISTS (SELECT 1"
                glbSQL &= "                          FROM   SaldoDespesa,"
                glbSQL &= "                                 Query_Despesa" & Format6(glbCdUsuario, "0000") & " Despesa"
                glbSQL &= "                         Where Despesa.cdDespesa = SaldoDespesa.cdDespesa"
                glbSQL &= "                           AND SaldoDespesa.dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text)
                glbSQL &= "                           AND T.cdCategoriaNivel1 = Despesa.cdCategoriaNivel1"
                glbSQL &= "                           AND T.cdCategoriaNivel2 = Despesa.cdCategoriaNivel2"
                glbSQL &= "                           AND T.cdCategoriaNivel3 = Despesa.cdCategoriaNivel3"
                glbSQL &= "                           AND T.cdCategoriaNivel4 = Despesa.cdCategoriaNivel4"
                glbSQL &= "                           AND T.cdCategoriaNivel5 = Despesa.cdCategoriaNivel5"
                glbSQL &= "                           AND T.cdCategoriaNivel6 = Despesa.cdCategoriaNivel6"
                glbSQL &= "                           AND T.cdCategoriaNivel7 = Despesa.cdCategoriaNivel7"
                glbSQL &= "                           AND T.cdCategoriaNivel8 = Despesa.cdCategoriaNivel8)"
                glbSQL &= " GROUP  BY T.cdCategoriaNivel1,"
                glbSQL &= "           T.cdCategoriaNivel2,"
                glbSQL &= "           T.cdCategoriaNivel3,"
                glbSQL &= "           T.cdCategoriaNivel4,"
                glbSQL &= "           T.cdCategoriaNivel5,"
                glbSQL &= "           T.cdCategoriaNivel6,"
                glbSQL &= "           T.cdCategoriaNivel7,"
                glbSQL &= "           T.cdCategoriaNivel8,"
                glbSQL &= "           T.vlInicial"
                glbSQL &= " )"

                ' If the view cannot be created, the function jumps past its assignment and
                ' returns Nothing.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SUSISTEMA, glbPlataforma) Then GoTo Trata_Erro

                ' Level-1 block: a category header whose levels 2 to 8 are zero collects every
                ' view row that shares its level-1 code.
                glbSQL = "SELECT Categoria.cdCategoriaNivel1, Categoria.cdCategoriaNivel2, Categoria.cdCategoriaNivel3, Categoria.cdCategoriaNivel4,"
                glbSQL &= "       Categoria.cdCategoriaNivel5, Categoria.cdCategoriaNivel6, Categoria.cdCategoriaNivel7, Categoria.cdCategoriaNivel8,"
                glbSQL &= "       Categoria.dsCatDetalhada,"
                glbSQL &= "       SUM(COALESCE(DotacaoInicial, 0)) vlDotacaoInicial,"
                glbSQL &= "       SUM(COALESCE(DotacaoAtualizada, 0)) vlDotacaoAtualizada,"
                glbSQL &= "       SUM(COALESCE(DespesaEmpenhada, 0)) vlDespesaEmpenhada,"
                glbSQL &= "       SUM(COALESCE(DespesaLiquidada, 0)) vlDespesaLiquidada,"
                glbSQL &= "       SUM(COALESCE(DespesaPaga, 0)) vlDespesaPaga,"
                glbSQL &= "       SUM(COALESCE(vlDespesaProximoExercicio, 0)) vlDespesaProximoExercicio"

                glbSQL &= "  FROM QueryCatEconomica Categoria, "
                glbSQL &= "    Query_Resumo_Despesa" & Format6(glbCdUsuario, "0000") & " Despesa"
                glbSQL &= " WHERE Categoria.cdCategoriaNivel1 = Despesa.cdCategoriaNivel1"
                ' Requiring the lower levels of the catalogue row to be zero makes the description
                ' and key those of the level-1 header, not of a deeper item.
                glbSQL &= "   AND Categoria.cdCategoriaNivel2 = 0"
                glbSQL &= "   AND Categoria.cdCategoriaNivel3 = 0"
                glbSQL &= "   AND Categoria.cdCategoriaNivel4 = 0"
                glbSQL &= "   AND Categoria.cdCategoriaNivel5 = 0"
                glbSQL &= "   AND Categoria.cdCategoriaNivel6 = 0"
                glbSQL &= "   AND Categoria.cdCategoriaNivel7 = 0"
                glbSQL &= "   AND Categoria.cdCategoriaNivel8 = 0"
                ' The text this function returns is placed inside the WHERE clause, before the
                ' GROUP BY, so it has to continue the condition list. It receives the alias it
                ' should use.
                glbSQL &= funRetornarReceitaEDespesaAtivas("Categoria")
                glbSQL &= " GROUP BY Categoria.cdCategoriaNivel1, Categoria.cdCategoriaNivel2, Categoria.cdCategoriaNivel3, Categoria.cdCategoriaNivel4,"
                glbSQL &= "          Categoria.cdCategoriaNivel5 , Categoria.cdCategoriaNivel6, Categoria.cdCategoriaNivel7, Categoria.cdCategoriaNivel8,"
                glbSQL &= "          Categoria.dsCatDetalhada"
                ' Level-2 block: a header matches a view row on levels 1 and 2, with levels 3 to 8
                ' zero.
                glbSQL &= " UNION "
                glbSQL &= "SELECT Categoria.cdCategoriaNivel1, Categoria.cdCategoriaNivel2, Categoria.cdCategoriaNivel3, Categoria.cdCategoriaNivel4,"
                glbSQL &= "       Categoria.cdCategoriaNivel5, Categoria.cdCategoriaNivel6, Categoria.cdCategoriaNivel7, Categoria.cdCategoriaNivel8,"
                glbSQL &= "       Categoria.dsCatDetalhada,"
                glbSQL &= "       SUM(COALESCE(DotacaoInicial, 0)) vlDotacaoInicial,"
                glbSQL &= "       SUM(COALESCE(DotacaoAtualizada, 0)) vlDotacaoAtualizada,"
                glbSQL &= "       SUM(COALESCE(DespesaEmpenhada, 0)) vlDespesaEmpenhada,"
                glbSQL &= "       SUM(COALESCE(DespesaLiquidada, 0)) vlDespesaLiquidada,"
                glbSQL &= "       SUM(COALESCE(DespesaPaga, 0)) vlDespesaPaga,"
                glbSQL &= "       SUM(COALESCE(vlDespesaProximoExercicio, 0)) vlDespesaProximoExercicio"
                glbSQL &= "  FROM QueryCatEconomica Categoria, "
                glbSQL &= "       Query_Resumo_Despesa" & Format6(glbCdUsuario, "0000") & " Despesa"
                glbSQL &= " WHERE Categoria.cdCategoriaNivel1 = Despesa.cdCategoriaNivel1"
                glbSQL &= "   AND Categoria.cdCategoriaNivel2 = Despesa.cdCategoriaNivel2"
                glbSQL &= "   AND Categoria.cdCategoriaNivel3 = 0"
                glbSQL &= "   AND Categoria.cdCategoriaNivel4 = 0"
                glbSQL &= "   AND Categoria.cdCategoriaNivel5 = 0"
                glbSQL &= "   AND Categoria.cdCategoriaNivel6 = 0"
                glbSQL &= "   AND Categoria.cdCategoriaNivel7 = 0"
                glbSQL &= "   AND Categoria.cdCategoriaNivel8 = 0"
                ' The non-zero test on the block's own level stops a level-1 header, whose level 2
                ' is 0, from also being matched here as if it were a level-2 item.
                glbSQL &= "   AND Categoria.cdCategoriaNivel2 <> 0"
                glbSQL &= funRetornarReceitaEDespesaAtivas("Categoria")
                glbSQL &= " GROUP BY Categoria.cdCategoriaNivel1, Categoria.cdCategoriaNivel2, Categoria.cdCategoriaNivel3, Categoria.cdCategoriaNivel4,"
                glbSQL &= "          Categoria.cdCategoriaNivel5 , Categoria.cdCategoriaNivel6, Categoria.cdCategoriaNivel7, Categoria.cdCategoriaNivel8,"
                glbSQL &= "          Categoria.dsCatDetalhada"
                ' Levels 3 to 8 repeat the pattern one level deeper each time. Each block matches
                ' one more level and zeros the rest.
                glbSQL &= " UNION "
                glbSQL &= "SELECT Categoria.cdCategoriaNivel1, Categoria.cdCategoriaNivel2, Categoria.cdCategoriaNivel3, Categoria.cdCategoriaNivel4,"
                glbSQL &= "       Categoria.cdCategoriaNivel5, Categoria.cdCategoriaNivel6, Categoria.cdCategoriaNivel7, Categoria.cdCategoriaNivel8,"
                glbSQL &= "       Categoria.dsCatDetalhada,"
                glbSQL &= "       SUM(COALESCE(DotacaoInicial, 0)) vlDotacaoInicial,"
                glbSQL &= "       SUM(COALESCE(DotacaoAtualizada, 0)) vlDotacaoAtualizada,"
                glbSQL &= "       SUM(COALESCE(DespesaEmpenhada, 0)) vlDespesaEmpenhada,"
                glbSQL &= "       SUM(COALESCE(DespesaLiquidada, 0)) vlDespesaLiquidada,"
                glbSQL &= "       SUM(COALESCE(DespesaPaga, 0)) vlDespesaPaga,"
                glbSQL &= "       SUM(COALESCE(vlDespesaProximoExercicio, 0)) vlDespesaProximoExercicio"
                glbSQL &= "  FROM QueryCatEconomica Categoria, "
                glbSQL &= "       Query_Resumo_Despesa" & Format6(glbCdUsuario, "0000") & " Despesa"
                glbSQL &= " WHERE Categoria.cdCategoriaNivel1 = Despesa.cdCategoriaNivel1"
                glbSQL &= "   AND Categoria.cdCategoriaNivel2 = Despesa.cdCategoriaNivel2"
                glbSQL &= "   AND Categoria.cdCategoriaNivel3 = Despesa.cdCategoriaNivel3"
                glbSQL &= "   AND Categoria.cdCategoriaNivel4 = 0"
                glbSQL &= "   AND Categoria.cdCategoriaNivel5 = 0"
                glbSQL &= "   AND Categoria.cdCategoriaNivel6 = 0"
                glbSQL &= "   AND Categoria.cdCategoriaNivel7 = 0"
                glbSQL &= "   AND Categoria.cdCategoriaNivel8 = 0"
                glbSQL &= "   AND Categoria.cdCategoriaNivel3 <> 0"
                glbSQL &= funRetornarReceitaEDespesaAtivas("Categoria")
                glbSQL &= " GROUP BY Categoria.cdCategoriaNivel1, Categoria.cdCategoriaNivel2, Categoria.cdCategoriaNivel3, Categoria.cdCategoriaNivel4,"
                glbSQL &= "          Categoria.cdCategoriaNivel5 , Categoria.cdCategoriaNivel6, Categoria.cdCategoriaNivel7, Categoria.cdCategoriaNivel8,"
                glbSQL &= "          Categoria.dsCatDetalhada"
                glbSQL &= " UNION "
                glbSQL &= "SELECT Categoria.cdCategoriaNivel1, Categoria.cdCategoriaNivel2, Categoria.cdCategoriaNivel3, Categoria.cdCategoriaNivel4,"
                glbSQL &= "       Categoria.cdCategoriaNivel5, Categoria.cdCategoriaNivel6, Categoria.cdCategoriaNivel7, Categoria.cdCategoriaNivel8,"
                glbSQL &= "       Categoria.dsCatDetalhada,"
                glbSQL &= "       SUM(COALESCE(DotacaoInicial, 0)) vlDotacaoInicial,"
                glbSQL &= "       SUM(COALESCE(DotacaoAtualizada, 0)) vlDotacaoAtualizada,"
                glbSQL &= "       SUM(COALESCE(DespesaEmpenhada, 0)) vlDespesaEmpenhada,"
                glbSQL &= "       SUM(COALESCE(DespesaLiquidada, 0)) vlDespesaLiquidada,"
                glbSQL &= "       SUM(COALESCE(DespesaPaga, 0)) vlDespesaPaga,"
                glbSQL &= "       SUM(COALESCE(vlDespesaProximoExercicio, 0)) vlDespesaProximoExercicio"
                glbSQL &= "  FROM QueryCatEconomica Categoria, "
                glbSQL &= "       Query_Resumo_Despesa" & Format6(glbCdUsuario, "0000") & " Despesa"
                glbSQL &= " WHERE Categoria.cdCategoriaNivel1 = Despesa.cdCategoriaNivel1"
                glbSQL &= "   AND Categoria.cdCategoriaNivel2 = Despesa.cdCategoriaNivel2"
                glbSQL &= "   AND Categoria.cdCategoriaNivel3 = Despesa.cdCategoriaNivel3"
                glbSQL &= "   AND Categoria.cdCategoriaNivel4 = Despesa.cdCategoriaNivel4"
                glbSQL &= "   AND Categoria.cdCategoriaNivel5 = 0"
                glbSQL &= "   AND Categoria.cdCategoriaNivel6 = 0"
                glbSQL &= "   AND Categoria.cdCategoriaNivel7 = 0"
                glbSQL &= "   AND Categoria.cdCategoriaNivel8 = 0"
                glbSQL &= "   AND Categoria.cdCategoriaNivel4 <> 0"
                glbSQL &= funRetornarReceitaEDespesaAtivas("Categoria")
                glbSQL &= " GROUP BY Categoria.cdCategoriaNivel1, Categoria.cdCategoriaNivel2, Categoria.cdCategoriaNivel3, Categoria.cdCategoriaNivel4,"
                glbSQL &= "          Categoria.cdCategoriaNivel5 , Categoria.cdCategoriaNivel6, Categoria.cdCategoriaNivel7, Categoria.cdCategoriaNivel8,"
                glbSQL &= "          Categoria.dsCatDetalhada"
                glbSQL &= " UNION "
                glbSQL &= "SELECT Categoria.cdCategoriaNivel1, Categoria.cdCategoriaNivel2, Categoria.cdCategoriaNivel3, Categoria.cdCategoriaNivel4,"
                glbSQL &= "       Categoria.cdCategoriaNivel5, Categoria.cdCategoriaNivel6, Categoria.cdCategoriaNivel7, Categoria.cdCategoriaNivel8,"
                glbSQL &= "       Categoria.dsCatDetalhada,"
                glbSQL &= "       SUM(COALESCE(DotacaoInicial, 0)) vlDotacaoInicial,"
                glbSQL &= "       SUM(COALESCE(DotacaoAtualizada, 0)) vlDotacaoAtualizada,"
                glbSQL &= "       SUM(COALESCE(DespesaEmpenhada, 0)) vlDespesaEmpenhada,"
                glbSQL &= "       SUM(COALESCE(DespesaLiquidada, 0)) vlDespesaLiquidada,"
                glbSQL &= "       SUM(COALESCE(DespesaPaga, 0)) vlDespesaPaga,"
                glbSQL &= "       SUM(COALESCE(vlDespesaProximoExercicio, 0)) vlDespesaProximoExercicio"
                glbSQL &= "  FROM QueryCatEconomica Categoria, "
                glbSQL &= "       Query_Resumo_Despesa" & Format6(glbCdUsuario, "0000") & " Despesa"
                glbSQL &= " WHERE Categoria.cdCategoriaNivel1 = Despesa.cdCategoriaNivel1"
                glbSQL &= "   AND Categoria.cdCategoriaNivel2 = Despesa.cdCategoriaNivel2"
                glbSQL &= "   AND Categoria.cdCategoriaNivel3 = Despesa.cdCategoriaNivel3"
                glbSQL &= "   AND Categoria.cdCategoriaNivel4 = Despesa.cdCategoriaNivel4"
                glbSQL &= "   AND Categoria.cdCategoriaNivel5 = Despesa.cdCategoriaNivel5"
                glbSQL &= "   AND Categoria.cdCategoriaNivel6 = 0"
                glbSQL &= "   AND Categoria.cdCategoriaNivel7 = 0"
                glbSQL &= "   AND Categoria.cdCategoriaNivel8 = 0"
                glbSQL &= "   AND Categoria.cdCategoriaNivel5 <> 0"
                glbSQL &= funRetornarReceitaEDespesaAtivas("Categoria")
                glbSQL &= " GROUP BY Categoria.cdCategoriaNivel1, Categoria.cdCategoriaNivel2, Categoria.cdCategoriaNivel3, Categoria.cdCategoriaNivel4,"
                glbSQL &= "          Categoria.cdCategoriaNivel5 , Categoria.cdCategoriaNivel6, Categoria.cdCategoriaNivel7, Categoria.cdCategoriaNivel8,"
                glbSQL &= "          Categoria.dsCatDetalhada"
                glbSQL &= " UNION "
                glbSQL &= "SELECT Categoria.cdCategoriaNivel1, Categoria.cdCategoriaNivel2, Categoria.cdCategoriaNivel3, Categoria.cdCategoriaNivel4,"
                glbSQL &= "       Categoria.cdCategoriaNivel5, Categoria.cdCategoriaNivel6, Categoria.cdCategoriaNivel7, Categoria.cdCategoriaNivel8,"
                glbSQL &= "       Categoria.dsCatDetalhada,"
                glbSQL &= "       SUM(COALESCE(DotacaoInicial, 0)) vlDotacaoInicial,"
                glbSQL &= "       SUM(COALESCE(DotacaoAtualizada, 0)) vlDotacaoAtualizada,"
                glbSQL &= "       SUM(COALESCE(DespesaEmpenhada, 0)) vlDespesaEmpenhada,"
                glbSQL &= "       SUM(COALESCE(DespesaLiquidada, 0)) vlDespesaLiquidada,"
                glbSQL &= "       SUM(COALESCE(DespesaPaga, 0)) vlDespesaPaga,"
                glbSQL &= "       SUM(COALESCE(vlDespesaProximoExercicio, 0)) vlDespesaProximoExercicio"
                glbSQL &= "  FROM QueryCatEconomica Categoria, "
                glbSQL &= "       Query_Resumo_Despesa" & Format6(glbCdUsuario, "0000") & " Despesa"
                glbSQL &= " WHERE Categoria.cdCategoriaNivel1 = Despesa.cdCategoriaNivel1"
                glbSQL &= "   AND Categoria.cdCategoriaNivel2 = Despesa.cdCategoriaNivel2"
                glbSQL &= "   AND Categoria.cdCategoriaNivel3 = Despesa.cdCategoriaNivel3"
                glbSQL &= "   AND Categoria.cdCategoriaNivel4 = Despesa.cdCategoriaNivel4"
                glbSQL &= "   AND Categoria.cdCategoriaNivel5 = Despesa.cdCategoriaNivel5"
                glbSQL &= "   AND Categoria.cdCategoriaNivel6 = Despesa.cdCategoriaNivel6"
                glbSQL &= "   AND Categoria.cdCategoriaNivel7 = 0"
                glbSQL &= "   AND Categoria.cdCategoriaNivel8 = 0"
                glbSQL &= "   AND Categoria.cdCategoriaNivel6 <> 0"
                glbSQL &= funRetornarReceitaEDespesaAtivas("Categoria")
                glbSQL &= " GROUP BY Categoria.cdCategoriaNivel1, Categoria.cdCategoriaNivel2, Categoria.cdCategoriaNivel3, Categoria.cdCategoriaNivel4,"
                glbSQL &= "          Categoria.cdCategoriaNivel5 , Categoria.cdCategoriaNivel6, Categoria.cdCategoriaNivel7, Categoria.cdCategoriaNivel8,"
                glbSQL &= "          Categoria.dsCatDetalhada"
                glbSQL &= " UNION "
                glbSQL &= "SELECT Categoria.cdCategoriaNivel1, Categoria.cdCategoriaNivel2, Categoria.cdCategoriaNivel3, Categoria.cdCategoriaNivel4,"
                glbSQL &= "       Categoria.cdCategoriaNivel5, Categoria.cdCategoriaNivel6, Categoria.cdCategoriaNivel7, Categoria.cdCategoriaNivel8,"
                glbSQL &= "       Categoria.dsCatDetalhada,"
                glbSQL &= "       SUM(COALESCE(DotacaoInicial, 0)) vlDotacaoInicial,"
                glbSQL &= "       SUM(COALESCE(DotacaoAtualizada, 0)) vlDotacaoAtualizada,"
                glbSQL &= "       SUM(COALESCE(DespesaEmpenhada, 0)) vlDespesaEmpenhada,"
                glbSQL &= "       SUM(COALESCE(DespesaLiquidada, 0)) vlDespesaLiquidada,"
                glbSQL &= "       SUM(COALESCE(DespesaPaga, 0)) vlDespesaPaga,"
                glbSQL &= "       SUM(COALESCE(vlDespesaProximoExercicio, 0)) vlDespesaProximoExercicio"
                glbSQL &= "  FROM QueryCatEconomica Categoria, "
                glbSQL &= "       Query_Resumo_Despesa" & Format6(glbCdUsuario, "0000") & " Despesa"
                glbSQL &= " WHERE Categoria.cdCategoriaNivel1 = Despesa.cdCategoriaNivel1"
                glbSQL &= "   AND Categoria.cdCategoriaNivel2 = Despesa.cdCategoriaNivel2"
                glbSQL &= "   AND Categoria.cdCategoriaNivel3 = Despesa.cdCategoriaNivel3"
                glbSQL &= "   AND Categoria.cdCategoriaNivel4 = Despesa.cdCategoriaNivel4"
                glbSQL &= "   AND Categoria.cdCategoriaNivel5 = Despesa.cdCategoriaNivel5"
                glbSQL &= "   AND Categoria.cdCategoriaNivel6 = Despesa.cdCategoriaNivel6"
                glbSQL &= "   AND Categoria.cdCategoriaNivel7 = Despesa.cdCategoriaNivel7"
                glbSQL &= "   AND Categoria.cdCategoriaNivel8 = 0"
                glbSQL &= "   AND Categoria.cdCategoriaNivel7 <> 0"
                glbSQL &= funRetornarReceitaEDespesaAtivas("Categoria")
                glbSQL &= " GROUP BY Categoria.cdCategoriaNivel1, Categoria.cdCategoriaNivel2, Categoria.cdCategoriaNivel3, Categoria.cdCategoriaNivel4,"
                glbSQL &= "          Categoria.cdCategoriaNivel5 , Categoria.cdCategoriaNivel6, Categoria.cdCategoriaNivel7, Categoria.cdCategoriaNivel8,"
                glbSQL &= "          Categoria.dsCatDetalhada"
                ' Example for the final blocks: a view row with key 3.3.90.30.0.0.0.0 feeds the
                ' headers at levels 1 to 4. It fails at levels 5 to 8, because each of those
                ' requires its own level to be non-zero and equal to the row's 0.
                glbSQL &= " UNION "
                glbSQL &= "SELECT Categoria.cdCategoriaNivel1, Categoria.cdCategoriaNivel2, Categoria.cdCategoriaNivel3, Categoria.cdCategoriaNivel4,"
                glbSQL &= "       Categoria.cdCategoriaNivel5, Categoria.cdCategoriaNivel6, Categoria.cdCategoriaNivel7, Categoria.cdCategoriaNivel8,"
                glbSQL &= "       Categoria.dsCatDetalhada,"
                glbSQL &= "       SUM(COALESCE(DotacaoInicial, 0)) vlDotacaoInicial,"
                glbSQL &= "       SUM(COALESCE(DotacaoAtualizada, 0)) vlDotacaoAtualizada,"
                glbSQL &= "       SUM(COALESCE(DespesaEmpenhada, 0)) vlDespesaEmpenhada,"
                glbSQL &= "       SUM(COALESCE(DespesaLiquidada, 0)) vlDespesaLiquidada,"
                glbSQL &= "       SUM(COALESCE(DespesaPaga, 0)) vlDespesaPaga,"
                glbSQL &= "       SUM(COALESCE(vlDespesaProximoExercicio, 0)) vlDespesaProximoExercicio"
                glbSQL &= "  FROM QueryCatEconomica Categoria, "
                glbSQL &= "       Query_Resumo_Despesa" & Format6(glbCdUsuario, "0000") & " Despesa"
                glbSQL &= " WHERE Categoria.cdCategoriaNivel1 = Despesa.cdCategoriaNivel1"
                glbSQL &= "   AND Categoria.cdCategoriaNivel2 = Despesa.cdCategoriaNivel2"
                glbSQL &= "   AND Categoria.cdCategoriaNivel3 = Despesa.cdCategoriaNivel3"
                glbSQL &= "   AND Categoria.cdCategoriaNivel4 = Despesa.cdCategoriaNivel4"
                glbSQL &= "   AND Categoria.cdCategoriaNivel5 = Despesa.cdCategoriaNivel5"
                glbSQL &= "   AND Categoria.cdCategoriaNivel6 = Despesa.cdCategoriaNivel6"
                glbSQL &= "   AND Categoria.cdCategoriaNivel7 = Despesa.cdCategoriaNivel7"
                glbSQL &= "   AND Categoria.cdCategoriaNivel8 = Despesa.cdCategoriaNivel8"
                glbSQL &= "   AND Categoria.cdCategoriaNivel8 <> 0"
                ' The level-8 block has no levels left to zero, so its filter is only the full key
                ' match, the non-zero test on level 8, and this extra condition.
                glbSQL &= funRetornarReceitaEDespesaAtivas("Categoria")
                glbSQL &= " GROUP BY Categoria.cdCategoriaNivel1, Categoria.cdCategoriaNivel2, Categoria.cdCategoriaNivel3, Categoria.cdCategoriaNivel4,"
                glbSQL &= "          Categoria.cdCategoriaNivel5 , Categoria.cdCategoriaNivel6, Categoria.cdCategoriaNivel7, Categoria.cdCategoriaNivel8,"
                glbSQL &= "          Categoria.dsCatDetalhada"
                ' The sort by the eight levels puts each header directly before the deeper headers
                ' under it.
                glbSQL &= " ORDER BY Categoria.cdCategoriaNivel1, Categoria.cdCategoriaNivel2, Categoria.cdCategoriaNivel3, Categoria.cdCategoriaNivel4,"
                glbSQL &= "          Categoria.cdCategoriaNivel5 , Categoria.cdCategoriaNivel6, Categoria.cdCategoriaNivel7, Categoria.cdCategoriaNivel8,"
                glbSQL &= "          Categoria.dsCatDetalhada"

            ' Health expense by economic category, with the user filter applied. It rebuilds
            ' Query_Despesa with the extra columns that the filter text needs, then adds up eight
            ' level-by-level blocks into one row per header.
            Case 3 '   dados com classifiucação econômica CRIACAO DE VEW QUERY DESPESA
                ' The DROP result is ignored, as in the other view branches. Only the CREATE below
                ' is checked.
                glbSQL = "DROP VIEW Query_Despesa" & Format6(glbCdUsuario, "0000")
                supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, SUSISTEMA, glbPlataforma)
                ' This version of the view adds function, fund source (fonte de recurso), organ
                ' (órgão), unit and department columns. The filter rewritten below refers to these
                ' columns. Type 0 rows are budget lines linked to RelLRFGastosSaude with idTipo 2.
                glbSQL = "CREATE VIEW Query_Despesa" & Format6(glbCdUsuario, "0000") & " AS "
                glbSQL &= "  SELECT "
                glbSQL &= "     0 AS cdTipoDespesa, cdCategoriaNivel1, cdCategoriaNivel2 , cdCategoriaNivel3 , cdCategoriaNivel4 , cdCategoriaNivel5 , "
                glbSQL &= "     cdCategoriaNivel6 , cdCategoriaNivel7, cdCategoriaNivel8 , cdDespesa, Despesa.cdFuncao, Despesa.cdPrograma, "
                glbSQL &= "     Despesa.cdFonteRecurso, Despesa.cdOrgao, Despesa.cdUnidade, Despesa.cdDepartamento "
                glbSQL &= "  FROM "
                glbSQL &= "     Despesa INNER JOIN RelLRFGastosSaude "
                glbSQL &= "     ON Despesa.cdDespesa = RelLRFGastosSaude.cdReduzido "
                glbSQL &= "     AND RelLRFGastosSaude.idTipo = 2    "
                glbSQL &= "  "
                glbSQL &= "  UNION"
                glbSQL &= "  "
                ' Type-1 rows come from budget lines that have no secondary line. Lines that do
                ' have secondary lines report their execution through the third SELECT instead.
                glbSQL &= "  SELECT "
                glbSQL &= "     1 AS cdTipoDespesa, cdCategoriaNivel1, cdCategoriaNivel2 , cdCategoriaNivel3 , cdCategoriaNivel4 , cdCategoriaNivel5 , "
                glbSQL &= "     cdCategoriaNivel6 , cdCategoriaNivel7, cdCategoriaNivel8 , cdDespesa, Despesa.cdFuncao, Despesa.cdPrograma, "
                glbSQL &= "     Despesa.cdFonteRecurso, Despesa.cdOrgao, Despesa.cdUnidade, Despesa.cdDepartamento "
                glbSQL &= "  FROM "
                glbSQL &= "     Despesa INNER JOIN RelLRFGastosSaude "
                glbSQL &= "     ON Despesa.cdDespesa = RelLRFGastosSaude.cdReduzido "
                glbSQL &= "  AND NOT EXISTS (SELECT 1 FROM DespesaSecundaria "
                glbSQL &= "                WHERE Despesa.cdDespesa=DespesaSecundaria.cdDespesa)"
                glbSQL &= "  AND RelLRFGastosSaude.idTipo = 2"
                glbSQL &= "  "
                glbSQL &= "  UNION "
                glbSQL &= "  "
                ' A secondary line is taken when its own code or its parent's code appears in
                ' RelLRFGastosSaude. Its secondary code is stored in the cdDespesa column of the
                ' view.
                glbSQL &= "  SELECT  "
                glbSQL &= "     1 AS cdTipoDespesa, cdCategoriaNivel1 , cdCategoriaNivel2 , cdCategoriaNivel3 , cdCategoriaNivel4 , cdCategoriaNivel5 , "
                glbSQL &= "     cdCategoriaNivel6 , cdCategoriaNivel7 , cdCategoriaNivel8 , cdDespesaSecundaria, DespesaSecundaria.cdFuncao, "
                glbSQL &= "     DespesaSecundaria.cdPrograma, DespesaSecundaria.cdFonteRecurso, DespesaSecundaria.cdOrgao, DespesaSecundaria.cdUnidade, "
                glbSQL &= "     DespesaSecundaria.cdDepartamento "
                glbSQL &= "  FROM DespesaSecundaria INNER JOIN RelLRFGastosSaude "
                glbSQL &= "     ON DespesaSecundaria.cdDespesaSecundaria = RelLRFGastosSaude.cdReduzido "
                glbSQL &= "     OR DespesaSecundaria.cdDespesa  = RelLRFGastosSaude.cdReduzido "
                glbSQL &= "  AND RelLRFGastosSaude.idTipo = 2"

                ' If the view fails, glbSQL is not returned, and the function result stays
                ' Nothing.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SUSISTEMA, glbPlataforma) Then GoTo Trata_Erro

                ' The outer query adds up the eight level blocks of the derived table. This merges
                ' the separate type-0 and type-1 rows of each header into one line.
                glbSQL = "SELECT cdCategoriaNivel1, cdCategoriaNivel2, cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5, cdCategoriaNivel6, cdCategoriaNivel7, cdCategoriaNivel8,"
                glbSQL &= "dsCatDetalhada, "
                glbSQL &= "SUM(DotacaoInicial) AS vlDotacaoInicial, SUM(DotacaoAtualizada) AS vlDotacaoAtualizada, "
                glbSQL &= "SUM(DespesaEmpenhada) AS vlDespesaEmpenhada, SUM(DespesaLiquidada) AS vlDespesaLiquidada,"
                glbSQL &= "SUM(DespesaPaga) AS vlDespesaPaga, SUM(DespesaProximoExercicio) AS vlDespesaProximoExercicio FROM ("
                ' Level-1 block: levels 2 to 8 are forced to 0, so every expense with the same
                ' level-1 code falls into one group per type and description.
                glbSQL &= "  SELECT  cdtipodespesa, "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel1, "
                glbSQL &= "     0 AS cdCategoriaNivel2,"
                glbSQL &= "     0 AS cdCategoriaNivel3,"
                glbSQL &= "     0 AS cdCategoriaNivel4,"
                glbSQL &= "     0 AS cdCategoriaNivel5,"
                glbSQL &= "     0 AS cdCategoriaNivel6,"
                glbSQL &= "     0 AS cdCategoriaNivel7,"
                glbSQL &= "     0 AS cdCategoriaNivel8,"
                glbSQL &= "     QueryCatEconomica.dsCatDetalhada, "
                ' The initial appropriation reads only month 1. Because the WHERE also limits
                ' saldo to the chosen range, January is seen only when the range starts at month
                ' 1.
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento = 1 AND cdTipoDespesa=0 THEN ( vlOrcado ) ELSE 0 END ) AS DotacaoInicial , "
                ' The updated appropriation is orcado plus suplementado, credito especial and
                ' credito extraordinario, minus reducao, for type-0 rows in the range. Example:
                ' 1000 + 200 + 30 + 0 − 50 = 1180.
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa=0 THEN ( vlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao ) ELSE 0 END ) AS DotacaoAtualizada , "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa=1 THEN ( vlEmpenhado - vlAnulado ) ELSE 0 END ) AS DespesaEmpenhada , "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa=1 THEN ( vlLiquidado ) ELSE 0 END ) AS DespesaLiquidada , "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa=1 THEN ( vlPago ) ELSE 0 END ) AS DespesaPaga,  "
                ' Each joined saldo row adds its matched T.vlInicial, and a null counts as 0.
                glbSQL &= "     SUM ( CASE WHEN NOT T.vlInicial IS NULL THEN T.vlInicial ELSE 0 END) AS DespesaProximoExercicio "
                ' An INNER JOIN keeps only view rows that have saldo rows, linked by the expense
                ' code, which the view stores for both main and secondary lines.
                glbSQL &= "  FROM SaldoDespesa INNER JOIN Query_Despesa" & Format6(glbCdUsuario, "0000")
                glbSQL &= "  ON SaldoDespesa.cdDespesa = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdDespesa"
                ' The catalogue is joined on level 1 only. The WHERE below then chooses the header
                ' row among the catalogue entries that share that code.
                glbSQL &= "  INNER JOIN QueryCatEconomica"
                glbSQL &= "  ON QueryCatEconomica.cdCategoriaNivel1 = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel1"
                ' The temporary table is joined on the same level prefix as the block.
                glbSQL &= " LEFT JOIN " & glfNomeTabTemp & " T "
                glbSQL &= "  ON Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel1 = T.cdCategoriaNivel1"

                ' The filter text is generated for the health-expense code, and its bare column
                ' names are then qualified with the per-user view name.
                filtro = objFiltro.funGeraWhere("", TpcDespesa.Codigo_Despesa_Saude)
                ' Example: with user 7, cdFuncao becomes Query_Despesa0007.cdFuncao and
                ' cdSubfuncao becomes Query_Despesa0007.cdPrograma. This lets the filter refer to
                ' the view's columns by qualified name.
                filtro = Replace(filtro, "cdFuncao", "Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdFuncao")
                filtro = Replace(filtro, "cdSubfuncao", "Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdPrograma")
                filtro = Replace(filtro, "cdFonteRecurso", "Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdFonteRecurso")
                ' This rewrites the institutional classification into an SQL expression. Example:
                ' organ 5, unit 3, department 12, without the department mask, gives
                ' '05'+'03'+'.012' = '0503.012', cut to 15 characters. A zero unit turns into two
                ' spaces.
                filtro = Replace(filtro, "ClassificacaoInstitucional", _
                           "  left(right('000' +cast(Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdOrgao   as varchar) ,2)+ " &
                            "replace(right('000' +cast(Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdUnidade  as varchar) ,2) ,'00' , '  ')  " &
                            If(glbUsaDepartamento, " +replace(right('0000' +cast(Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdDepartamento as varchar) ," & CStr(glbTamMascaraDepartamento) & ") ,'" &
                                   String6(glbTamMascaraDepartamento, "0") & "' , '" & String6(glbTamMascaraDepartamento, " ") & "') ", "") &
                            " +replace('.' + right('000' +cast(Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdDepartamento   as varchar) ,3) ,'.000' , '   ')   ,15) ")

                ' Everything appended after this starts with AND, so the generated filter is the
                ' text that opens the WHERE clause of this block.
                glbSQL &= filtro

                ' The zero tests on levels 2 to 8 of the catalogue pick the level-1 header, which
                ' supplies the description for the group.
                glbSQL &= "  AND QueryCatEconomica.cdCategoriaNivel2 = 0"
                glbSQL &= "     AND QueryCatEconomica.cdCategoriaNivel3 = 0"
                glbSQL &= "     AND QueryCatEconomica.cdCategoriaNivel4 = 0"
                glbSQL &= "     AND QueryCatEconomica.cdCategoriaNivel5 = 0"
                glbSQL &= "     AND QueryCatEconomica.cdCategoriaNivel6 = 0"
                glbSQL &= "     AND QueryCatEconomica.cdCategoriaNivel7 = 0"
                glbSQL &= "     AND QueryCatEconomica.cdCategoriaNivel8 = 0"
                ' The active-record condition is built for the catalogue alias and placed inside
                ' the WHERE before the month range.
                glbSQL &= funRetornarReceitaEDespesaAtivas("QueryCatEconomica")
                ' Saldo rows outside the chosen months are excluded here, in addition to the range
                ' tests inside each CASE.
                glbSQL &= "     AND SaldoDespesa.dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & " "
                ' Grouping by cdTipoDespesa keeps budget rows and execution rows apart inside the
                ' block. The outer query merges them again.
                glbSQL &= "  GROUP BY cdTipoDespesa, "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel1,"
                glbSQL &= "     QueryCatEconomica.dsCatDetalhada"
                ' A group survives when any amount is present. Appropriations must be positive,
                ' while execution amounts only need to be non-zero.
                glbSQL &= "  HAVING ( SUM ( CASE WHEN dtMesMovimento = 1 AND cdTipoDespesa = 0 THEN ( vlOrcado ) ELSE 0 END ) > 0 ) "
                glbSQL &= "  OR ( SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa = 0 THEN ( vlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao ) ELSE 0 END ) > 0 ) "
                glbSQL &= "  OR ( SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa = 1 THEN ( vlEmpenhado - vlAnulado ) ELSE 0 END ) <> 0 ) "
                glbSQL &= "  OR ( SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa = 1 THEN ( vlLiquidado ) ELSE 0 END ) <> 0 ) "
                glbSQL &= "  OR ( SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa = 1 THEN ( vlPago ) ELSE 0 END ) <> 0 )"

                glbSQL &= "  OR ( SUM ( CASE WHEN NOT T.vlInicial IS NULL THEN T.vlInicial ELSE 0 END) > 0 ) "
                glbSQL &= "  "
                ' UNION removes rows that are exactly the same across blocks. Each block differs
                ' in its zeroed levels, so the blocks rarely collide.
                glbSQL &= "  UNION"
                glbSQL &= "  "
                ' Level-2 block: it is the same as level 1, with level 2 kept and levels 3 to 8
                ' zeroed.
                glbSQL &= "  SELECT cdtipodespesa, "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel1, "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel2, "
                glbSQL &= "     0 AS cdCategoriaNivel3, "
                glbSQL &= "     0 AS cdCategoriaNivel4,"
                glbSQL &= "     0 AS cdCategoriaNivel5,"
                glbSQL &= "     0 AS cdCategoriaNivel6,"
                glbSQL &= "     0 AS cdCategoriaNivel7,"
                glbSQL &= "     0 AS cdCategoriaNivel8,"
                glbSQL &= "     QueryCatEconomica.dsCatDetalhada, "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento = 1 AND cdTipoDespesa=0 THEN ( vlOrcado ) ELSE 0 END ) AS DotacaoInicial , "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa=0 THEN ( vlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao ) ELSE 0 END ) AS DotacaoAtualizada , "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa=1 THEN ( vlEmpenhado - vlAnulado ) ELSE 0 END ) AS DespesaEmpenhada , "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa=1 THEN ( vlLiquidado ) ELSE 0 END ) AS DespesaLiquidada , "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa=1 THEN ( vlPago ) ELSE 0 END ) AS DespesaPaga,  "
                glbSQL &= "     SUM ( CASE WHEN NOT T.vlInicial IS NULL THEN T.vlInicial ELSE 0 END) AS DespesaProximoExercicio "
                glbSQL &= "  FROM SaldoDespesa INNER JOIN Query_Despesa" & Format6(glbCdUsuario, "0000")
                glbSQL &= "  ON SaldoDespesa.cdDespesa = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdDespesa"
                glbSQL &= "  INNER JOIN QueryCatEconomica"
                glbSQL &= "  ON QueryCatEconomica.cdCategoriaNivel1 = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel1"
                glbSQL &= "  AND QueryCatEconomica.cdCategoriaNivel2 = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel2"
                glbSQL &= " LEFT JOIN " & glfNomeTabTemp & " T "
                glbSQL &= "  ON Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel1 = T.cdCategoriaNivel1"
                glbSQL &= "  AND Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel2 = T.cdCategoriaNivel2"

                ' The filter is regenerated and rewritten for each block, because each block needs
                ' its own copy in its WHERE.
                filtro = objFiltro.funGeraWhere("", TpcDespesa.Codigo_Despesa_Saude)
                filtro = Replace(filtro, "cdFuncao", "Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdFuncao")
                filtro = Replace(filtro, "cdSubfuncao", "Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdPrograma")
                filtro = Replace(filtro, "cdFonteRecurso", "Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdFonteRecurso")
                filtro = Replace(filtro, "ClassificacaoInstitucional", _
                           "  left(right('000' +cast(Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdOrgao   as varchar) ,2)+ " &
                            "replace(right('000' +cast(Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdUnidade  as varchar) ,2) ,'00' , '  ')  " &
                            If(glbUsaDepartamento, " +replace(right('0000' +cast(Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdDepartamento as varchar) ," & CStr(glbTamMascaraDepartamento) & ") ,'" &
                            String6(glbTamMascaraDepartamento, "0") & "' , '" & String6(glbTamMascaraDepartamento, " ") & "') ", "") &
                            " +replace('.' + right('000' +cast(Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdDepartamento   as varchar) ,3) ,'.000' , '   ')   ,15) ")

                glbSQL &= filtro

                glbSQL &= "  AND QueryCatEconomica.cdCategoriaNivel3 = 0"
                glbSQL &= "     AND QueryCatEconomica.cdCategoriaNivel4 = 0"
                glbSQL &= "     AND QueryCatEconomica.cdCategoriaNivel5 = 0"
                glbSQL &= "     AND QueryCatEconomica.cdCategoriaNivel6 = 0"
                glbSQL &= "     AND QueryCatEconomica.cdCategoriaNivel7 = 0"
                glbSQL &= "     AND QueryCatEconomica.cdCategoriaNivel8 = 0"
                glbSQL &= funRetornarReceitaEDespesaAtivas("QueryCatEconomica")
                glbSQL &= "     AND SaldoDespesa.dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & " "
                glbSQL &= "  GROUP BY cdTipoDespesa, "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel1,"
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel2,"
                glbSQL &= "     QueryCatEconomica.dsCatDetalhada"
                glbSQL &= "  HAVING ( SUM ( CASE WHEN dtMesMovimento = 1 AND cdTipoDespesa = 0 THEN ( vlOrcado ) ELSE 0 END ) > 0 ) "
                glbSQL &= "  OR ( SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa = 0 THEN ( vlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao ) ELSE 0 END ) > 0 ) "
                glbSQL &= "  OR ( SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa = 1 THEN ( vlEmpenhado - vlAnulado ) ELSE 0 END ) <> 0 ) "
                glbSQL &= "  OR ( SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa = 1 THEN ( vlLiquidado ) ELSE 0 END ) <> 0 ) "
                glbSQL &= "  OR ( SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa = 1 THEN ( vlPago ) ELSE 0 END ) <> 0 )"

                glbSQL &= "  OR ( SUM ( CASE WHEN NOT T.vlInicial IS NULL THEN T.vlInicial ELSE 0 END) > 0 ) "
                glbSQL &= "  "
                glbSQL &= "  UNION"
                glbSQL &= "  "
                ' Level-3 block: the catalogue and the temporary table are matched on three
                ' levels, and levels 4 to 8 are zeroed.
                glbSQL &= "  SELECT  cdtipodespesa, "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel1, "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel2,  "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel3, "
                glbSQL &= "     0 AS cdCategoriaNivel4,"
                glbSQL &= "     0 AS cdCategoriaNivel5,"
                glbSQL &= "     0 AS cdCategoriaNivel6,"
                glbSQL &= "     0 AS cdCategoriaNivel7,"
                glbSQL &= "     0 AS cdCategoriaNivel8,"
                glbSQL &= "     QueryCatEconomica.dsCatDetalhada, "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento = 1 AND cdTipoDespesa=0 THEN ( vlOrcado ) ELSE 0 END ) AS DotacaoInicial , "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa=0 THEN ( vlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao ) ELSE 0 END ) AS DotacaoAtualizada , "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa=1 THEN ( vlEmpenhado - vlAnulado ) ELSE 0 END ) AS DespesaEmpenhada , "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa=1 THEN ( vlLiquidado ) ELSE 0 END ) AS DespesaLiquidada , "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa=1 THEN ( vlPago ) ELSE 0 END ) AS DespesaPaga,  "
                glbSQL &= "     SUM ( CASE WHEN NOT T.vlInicial IS NULL THEN T.vlInicial ELSE 0 END) AS DespesaProximoExercicio "
                glbSQL &= "  FROM SaldoDespesa INNER JOIN Query_Despesa" & Format6(glbCdUsuario, "0000")
                glbSQL &= "  ON SaldoDespesa.cdDespesa = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdDespesa"
                glbSQL &= "  INNER JOIN QueryCatEconomica"
                glbSQL &= "  ON QueryCatEconomica.cdCategoriaNivel1 = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel1"
                glbSQL &= "  AND QueryCatEconomica.cdCategoriaNivel2 = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel2"
                glbSQL &= "  AND QueryCatEconomica.cdCategoriaNivel3 = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel3"
                glbSQL &= " LEFT JOIN " & glfNomeTabTemp & " T "
                glbSQL &= "  ON Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel1 = T.cdCategoriaNivel1"
                glbSQL &= "  AND Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel2 = T.cdCategoriaNivel2"
                glbSQL &= "  AND Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel3 = T.cdCategoriaNivel3"

                filtro = objFiltro.funGeraWhere("", TpcDespesa.Codigo_Despesa_Saude)
                filtro = Replace(filtro, "cdFuncao", "Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdFuncao")
                filtro = Replace(filtro, "cdSubfuncao", "Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdPrograma")
                filtro = Replace(filtro, "cdFonteRecurso", "Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdFonteRecurso")
                filtro = Replace(filtro, "ClassificacaoInstitucional", _
                           "  left(right('000' +cast(Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdOrgao   as varchar) ,2)+ " &
                                "replace(right('000' +cast(Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdUnidade  as varchar) ,2) ,'00' , '  ')  " &
                                If(glbUsaDepartamento, " +replace(right('0000' +cast(Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdDepartamento as varchar) ," & CStr(glbTamMascaraDepartamento) & ") ,'" &
                               String6(glbTamMascaraDepartamento, "0") & "' , '" & String6(glbTamMascaraDepartamento, " ") & "') ", "") &
                               " +replace('.' + right('000' +cast(Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdDepartamento   as varchar) ,3) ,'.000' , '   ')   ,15) ")


                glbSQL &= filtro

                glbSQL &= "  AND QueryCatEconomica.cdCategoriaNivel4 = 0"
                glbSQL &= "     AND QueryCatEconomica.cdCategoriaNivel5 = 0"
                glbSQL &= "     AND QueryCatEconomica.cdCategoriaNivel6 = 0"
                glbSQL &= "     AND QueryCatEconomica.cdCategoriaNivel7 = 0"
                glbSQL &= "     AND QueryCatEconomica.cdCategoriaNivel8 = 0"
                glbSQL &= funRetornarReceitaEDespesaAtivas("QueryCatEconomica")
                glbSQL &= "     AND SaldoDespesa.dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & " "
                glbSQL &= "  GROUP BY cdTipoDespesa, "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel1,"
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel2,"
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel3,"
                glbSQL &= "     QueryCatEconomica.dsCatDetalhada"

                glbSQL &= "  HAVING ( SUM ( CASE WHEN dtMesMovimento = 1 AND cdTipoDespesa = 0 THEN ( vlOrcado ) ELSE 0 END ) > 0 ) "
                glbSQL &= "  OR ( SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa = 0 THEN ( vlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao ) ELSE 0 END ) > 0 ) "
                glbSQL &= "  OR ( SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa = 1 THEN ( vlEmpenhado - vlAnulado ) ELSE 0 END ) <> 0 ) "
                glbSQL &= "  OR ( SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa = 1 THEN ( vlLiquidado ) ELSE 0 END ) <> 0 ) "
                glbSQL &= "  OR ( SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa = 1 THEN ( vlPago ) ELSE 0 END ) <> 0 )"

                glbSQL &= "  OR ( SUM ( CASE WHEN NOT T.vlInicial IS NULL THEN T.vlInicial ELSE 0 END) > 0 ) "
                glbSQL &= "  "
                glbSQL &= "  UNION"
                glbSQL &= "  "
                ' Level-4 block: the prefix is four levels long. The grouping, join and zero tests
                ' grow by one level each.
                glbSQL &= "  SELECT cdtipodespesa, "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel1, "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel2,  "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel3, "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel4, "
                glbSQL &= "     0 AS cdCategoriaNivel5,"
                glbSQL &= "     0 AS cdCategoriaNivel6,"
                glbSQL &= "     0 AS cdCategoriaNivel7,"
                glbSQL &= "     0 AS cdCategoriaNivel8,"
                glbSQL &= "     QueryCatEconomica.dsCatDetalhada, "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento = 1 AND cdTipoDespesa=0 THEN ( vlOrcado ) ELSE 0 END ) AS DotacaoInicial , "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa=0 THEN ( vlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao ) ELSE 0 END ) AS DotacaoAtualizada , "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa=1 THEN ( vlEmpenhado - vlAnulado ) ELSE 0 END ) AS DespesaEmpenhada , "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa=1 THEN ( vlLiquidado ) ELSE 0 END ) AS DespesaLiquidada , "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa=1 THEN ( vlPago ) ELSE 0 END ) AS DespesaPaga,  "
                glbSQL &= "     SUM ( CASE WHEN NOT T.vlInicial IS NULL THEN T.vlInicial ELSE 0 END) AS DespesaProximoExercicio "
                glbSQL &= "  FROM SaldoDespesa INNER JOIN Query_Despesa" & Format6(glbCdUsuario, "0000")
                glbSQL &= "  ON SaldoDespesa.cdDespesa = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdDespesa"
                glbSQL &= "  INNER JOIN QueryCatEconomica"
                glbSQL &= "  ON QueryCatEconomica.cdCategoriaNivel1 = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel1"
                glbSQL &= "  AND QueryCatEconomica.cdCategoriaNivel2 = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel2"
                glbSQL &= "  AND QueryCatEconomica.cdCategoriaNivel3 = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel3"
                glbSQL &= "  AND QueryCatEconomica.cdCategoriaNivel4 = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel4"
                glbSQL &= " LEFT JOIN " & glfNomeTabTemp & " T "
                glbSQL &= "  ON Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel1 = T.cdCategoriaNivel1"
                glbSQL &= "  AND Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel2 = T.cdCategoriaNivel2"
                glbSQL &= "  AND Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel3 = T.cdCategoriaNivel3"
                glbSQL &= "  AND Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel4 = T.cdCategoriaNivel4"

                filtro = objFiltro.funGeraWhere("", TpcDespesa.Codigo_Despesa_Saude)
                filtro = Replace(filtro, "cdFuncao", "Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdFuncao")
                filtro = Replace(filtro, "cdSubfuncao", "Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdPrograma")
                filtro = Replace(filtro, "cdFonteRecurso", "Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdFonteRecurso")
                filtro = Replace(filtro, "ClassificacaoInstitucional", _
                           "  left(right('000' +cast(Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdOrgao   as varchar) ,2)+ " &
                            "replace(right('000' +cast(Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdUnidade  as varchar) ,2) ,'00' , '  ')  " &
                            If(glbUsaDepartamento, " +replace(right('0000' +cast(Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdDepartamento as varchar) ," & CStr(glbTamMascaraDepartamento) & ") ,'" &
                           String6(glbTamMascaraDepartamento, "0") & "' , '" & String6(glbTamMascaraDepartamento, " ") & "') ", "") &
                            " +replace('.' + right('000' +cast(Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdDepartamento   as varchar) ,3) ,'.000' , '   ')   ,15) ")

                glbSQL &= filtro

                glbSQL &= "  AND QueryCatEconomica.cdCategoriaNivel5 = 0"
                glbSQL &= "     AND QueryCatEconomica.cdCategoriaNivel6 = 0"
                glbSQL &= "     AND QueryCatEconomica.cdCategoriaNivel7 = 0"
                glbSQL &= "     AND QueryCatEconomica.cdCategoriaNivel8 = 0"
                glbSQL &= funRetornarReceitaEDespesaAtivas("QueryCatEconomica")
                glbSQL &= "     AND SaldoDespesa.dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & " "
                glbSQL &= "  GROUP BY cdTipoDespesa, "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel1,"
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel2,"
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel3,"
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel4,"
                glbSQL &= "     QueryCatEconomica.dsCatDetalhada"

                glbSQL &= "  HAVING ( SUM ( CASE WHEN dtMesMovimento = 1 AND cdTipoDespesa = 0 THEN ( vlOrcado ) ELSE 0 END ) > 0 ) "
                glbSQL &= "  OR ( SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa = 0 THEN ( vlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao ) ELSE 0 END ) > 0 ) "
                glbSQL &= "  OR ( SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa = 1 THEN ( vlEmpenhado - vlAnulado ) ELSE 0 END ) <> 0 ) "
                glbSQL &= "  OR ( SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa = 1 THEN ( vlLiquidado ) ELSE 0 END ) <> 0 ) "
                glbSQL &= "  OR ( SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa = 1 THEN ( vlPago ) ELSE 0 END ) <> 0 )"

                glbSQL &= "  OR ( SUM ( CASE WHEN NOT T.vlInicial IS NULL THEN T.vlInicial ELSE 0 END) > 0 ) "
                glbSQL &= "  "
                glbSQL &= "  UNION"
                glbSQL &= "  "
                ' Level-5 block: the same pattern, with levels 6 to 8 forced to zero.
                glbSQL &= "  SELECT cdtipodespesa, "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel1, "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel2,  "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel3, "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel4, "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel5,"
                glbSQL &= "     0 AS cdCategoriaNivel6,"
                glbSQL &= "     0 AS cdCategoriaNivel7,"
                glbSQL &= "     0 AS cdCategoriaNivel8,"
                glbSQL &= "     QueryCatEconomica.dsCatDetalhada, "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento = 1 AND cdTipoDespesa=0 THEN ( vlOrcado ) ELSE 0 END ) AS DotacaoInicial , "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa=0 THEN ( vlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao ) ELSE 0 END ) AS DotacaoAtualizada , "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa=1 THEN ( vlEmpenhado - vlAnulado ) ELSE 0 END ) AS DespesaEmpenhada , "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa=1 THEN ( vlLiquidado ) ELSE 0 END ) AS DespesaLiquidada , "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa=1 THEN ( vlPago ) ELSE 0 END ) AS DespesaPaga,  "
                glbSQL &= "     SUM ( CASE WHEN NOT T.vlInicial IS NULL THEN T.vlInicial ELSE 0 END) AS DespesaProximoExercicio "
                glbSQL &= "  FROM SaldoDespesa INNER JOIN Query_Despesa" & Format6(glbCdUsuario, "0000")
                glbSQL &= "  ON SaldoDespesa.cdDespesa = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdDespesa"
                glbSQL &= "  INNER JOIN QueryCatEconomica"
                glbSQL &= "  ON QueryCatEconomica.cdCategoriaNivel1 = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel1"
                glbSQL &= "  AND QueryCatEconomica.cdCategoriaNivel2 = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel2"
                glbSQL &= "  AND QueryCatEconomica.cdCategoriaNivel3 = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel3"
                glbSQL &= "  AND QueryCatEconomica.cdCategoriaNivel4 = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel4"
                glbSQL &= "  AND QueryCatEconomica.cdCategoriaNivel5 = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel5"
                glbSQL &= " LEFT JOIN " & glfNomeTabTemp & " T "
                glbSQL &= "  ON Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel1 = T.cdCategoriaNivel1"
                glbSQL &= "  AND Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel2 = T.cdCategoriaNivel2"
                glbSQL &= "  AND Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel3 = T.cdCategoriaNivel3"
                glbSQL &= "  AND Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel4 = T.cdCategoriaNivel4"
                glbSQL &= "  AND Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel5 = T.cdCategoriaNivel5"

                filtro = objFiltro.funGeraWhere("", TpcDespesa.Codigo_Despesa_Saude)
                filtro = Replace(filtro, "cdFuncao", "Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdFuncao")
                filtro = Replace(filtro, "cdSubfuncao", "Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdPrograma")
                filtro = Replace(filtro, "cdFonteRecurso", "Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdFonteRecurso")
                filtro = Replace(filtro, "ClassificacaoInstitucional", _
                           "  left(right('000' +cast(Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdOrgao   as varchar) ,2)+ " &
                            "replace(right('000' +cast(Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdUnidade  as varchar) ,2) ,'00' , '  ')  " &
                            If(glbUsaDepartamento, " +replace(right('0000' +cast(Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdDepartamento as varchar) ," & CStr(glbTamMascaraDepartamento) & ") ,'" &
                           String6(glbTamMascaraDepartamento, "0") & "' , '" & String6(glbTamMascaraDepartamento, " ") & "') ", "") &
                            " +replace('.' + right('000' +cast(Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdDepartamento   as varchar) ,3) ,'.000' , '   ')   ,15) ")

                glbSQL &= filtro

                glbSQL &= "  AND QueryCatEconomica.cdCategoriaNivel6 = 0"
                glbSQL &= "     AND QueryCatEconomica.cdCategoriaNivel7 = 0"
                glbSQL &= "     AND QueryCatEconomica.cdCategoriaNivel8 = 0"
                glbSQL &= funRetornarReceitaEDespesaAtivas("QueryCatEconomica")
                glbSQL &= "     AND SaldoDespesa.dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & " "
                glbSQL &= "  GROUP BY cdTipoDespesa, "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel1,"
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel2,"
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel3,"
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel4,"
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel5,"
                glbSQL &= "     QueryCatEconomica.dsCatDetalhada"

                glbSQL &= "  HAVING ( SUM ( CASE WHEN dtMesMovimento = 1 AND cdTipoDespesa = 0 THEN ( vlOrcado ) ELSE 0 END ) > 0 ) "
                glbSQL &= "  OR ( SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa = 0 THEN ( vlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao ) ELSE 0 END ) > 0 ) "
                glbSQL &= "  OR ( SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa = 1 THEN ( vlEmpenhado - vlAnulado ) ELSE 0 END ) <> 0 ) "
                glbSQL &= "  OR ( SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa = 1 THEN ( vlLiquidado ) ELSE 0 END ) <> 0 ) "
                glbSQL &= "  OR ( SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa = 1 THEN ( vlPago ) ELSE 0 END ) <> 0 )"

                glbSQL &= "  OR ( SUM ( CASE WHEN NOT T.vlInicial IS NULL THEN T.vlInicial ELSE 0 END) > 0 ) "
                glbSQL &= "  "
                glbSQL &= "  UNION"
                glbSQL &= "  "
                ' Level-6 block: the same pattern, with levels 7 and 8 forced to zero.
                glbSQL &= "  SELECT  cdtipodespesa, "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel1, "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel2,  "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel3, "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel4, "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel5,"
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel6,"
                glbSQL &= "     0 AS cdCategoriaNivel7,"
                glbSQL &= "     0 AS cdCategoriaNivel8,"
                glbSQL &= "     QueryCatEconomica.dsCatDetalhada, "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento = 1 AND cdTipoDespesa=0 THEN ( vlOrcado ) ELSE 0 END ) AS DotacaoInicial , "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa=0 THEN ( vlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao ) ELSE 0 END ) AS DotacaoAtualizada , "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa=1 THEN ( vlEmpenhado - vlAnulado ) ELSE 0 END ) AS DespesaEmpenhada , "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa=1 THEN ( vlLiquidado ) ELSE 0 END ) AS DespesaLiquidada , "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa=1 THEN ( vlPago ) ELSE 0 END ) AS DespesaPaga,  "
                glbSQL &= "     SUM ( CASE WHEN NOT T.vlInicial IS NULL THEN T.vlInicial ELSE 0 END) AS DespesaProximoExercicio "
                glbSQL &= "  FROM SaldoDespesa INNER JOIN Query_Despesa" & Format6(glbCdUsuario, "0000")
                glbSQL &= "  ON SaldoDespesa.cdDespesa = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdDespesa"
                glbSQL &= "  INNER JOIN QueryCatEconomica"
                glbSQL &= "  ON QueryCatEconomica.cdCategoriaNivel1 = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel1"
                glbSQL &= "  AND QueryCatEconomica.cdCategoriaNivel2 = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel2"
                glbSQL &= "  AND QueryCatEconomica.cdCategoriaNivel3 = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel3"
                glbSQL &= "  AND QueryCatEconomica.cdCategoriaNivel4 = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel4"
                glbSQL &= "  AND QueryCatEconomica.cdCategoriaNivel5 = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel5"
                glbSQL &= "  AND QueryCatEconomica.cdCategoriaNivel6 = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel6"
                glbSQL &= " LEFT JOIN " & glfNomeTabTemp & " T "
                glbSQL &= "  ON Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel1 = T.cdCategoriaNivel1"
                glbSQL &= "  AND Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel2 = T.cdCategoriaNivel2"
                glbSQL &= "  AND Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel3 = T.cdCategoriaNivel3"
                glbSQL &= "  AND Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel4 = T.cdCategoriaNivel4"
                glbSQL &= "  AND Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel5 = T.cdCategoriaNivel5"
                glbSQL &= "  AND Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel6 = T.cdCategoriaNivel6"

                filtro = objFiltro.funGeraWhere("", TpcDespesa.Codigo_Despesa_Saude)
                filtro = Replace(filtro, "cdFuncao", "Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdFuncao")
                filtro = Replace(filtro, "cdSubfuncao", "Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdPrograma")
                filtro = Replace(filtro, "cdFonteRecurso", "Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdFonteRecurso")
                filtro = Replace(filtro, "ClassificacaoInstitucional", _
                           "  left(right('000' +cast(Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdOrgao   as varchar) ,2)+ " &
                                "replace(right('000' +cast(Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdUnidade  as varchar) ,2) ,'00' , '  ')  " &
                                If(glbUsaDepartamento, " +replace(right('0000' +cast(Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdDepartamento as varchar) ," & CStr(glbTamMascaraDepartamento) & ") ,'" &
                           String6(glbTamMascaraDepartamento, "0") & "' , '" & String6(glbTamMascaraDepartamento, " ") & "') ", "") &
                            " +replace('.' + right('000' +cast(Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdDepartamento   as varchar) ,3) ,'.000' , '   ')   ,15) ")

                glbSQL &= filtro

                glbSQL &= "  AND QueryCatEconomica.cdCategoriaNivel7 = 0"
                glbSQL &= "     AND QueryCatEconomica.cdCategoriaNivel8 = 0"
                glbSQL &= funRetornarReceitaEDespesaAtivas("QueryCatEconomica")
                glbSQL &= "     AND SaldoDespesa.dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & " "
                glbSQL &= "  GROUP BY cdTipoDespesa, "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel1,"
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel2,"
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel3,"
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel4,"
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel5,"
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel6,"
                glbSQL &= "     QueryCatEconomica.dsCatDetalhada"

                glbSQL &= "  HAVING ( SUM ( CASE WHEN dtMesMovimento = 1 AND cdTipoDespesa = 0 THEN ( vlOrcado ) ELSE 0 END ) > 0 ) "
                glbSQL &= "  OR ( SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa = 0 THEN ( vlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao ) ELSE 0 END ) > 0 ) "
                glbSQL &= "  OR ( SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa = 1 THEN ( vlEmpenhado - vlAnulado ) ELSE 0 END ) <> 0 ) "
                glbSQL &= "  OR ( SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa = 1 THEN ( vlLiquidado ) ELSE 0 END ) <> 0 ) "
                glbSQL &= "  OR ( SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa = 1 THEN ( vlPago ) ELSE 0 END ) <> 0 )"

                glbSQL &= "  OR ( SUM ( CASE WHEN NOT T.vlInicial IS NULL THEN T.vlInicial ELSE 0 END) > 0 ) "
                glbSQL &= "  "
                glbSQL &= "  UNION"
                glbSQL &= "  "
                ' Level-7 block: only level 8 is forced to zero.
                glbSQL &= "  SELECT  cdtipodespesa, "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel1, "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel2,  "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel3, "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel4, "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel5,"
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel6,"
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel7,"
                glbSQL &= "     0 AS cdCategoriaNivel8,"
                glbSQL &= "     QueryCatEconomica.dsCatDetalhada, "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento = 1 AND cdTipoDespesa=0 THEN ( vlOrcado ) ELSE 0 END ) AS DotacaoInicial , "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa=0 THEN ( vlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao ) ELSE 0 END ) AS DotacaoAtualizada , "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa=1 THEN ( vlEmpenhado - vlAnulado ) ELSE 0 END ) AS DespesaEmpenhada , "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa=1 THEN ( vlLiquidado ) ELSE 0 END ) AS DespesaLiquidada , "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa=1 THEN ( vlPago ) ELSE 0 END ) AS DespesaPaga,  "
                glbSQL &= "     SUM ( CASE WHEN NOT T.vlInicial IS NULL THEN T.vlInicial ELSE 0 END) AS DespesaProximoExercicio "
                glbSQL &= "  FROM SaldoDespesa INNER JOIN Query_Despesa" & Format6(glbCdUsuario, "0000")
                glbSQL &= "  ON SaldoDespesa.cdDespesa = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdDespesa"
                glbSQL &= "  INNER JOIN QueryCatEconomica"
                glbSQL &= "  ON QueryCatEconomica.cdCategoriaNivel1 = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel1"
                glbSQL &= "  AND QueryCatEconomica.cdCategoriaNivel2 = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel2"
                glbSQL &= "  AND QueryCatEconomica.cdCategoriaNivel3 = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel3"
                glbSQL &= "  AND QueryCatEconomica.cdCategoriaNivel4 = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel4"
                glbSQL &= "  AND QueryCatEconomica.cdCategoriaNivel5 = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel5"
                glbSQL &= "  AND QueryCatEconomica.cdCategoriaNivel6 = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel6"
                glbSQL &= "  AND QueryCatEconomica.cdCategoriaNivel7 = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel7"
                glbSQL &= " LEFT JOIN " & glfNomeTabTemp & " T "
                glbSQL &= "  ON Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel1 = T.cdCategoriaNivel1"
                glbSQL &= "  AND Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel2 = T.cdCategoriaNivel2"
                glbSQL &= "  AND Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel3 = T.cdCategoriaNivel3"
                glbSQL &= "  AND Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel4 = T.cdCategoriaNivel4"
                glbSQL &= "  AND Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel5 = T.cdCategoriaNivel5"
                glbSQL &= "  AND Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel6 = T.cdCategoriaNivel6"
                glbSQL &= "  AND Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel7 = T.cdCategoriaNivel7"

                filtro = objFiltro.funGeraWhere("", TpcDespesa.Codigo_Despesa_Saude)
                filtro = Replace(filtro, "cdFuncao", "Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdFuncao")
                filtro = Replace(filtro, "cdSubfuncao", "Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdPrograma")
                filtro = Replace(filtro, "cdFonteRecurso", "Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdFonteRecurso")
                filtro = Replace(filtro, "ClassificacaoInstitucional", _
                           "  left(right('000' +cast(Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdOrgao   as varchar) ,2)+ " &
                                "replace(right('000' +cast(Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdUnidade  as varchar) ,2) ,'00' , '  ')  " &
                                If(glbUsaDepartamento, " +replace(right('0000' +cast(Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdDepartamento as varchar) ," & CStr(glbTamMascaraDepartamento) & ") ,'" &
                           String6(glbTamMascaraDepartamento, "0") & "' , '" & String6(glbTamMascaraDepartamento, " ") & "') ", "") &
                            " +replace('.' + right('000' +cast(Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdDepartamento   as varchar) ,3) ,'.000' , '   ')   ,15) ")

                glbSQL &= filtro

                glbSQL &= "  AND QueryCatEconomica.cdCategoriaNivel8 = 0"
                glbSQL &= funRetornarReceitaEDespesaAtivas("QueryCatEconomica")
                glbSQL &= "     AND SaldoDespesa.dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & " "
                glbSQL &= "  GROUP BY cdTipoDespesa, "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel1,"
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel2,"
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel3,"
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel4,"
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel5,"
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel6,"
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel7,"
                glbSQL &= "     QueryCatEconomica.dsCatDetalhada"

                glbSQL &= "  HAVING ( SUM ( CASE WHEN dtMesMovimento = 1 AND cdTipoDespesa = 0 THEN ( vlOrcado ) ELSE 0 END ) > 0 ) "
                glbSQL &= "  OR ( SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa = 0 THEN ( vlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao ) ELSE 0 END ) > 0 ) "
                glbSQL &= "  OR ( SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa = 1 THEN ( vlEmpenhado - vlAnulado ) ELSE 0 END ) <> 0 ) "
                glbSQL &= "  OR ( SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa = 1 THEN ( vlLiquidado ) ELSE 0 END ) <> 0 ) "
                glbSQL &= "  OR ( SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa = 1 THEN ( vlPago ) ELSE 0 END ) <> 0 )"

                glbSQL &= "  OR ( SUM ( CASE WHEN NOT T.vlInicial IS NULL THEN T.vlInicial ELSE 0 END) > 0 ) "
                glbSQL &= "  "
                glbSQL &= "  UNION"
                glbSQL &= "  "
                ' Level-8 block: the full key is kept, so every category column comes straight
                ' from the view.
                glbSQL &= "  SELECT cdtipodespesa, "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel1, "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel2,  "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel3, "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel4, "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel5,"
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel6,"
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel7,"
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel8,"
                glbSQL &= "     QueryCatEconomica.dsCatDetalhada, "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento = 1 AND cdTipoDespesa=0 THEN ( vlOrcado ) ELSE 0 END ) AS DotacaoInicial , "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa=0 THEN ( vlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao ) ELSE 0 END ) AS DotacaoAtualizada , "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa=1 THEN ( vlEmpenhado - vlAnulado ) ELSE 0 END ) AS DespesaEmpenhada , "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa=1 THEN ( vlLiquidado ) ELSE 0 END ) AS DespesaLiquidada , "
                glbSQL &= "     SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa=1 THEN ( vlPago ) ELSE 0 END ) AS DespesaPaga,  "
                glbSQL &= "     SUM ( CASE WHEN NOT T.vlInicial IS NULL THEN T.vlInicial ELSE 0 END) AS DespesaProximoExercicio "
                glbSQL &= "  FROM SaldoDespesa INNER JOIN Query_Despesa" & Format6(glbCdUsuario, "0000")
                glbSQL &= "  ON SaldoDespesa.cdDespesa = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdDespesa"
                glbSQL &= "  INNER JOIN QueryCatEconomica"
                glbSQL &= "  ON QueryCatEconomica.cdCategoriaNivel1 = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel1"
                glbSQL &= "  AND QueryCatEconomica.cdCategoriaNivel2 = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel2"
                glbSQL &= "  AND QueryCatEconomica.cdCategoriaNivel3 = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel3"
                glbSQL &= "  AND QueryCatEconomica.cdCategoriaNivel4 = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel4"
                glbSQL &= "  AND QueryCatEconomica.cdCategoriaNivel5 = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel5"
                glbSQL &= "  AND QueryCatEconomica.cdCategoriaNivel6 = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel6"
                glbSQL &= "  AND QueryCatEconomica.cdCategoriaNivel7 = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel7"
                glbSQL &= "  AND QueryCatEconomica.cdCategoriaNivel8 = Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel8"
                glbSQL &= " LEFT JOIN " & glfNomeTabTemp & " T "
                glbSQL &= "  ON Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel1 = T.cdCategoriaNivel1"
                glbSQL &= "  AND Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel2 = T.cdCategoriaNivel2"
                glbSQL &= "  AND Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel3 = T.cdCategoriaNivel3"
                glbSQL &= "  AND Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel4 = T.cdCategoriaNivel4"
                glbSQL &= "  AND Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel5 = T.cdCategoriaNivel5"
                glbSQL &= "  AND Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel6 = T.cdCategoriaNivel6"
                glbSQL &= "  AND Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel7 = T.cdCategoriaNivel7"
                glbSQL &= "  AND Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel8 = T.cdCategoriaNivel8"

                filtro = objFiltro.funGeraWhere("", TpcDespesa.Codigo_Despesa_Saude)
                filtro = Replace(filtro, "cdFuncao", "Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdFuncao")
                filtro = Replace(filtro, "cdSubfuncao", "Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdPrograma")
                filtro = Replace(filtro, "cdFonteRecurso", "Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdFonteRecurso")
                filtro = Replace(filtro, "ClassificacaoInstitucional", _
                           "  left(right('000' +cast(Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdOrgao   as varchar) ,2)+ " &
                                "replace(right('000' +cast(Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdUnidade  as varchar) ,2) ,'00' , '  ')  " &
                                If(glbUsaDepartamento, " +replace(right('0000' +cast(Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdDepartamento as varchar) ," & CStr(glbTamMascaraDepartamento) & ") ,'" &
                           String6(glbTamMascaraDepartamento, "0") & "' , '" & String6(glbTamMascaraDepartamento, " ") & "') ", "") &
                            " +replace('.' + right('000' +cast(Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdDepartamento   as varchar) ,3) ,'.000' , '   ')   ,15) ")

                glbSQL &= filtro

                ' No catalogue level is tested against zero here, because the full eight-level
                ' match already pins down one catalogue row.
                glbSQL &= funRetornarReceitaEDespesaAtivas("QueryCatEconomica")
                glbSQL &= "  AND SaldoDespesa.dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & " "
                glbSQL &= "  GROUP BY cdTipoDespesa, "
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel1,"
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel2,"
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel3,"
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel4,"
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel5,"
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel6,"
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel7,"
                glbSQL &= "     Query_Despesa" & Format6(glbCdUsuario, "0000") & ".cdCategoriaNivel8,"
                glbSQL &= "     QueryCatEconomica.dsCatDetalhada"
                glbSQL &= "     "
                glbSQL &= "  HAVING ( SUM ( CASE WHEN dtMesMovimento = 1 AND cdTipoDespesa = 0 THEN ( vlOrcado ) ELSE 0 END ) > 0 ) "
                glbSQL &= "  OR ( SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa = 0 THEN ( vlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao ) ELSE 0 END ) > 0 ) "
                glbSQL &= "  OR ( SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa = 1 THEN ( vlEmpenhado - vlAnulado ) ELSE 0 END ) <> 0 ) "
                glbSQL &= "  OR ( SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa = 1 THEN ( vlLiquidado ) ELSE 0 END ) <> 0 ) "
                glbSQL &= "  OR ( SUM ( CASE WHEN dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & "  AND cdTipoDespesa = 1 THEN ( vlPago ) ELSE 0 END ) <> 0 )"

                glbSQL &= "  OR ( SUM ( CASE WHEN NOT T.vlInicial IS NULL THEN T.vlInicial ELSE 0 END) > 0 ) "
                ' The derived table is aliased T. The temporary-table aliases inside the blocks
                ' belong to their own scopes, so the outer names resolve to the derived columns.
                glbSQL &= ") T"
                ' The outer grouping omits cdTipoDespesa. This merges each header's budget and
                ' execution rows into one line with every amount filled.
                glbSQL &= "  GROUP BY cdCategoriaNivel1, cdCategoriaNivel2, cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5, cdCategoriaNivel6, cdCategoriaNivel7, cdCategoriaNivel8, dsCatDetalhada "
                ' The sort by all eight levels puts each header right above the deeper headers
                ' beneath it.
                glbSQL &= "  ORDER BY "
                glbSQL &= "     cdCategoriaNivel1, "
                glbSQL &= "     cdCategoriaNivel2, "
                glbSQL &= "     cdCategoriaNivel3, "
                glbSQL &= "     cdCategoriaNivel4, "
                glbSQL &= "     cdCategoriaNivel5,"
                glbSQL &= "     cdCategoriaNivel6, "
                glbSQL &= "     cdCategoriaNivel7, "
                glbSQL &= "     cdCategoriaNivel8"
            ' FUNDEB adjustment per receita and its own nature. The level columns are constant
            ' zeros, so the rows share the level columns the category-based options fill.
            Case 4 ' dados para receita de ajuste Fundeb
                glbSQL = "SELECT  R.cdReceita, "
                glbSQL &= " 0 As Nivel1, 0 As Nivel2,"
                glbSQL &= " 0 As Nivel3, 0 As Nivel4,"
                glbSQL &= " 0 As Nivel5, 0 As Nivel6,"
                glbSQL &= " 0 As Nivel7, 0 as Nivel8,"
                glbSQL &= " NR.cdNaturezaReceita,"
                ' The January FUNDEB forecast is grouped, not summed, and a receita with no such
                ' movement reports 0.
                glbSQL &= " CASE WHEN NOT Mov.vlPrevisao is NULL THEN Mov.vlPrevisao ELSE 0 END AS FundebReceitaPrevista , "
                ' The updated FUNDEB forecast and the realized FUNDEB amount each read a single
                ' deduction column within the month range.
                glbSQL &= " SUM ( CASE WHEN A.dtMesMovimento  BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & " THEN ("
                glbSQL &= "    vlPrevDedFUNDEB)  ELSE 0 END ) AS FundebPrevisaoAtualizada , "
                glbSQL &= " SUM ( CASE WHEN A.dtMesMovimento  BETWEEN  " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & " THEN ("
                glbSQL &= "    vlDedFUNDEB)  ELSE 0 END ) AS FundebReceitaRealizada , "
                glbSQL &= "  CASE WHEN NOT T.vlInicial IS NULL THEN T.vlInicial ELSE 0 END"
                glbSQL &= "  AS FundebReceitaProximoExercicio "
                glbSQL &= " ,subString(NRO.dsDetalhadaNaturezaReceita,1,200) as dsDetalhadaNaturezaReceita"
                glbSQL &= " FROM SaldoReceita A"
                glbSQL &= " INNER JOIN Receita R ON (A.cdreceita = R.cdreceita AND A.cdUnidadeGestora = R.cdUnidadeGestora)"
                ' The nature is joined directly and not through the hierarchy, so each receita is
                ' reported under its own nature code.
                glbSQL &= " INNER JOIN " & glbPrefixoPPA & "ppa..PPANaturezaReceita NR"
                glbSQL &= "         ON NR.idNaturezaReceita = r.idNaturezaReceita"
                ' The description comes from the latest occurrence of the receita's own nature
                ' dated in or before glbExercicio.
                glbSQL &= " LEFT JOIN  " & glbPrefixoPPA & "ppa..PPANaturezaReceitaOcorrencia NRO ON NRO.idNaturezaReceita = r.idNaturezaReceita"
                glbSQL &= " AND NRO.dtAlteracao = (SELECT TOP 1 dtAlteracao FROM  " & glbPrefixoPPA & "ppa..PPANaturezaReceitaOcorrencia"
                glbSQL &= " Where idNaturezaReceita = NRO.idNaturezaReceita And Year ( dtAlteracao ) <= " & glbExercicio & " ORDER BY dtAlteracao DESC)"
                ' Mov nets January FUNDEB movements: type 470 with history 606 adds, and type 471
                ' with history 607 subtracts. Example: 600 added and 100 removed give 500.
                glbSQL &= " LEFT JOIN ( Select receita.cdReceita ,"
                glbSQL &= " SUM ( CASE WHEN Movimento.cdTipoMovimento = 470 and " &
                          " Movimento.cdHistoricoSistema = 606 " &
                          " THEN Movimento.vlMovimento " &
                          "ELSE " &
                          "case when Movimento.cdTipoMovimento = 471 and " &
                            " Movimento.cdHistoricoSistema = 607 " &
                               " THEN Movimento.vlMovimento * - 1 " &
                                 "else 0 " &
                              "END  end ) AS vlPrevisao"
                glbSQL &= " From receita"
                glbSQL &= "   inner join Movimento on movimento.cdReceita = Receita.cdReceita AnD movimento.cdUnidadeGestora = Receita.cdUnidadeGestora"
                glbSQL &= "   Where Movimento.cdTipoMovimento IN ( 470 , 471 )"
                glbSQL &= "    AND Movimento.cdHistoricoSistema in ( 606 , 607 )"
                ' Unlike the first option, Mov is joined to every saldo row of the receita. Its
                ' value is grouped rather than summed, so it is not multiplied.
                glbSQL &= "     AND MONTH ( movimento.dtMovimento ) = 1 group by receita.cdReceita ) AS Mov ON Mov.cdReceita = R.cdReceita"
                glbSQL &= " LEFT JOIN " & glfNomeTabTemp & " T ON (NR.cdNaturezaReceita = T.cdNaturezaReceita)"
                ' This row-level filter runs before grouping. Saldo months whose FUNDEB fields are
                ' both zero are dropped, unless the receita has a non-zero next-year value.
                glbSQL &= " WHERE vlPrevDedFUNDEB <> 0 or  vlDedFUNDEB <> 0 or T.vlInicial <> 0 "
                ' The receita and the nature come first in the GROUP BY. The other columns are
                ' there because they are selected without aggregation.
                glbSQL &= " GROUP BY NR.cdNaturezaReceita, R.cdReceita, Mov.vlPrevisao , T.vlInicial "
                glbSQL &= " ,NRO.dsDetalhadaNaturezaReceita"
                glbSQL &= " ORDER BY NR.cdNaturezaReceita, R.cdReceita"

            ' Other revenue deductions, reduced to one row of totals over all receitas. It reads
            ' the January forecast, the updated forecast and the collected amount from three
            ' movement subqueries.
            Case 5 ' Dedução da receita para constituição do fundeb    OLD 3
                ' The outer query adds the per-receita values, and COALESCE turns receitas without
                ' matching movements into 0.
                glbSQL = "   select SUM(COALESCE(OutrasDeducoesPrevistas,0)) as OutrasDeducoesPrevistas, "
                ' The updated value reported is the in-range update plus the January forecast.
                ' Example: a forecast of 500 and an update of 120 report 620.
                glbSQL &= " SUM(COALESCE(OutrasDeducoesPrevisaoAtualizada, 0)+COALESCE(OutrasDeducoesPrevistas, 0)) OutrasDeducoesPrevisaoAtualizada ,"
                glbSQL &= " SUM(COALESCE(OutrasDeducoesRealizada,0)) as OutrasDeducoesRealizada , "
                glbSQL &= " SUM(COALESCE(OutrasDeducoesReceitaProximoExercicio, 0)) As OutrasDeducoesReceitaProximoExercicio "
                glbSQL &= " FROM ( "
                ' The inner query gives one row per receita, grouped together with its three
                ' movement values and its temporary-table value.
                glbSQL &= " SELECT Mov.vlPrevisao AS OutrasDeducoesPrevistas , "
                glbSQL &= " Mov1.vlPrevisaoAtualizada  AS OutrasDeducoesPrevisaoAtualizada , "
                glbSQL &= " Mov2.vlArrecadado AS OutrasDeducoesRealizada, "
                glbSQL &= " SUM ( CASE WHEN NOT "
                glbSQL &= " T.vlInicial IS NULL THEN T.vlInicial ELSE 0 END"
                glbSQL &= "  ) AS OutrasDeducoesReceitaProximoExercicio "
                glbSQL &= " FROM SaldoReceita A"
                glbSQL &= " INNER JOIN Receita R ON (A.cdreceita = R.cdreceita AND A.cdUnidadeGestora = R.cdUnidadeGestora)"
                glbSQL &= " INNER JOIN " & glbPrefixoPPA & "ppa..PPANaturezaReceita NR    on NR.idNaturezaReceita = r.idNaturezaReceita"
                ' Mov adds type 470 movements with the listed history codes and subtracts type 471
                ' ones, all from month 1.
                glbSQL &= "  left JOIN ( Select receita.cdReceita ,SUM ( Case when (movimento.cdTipoMovimento = 470 And movimento.cdHistoricoSistema in (596, 598, 600, 602, 608, 604)) THEN Movimento.vlMovimento Else Case when (movimento.cdTipoMovimento = 471 And movimento.cdHistoricoSistema in (597, 599, 601, 603, 609, 605))  THEN Movimento.vlMovimento * - 1 else 0 end end ) AS vlPrevisao From receita inner join Movimento on movimento.cdReceita = Receita.cdReceita AnD movimento.cdUnidadeGestora = Receita.cdUnidadeGestora Where Movimento.cdTipoMovimento IN ( 470 , 471 ) AND Movimento.cdHistoricoSistema in ( 596 , 598 , 600 , 602 , 608 , 604 , 597 , 599 , 601 , 603 , 605 , 609 ) AND MONTH ( movimento.dtMovimento ) = 1 group by receita.cdReceita ) AS Mov ON Mov.cdReceita = R.cdReceita "
                ' Mov1 uses the same netting with other history codes, but over the chosen month
                ' range.
                glbSQL &= " left JOIN ( Select receita.cdReceita , SUM ( Case when (movimento.cdTipoMovimento = 470 And movimento.cdHistoricoSistema in (760, 762, 764, 768, 770, 772)) THEN Movimento.vlMovimento Else Case when (movimento.cdTipoMovimento = 471 And movimento.cdHistoricoSistema in (761, 763, 765, 769, 771, 773)) THEN Movimento.vlMovimento * - 1 else 0 end end ) AS vlPrevisaoAtualizada From receita inner join Movimento on movimento.cdReceita = Receita.cdReceita AnD movimento.cdUnidadeGestora = Receita.cdUnidadeGestora Where Movimento.cdTipoMovimento IN ( 470 , 471 ) AND Movimento.cdHistoricoSistema in ( 760 , 762 , 764 , 768 , 770 , 772 , 761 , 763 , 765 , 769 , 771 , 773 ) AND MONTH ( movimento.dtMovimento ) BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & " group by receita.cdReceita ) AS Mov1 ON Mov1.cdReceita = R.cdReceita"
                ' Mov2 nets collection movements, type 474 against type 475, with their own
                ' history codes, over the chosen month range.
                glbSQL &= " left JOIN ( Select receita.cdReceita , SUM ( Case when ( movimento.cdTipoMovimento = 474 And movimento.cdHistoricoSistema in (582, 584, 586, 588, 590, 594)) THEN Movimento.vlMovimento Else Case when ( movimento.cdTipoMovimento = 475 And movimento.cdHistoricoSistema in (583, 585, 587, 589, 591, 595)) THEN Movimento.vlMovimento * - 1 else 0 end end ) AS vlArrecadado From receita inner join Movimento on movimento.cdReceita = Receita.cdReceita AnD movimento.cdUnidadeGestora = Receita.cdUnidadeGestora Where Movimento.cdTipoMovimento IN ( 474 , 475 ) AND Movimento.cdHistoricoSistema in ( 582 , 584 , 586 , 588 , 594 , 590 , 583 , 585 , 587 , 589 , 595 , 591 ) AND MONTH ( movimento.dtMovimento ) BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & " group by receita.cdReceita ) AS Mov2 ON Mov2.cdReceita = R.cdReceita"
                glbSQL &= " LEFT JOIN " & glfNomeTabTemp & " T ON (NR.cdNaturezaReceita = T.cdNaturezaReceita )"
                ' Grouping by A.cdReceita gives one row per receita code. The joined values are
                ' grouped, not summed.
                glbSQL &= " group by A.cdReceita , Mov.vlPrevisao  , Mov1.vlPrevisaoAtualizada  , Mov2.vlArrecadado  , T.vlInicial"
                glbSQL &= " ) as TESTE"

            ' Builds the initial appropriation values. The selected button of
            ' optReceitasDespesasMunicipais decides the shape. When none of the three buttons is
            ' selected, glbSQL keeps its earlier text, and that text is returned.
            Case 6
                ' Option button 1 gives values per program code, restricted to health expenses
                ' with idTipo 2, for either the listed programs or all the others.
                If CType(optReceitasDespesasMunicipais(1), VBLibrary.VB6OptionButton).Value = True Then
                    glbSQL = "SELECT   "
                    glbSQL &= " D.cdPrograma as cdSubFuncao,"
                    ' vlInicial is the January vlOrcado, whatever month range is chosen.
                    glbSQL &= " SUM ( CASE WHEN A.dtMesMovimento = 1 THEN ("
                    glbSQL &= " vlOrcado "
                    glbSQL &= "    )  ELSE 0 END ) AS vlInicial "
                    glbSQL &= " FROM SaldoDespesa A"
                    glbSQL &= " LEFT JOIN Despesa D ON (A.cdDespesa = D.cdDespesa AND A.cdUnidadeGestora = D.cdUnidadeGestora)"
                    ' The WHERE equalities on D discard the null-extended rows that the RIGHT JOIN
                    ' would add. Only saldo rows matched to a budget line and a health entry
                    ' remain.
                    glbSQL &= " RIGHT JOIN RelLRFGastosSaude B ON (A.cdDespesa = B.cdReduzido And B.idTipo = 2)"
                    glbSQL &= " WHERE D.cdDespesa = A.cdDespesa"
                    glbSQL &= " AND D.cdUnidadeGestora = A.cdUnidadeGestora"
                    ' parUsaNotIn turns the program list into an exclusion list, as in option 1.
                    glbSQL &= " AND D.cdPrograma "
                    If parUsaNotIn Then
                        glbSQL &= "  not "
                    End If
                    glbSQL &= "  in (121, 122, 123, 124, 126, 128, 131, 301, 302, 303, 304,305, 306, 271, 272, 273, 571, 572, 573, 841, 842, 843, 844 )"
                    glbSQL &= " GROUP BY D.cdPrograma "
                    ' Programs whose January appropriation is not positive are dropped.
                    glbSQL &= " HAVING (SUM ( CASE WHEN A.dtMesMovimento = 1 THEN ("
                    glbSQL &= " vlOrcado "
                    glbSQL &= "    )  ELSE 0 END )  > 0) "
                    glbSQL &= " ORDER BY "
                    glbSQL &= " D.cdPrograma "

                ElseIf CType(optReceitasDespesasMunicipais(2), VBLibrary.VB6OptionButton).Value = True Then
                    ' Option button 2 gives values per eight-level category key, again only for
                    ' health expenses with idTipo 2.
                    glbSQL = "SELECT   "
                    glbSQL &= " cdCategoriaNivel1 As Nivel1, cdCategoriaNivel2 As Nivel2,"
                    glbSQL &= " cdCategoriaNivel3 As Nivel3, cdCategoriaNivel4 As Nivel4,"
                    glbSQL &= " cdCategoriaNivel5 As Nivel5, cdCategoriaNivel6 As Nivel6,"
                    glbSQL &= " cdCategoriaNivel7 As Nivel7, cdCategoriaNivel8 as Nivel8,"

                    glbSQL &= " SUM ( CASE WHEN A.dtMesMovimento = 1 THEN ("
                    glbSQL &= " vlOrcado "
                    glbSQL &= "    )  ELSE 0 END ) AS vlInicial "
                    glbSQL &= " FROM SaldoDespesa A"

                    glbSQL &= " INNER JOIN Despesa D ON (A.cdDespesa = D.cdDespesa AND A.cdUnidadeGestora = D.cdUnidadeGestora)"

                    ' Health entries with no saldo row come out with a zero sum, because the CASE
                    ' gives 0 for a null month, so the HAVING drops them.
                    glbSQL &= " RIGHT JOIN RelLRFGastosSaude B ON (A.cdDespesa = B.cdReduzido And B.idTipo = 2)"
                    glbSQL &= " GROUP BY D.cdCategoriaNivel1, D.cdCategoriaNivel2, D.cdCategoriaNivel3,"
                    glbSQL &= " D.cdCategoriaNivel4, D.cdCategoriaNivel5, D.cdCategoriaNivel6,"
                    glbSQL &= " D.cdCategoriaNivel7, D.cdCategoriaNivel8  "
                    glbSQL &= " HAVING (SUM ( CASE WHEN A.dtMesMovimento = 1 THEN ("
                    glbSQL &= " vlOrcado "
                    glbSQL &= "    )  ELSE 0 END )  > 0) "
                    glbSQL &= " ORDER BY "
                    glbSQL &= " cdCategoriaNivel1, cdCategoriaNivel2, cdCategoriaNivel3,"
                    glbSQL &= " cdCategoriaNivel4, cdCategoriaNivel5, cdCategoriaNivel6, cdCategoriaNivel7,"
                    glbSQL &= " cdCategoriaNivel8"
                ElseIf CType(optReceitasDespesasMunicipais(3), VBLibrary.VB6OptionButton).Value = True Then

                    ' Option button 3 gives values per category for expenses that do not appear in
                    ' RelLRFGastosSaude at all, narrowed by the user filter.
                    glbSQL = "SELECT   "
                    glbSQL &= " cdCategoriaNivel1 As Nivel1, cdCategoriaNivel2 As Nivel2,"
                    glbSQL &= " cdCategoriaNivel3 As Nivel3, cdCategoriaNivel4 As Nivel4,"
                    glbSQL &= " cdCategoriaNivel5 As Nivel5, cdCategoriaNivel6 As Nivel6,"
                    glbSQL &= " cdCategoriaNivel7 As Nivel7, cdCategoriaNivel8 as Nivel8,"
                    glbSQL &= " SUM ( CASE WHEN A.dtMesMovimento = 1 THEN ("
                    glbSQL &= " vlOrcado "
                    glbSQL &= "    )  ELSE 0 END ) AS vlInicial "
                    glbSQL &= " FROM SaldoDespesa A"

                    glbSQL &= " LEFT JOIN Despesa D ON (A.cdDespesa = D.cdDespesa AND A.cdUnidadeGestora = D.cdUnidadeGestora)"

                    ' The filter's bare column names are qualified with alias D. cdSubfuncao is
                    ' mapped to the program code.
                    filtro = objFiltro.funGeraWhere("", TpcDespesa.Codigo_Despesa_Saude)
                    filtro = Replace(filtro, "cdFuncao", "D.cdFuncao")
                    filtro = Replace(filtro, "cdSubfuncao", "D.cdPrograma")
                    filtro = Replace(filtro, "cdFonteRecurso", "D.cdFonteRecurso")
                    ' The same institutional-code expression as option 3, written against D.
                    ' Example: organ 12 and unit 0 give '12' followed by two spaces.
                    filtro = Replace(filtro, "ClassificacaoInstitucional",
                               "  left(right('000' +cast(D.cdOrgao   as varchar) ,2)+ " &
                                "replace(right('000' +cast(D.cdUnidade  as varchar) ,2) , '00' , '  ')  " &
                                If(glbUsaDepartamento, " +replace(right('0000' +cast(D.cdDepartamento as varchar) ," & CStr(glbTamMascaraDepartamento) & ") ,'" &
                                    String6(glbTamMascaraDepartamento, "0") & "' , '" & String6(glbTamMascaraDepartamento, " ") & "') ", "") &
                                " +replace('.' + right('000' +cast(D.cdDepartamento   as varchar) ,3) ,'.000' , '   ')   ,15) ")

                    ' The next line starts with AND, so the generated filter is what opens the
                    ' WHERE clause.
                    glbSQL &= filtro

                    ' These equalities discard the null-extended rows of the LEFT JOIN.
                    glbSQL = glbSQL & " AND D.cdDespesa = A.cdDespesa"
                    glbSQL = glbSQL & " AND D.cdUnidadeGestora = A.cdUnidadeGestora"
                    ' Any expense listed in RelLRFGastosSaude, of any type, is excluded.
                    glbSQL = glbSQL & " AND A.cdDespesa not in (SELECT CDREDUZIDO FROM RelLRFGastosSaude) "
                    glbSQL = glbSQL & " GROUP BY D.cdCategoriaNivel1, D.cdCategoriaNivel2, D.cdCategoriaNivel3,"
                    glbSQL = glbSQL & " D.cdCategoriaNivel4, D.cdCategoriaNivel5, D.cdCategoriaNivel6,"
                    glbSQL = glbSQL & " D.cdCategoriaNivel7, D.cdCategoriaNivel8  "
                    glbSQL = glbSQL & " HAVING (SUM ( CASE WHEN A.dtMesMovimento = 1 THEN ("
                    glbSQL = glbSQL & " vlOrcado "
                    glbSQL = glbSQL & "    )  ELSE 0 END )  > 0) "
                    glbSQL = glbSQL & " ORDER BY "
                    glbSQL = glbSQL & " cdCategoriaNivel1, cdCategoriaNivel2, cdCategoriaNivel3,"
                    glbSQL = glbSQL & " cdCategoriaNivel4, cdCategoriaNivel5, cdCategoriaNivel6, cdCategoriaNivel7,"
                    glbSQL = glbSQL & " cdCategoriaNivel8"

                End If

            ' A single total of the January other-deduction forecasts: type 470 movements with the
            ' listed history codes add, and type 471 ones subtract. Example: 300 added and 50
            ' removed give 250.
            Case 7 ' consulta a ser usada no ponto de tratamento do filtro 1
                glbSQL = "SELECT SUM (CASE WHEN cdTipoMovimento = 470 AND cdHistoricoSistema IN (596, 598, 600, 602, 604, 608) THEN vlMovimento ELSE"
                glbSQL &= " CASE WHEN cdTipoMovimento = 471 And cdHistoricoSistema IN (597, 599, 601, 603, 605, 609) THEN vlMovimento * - 1 ELSE 0 END END) AS OutrasDeducoesPrevistas"
                ' The conditions sit in the ON clause of a right join, so they decide whether a
                ' Receita row attaches. The CASE decides which movements count.
                glbSQL &= " FROM Receita RIGHT JOIN QuerySaldoReceita"
                glbSQL &= " ON QuerySaldoReceita.cdReceita = Receita.cdReceita"
                glbSQL &= " AND QuerySaldoReceita.cdUnidadeGestora = Receita.cdUnidadeGestora"
                glbSQL &= " AND cdTipoMovimento IN (470, 471)"
                glbSQL &= " AND cdHistoricoSistema IN (596, 598, 600, 602, 604, 608, 597, 599, 601, 603, 605, 609)"
                glbSQL &= " AND MONTH (dtMovimento) = 1"
            ' January FUNDEB forecast per nature and receita, read from QuerySaldoReceita. The
            ' level columns are zeros so the row shape matches the category options.
            Case 8
                glbSQL = "              SELECT 0 As Nivel1, 0 As Nivel2, 0 As Nivel3,"
                glbSQL &= "            0 As Nivel4, 0 As Nivel5, 0 As Nivel6,"
                glbSQL &= "            0 As Nivel7, 0 as Nivel8, R.cdReceita, NR.cdnaturezareceita,"
                ' History 606 on type 470 adds and history 607 on type 471 subtracts.
                glbSQL &= "            SUM ( CASE WHEN cdTipoMovimento = 470 and cdHistoricoSistema = 606 THEN vlMovimento"
                glbSQL &= "                  ELSE case when cdTipoMovimento = 471 and cdHistoricoSistema = 607 THEN vlMovimento * - 1 else 0 END end ) AS FundebReceitaPrevista"
                glbSQL &= "       FROM QuerySaldoReceita A"
                glbSQL &= " INNER JOIN Receita R"
                glbSQL &= "         ON A.cdReceita = R.cdReceita And A.cdUnidadeGestora = R.cdUnidadeGestora "
                glbSQL &= " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceita NR"
                glbSQL &= "         ON  NR.idNaturezaReceita = R.idNaturezaReceita"
                glbSQL &= "      WHERE cdTipoMovimento IN (470, 471)"
                glbSQL &= "        AND cdHistoricoSistema IN (606, 607)"
                glbSQL &= "        AND MONTH (dtMovimento) = 1"
                glbSQL &= "   GROUP BY NR.cdnaturezareceita, R.cdReceita"
                glbSQL &= "   ORDER BY NR.cdnaturezareceita, R.cdReceita"
            ' Initial revenue value per parent nature. January 470/470 movements add and 471/471
            ' movements subtract.
            Case 9
                glbSQL = "              SELECT 0 As Nivel1, 0 As Nivel2, 0 As Nivel3,"
                glbSQL &= "            0 As Nivel4, 0 As Nivel5, 0 As Nivel6,"
                glbSQL &= "            0 As Nivel7, 0 as Nivel8, nr.cdnaturezareceita,"
                glbSQL &= "            SUM ( CASE WHEN cdTipoMovimento = 470"
                glbSQL &= "                            AND cdHistoricoSistema = 470 THEN vlMovimento ELSE case when cdTipoMovimento = 471"
                glbSQL &= "                            AND cdHistoricoSistema = 471 THEN vlMovimento * - 1 else 0 END end ) AS vlInicial"
                glbSQL &= "       FROM Receita R "
                ' The LEFT JOIN keeps receitas that have no matching movement. Their CASE sees
                ' nulls and adds 0, so their parent nature still appears with vlInicial 0.
                glbSQL &= "  LEFT JOIN QuerySaldoReceita"
                glbSQL &= "         ON QuerySaldoReceita.cdReceita = R.cdReceita"
                glbSQL &= "        AND QuerySaldoReceita.cdUnidadeGestora = R.cdUnidadeGestora"
                glbSQL &= "        AND cdTipoMovimento IN (470 , 471)"
                glbSQL &= "        AND cdHistoricoSistema in (470 , 596, 598, 600, 606, 602, 608, 604, 471, 597, 599, 601, 607, 603, 605, 609)"
                glbSQL &= "        AND MONTH(dtMovimento) = 1"
                ' Through the hierarchy, each receita counts toward every ancestor nature,
                ' matching the grouping of the first option.
                glbSQL &= " INNER JOIN " & glbPrefixoPPA & "ppa..PPAHierarquiaNaturezaReceita HNR"
                glbSQL &= "         ON  HNR.idNaturezaReceita = R.idNaturezaReceita"
                glbSQL &= " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceita NR"
                glbSQL &= "         ON  NR.idNaturezaReceita = HNR.idNaturezaReceitapai"
                glbSQL &= "   GROUP BY nr.cdnaturezareceita"
                glbSQL &= "   ORDER BY nr.cdnaturezareceita"
            ' Recreates the per-user health-expense view that options 1 and 2 read. The function
            ' then returns the CREATE VIEW text.
            Case 10 'dados para constituição filtro relatório padrão
                glbSQL = "DROP VIEW Query_Despesa" & Format6(glbCdUsuario, "0000")
                ' The DROP result is ignored, so a missing view does not stop the rebuild.
                supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, SUSISTEMA, glbPlataforma)
                ' This version of the view carries the program code, the managing unit and
                ' idNivel, which option 1 joins and groups on.
                glbSQL = "CREATE VIEW Query_Despesa" & Format6(glbCdUsuario, "0000") & " AS "
                glbSQL &= "("
                ' Type-0 rows are the budget lines linked to health entries with idTipo 2. They
                ' feed the appropriation columns.
                glbSQL &= "  SELECT "
                glbSQL &= "     0 AS cdTipoDespesa, cdCategoriaNivel1, cdCategoriaNivel2 , cdCategoriaNivel3 , cdCategoriaNivel4 , cdCategoriaNivel5 , "
                glbSQL &= "     cdCategoriaNivel6 , cdCategoriaNivel7, cdCategoriaNivel8 , cdDespesa, Despesa.cdPrograma, cdUnidadeGestora, idNivel  "
                glbSQL &= "  FROM "
                glbSQL &= "     Despesa INNER JOIN RelLRFGastosSaude "
                glbSQL &= "     ON Despesa.cdDespesa = RelLRFGastosSaude.cdReduzido "
                glbSQL &= "     WHERE RelLRFGastosSaude.idTipo = 2    "
                glbSQL &= "  "
                glbSQL &= "  UNION"
                glbSQL &= "  "
                ' Type-1 rows are budget lines without secondary lines. A line with secondary
                ' lines reports its execution through them instead, so it is not counted twice.
                glbSQL &= "  SELECT "
                glbSQL &= "     1 AS cdTipoDespesa, cdCategoriaNivel1, cdCategoriaNivel2 , cdCategoriaNivel3 , cdCategoriaNivel4 , cdCategoriaNivel5 , "
                glbSQL &= "     cdCategoriaNivel6 , cdCategoriaNivel7, cdCategoriaNivel8 , cdDespesa, Despesa.cdPrograma, cdUnidadeGestora, idNivel  "
                glbSQL &= "  FROM "
                glbSQL &= "     Despesa INNER JOIN RelLRFGastosSaude "
                glbSQL &= "     ON Despesa.cdDespesa = RelLRFGastosSaude.cdReduzido "
                glbSQL &= "  WHERE NOT EXISTS (SELECT 1 FROM DespesaSecundaria "
                glbSQL &= "                WHERE Despesa.cdDespesa=DespesaSecundaria.cdDespesa)"
                glbSQL &= "  AND RelLRFGastosSaude.idTipo = 2"
                glbSQL &= "  "
                glbSQL &= "  UNION "
                glbSQL &= "  "
                ' A secondary line is linked by its own code or by its parent's code, and its
                ' secondary code is exposed as cdDespesa.
                glbSQL &= "  SELECT  "
                glbSQL &= "     1 AS cdTipoDespesa, cdCategoriaNivel1 , cdCategoriaNivel2 , cdCategoriaNivel3 , cdCategoriaNivel4 , cdCategoriaNivel5 , "
                glbSQL &= "     cdCategoriaNivel6 , cdCategoriaNivel7 , cdCategoriaNivel8 , cdDespesaSecundaria, DespesaSecundaria.cdPrograma, cdUnidadeGestora, idNivel"
                glbSQL &= "  FROM DespesaSecundaria INNER JOIN RelLRFGastosSaude "
                glbSQL &= "     ON DespesaSecundaria.cdDespesaSecundaria = RelLRFGastosSaude.cdReduzido "
                glbSQL &= "     OR DespesaSecundaria.cdDespesa  = RelLRFGastosSaude.cdReduzido "
                glbSQL &= "  WHERE RelLRFGastosSaude.idTipo = 2"

                ' The closing parenthesis matches the one opened right after AS.
                glbSQL &= ")"

                ' If creation fails, the jump skips the return assignment. The callers in options
                ' 1 and 2 ignore the result either way.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SUSISTEMA, glbPlataforma) Then GoTo Trata_Erro

        End Select

        ' Each successful branch, including option 10 with its CREATE VIEW text, returns the final
        ' contents of glbSQL.
        fugRetornaSQL = glbSQL
' Reached either after the assignment above or by a jump from a failed CREATE VIEW. In the second
' case, the result was never assigned and is Nothing.
Trata_Erro:
    End Function


#End Region


End Class
