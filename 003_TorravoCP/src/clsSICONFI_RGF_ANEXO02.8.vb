' Computes values for a fiscal report annex: prior-year processed unpaid balances split by
' four-month period, half-year or up to a final month, and net current revenue taken from the RREO
' annex 03 generator. The balance routine runs three queries in sequence, each only after the
' previous one succeeds, and adds the third query's totals onto the second's. SubIncluirValores
' adds or subtracts values into rows of the shared tabEstrutura array. The revenue routines pass
' glfDivergenciasRCL, which subInicializaContainerDivergenciaRCL creates, into the annex 03
' generator and store their results in shared glf fields.
Imports SULibrary.clsContainer
Imports SULibrary.modSUSQL
Imports SULibrary.modSUErros

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Aplicacao
Imports SULibrary

Partial Public Class clsSICONFI_RGF_ANEXO02

    ''' <summary>
    ''' Returns its results only through the ByRef arguments. parRestosAnoAnterior comes from the
    ''' first query. The three period outputs are set by the second query and then increased by the
    ''' third, with columns chosen by parPeriodo. If the first query fails, no output is touched. If
    ''' parPeriodo is none of the three handled values, the period outputs keep whatever the caller
    ''' passed in.
    ''' </summary>
    Public Sub subLocalCalculaRestosAPagarProcessados(ByVal parCdUG As Short, ByVal parExercicio As Short, _
                                                   ByVal parMesInicial As Short, _
                                                   ByVal parMesFinal As Short, _
                                                   ByVal parUsaRPPS As Boolean, _
                                                   ByVal parPeriodo As enuLRFPeriodoRestos, _
                                                   ByRef parAte1oQuadrim As Decimal, _
                                                   ByRef parAte2oQuadrim As Decimal, _
                                                   ByRef parAte3oQuadrim As Decimal, _
                                                   ByRef parRestosAnoAnterior As Decimal)
        ' The same variable is passed to each of the three supCreateRecordset calls and read after
        ' each one, so every read must happen before the next query is created.
        Dim rsTemp As VBLibrary.DAORecordset
        Dim strSQL As String

        'INICIO-1542

        strSQL = "SELECT COALESCE(SUM(vlInicialProcessado),0) vlRestosAnoAnterior"
        ' Limits the sum to commitments issued before glbExercicio, to their main value row
        ' (nrSequenciaSubempenho = 0) and to cdtipoempenho below 4. The second query repeats these
        ' filters so both cover the same commitments.
        strSQL = strSQL + " FROM Empenho, UnidadeGestora, ValoresEmpenho"
        strSQL = strSQL & " WHERE Empenho.dtAnoEmissao < " & glbExercicio
        strSQL = strSQL & "   AND ValoresEmpenho.cdUnidadeGestora = Empenho.cdUnidadeGestora"
        strSQL = strSQL & "   AND ValoresEmpenho.dtAnoEmissao = Empenho.dtAnoEmissao"
        strSQL = strSQL & "   AND ValoresEmpenho.nrEmpenho = Empenho.nrEmpenho"
        strSQL = strSQL & "   AND ValoresEmpenho.nrSequenciaSubempenho = 0"
        strSQL = strSQL & "   AND cdtipoempenho < 4"
        strSQL = strSQL & "   AND UnidadeGestora.cdUnidadeGestora = Empenho.cdUnidadeGestora"
        ' Unit filter. With RPPS, only the units listed in glfUGRPPS are included. Without RPPS,
        ' the RPPS units are excluded, and the query is also narrowed to glfCdUG unless its value
        ' is 9999. For example, glfCdUG "12" gives "= 12 AND ... NOT IN (list)". glfUGRPPS is
        ' inserted as-is, so it must already be a comma-separated list that SQL can parse.
        If parUsaRPPS = True Then
            strSQL = strSQL + " AND UnidadeGestora.cdUnidadeGestora IN (" & glfUGRPPS & ") "
        Else
            If Val(glfCdUG) <> 9999 Then
                strSQL = strSQL + " AND UnidadeGestora.cdUnidadeGestora = " & Val(glfCdUG)
            End If
        End If
        If parUsaRPPS = False Then
            strSQL = strSQL + " AND UnidadeGestora.cdUnidadeGestora NOT IN (" & glfUGRPPS & ") "
        End If

        ' Not applied to the numeric return is a bitwise negation, so the comparison with 0 is
        ' true only when supCreateRecordset returns -1 (True). For example, Not(-1) = 0 enters the
        ' block, while Not(0) = -1 skips it.
        If (Not supCreateRecordset(strSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.ForwardOnly, glbPlataforma, rsTemp)) = 0 Then


            ' COALESCE around SUM yields 0 when no commitment matches, so the single aggregate row
            ' carries a number rather than NULL.
            If Not rsTemp.EOF Then
                parRestosAnoAnterior = rsTemp.Item("vlRestosAnoAnterior").Value
            End If

            ' Each column takes vlliquidado per commitment, subtracts the net liquidation posted
            ' after the cutoff month and the net payment posted up to it, and sums the result. For
            ' example, a commitment with vlliquidado 1000, 200 liquidated after April and 300 paid
            ' by April contributes 500 to vlRestos1oQuadrim.
            strSQL = "SELECT    COALESCE(SUM(vlliquidado - COALESCE(vlLiquidacao1oQuadrim,0) - COALESCE(vlPagamento1oQuadrim,0)),0) vlRestos1oQuadrim, "
            strSQL = strSQL + " COALESCE(SUM(vlliquidado - COALESCE(vlLiquidacao2oQuadrim,0) - COALESCE(vlPagamento2oQuadrim,0)),0) vlRestos2oQuadrim, "
            ' The full-year column subtracts only payments, because no liquidation falls after the
            ' last month. vlRestos2oSemestre uses the same expression, so semestral output 2
            ' matches quadrimestral output 3.
            strSQL = strSQL + " COALESCE(SUM(vlliquidado - COALESCE(vlPagamento3oQuadrim,0)),0) vlRestos3oQuadrim, "
            strSQL = strSQL + " COALESCE(SUM(vlliquidado - COALESCE(vlLiquidacao1oSemestre,0) - COALESCE(vlPagamento1oSemestre,0)),0) vlRestos1oSemestre, "
            strSQL = strSQL + " COALESCE(SUM(vlliquidado - COALESCE(vlPagamento3oQuadrim,0)),0) vlRestos2oSemestre, "
            strSQL = strSQL + " COALESCE(SUM(vlliquidado - COALESCE(vlLiquidacaoAtePeriodo,0) - COALESCE(vlPagamentoAtePeriodo,0)),0) vlRestosAtePeriodo "
            strSQL = strSQL + " FROM Empenho, UnidadeGestora, "
            ' LEFT JOINs keep commitments that have no movements. For those rows the subquery
            ' columns are NULL, and the inner COALESCE turns them into 0 so vlliquidado is counted
            ' whole.
            strSQL = strSQL + "      ValoresEmpenho LEFT JOIN"

            ' Groups liquidation movements per commitment. Types 440, 442 and 443 are added and
            ' types 441 and 444 are subtracted. Each column counts only movements whose month is
            ' after its cutoff: 4, 8, 6 or parMesFinal.
            strSQL = strSQL + " (SELECT Movimento.cdUnidadeGestora, Movimento.dtAnoEmissao, Movimento.nrEmpenho,"
            strSQL = strSQL + "         SUM(IIF(cdtipomovimento in (440,442,443) AND MONTH(dtMovimento) > 4 , vlmovimento, 0) - "
            strSQL = strSQL + "             IIF(cdtipomovimento in (441,444) AND MONTH(dtMovimento) > 4 , vlmovimento, 0)) vlLiquidacao1oQuadrim, "
            strSQL = strSQL + "         SUM(IIF(cdtipomovimento in (440,442,443) AND MONTH(dtMovimento) > 8 , vlmovimento, 0) - "
            strSQL = strSQL + "             IIF(cdtipomovimento in (441,444) AND MONTH(dtMovimento) > 8  , vlmovimento, 0)) vlLiquidacao2oQuadrim, "
            strSQL = strSQL + "         SUM(IIF(cdtipomovimento in (440,442,443) AND MONTH(dtMovimento) > 6 , vlmovimento, 0) - "
            strSQL = strSQL + "             IIF(cdtipomovimento in (441,444) AND MONTH(dtMovimento) > 6 , vlmovimento, 0)) vlLiquidacao1oSemestre, "
            ' parMesFinal is a Short concatenated straight into the SQL, so it appears as plain
            ' digits in the month comparison.
            strSQL = strSQL + "         SUM(IIF(cdtipomovimento in (440,442,443) AND MONTH(dtMovimento) > " & parMesFinal & ", vlmovimento, 0) - "
            strSQL = strSQL + "             IIF(cdtipomovimento in (441,444) AND MONTH(dtMovimento) > " & parMesFinal & " , vlmovimento, 0)) vlLiquidacaoAtePeriodo, "
            strSQL = strSQL + "         SUM(IIF(cdtipomovimento in (440,442,443) , vlmovimento, 0) - "
            strSQL = strSQL + "             IIF(cdtipomovimento in (441,444), vlmovimento, 0)) vlLiquidacao3oQuadrim"
            strSQL = strSQL + "    FROM Movimento"
            strSQL = strSQL & "   WHERE Movimento.dtAnoEmissao < " & glbExercicio
            strSQL = strSQL + "     AND Movimento.cdTipoMovimento in (440,441,442,443,444)"
            strSQL = strSQL + "     AND Movimento.idempenho = 1"
            strSQL = strSQL + "   GROUP BY Movimento.cdUnidadeGestora, Movimento.dtAnoEmissao, Movimento.nrEmpenho) LiquidacaoExercicio "
            strSQL = strSQL + " ON (Valoresempenho.cdUnidadeGestora = LiquidacaoExercicio.cdUnidadeGestora AND "
            strSQL = strSQL + "     ValoresEmpenho.dtAnoEmissao = LiquidacaoExercicio.dtAnoEmissao AND "
            strSQL = strSQL + "     ValoresEmpenho.nrEmpenho = LiquidacaoExercicio.nrEmpenho )"

            strSQL = strSQL + " LEFT JOIN "

            ' Groups payment movements per commitment. Each column is cumulative up to its cutoff
            ' month. In the first IIF, AND binds tighter than OR, so the condition reads (453 with
            ' history other than 513) OR (472 with history 455). Those amounts are added, and the
            ' second IIF's movements are subtracted.
            strSQL = strSQL + " (SELECT Movimento.cdUnidadeGestora, Movimento.dtAnoEmissao, Movimento.nrEmpenho,"
            strSQL = strSQL + "         SUM(IIF((cdtipomovimento = 453 and cdHistoricoSistema <> 513 OR (cdTipoMovimento = 472 AND cdHistoricoSistema = 455)) AND MONTH(dtMovimento) <= 4 , vlmovimento, 0) - "
            strSQL = strSQL + "             IIF(((cdtipomovimento = 454 and cdHistoricoSistema <> 512 AND cdHistoricoPadrao <> 836) OR (cdTipoMovimento = 473 AND cdHistoricoSistema = 456)) AND MONTH(dtMovimento) <= 4 , vlmovimento, 0)) vlPagamento1oQuadrim, "
            strSQL = strSQL + "         SUM(IIF((cdtipomovimento = 453 and cdHistoricoSistema <> 513 OR (cdTipoMovimento = 472 AND cdHistoricoSistema = 455)) AND MONTH(dtMovimento) <= 8 , vlmovimento, 0) - "
            strSQL = strSQL + "             IIF(((cdtipomovimento = 454 and cdHistoricoSistema <> 512 AND cdHistoricoPadrao <> 836) OR (cdTipoMovimento = 473 AND cdHistoricoSistema = 456)) AND MONTH(dtMovimento) <= 8, vlmovimento, 0)) vlPagamento2oQuadrim, "
            strSQL = strSQL + "         SUM(IIF((cdtipomovimento = 453 and cdHistoricoSistema <> 513 OR (cdTipoMovimento = 472 AND cdHistoricoSistema = 455)) AND MONTH(dtMovimento) <= 6 , vlmovimento, 0) - "
            strSQL = strSQL + "             IIF(((cdtipomovimento = 454 and cdHistoricoSistema <> 512 AND cdHistoricoPadrao <> 836) OR (cdTipoMovimento = 473 AND cdHistoricoSistema = 456)) AND MONTH(dtMovimento) <= 6, vlmovimento, 0)) vlPagamento1oSemestre, "
            strSQL = strSQL + "         SUM(IIF((cdtipomovimento = 453 and cdHistoricoSistema <> 513 OR (cdTipoMovimento = 472 AND cdHistoricoSistema = 455)) AND MONTH(dtMovimento) <= " & parMesFinal & ", vlmovimento, 0) - "
            strSQL = strSQL + "             IIF(((cdtipomovimento = 454 and cdHistoricoSistema <> 512 AND cdHistoricoPadrao <> 836) OR (cdTipoMovimento = 473 AND cdHistoricoSistema = 456)) AND MONTH(dtMovimento) <= " & parMesFinal & ", vlmovimento, 0)) vlPagamentoAtePeriodo, "
            strSQL = strSQL + "         SUM(IIF((cdtipomovimento = 453 and cdHistoricoSistema <> 513 OR (cdTipoMovimento = 472 AND cdHistoricoSistema = 455)), vlmovimento, 0) - "
            strSQL = strSQL + "             IIF(((cdtipomovimento = 454 and cdHistoricoSistema <> 512 AND cdHistoricoPadrao <> 836) OR (cdTipoMovimento = 473 AND cdHistoricoSistema = 456)), vlmovimento, 0)) vlPagamento3oQuadrim"
            strSQL = strSQL + "    FROM Movimento"
            strSQL = strSQL & "   WHERE Movimento.dtAnoEmissao < " & glbExercicio
            strSQL = strSQL + "     AND Movimento.cdTipoMovimento in (453,454,472,473)"
            ' Every payment column is also capped at glfDtMesFinal. With glfDtMesFinal 4,
            ' vlPagamento2oQuadrim counts payments only through April, even though its own cutoff
            ' is 8.
            strSQL = strSQL + "     AND MONTH(Movimento.dtMovimento) <= " & Val(glfDtMesFinal)
            strSQL = strSQL + "     AND Movimento.idempenho = 1"
            strSQL = strSQL + "   GROUP BY Movimento.cdUnidadeGestora, Movimento.dtAnoEmissao, Movimento.nrEmpenho) PagamentoExercicio "
            strSQL = strSQL + " ON (Valoresempenho.cdUnidadeGestora = PagamentoExercicio.cdUnidadeGestora AND "
            strSQL = strSQL + "     ValoresEmpenho.dtAnoEmissao = PagamentoExercicio.dtAnoEmissao AND "
            strSQL = strSQL + "     ValoresEmpenho.nrEmpenho = PagamentoExercicio.nrEmpenho )"

            ' Outer filters match the first query, so the balances and parRestosAnoAnterior
            ' describe the same set of commitments.
            strSQL = strSQL & " WHERE Empenho.dtAnoEmissao < " & glbExercicio
            strSQL = strSQL & "   AND ValoresEmpenho.cdUnidadeGestora = Empenho.cdUnidadeGestora"
            strSQL = strSQL & "   AND ValoresEmpenho.dtAnoEmissao = Empenho.dtAnoEmissao"
            strSQL = strSQL & "   AND ValoresEmpenho.nrEmpenho = Empenho.nrEmpenho"
            strSQL = strSQL & "   AND ValoresEmpenho.nrSequenciaSubempenho = 0"
            strSQL = strSQL & "   AND cdtipoempenho < 4"
            strSQL = strSQL & "   AND UnidadeGestora.cdUnidadeGestora = Empenho.cdUnidadeGestora"
            If parUsaRPPS = True Then
                strSQL = strSQL + " AND UnidadeGestora.cdUnidadeGestora IN (" & glfUGRPPS & ") "
            Else
                If Val(glfCdUG) <> 9999 Then
                    strSQL = strSQL + " AND UnidadeGestora.cdUnidadeGestora = " & Val(glfCdUG)
                End If
            End If

            If parUsaRPPS = False Then
                strSQL = strSQL + " AND UnidadeGestora.cdUnidadeGestora NOT IN (" & glfUGRPPS & ") "
            End If

            If (Not supCreateRecordset(strSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.ForwardOnly, glbPlataforma, rsTemp)) = 0 Then
                If Not rsTemp.EOF Then
                    ' Quadrimestral fills all three outputs. Semestral fills two and zeroes the
                    ' third. AteMesFinal fills only the first. These values are the base that the
                    ' third query adds onto.
                    If parPeriodo = enuLRFPeriodoRestos.enuLRFQuadrimestral Then
                        parAte1oQuadrim = rsTemp.Item("vlRestos1oQuadrim").Value
                        parAte2oQuadrim = rsTemp.Item("vlRestos2oQuadrim").Value
                        parAte3oQuadrim = rsTemp.Item("vlRestos3oQuadrim").Value
                    ElseIf parPeriodo = enuLRFPeriodoRestos.enuLRFSemestral Then
                        parAte1oQuadrim = rsTemp.Item("vlRestos1oSemestre").Value
                        parAte2oQuadrim = rsTemp.Item("vlRestos2oSemestre").Value
                        parAte3oQuadrim = 0
                    ElseIf parPeriodo = enuLRFPeriodoRestos.enuLRFAteMesFinal Then
                        parAte1oQuadrim = rsTemp.Item("vlRestosAtePeriodo").Value
                        parAte2oQuadrim = 0
                        parAte3oQuadrim = 0
                    End If
                End If

                ' The third query reads DATAVIEW_SALDO_DESPESA. Each row contributes liquidated
                ' minus paid, both net of reversals, to every period bucket whose cutoff it falls
                ' within. The outer SELECT then sums the buckets.
                strSQL = "SELECT   COALESCE(SUM(Ate1oQuadrim),0) VlRestos1oQuadrim, "
                strSQL = strSQL + "COALESCE(SUM(Ate2oQuadrim),0) vlRestos2oQuadrim, "
                strSQL = strSQL + "COALESCE(SUM(Ate3oQuadrim),0) vlRestos3oQuadrim,"
                strSQL = strSQL + "COALESCE(SUM(Ate1oSemestre),0) vlRestos1oSemestre,"
                strSQL = strSQL + "COALESCE(SUM(Ate3oQuadrim),0) vlRestos2oSemestre,"
                strSQL = strSQL + "COALESCE(SUM(AtePeriodo),0) vlRestosAtePeriodo"
                strSQL = strSQL + " FROM ("
                ' For example, a row in month 5 with 300 liquidated and 100 paid adds 200 to
                ' Ate2oQuadrim, Ate1oSemestre and Ate3oQuadrim, but not to Ate1oQuadrim. It adds
                ' to AtePeriodo only when parMesFinal is 5 or more.
                strSQL = strSQL + " SELECT IIF(month(dtMovimento) <= 4 , vlLiquidadoMenosEstorno - vlPagoMenosEstorno, 0) Ate1oQuadrim,"
                strSQL = strSQL + "        IIF(month(dtMovimento) <= 8 , vlLiquidadoMenosEstorno - vlPagoMenosEstorno, 0) Ate2oQuadrim,"
                strSQL = strSQL + "        IIF(month(dtMovimento) <= 6 , vlLiquidadoMenosEstorno - vlPagoMenosEstorno, 0) Ate1oSemestre,"
                strSQL = strSQL + "        IIF(month(dtMovimento) <= " & parMesFinal & ", vlLiquidadoMenosEstorno - vlPagoMenosEstorno, 0) AtePeriodo,"
                strSQL = strSQL + "        (vlLiquidadoMenosEstorno - vlPagoMenosEstorno) Ate3oQuadrim"
                strSQL = strSQL + "  FROM DATAVIEW_SALDO_DESPESA, UnidadeGestora"
                ' When glbUsaAudesp is set and the final month is 12, the month bound becomes 14
                ' instead of 12. Otherwise rows are limited to months up to glfDtMesFinal.
                If glbUsaAudesp And Val(glfDtMesFinal) = 12 Then
                    strSQL = strSQL + " WHERE month(dtMovimento) <= 14"
                Else
                    strSQL = strSQL & " WHERE  month(dtMovimento) <= " & Val(glfDtMesFinal)
                End If
                strSQL = strSQL & "   AND DATAVIEW_SALDO_DESPESA.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                If parUsaRPPS = True Then
                    strSQL = strSQL + " AND UnidadeGestora.cdUnidadeGestora IN (" & glfUGRPPS & ") "
                Else
                    If Val(glfCdUG) <> 9999 Then
                        strSQL = strSQL + " AND UnidadeGestora.cdUnidadeGestora = " & Val(glfCdUG)
                    End If
                End If
                If parUsaRPPS = False Then
                    strSQL = strSQL + " AND UnidadeGestora.cdUnidadeGestora NOT IN (" & glfUGRPPS & ") "
                End If
                ' The derived table needs the alias A so the outer aggregate SELECT can read from
                ' it.
                strSQL = strSQL + ") A"

                ' Adds onto the ByRef values set by the second query instead of replacing them.
                ' The semestral and AteMesFinal branches set the unused outputs back to 0.
                If (Not supCreateRecordset(strSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.ForwardOnly, glbPlataforma, rsTemp)) = 0 Then
                    If Not rsTemp.EOF Then
                        If parPeriodo = enuLRFPeriodoRestos.enuLRFQuadrimestral Then
                            parAte1oQuadrim = parAte1oQuadrim + rsTemp.Item("vlRestos1oQuadrim").Value
                            parAte2oQuadrim = parAte2oQuadrim + rsTemp.Item("vlRestos2oQuadrim").Value
                            parAte3oQuadrim = parAte3oQuadrim + rsTemp.Item("vlRestos3oQuadrim").Value
                        ElseIf parPeriodo = enuLRFPeriodoRestos.enuLRFSemestral Then
                            parAte1oQuadrim = parAte1oQuadrim + rsTemp.Item("vlRestos1oSemestre").Value
                            parAte2oQuadrim = parAte2oQuadrim + rsTemp.Item("vlRestos2oSemestre").Value
                            parAte3oQuadrim = 0
                        ElseIf parPeriodo = enuLRFPeriodoRestos.enuLRFAteMesFinal Then
                            parAte1oQuadrim = parAte1oQuadrim + rsTemp.Item("vlRestosAtePeriodo").Value
                            parAte2oQuadrim = 0
                            parAte3oQuadrim = 0
                        End If

                    End If
                    ' The recordset is closed only on this path, after the third query has been
                    ' read.
                    rsTemp.Close()
                    'FIM-161843
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Updates the row of tabEstrutura at parCodigoNivel. enuSomar adds the three values and
    ''' parSaldoAnterior to ValoresAdicionais(1..3) and SaldoAdicional, and any other operation
    ''' subtracts them. For example, ValoresAdicionais(1) of 100 with a subtraction of 30 becomes
    ''' 70. idRegistro is overwritten rather than accumulated, so omitting the argument sets it to
    ''' "". parCodigoNivel must be a valid index of tabEstrutura.
    ''' </summary>
    Private Sub SubIncluirValores(ByVal parCodigoNivel As Short, ByVal parOperacao As enuRegraOperacao, ByVal parSaldoAnterior As Decimal, ByVal parValor1 As Decimal, ByVal parValor2 As Decimal, ByVal parValor3 As Decimal, Optional ByVal paridRegistro As String = "")
        '-------------------------------------------------------------
        ' Esta função inclui, acumulando, dados nos valores das linhas
        ' do relatório.
        '-------------------------------------------------------------
        If parOperacao = enuRegraOperacao.enuSomar Then
            tabEstrutura(parCodigoNivel).ValoresAdicionais(1) = tabEstrutura(parCodigoNivel).ValoresAdicionais(1) + parValor1
            tabEstrutura(parCodigoNivel).ValoresAdicionais(2) = tabEstrutura(parCodigoNivel).ValoresAdicionais(2) + parValor2
            tabEstrutura(parCodigoNivel).ValoresAdicionais(3) = tabEstrutura(parCodigoNivel).ValoresAdicionais(3) + parValor3
            tabEstrutura(parCodigoNivel).SaldoAdicional = tabEstrutura(parCodigoNivel).SaldoAdicional + parSaldoAnterior
            tabEstrutura(parCodigoNivel).idRegistro = paridRegistro
        Else
            tabEstrutura(parCodigoNivel).ValoresAdicionais(1) = tabEstrutura(parCodigoNivel).ValoresAdicionais(1) - parValor1
            tabEstrutura(parCodigoNivel).ValoresAdicionais(2) = tabEstrutura(parCodigoNivel).ValoresAdicionais(2) - parValor2
            tabEstrutura(parCodigoNivel).ValoresAdicionais(3) = tabEstrutura(parCodigoNivel).ValoresAdicionais(3) - parValor3

            tabEstrutura(parCodigoNivel).SaldoAdicional = tabEstrutura(parCodigoNivel).SaldoAdicional - parSaldoAnterior
            tabEstrutura(parCodigoNivel).idRegistro = paridRegistro
        End If
    End Sub

    ''' <summary>
    ''' Replaces glfDivergenciasRCL with a new container on every call, discarding any divergences
    ''' already recorded. It declares two string fields and four decimal fields.
    ''' </summary>
    Private Sub subInicializaContainerDivergenciaRCL()
        'Inicializar Container das Divergencias da Receita Corrente Liquida
        glfDivergenciasRCL = New clsContainer
        glfDivergenciasRCL.DeleteFields()
        glfDivergenciasRCL.AddField("TipoDado", enuContainerDataType.dtString)
        glfDivergenciasRCL.AddField("TipoAnexo", enuContainerDataType.dtString)
        glfDivergenciasRCL.AddField("Valor1", enuContainerDataType.dtDecimal)
        glfDivergenciasRCL.AddField("Valor2", enuContainerDataType.dtDecimal)
        glfDivergenciasRCL.AddField("Valor3", enuContainerDataType.dtDecimal)
        glfDivergenciasRCL.AddField("Valor4", enuContainerDataType.dtDecimal)
    End Sub

    ''' <summary>
    ''' Runs the annex 03 generator with 0 in the month position, where the period routine passes
    ''' parMesFinal. It then reads the revenue and the individual-amendment total from that run.
    ''' </summary>
    Private Sub CalcularReceitaCorrenteLiquidaExercicioAnterior()
        'Calcular Anexo3 do RREO para obter a Receita Corrente Liquida do exercicio anterior
        Dim clsAnexo03 As New clsSICONFI_RREO_ANEXO03

        'Gerar RREO_ANEXO 03
        Call clsAnexo03.GerarRelatorio_2018(539, glfCdUG, "CONSOLIDADO", 0, 0, "", glfUGRPPS, "", 0, glfGeracaoRelatorio, clsRREOAnexo03_Receitas, clsRREOAnexo03_Deducoes, glfDivergenciasRCL)

        ' These shared fields are assigned, not accumulated, so each call replaces the previous
        ' values.
        glfVlReceitaAnterior = clsAnexo03.ObterValorReceitaAteBimestre
        glfvlTransfObrigEmendasIndividuaisExercicioAnterior = clsAnexo03.ObterTotalEmendasIndividual

    End Sub

    ''' <summary>
    ''' Accumulates into the ByRef values and shared glf fields instead of resetting them, so
    ''' callers must start them at the intended base. Which output grows depends on
    ''' glfImprimeSemestral and parMesInicial. If the RCL key is not found, nothing is added to the
    ''' outputs, and the amendment key is then checked on its own.
    ''' </summary>
    Private Sub CalcularReceitaCorrenteLiquidaPeriodo(ByVal parMesInicial As Integer, ByVal parMesFinal As Integer, ByRef parValor1 As Decimal, ByRef parValor2 As Decimal, ByRef parValor3 As Decimal)
        'Calcular Anexo3 do RREO para obter a Receita Corrente Liquida
        Dim clsAnexo03 As New clsSICONFI_RREO_ANEXO03
        ' Locate positions the container on the matching record, and the later FieldByName calls
        ' read from that record.
        Dim clsReceitas As clsContainer

        'Gerar RREO_ANEXO 03
        Call clsAnexo03.GerarRelatorio_2018(539, glfCdUG, "CONSOLIDADO", parMesFinal, 0, "", glfUGRPPS, "", 0, glfGeracaoRelatorio, clsRREOAnexo03_Receitas, clsRREOAnexo03_Deducoes, glfDivergenciasRCL)
        'ATENCAO
        'no sistema CAUC o ANEXO3 eh gerado ao final do processamento do RREO.
        'Portanto a RCL calculada pelo RREO nao deve considerar as movimentacoes
        'de Transferencias de Arrecadacao do mes. Logo, neste RGF devem ser considerados
        ' os dados ate o mes anterior ao mes do RFG

        clsReceitas = clsAnexo03.ObterRCLPeriodo()

        'Atribuir os valores da RCL
        If clsReceitas.Locate("Chave", ChaveLinhaAnexo03_RREO.ChaveRCL) Then
            ' Semestral mode: a start month of 6 or less adds the first half to parValor1 and
            ' glfVlReceitaAno. A later start adds both halves to parValor2. For example, with
            ' parMesInicial 7, 400 and 500 raise parValor2 by 900. parValor3 is zeroed in both
            ' cases.
            If glfImprimeSemestral Then
                If parMesInicial <= 6 Then
                    parValor1 = parValor1 + clsReceitas.FieldByName("Valor1Semestre").Value
                    glfVlReceitaAno = glfVlReceitaAno + clsReceitas.FieldByName("Valor1Semestre").Value
                Else
                    parValor2 = parValor2 + clsReceitas.FieldByName("Valor1Semestre").Value + clsReceitas.FieldByName("Valor2Semestre").Value
                End If
                parValor3 = 0
            Else
                ' Quadrimestral mode is cumulative: output 1 gets period 1, output 2 gets periods
                ' 1+2 and output 3 gets periods 1+2+3. glfVlReceitaAno grows only in the
                ' first-period branch. For example, parMesInicial 9 with 100, 200 and 300 adds 600
                ' to parValor3.
                If parMesInicial <= 4 Then
                    parValor1 = parValor1 + clsReceitas.FieldByName("Valor1Quadrimestre").Value
                    glfVlReceitaAno = glfVlReceitaAno + clsReceitas.FieldByName("Valor1Quadrimestre").Value
                ElseIf parMesInicial <= 8 Then
                    parValor2 = parValor2 + clsReceitas.FieldByName("Valor1Quadrimestre").Value + clsReceitas.FieldByName("Valor2Quadrimestre").Value
                Else
                    parValor3 = parValor3 + clsReceitas.FieldByName("Valor1Quadrimestre").Value + clsReceitas.FieldByName("Valor2Quadrimestre").Value + clsReceitas.FieldByName("Valor3Quadrimestre").Value
                End If
            End If
        End If

        'Apuracao das transferencias obrigatorias de emendas individuais
        If clsReceitas.Locate("Chave", ChaveLinhaAnexo03_RREO.ChaveRCLTransfObrigEmendasIndividuais) Then
            If glfImprimeSemestral Then
                If parMesInicial <= 6 Then
                    glfvlTransfObrigEmendasIndividuais1 = glfvlTransfObrigEmendasIndividuais1 + clsReceitas.FieldByName("Valor1Semestre").Value
                Else
                    glfvlTransfObrigEmendasIndividuais2 = glfvlTransfObrigEmendasIndividuais2 + clsReceitas.FieldByName("Valor1Semestre").Value + clsReceitas.FieldByName("Valor2Semestre").Value
                End If
                parValor3 = 0
            Else
                If parMesInicial <= 4 Then
                    glfvlTransfObrigEmendasIndividuais1 = glfvlTransfObrigEmendasIndividuais1 + clsReceitas.FieldByName("Valor1Quadrimestre").Value
                ElseIf parMesInicial <= 8 Then
                    glfvlTransfObrigEmendasIndividuais2 = glfvlTransfObrigEmendasIndividuais2 + clsReceitas.FieldByName("Valor1Quadrimestre").Value + clsReceitas.FieldByName("Valor2Quadrimestre").Value
                Else
                    glfvlTransfObrigEmendasIndividuais3 = glfvlTransfObrigEmendasIndividuais3 + clsReceitas.FieldByName("Valor1Quadrimestre").Value + clsReceitas.FieldByName("Valor2Quadrimestre").Value + clsReceitas.FieldByName("Valor3Quadrimestre").Value
                End If
            End If
        End If


    End Sub


End Class
