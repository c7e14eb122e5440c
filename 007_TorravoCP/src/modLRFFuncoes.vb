' Computes restos a pagar balances of commitments from years before the exercise, and builds a
' health-expense SQL statement, in both cases by concatenating SQL text for the movement database.
' sugCalculaRestosAPagarProcessados runs three queries in a fixed order on one recordset variable.
' The first gives a prior-year total, the second sets per-period balances from commitment values
' and movements, and the third adds sub-commitment balances onto those same ByRef outputs, so the
' second must run before the third. All three queries share one unit filter built from
' funRetornaUGsRPPS, parUsaRPPS and parCdUG. fugMontaSQLDespesasComSaude only returns text; it
' unions expense balances with consortium accounts and sums them per two-level nature category.
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSUSQL
Public Module modLRFFuncoes

    ''' <summary>
    ''' Fills four ByRef totals; parPeriodo decides which cut-offs land in
    ''' parAte1oQuadrim..parAte3oQuadrim. If a query fails, or parPeriodo matches none of the three
    ''' handled values, the affected outputs keep whatever the caller passed in. parMesFinal is
    ''' concatenated straight into the SQL and is expected to be a month from 1 to 12.
    ''' </summary>
    Public Sub sugCalculaRestosAPagarProcessados(ByVal parCdUG As Short, ByVal parExercicio As Short, ByVal parMesInicial As Short, ByVal parMesFinal As Short, _
                                         ByVal parUsaRPPS As Boolean, ByVal parPeriodo As enuLRFPeriodoRestos, _
                                         ByRef parAte1oQuadrim As Decimal, ByRef parAte2oQuadrim As Decimal, ByRef parAte3oQuadrim As Decimal, _
                                         ByRef parRestosAnoAnterior As Decimal)

        Dim mySQL As String = ""
        Dim myRs As DAORecordset = Nothing
        ' Starts as "0" so that the IN / NOT IN lists below are never empty when funRetornaUGsRPPS
        ' returns nothing; the unit filter then tests this value with InInt(0, ...).
        Dim myUGsRPPS As String = "0"

        ' funRetornaUGsRPPS is called a second time to take the value, so both calls are expected
        ' to return the same list.
        If VB6Methods.Len6(funRetornaUGsRPPS()) > 0 Then
            myUGsRPPS = funRetornaUGsRPPS()
        End If

        'RESTOS A PAGAR DE EXERCÍCOS ANTERIORES
        mySQL = "SELECT COALESCE(SUM(COALESCE(vlLiquidacaoExercicio,0)),0) vlRestosAnoAnterior"
        ' Prior-year balance: each older commitment is joined to its net liquidated minus net paid
        ' amount from the restos view, counting only movements dated before the exercise year;
        ' unmatched commitments contribute 0 through the COALESCE.
        mySQL = mySQL & " FROM Empenho inner join UnidadeGestora on (unidadegestora.cdunidadegestora = empenho.cdunidadegestora)"
        mySQL = mySQL & " LEFT JOIN"
        mySQL = mySQL & " (SELECT RNP.cdUnidadeGestora, RNP.dtAnoEmissao, RNP.nrEmpenho,"
        mySQL = mySQL & "         COALESCE(SUM(vlliquidadomenosestorno - vlpagomenosestorno),0) as vlliquidacaoexercicio"
        mySQL = mySQL & "    FROM DATAVIEW_SALDO_EMPENHO_RESTOS RNP"
        ' Only movements whose year is below parExercicio are counted, so the total is the balance
        ' carried into the start of the exercise.
        mySQL = mySQL & "   WHERE YEAR(RNP.dtMovimento) < " & parExercicio
        mySQL = mySQL & "     AND RNP.idempenho = 1"
        mySQL = mySQL & "   GROUP BY RNP.cdUnidadeGestora, RNP.dtAnoEmissao, RNP.nrEmpenho) LiquidacaoExercicio "
        mySQL = mySQL & " ON (Empenho.cdUnidadeGestora = LiquidacaoExercicio.cdUnidadeGestora AND "
        mySQL = mySQL & "     Empenho.dtAnoEmissao = LiquidacaoExercicio.dtAnoEmissao AND "
        mySQL = mySQL & "     Empenho.nrEmpenho = LiquidacaoExercicio.nrEmpenho )"
        mySQL = mySQL & " WHERE Empenho.dtAnoEmissao < " & parExercicio
        ' The cdtipoempenho < 4 restriction is repeated in the second query, so both totals cover
        ' the same kinds of commitment.
        mySQL = mySQL & "   AND cdtipoempenho < 4"
        ' Unit filter precedence, repeated identically in all three queries: if InInt(0, list) is
        ' false and parUsaRPPS is set, only the RPPS units count; otherwise a single unit parCdUG,
        ' unless it is 9999, which means no single-unit filter; with 9999 and parUsaRPPS off, the
        ' RPPS units are excluded instead. Example: parUsaRPPS False, parCdUG 9999 and list "5,7"
        ' give NOT IN (5,7).
        If Not InInt(0, myUGsRPPS) And parUsaRPPS Then
            mySQL = mySQL & " AND UnidadeGestora.cdUnidadeGestora IN (" & myUGsRPPS & ") "
        Else
            If parCdUG <> 9999 Then
                mySQL = mySQL & " AND UnidadeGestora.cdUnidadeGestora = " & Val(parCdUG)
            Else
                If Not InInt(0, myUGsRPPS) And Not parUsaRPPS Then
                    mySQL = mySQL & " AND UnidadeGestora.cdUnidadeGestora NOT IN (" & myUGsRPPS & ") "
                End If
            End If
        End If


        ' The comparison with 0 is taken as success; only then does the method go on to the period
        ' queries, so a failed first query leaves all four outputs untouched.
        If (Not supCreateRecordset(mySQL, 0, _
                              glbDatabaseMvto, glbDatabaseMvtoODBC, _
                              TipoRecordset.Snapshot, glbPlataforma, _
                              myRs)) = 0 Then
            If Not myRs.EOF Then
                ' The aggregate with COALESCE always returns one row, so EOF guards only against
                ' an empty result from the data layer.
                parRestosAnoAnterior = myRs("vlRestosAnoAnterior").Value
            End If

            'EXERCÍCIO FINANCEIRO
            'EMPENHO
            mySQL = "SELECT    COALESCE(SUM(vlliquidado - COALESCE(vlLiquidacao1oQuadrim,0) - COALESCE(vlPagamento1oQuadrim,0)),0) vlRestos1oQuadrim, "
            ' Each column is vlliquidado minus liquidations dated after the cut-off minus payments
            ' dated up to it. Example for the 1st quadrimester: vlliquidado 1000, net liquidation
            ' after April 200, paid up to April 300, giving 1000 - 200 - 300 = 500 still unpaid at
            ' the end of April.
            mySQL = mySQL & " COALESCE(SUM(vlliquidado - COALESCE(vlLiquidacao2oQuadrim,0) - COALESCE(vlPagamento2oQuadrim,0)),0) vlRestos2oQuadrim, "
            mySQL = mySQL & " COALESCE(SUM(vlliquidado - COALESCE(vlPagamento3oQuadrim,0)),0) vlRestos3oQuadrim, "
            mySQL = mySQL & " COALESCE(SUM(vlliquidado - COALESCE(vlLiquidacao1oSemestre,0) - COALESCE(vlPagamento1oSemestre,0)),0) vlRestos1oSemestre, "
            mySQL = mySQL & " COALESCE(SUM(vlliquidado - COALESCE(vlPagamento3oQuadrim,0)),0) vlRestos2oSemestre, "
            ' Same formula with the cut-off at parMesFinal, used only in the up-to-final-month
            ' mode.
            mySQL = mySQL & " COALESCE(SUM(vlliquidado - COALESCE(vlLiquidacaoAtePeriodo,0) - COALESCE(vlPagamentoAtePeriodo,0)),0) vlRestosAtePeriodo "
            mySQL = mySQL & " FROM Empenho, UnidadeGestora, "
            ' ValoresEmpenho is the base of both left joins, so commitments without any matching
            ' movement still count with their full vlliquidado.
            mySQL = mySQL & "      ValoresEmpenho LEFT JOIN"
            mySQL = mySQL & " (SELECT Movimento.cdUnidadeGestora, Movimento.dtAnoEmissao, Movimento.nrEmpenho,"
            ' Within a commitment, movement types 440, 442 and 443 add and types 441 and 444
            ' subtract; each column keeps only months after its cut-off (4, 8, 6 or parMesFinal),
            ' while vlLiquidacao3oQuadrim has no month condition.
            mySQL = mySQL & "         SUM(IIF(cdtipomovimento in (440,442,443) AND MONTH(dtMovimento) > 4 , vlmovimento, 0) - "
            mySQL = mySQL & "             IIF(cdtipomovimento in (441,444) AND MONTH(dtMovimento) > 4 , vlmovimento, 0)) vlLiquidacao1oQuadrim, "
            mySQL = mySQL & "         SUM(IIF(cdtipomovimento in (440,442,443) AND MONTH(dtMovimento) > 8 , vlmovimento, 0) - "
            mySQL = mySQL & "             IIF(cdtipomovimento in (441,444) AND MONTH(dtMovimento) > 8  , vlmovimento, 0)) vlLiquidacao2oQuadrim, "
            mySQL = mySQL & "         SUM(IIF(cdtipomovimento in (440,442,443) AND MONTH(dtMovimento) > 6 , vlmovimento, 0) - "
            mySQL = mySQL & "             IIF(cdtipomovimento in (441,444) AND MONTH(dtMovimento) > 6 , vlmovimento, 0)) vlLiquidacao1oSemestre, "
            ' parMesFinal is spliced in as text, so a value of 12 makes this column 0, since no
            ' month exceeds 12.
            mySQL = mySQL & "         SUM(IIF(cdtipomovimento in (440,442,443) AND MONTH(dtMovimento) > " & parMesFinal & ", vlmovimento, 0) - "
            mySQL = mySQL & "             IIF(cdtipomovimento in (441,444) AND MONTH(dtMovimento) > " & parMesFinal & " , vlmovimento, 0)) vlLiquidacaoAtePeriodo, "
            mySQL = mySQL & "         SUM(IIF(cdtipomovimento in (440,442,443) , vlmovimento, 0) - "
            mySQL = mySQL & "             IIF(cdtipomovimento in (441,444), vlmovimento, 0)) vlLiquidacao3oQuadrim"
            mySQL = mySQL & "    FROM Movimento"
            mySQL = mySQL & "   WHERE Movimento.dtAnoEmissao < " & parExercicio
            mySQL = mySQL & "     AND Movimento.cdTipoMovimento in (440,441,442,443,444)"
            mySQL = mySQL & "     AND Movimento.idempenho = 1"
            mySQL = mySQL & "   GROUP BY Movimento.cdUnidadeGestora, Movimento.dtAnoEmissao, Movimento.nrEmpenho) LiquidacaoExercicio "
            mySQL = mySQL & " ON (Valoresempenho.cdUnidadeGestora = LiquidacaoExercicio.cdUnidadeGestora AND "
            mySQL = mySQL & "     ValoresEmpenho.dtAnoEmissao = LiquidacaoExercicio.dtAnoEmissao AND "
            mySQL = mySQL & "     ValoresEmpenho.nrEmpenho = LiquidacaoExercicio.nrEmpenho )"
            mySQL = mySQL & " LEFT JOIN "
            mySQL = mySQL & " (SELECT Movimento.cdUnidadeGestora, Movimento.dtAnoEmissao, Movimento.nrEmpenho,"
            ' Payment net = types 453 (history not 513) and 472 (history 455) minus types 454
            ' (history not 512) and 473 (history 456). AND binds tighter than OR, so each history
            ' condition stays attached to its own type.
            mySQL = mySQL & "         SUM(IIF((cdtipomovimento = 453 and cdHistoricoSistema <> 513 OR (cdTipoMovimento = 472 AND cdHistoricoSistema = 455)) AND MONTH(dtMovimento) <= 4 , vlmovimento, 0) - "
            mySQL = mySQL & "             IIF((cdtipomovimento = 454 and cdHistoricoSistema <> 512 OR (cdTipoMovimento = 473 AND cdHistoricoSistema = 456)) AND MONTH(dtMovimento) <= 4 , vlmovimento, 0)) vlPagamento1oQuadrim, "
            mySQL = mySQL & "         SUM(IIF((cdtipomovimento = 453 and cdHistoricoSistema <> 513 OR (cdTipoMovimento = 472 AND cdHistoricoSistema = 455)) AND MONTH(dtMovimento) <= 8 , vlmovimento, 0) - "
            mySQL = mySQL & "             IIF((cdtipomovimento = 454 and cdHistoricoSistema <> 512 OR (cdTipoMovimento = 473 AND cdHistoricoSistema = 456)) AND MONTH(dtMovimento) <= 8, vlmovimento, 0)) vlPagamento2oQuadrim, "
            mySQL = mySQL & "         SUM(IIF((cdtipomovimento = 453 and cdHistoricoSistema <> 513 OR (cdTipoMovimento = 472 AND cdHistoricoSistema = 455)) AND MONTH(dtMovimento) <= 6 , vlmovimento, 0) - "
            mySQL = mySQL & "             IIF((cdtipomovimento = 454 and cdHistoricoSistema <> 512 OR (cdTipoMovimento = 473 AND cdHistoricoSistema = 456)) AND MONTH(dtMovimento) <= 6, vlmovimento, 0)) vlPagamento1oSemestre, "
            mySQL = mySQL & "         SUM(IIF((cdtipomovimento = 453 and cdHistoricoSistema <> 513 OR (cdTipoMovimento = 472 AND cdHistoricoSistema = 455)) AND MONTH(dtMovimento) <= " & parMesFinal & ", vlmovimento, 0) - "
            mySQL = mySQL & "             IIF((cdtipomovimento = 454 and cdHistoricoSistema <> 512 OR (cdTipoMovimento = 473 AND cdHistoricoSistema = 456)) AND MONTH(dtMovimento) <= " & parMesFinal & ", vlmovimento, 0)) vlPagamentoAtePeriodo, "
            mySQL = mySQL & "         SUM(IIF((cdtipomovimento = 453 and cdHistoricoSistema <> 513 OR (cdTipoMovimento = 472 AND cdHistoricoSistema = 455)), vlmovimento, 0) - "
            mySQL = mySQL & "             IIF((cdtipomovimento = 454 and cdHistoricoSistema <> 512 OR (cdTipoMovimento = 473 AND cdHistoricoSistema = 456)), vlmovimento, 0)) vlPagamento3oQuadrim"
            mySQL = mySQL & "    FROM Movimento"
            mySQL = mySQL & "   WHERE Movimento.dtAnoEmissao < " & parExercicio
            mySQL = mySQL & "     AND Movimento.cdTipoMovimento in (453,454,472,473)"
            ' This WHERE already drops payments after parMesFinal, so vlPagamento3oQuadrim and the
            ' other cut-offs beyond parMesFinal count payments only up to that month.
            mySQL = mySQL & "     AND MONTH(Movimento.dtMovimento) <= " & Val(parMesFinal)
            mySQL = mySQL & "     AND Movimento.idempenho = 1"
            mySQL = mySQL & "   GROUP BY Movimento.cdUnidadeGestora, Movimento.dtAnoEmissao, Movimento.nrEmpenho) PagamentoExercicio "
            mySQL = mySQL & " ON (Valoresempenho.cdUnidadeGestora = PagamentoExercicio.cdUnidadeGestora AND "
            mySQL = mySQL & "     ValoresEmpenho.dtAnoEmissao = PagamentoExercicio.dtAnoEmissao AND "
            mySQL = mySQL & "     ValoresEmpenho.nrEmpenho = PagamentoExercicio.nrEmpenho )"
            mySQL = mySQL & " WHERE Empenho.dtAnoEmissao < " & parExercicio
            mySQL = mySQL & "   AND ValoresEmpenho.cdUnidadeGestora = Empenho.cdUnidadeGestora"
            mySQL = mySQL & "   AND ValoresEmpenho.dtAnoEmissao = Empenho.dtAnoEmissao"
            mySQL = mySQL & "   AND ValoresEmpenho.nrEmpenho = Empenho.nrEmpenho"
            ' Restricts ValoresEmpenho to the sequence-0 row of each commitment, so each
            ' commitment is counted once; sub-commitment values come from the third query.
            mySQL = mySQL & "   AND ValoresEmpenho.nrSequenciaSubempenho = 0"
            mySQL = mySQL & "   AND cdtipoempenho < 4"
            mySQL = mySQL & "   AND UnidadeGestora.cdUnidadeGestora = Empenho.cdUnidadeGestora"
            If Not InInt(0, myUGsRPPS) And parUsaRPPS Then
                mySQL = mySQL & " AND UnidadeGestora.cdUnidadeGestora IN (" & myUGsRPPS & ") "
            Else
                If parCdUG <> 9999 Then
                    mySQL = mySQL & " AND UnidadeGestora.cdUnidadeGestora = " & Val(parCdUG)
                Else
                    If Not InInt(0, myUGsRPPS) And Not parUsaRPPS Then
                        mySQL = mySQL & " AND UnidadeGestora.cdUnidadeGestora NOT IN (" & myUGsRPPS & ") "
                    End If
                End If
            End If

            ' This query reuses myRs, replacing the first result.
            If (Not supCreateRecordset(mySQL, 0, _
                                  glbDatabaseMvto, glbDatabaseMvtoODBC, _
                                  TipoRecordset.Snapshot, glbPlataforma, _
                                  myRs)) = 0 Then
                If Not myRs.EOF Then
                    ' Quadrimestral mode fills the three slots with the April, August and
                    ' full-year balances.
                    If parPeriodo = enuLRFPeriodoRestos.enuLRFQuadrimestral Then
                        parAte1oQuadrim = myRs("vlRestos1oQuadrim").Value
                        parAte2oQuadrim = myRs("vlRestos2oQuadrim").Value
                        parAte3oQuadrim = myRs("vlRestos3oQuadrim").Value
                    Else
                        ' Semestral mode puts the June balance in the first slot and the full-year
                        ' column in the second, and zeroes the third.
                        If parPeriodo = enuLRFPeriodoRestos.enuLRFSemestral Then
                            parAte1oQuadrim = myRs("vlRestos1oSemestre").Value
                            parAte2oQuadrim = myRs("vlRestos2oSemestre").Value
                            parAte3oQuadrim = 0
                        Else
                            ' Up-to-final-month mode uses only the first slot.
                            If parPeriodo = enuLRFPeriodoRestos.enuLRFAteMesFinal Then
                                parAte1oQuadrim = myRs("vlRestosAtePeriodo").Value
                                parAte2oQuadrim = 0
                                parAte3oQuadrim = 0
                            End If
                        End If
                    End If
                End If

                'DESPESA COM SUBEMPENHO
                mySQL = "SELECT   COALESCE(SUM(Ate1oQuadrim),0) VlRestos1oQuadrim, "
                ' Sub-commitment part: the same period columns as the second query, but each
                ' movement row of DATAVIEW_SALDO_DESPESA contributes net liquidated minus paid
                ' only when its month is within the cut-off. vlRestos3oQuadrim and
                ' vlRestos2oSemestre both sum every row.
                mySQL = mySQL & "COALESCE(SUM(Ate2oQuadrim),0) vlRestos2oQuadrim, "
                mySQL = mySQL & "COALESCE(SUM(Ate3oQuadrim),0) vlRestos3oQuadrim,"
                mySQL = mySQL & "COALESCE(SUM(Ate1oSemestre),0) vlRestos1oSemestre,"
                mySQL = mySQL & "COALESCE(SUM(Ate3oQuadrim),0) vlRestos2oSemestre,"
                mySQL = mySQL & "COALESCE(SUM(AtePeriodo),0) vlRestosAtePeriodo"
                mySQL = mySQL & " FROM ("
                mySQL = mySQL & " SELECT IIF(month(dtMovimento) <= 4 , vlLiquidadoMenosEstorno - vlPagoMenosEstorno, 0) Ate1oQuadrim,"
                mySQL = mySQL & "        IIF(month(dtMovimento) <= 8 , vlLiquidadoMenosEstorno - vlPagoMenosEstorno, 0) Ate2oQuadrim,"
                mySQL = mySQL & "        IIF(month(dtMovimento) <= 6 , vlLiquidadoMenosEstorno - vlPagoMenosEstorno, 0) Ate1oSemestre,"
                ' Example: parMesFinal 5 keeps rows from January to May in AtePeriodo.
                mySQL = mySQL & "        IIF(month(dtMovimento) <= " & parMesFinal & ", vlLiquidadoMenosEstorno - vlPagoMenosEstorno, 0) AtePeriodo,"
                mySQL = mySQL & "        (vlLiquidadoMenosEstorno - vlPagoMenosEstorno) Ate3oQuadrim"
                mySQL = mySQL & "  FROM DATAVIEW_SALDO_DESPESA, UnidadeGestora"

                ' Upper bound is the first day of the month after parMesFinal. For December it
                ' rolls to January of the next year; & binds looser than +, so glbExercicio + 1 is
                ' computed before concatenation. This bound uses glbExercicio rather than
                ' parExercicio.
                If parMesFinal = 12 Then
                    mySQL = mySQL & " WHERE dtMovimento < " & funSQLAjustaData("01/01/" & glbExercicio + 1)
                Else
                    ' Example: parMesFinal 5 builds "01/6/" & glbExercicio; funSQLAjustaData turns
                    ' it into the date literal for the platform.
                    mySQL = mySQL & " WHERE dtMovimento < " & funSQLAjustaData("01/" & (parMesFinal + 1) & "/" & glbExercicio)
                End If

                mySQL = mySQL & "   AND DATAVIEW_SALDO_DESPESA.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                If Not InInt(0, myUGsRPPS) And parUsaRPPS Then
                    mySQL = mySQL & " AND UnidadeGestora.cdUnidadeGestora IN (" & myUGsRPPS & ") "
                Else
                    If parCdUG <> 9999 Then
                        mySQL = mySQL & " AND UnidadeGestora.cdUnidadeGestora = " & Val(parCdUG)
                    Else
                        If Not InInt(0, myUGsRPPS) And Not parUsaRPPS Then
                            mySQL = mySQL & " AND UnidadeGestora.cdUnidadeGestora NOT IN (" & myUGsRPPS & ") "
                        End If
                    End If
                End If
                ' Closes the derived table that the outer SUMs read.
                mySQL = mySQL & ") A"
                ' Runs only if the second query succeeded, so these amounts are always added to
                ' values the second query has just set.
                If (Not supCreateRecordset(mySQL, 0, _
                                      glbDatabaseMvto, glbDatabaseMvtoODBC, _
                                      TipoRecordset.Snapshot, glbPlataforma, _
                                      myRs)) = 0 Then
                    If Not myRs.EOF Then
                        If parPeriodo = enuLRFPeriodoRestos.enuLRFQuadrimestral Then
                            ' Adds to the values from the second query rather than replacing them.
                            ' Example: 500 from commitments plus 120 from sub-commitments gives
                            ' 620 for the 1st quadrimester.
                            parAte1oQuadrim = parAte1oQuadrim + myRs("vlRestos1oQuadrim").Value
                            parAte2oQuadrim = parAte2oQuadrim + myRs("vlRestos2oQuadrim").Value
                            parAte3oQuadrim = parAte3oQuadrim + myRs("vlRestos3oQuadrim").Value
                        Else
                            If parPeriodo = enuLRFPeriodoRestos.enuLRFSemestral Then
                                parAte1oQuadrim = parAte1oQuadrim + myRs("vlRestos1oSemestre").Value
                                parAte2oQuadrim = parAte2oQuadrim + myRs("vlRestos2oSemestre").Value
                                parAte3oQuadrim = 0
                            Else
                                If parPeriodo = enuLRFPeriodoRestos.enuLRFAteMesFinal Then
                                    parAte1oQuadrim = parAte1oQuadrim + myRs("vlRestosAtePeriodo").Value
                                    parAte2oQuadrim = 0
                                    parAte3oQuadrim = 0
                                End If
                            End If
                        End If
                    End If

                    ' Close is reached only when all three queries succeed.
                    myRs.Close()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns SQL text without running it; the caller executes it. The result has one row per
    ''' level-1/level-2 nature pair, with orçado, updated orçado, empenhado, liquidado and the
    ''' difference as vlInscricaoRP, for months up to parMesFinal.
    ''' </summary>
    Public Function fugMontaSQLDespesasComSaude(ByVal parMesFinal As Short, Optional ByVal parUnidadeGestora As objGrupoUnidadeGestora = Nothing) As String

        ' Starts as Nothing; VB string + treats Nothing as an empty string, so the first append
        ' yields " SELECT".
        Dim MySQL As String = Nothing

        MySQL += " SELECT"
        MySQL += "   cdCategoriaNivel1,"
        MySQL += "   cdCategoriaNivel2,"
        MySQL += "   COALESCE(SUM(vlOrcado), 0)                   as vlOrcado,"
        MySQL += "   COALESCE(SUM(vlOrcadoAtualizado), 0)         as vlOrcadoAtualizado,"
        MySQL += "   COALESCE(SUM(vlEmpenhado), 0)                as vlEmpenhado,"
        MySQL += "   COALESCE(SUM(vlLiquidado), 0)                as vlLiquidado,"
        ' Example: empenhado 800 and liquidado 650 give 150 for vlInscricaoRP; the outer SUM makes
        ' this the total over both union parts.
        MySQL += "   COALESCE(SUM(vlEmpenhado - vlLiquidado), 0)  as vlInscricaoRP"
        MySQL += " FROM"
        MySQL += "   (SELECT"
        ' The category columns are the values dbo.Funretornanivel returns for levels 1 and 2 of
        ' the nature code, cast to SMALLINT so both union branches group on the same type.
        MySQL += "      CAST(dbo.Funretornanivel(dataview_saldo_despesa.cdNaturezaDespesa, 1) as SMALLINT) as cdCategoriaNivel1, "
        MySQL += "      CAST(dbo.Funretornanivel(dataview_saldo_despesa.cdNaturezaDespesa, 2) AS SMALLINT) as cdCategoriaNivel2, "
        MySQL += "      SUM(DATAVIEW_SALDO_DESPESA.vlOrcadoMenosEstorno) as vlOrcado,"
        MySQL += "      SUM(DATAVIEW_SALDO_DESPESA.vlTotalDeCreditosMenosEstorno) as vlOrcadoAtualizado,"
        MySQL += "      SUM(DATAVIEW_SALDO_DESPESA.vlEmpenhadoLiquido) as vlEmpenhado,"
        ' Rows flagged idConsorcioPublico = -1 count vlPrestacaoContas as liquidated instead of
        ' the net liquidation.
        MySQL += "      SUM(CASE WHEN DATAVIEW_SALDO_DESPESA.idConsorcioPublico = -1"
        MySQL += "                 THEN DATAVIEW_SALDO_DESPESA.vlPrestacaoContas"
        MySQL += "               ELSE DATAVIEW_SALDO_DESPESA.vlLiquidadoMenosEstorno END) as vlLiquidado"
        MySQL += "    FROM"
        ' The inner query first collapses movements per commitment, sub-commitment and expense
        ' key, so the later join and CASE work on one row per key.
        MySQL += " (SELECT  cdNaturezaDespesa, cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequenciaSubEmpenho,"
        MySQL += "                       cdDespesa, cdDespesaSecundaria, idConsorcioPublico,"
        MySQL += "                       SUM(vlOrcadoMenosEstorno) vlOrcadoMenosEstorno,"
        MySQL += "                       SUM(vltotaldecreditosmenosestorno) vltotaldecreditosmenosestorno,"
        MySQL += "                       SUM(vlempenhadoliquido) vlempenhadoliquido,"
        MySQL += "                       SUM(vlprestacaocontas) vlprestacaocontas,"
        MySQL += "                       SUM(vlliquidadomenosestorno) vlliquidadomenosestorno"
        MySQL += " FROM DATAVIEW_SALDO_DESPESA "
        ' Filters on month only; the year is not restricted here.
        MySQL += " WHERE MONTH(DATAVIEW_SALDO_DESPESA.dtMovimento) <= " & parMesFinal

        ' The unit filter is added only for a non-consolidated group with a non-blank list.
        ' inGrupoUnidadeGestora follows IN directly, so it must already contain its own
        ' parentheses. The same test is repeated for the consortium part.
        If (Not parUnidadeGestora Is Nothing) AndAlso (Not parUnidadeGestora.Consolidado And Trim(parUnidadeGestora.inGrupoUnidadeGestora) <> "") Then
            MySQL += " AND DATAVIEW_SALDO_DESPESA.cdUnidadeGestora IN " & parUnidadeGestora.inGrupoUnidadeGestora
        End If

        MySQL += " GROUP BY  cdNaturezaDespesa, cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequenciaSubEmpenho,"
        MySQL += "           cdDespesa , cdDespesaSecundaria, idConsorcioPublico"
        MySQL += "   ) AS DATAVIEW_SALDO_DESPESA"
        ' Only expense codes listed in RELLRFGASTOSSAUDE with idTipo 2 are included; a row matches
        ' if either its primary or its secondary expense code is in that list.
        MySQL += "    INNER JOIN (SELECT cdReduzido FROM RELLRFGASTOSSAUDE WHERE RELLRFGASTOSSAUDE.idTipo = 2) as RELLRFGASTOSSAUDE "
        MySQL += "         ON RELLRFGASTOSSAUDE.cdReduzido IN (dataview_saldo_despesa.cdDespesa, dataview_saldo_despesa.cdDespesaSecundaria) "
        MySQL += "          "
        MySQL += "   WHERE "
        ' Keeps six nature pairs: level 1 = 3 with level 2 in 1, 2 or 3, and level 1 = 4 with
        ' level 2 in 4, 5 or 6.
        MySQL += "       ( ( dbo.Funretornanivel(dataview_saldo_despesa.cdNaturezaDespesa, 1) = 3"
        MySQL += "             AND dbo.Funretornanivel(dataview_saldo_despesa.cdNaturezaDespesa, 2) = 1 )"
        MySQL += "        OR ( dbo.Funretornanivel(dataview_saldo_despesa.cdNaturezaDespesa, 1) = 3"
        MySQL += "             AND dbo.Funretornanivel(dataview_saldo_despesa.cdNaturezaDespesa, 2) = 2 )"
        MySQL += "        OR ( dbo.Funretornanivel(dataview_saldo_despesa.cdNaturezaDespesa, 1) = 3"
        MySQL += "             AND dbo.Funretornanivel(dataview_saldo_despesa.cdNaturezaDespesa, 2) = 3 )"
        MySQL += "        OR ( dbo.Funretornanivel(dataview_saldo_despesa.cdNaturezaDespesa, 1) = 4"
        MySQL += "             AND dbo.Funretornanivel(dataview_saldo_despesa.cdNaturezaDespesa, 2) = 4 )"
        MySQL += "        OR ( dbo.Funretornanivel(dataview_saldo_despesa.cdNaturezaDespesa, 1) = 4"
        MySQL += "             AND dbo.Funretornanivel(dataview_saldo_despesa.cdNaturezaDespesa, 2) = 5 )"
        MySQL += "        OR ( dbo.Funretornanivel(dataview_saldo_despesa.cdNaturezaDespesa, 1) = 4"
        MySQL += "             AND dbo.Funretornanivel(dataview_saldo_despesa.cdNaturezaDespesa, 2) = 6  ) )"
        ' Groups on the function calls rather than the aliases so that the grouping is valid in
        ' the same SELECT.
        MySQL += "    GROUP BY"
        MySQL += "      dbo.Funretornanivel(dataview_saldo_despesa.cdNaturezaDespesa, 1), "
        MySQL += "      dbo.Funretornanivel(dataview_saldo_despesa.cdNaturezaDespesa, 2) "
        MySQL += "    "
        ' UNION ALL keeps both branches' rows even when they have equal values, and the outer
        ' GROUP BY then merges them per category pair.
        MySQL += "    UNION ALL"
        MySQL += "    "
        MySQL += "    SELECT"
        MySQL += "      CAST(dbo.Funretornanivel(Despesas.cdNaturezaDespesa, 1) AS SMALLINT) as cdCategoriaNivel1, "
        MySQL += "      CAST(dbo.Funretornanivel(Despesas.cdNaturezaDespesa, 2) AS SMALLINT) as cdCategoriaNivel2, "
        MySQL += "      0 as vlOrcado,"
        MySQL += "      0 as vlOrcadoAtualizado,"
        MySQL += "      0 as vlEmpenhado,"
        ' Consortium rows add only to liquidado, with the budget columns set to 0, so they raise
        ' vlInscricaoRP's subtraction but not empenhado.
        MySQL += "      SUM(RELLRFConsorcioPublico.vlPrestacaoConta) as vlLiquidado"
        MySQL += "    FROM"
        MySQL += "      RELLRFConsorcioPublico "
        MySQL += "    INNER JOIN (SELECT cdReduzido FROM RELLRFGASTOSSAUDE WHERE RELLRFGASTOSSAUDE.idTipo = 2) as RELLRFGASTOSSAUDE "
        MySQL += "         ON RELLRFGASTOSSAUDE.cdReduzido = RELLRFConsorcioPublico.cdDespesa"
        MySQL += "    INNER JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA as Despesas"
        MySQL += "      ON Despesas.cdUnidadeGestora = RELLRFConsorcioPublico.cdUnidadeGestora "
        MySQL += "      AND Despesas.cdDespesa = RELLRFConsorcioPublico.cdDespesa "
        ' NrMes is compared to parMesFinal, mirroring the month cut-off of the first branch.
        MySQL += "   WHERE RELLRFConsorcioPublico.NrMes <= " & parMesFinal

        If (Not parUnidadeGestora Is Nothing) AndAlso (Not parUnidadeGestora.Consolidado And Trim(parUnidadeGestora.inGrupoUnidadeGestora) <> "") Then
            MySQL += "  AND RELLRFConsorcioPublico.cdUnidadeGestora  IN " & parUnidadeGestora.inGrupoUnidadeGestora
        End If

        MySQL += "    AND ( ( dbo.Funretornanivel(Despesas.cdNaturezaDespesa, 1) = 3"
        MySQL += "             AND dbo.Funretornanivel(Despesas.cdNaturezaDespesa, 2) = 1 )"
        MySQL += "        OR ( dbo.Funretornanivel(Despesas.cdNaturezaDespesa, 1) = 3"
        MySQL += "             AND dbo.Funretornanivel(Despesas.cdNaturezaDespesa, 2) = 2 )"
        MySQL += "        OR ( dbo.Funretornanivel(Despesas.cdNaturezaDespesa, 1) = 3"
        MySQL += "             AND dbo.Funretornanivel(Despesas.cdNaturezaDespesa, 2) = 3 )"
        MySQL += "        OR ( dbo.Funretornanivel(Despesas.cdNaturezaDespesa, 1) = 4"
        MySQL += "             AND dbo.Funretornanivel(Despesas.cdNaturezaDespesa, 2) = 4 )"
        MySQL += "        OR ( dbo.Funretornanivel(Despesas.cdNaturezaDespesa, 1) = 4"
        MySQL += "             AND dbo.Funretornanivel(Despesas.cdNaturezaDespesa, 2) = 5 )"
        MySQL += "        OR ( dbo.Funretornanivel(Despesas.cdNaturezaDespesa, 1) = 4"
        MySQL += "             AND dbo.Funretornanivel(Despesas.cdNaturezaDespesa, 2) = 6 ) )"
        MySQL += "    GROUP BY"
        MySQL += "      dbo.Funretornanivel(Despesas.cdNaturezaDespesa, 1), "
        MySQL += "      dbo.Funretornanivel(Despesas.cdNaturezaDespesa, 2)      "
        MySQL += "             "
        MySQL += "             ) AS"
        MySQL += "   DespesaCorrenteCapital"
        ' The final grouping sums the two branches into one row per pair; pairs with no data in
        ' either branch are absent rather than zero.
        MySQL += " GROUP BY cdCategoriaNivel1, cdCategoriaNivel2"

        Return MySQL

    End Function

End Module
