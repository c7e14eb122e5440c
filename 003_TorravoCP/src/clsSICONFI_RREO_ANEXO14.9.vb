' Builds the "Resultado Nominal" row of an Excel report: it writes a label, a target value, a
' value up to the bimester, and a percentage of the target. The three routines share one sheet
' layout and differ only in where the two figures come from. The first works them out from ledger
' balances with its own SQL. The 2017 routine asks a clsSICONFI_RREO_ANEXO05 instance for them.
' The post-2018 routine takes them from its caller. All three write on the current locLinXLS row,
' divide values by locMilhares, and then move locLinXLS down one line.
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class clsSICONFI_RREO_ANEXO14

    ''' <summary>
    ''' Builds two totals, vlNaoRecorrente for the period and vlNaoRecorrente_Ant from month-0 rows,
    ''' and prints their difference. Each query reuses the shared glbSQL and glbSnapShot, so every
    ''' recordset is closed before the next one is opened. Printing happens only at the end of a
    ''' chain of nested successful queries, so a failure at any step leaves the row unprinted.
    ''' </summary>
    Private Sub subImprimeResultadoNominal(parChave As String)
        Dim vlNaoRecorrente As Decimal
        Dim vlRecorrente As Decimal
        Dim vlNaoRecorrente_Ant As Decimal
        Dim vlRecorrente_Ant As Decimal

        Dim vlReceitaIntraOrcamentaria As Decimal
        Dim vlReceitaIntraOrcamentariaAnoAnterior As Decimal
        Dim vlDespesasIntraOrcamentarias As Decimal
        Dim vlDespesasIntraOrcamentariasAnoAnterior As Decimal

        Dim vlReceitaPrecAteBim As Decimal
        Dim vlDespesasPrecAteBim As Decimal
        Dim vlReceitaPrecAteBimAnoAnterior As Decimal
        Dim vlDespesasPrecAteBimAnoAnterior As Decimal


        'Receitas

        vlNaoRecorrente = 0
        vlRecorrente = 0

        vlNaoRecorrente_Ant = 0
        vlRecorrente_Ant = 0

        vlReceitaIntraOrcamentaria = 0
        vlReceitaIntraOrcamentariaAnoAnterior = 0
        vlDespesasIntraOrcamentarias = 0
        vlDespesasIntraOrcamentariasAnoAnterior = 0

        vlReceitaPrecAteBim = 0
        vlDespesasPrecAteBim = 0
        vlReceitaPrecAteBimAnoAnterior = 0
        vlDespesasPrecAteBimAnoAnterior = 0


        ' Rows with dtMesMovimento 0 feed SaldoAnoAnterior, while NoBimestre sums credit minus
        ' debit for every month up to the final month, month 0 included. Grouping by idTipo and
        ' idNivel gives at most one row per pair for the loop to sort into buckets.
        glbSQL = "SELECT idTipo, idNivel, SUM(vlCredito - vlDebito) as NoBimestre,  " & _
                 " SUM(iif(dtMesMovimento = 0,vlCredito - vlDebito,0)) as SaldoAnoAnterior " & _
                 " FROM SaldoContaContabil, RelLRFDividaConsol " & _
                 " WHERE SaldoContaContabil.cdContaContabil = RelLRFDividaConsol.cdContaContabil " & _
                 " AND dtMesMovimento <= " & Val(glfDtMesFinal) & _
                 " AND (idTipo = 1 OR idTipo = 2) " & _
                 " AND relLRFDividaConsol.cdContaContabil > 0 " & _
                 " AND relLRFDividaConsol.idPoder <> 9 " & _
                 " AND SaldoContaContabil.cdUnidadeGestora NOT IN (" & glfUGRPPS & ") " & _
                 " GROUP BY idTipo, idNivel ORDER BY idTipo, idNivel"
        ' If this query fails, the routine leaves before any cell is written.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub
        Do While Not glbSnapShot.EOF
            If glbRelatorioCancelado Then Exit Do
            ' idTipo 1 goes to vlNaoRecorrente, idTipo 2 at level 2 goes to the intra-budget
            ' bucket, and idTipo 2 at level 1 goes to vlRecorrente. Any other combination is
            ' ignored.
            If glbSnapShot("idTipo").Value = 1 Then
                vlNaoRecorrente_Ant = vlNaoRecorrente_Ant + If(IsNull(glbSnapShot("SaldoAnoAnterior").Value), 0, glbSnapShot("SaldoAnoAnterior").Value)
                vlNaoRecorrente = vlNaoRecorrente + If(IsNull(glbSnapShot("NoBimestre").Value), 0, glbSnapShot("NoBimestre").Value)
            ElseIf glbSnapShot("idTipo").Value = 2 And glbSnapShot("idNivel").Value = 2 Then
                vlDespesasIntraOrcamentariasAnoAnterior = vlDespesasIntraOrcamentariasAnoAnterior + If(IsNull(glbSnapShot("SaldoAnoAnterior").Value), 0, glbSnapShot("SaldoAnoAnterior").Value)
                vlDespesasIntraOrcamentarias = vlDespesasIntraOrcamentarias + If(IsNull(glbSnapShot("NoBimestre").Value), 0, glbSnapShot("NoBimestre").Value)
            ElseIf glbSnapShot("idTipo").Value = 2 And glbSnapShot("idNivel").Value = 1 Then
                vlRecorrente_Ant = vlRecorrente_Ant + If(IsNull(glbSnapShot("SaldoAnoAnterior").Value), 0, glbSnapShot("SaldoAnoAnterior").Value)
                vlRecorrente = vlRecorrente + If(IsNull(glbSnapShot("NoBimestre").Value), 0, glbSnapShot("NoBimestre").Value)
            End If
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

        ' These balances were summed as credit minus debit, so the sign is flipped to express them
        ' as debit-side amounts before they are compared with the figures that follow.
        vlRecorrente = vlRecorrente * -1
        vlRecorrente_Ant = vlRecorrente_Ant * -1

        ' The sign flip for the intra-budget totals depends on the year of glbDtMovimento. Before
        ' 2005 they keep the credit-minus-debit sign.
        If Year(glbDtMovimento) >= 2005 Then
            vlDespesasIntraOrcamentariasAnoAnterior = vlDespesasIntraOrcamentariasAnoAnterior * -1
            vlDespesasIntraOrcamentarias = vlDespesasIntraOrcamentarias * -1
        End If

        'CONTA REDUTORA DA DIVIDA CONSOLIDADA - CREDITOS DO EXERCICIO
        glbSQL = "SELECT SUM(vlDebito - vlCredito) as NoBimestre, SUM(iif(dtMesMovimento = 0, vlDebito - vlCredito,0)) as SaldoAnoAnterior " & _
        " FROM SaldoContaContabil " & _
        " INNER JOIN DATAVIEW_GRUPO_ASSUNTO GA ON " & _
        "  GA.cdContaContabil = SaldoContaContabil.cdContaContabil " & _
        " WHERE GA.cdGrupoAssunto IN( " & 13 & "," & 2 & "," & 1 & "," & 17 & ")" & _
        " AND dtMesMovimento <= " & Val(glfDtMesFinal)
        ' The RPPS units are excluded here only when the list is non-empty and InInt(0, glfUGRPPS)
        ' is false.
        If Len6(glfUGRPPS) > 0 And Not InInt(0, glfUGRPPS) Then
            glbSQL = glbSQL & " AND SaldoContaContabil.cdUnidadeGestora NOT IN (" & glfUGRPPS & ") "
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub
        Do While Not glbSnapShot.EOF
            If glbRelatorioCancelado Then Exit Do
            ' This query already sums debit minus credit, so its totals are added straight into
            ' the intra-budget buckets with no sign change.
            vlDespesasIntraOrcamentariasAnoAnterior = vlDespesasIntraOrcamentariasAnoAnterior + If(IsNull(glbSnapShot("SaldoAnoAnterior").Value), 0, glbSnapShot("SaldoAnoAnterior").Value)
            vlDespesasIntraOrcamentarias = vlDespesasIntraOrcamentarias + If(IsNull(glbSnapShot("NoBimestre").Value), 0, glbSnapShot("NoBimestre").Value)

            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

        Dim vlRestosAPagarProcessadosNaoProcessadosAcumulado As Decimal
        Dim vlRestosAPagarProcessadosNaoProcessados As Decimal
        Dim vlRestoAPagarProcessadosNaoProcessadosLiquido As Decimal
        Dim vlRestoAPagarProcessadosNaoProcessadosRegiProp As Decimal

        vlRestosAPagarProcessadosNaoProcessadosAcumulado = 0
        vlRestosAPagarProcessadosNaoProcessados = 0

        ' The two by-ref outputs used below are the accumulated amount, which becomes the current
        ' figure, and the RegiProp amount, which becomes the prior-year figure. The other two
        ' outputs are not read in this routine.
        Call sugCalculaRestosAPagarProcessados(9999, glbExercicio, glfDtMesInicial, glfDtMesFinal, False, enuLRFPeriodoRestos.Bimestre, vlRestosAPagarProcessadosNaoProcessadosAcumulado, vlRestosAPagarProcessadosNaoProcessados,
                                               vlRestoAPagarProcessadosNaoProcessadosLiquido, vlRestoAPagarProcessadosNaoProcessadosRegiProp)

        vlReceitaPrecAteBimAnoAnterior = vlRestoAPagarProcessadosNaoProcessadosRegiProp
        vlReceitaPrecAteBim = vlRestosAPagarProcessadosNaoProcessadosAcumulado

        ' Precatórios are taken off both figures. The prior-year call passes month 0 with 9999,
        ' and the current call passes glfDtMesFinal with 0.
        vlReceitaPrecAteBimAnoAnterior = vlReceitaPrecAteBimAnoAnterior - funRetornaValorPrecatorios(0, enuPeriodoPrecatorio.Bimestre, 9999)
        vlReceitaPrecAteBim = vlReceitaPrecAteBim - funRetornaValorPrecatorios(glfDtMesFinal, enuPeriodoPrecatorio.Bimestre, 0)


        'o saldo da conta redutora nao deve gerar saldo de ganho
        'garantindo que ele seja reduzido do valor da despesa
        If vlDespesasIntraOrcamentariasAnoAnterior + vlRecorrente_Ant >= vlReceitaPrecAteBimAnoAnterior Then
            vlReceitaIntraOrcamentariaAnoAnterior = vlDespesasIntraOrcamentariasAnoAnterior + vlRecorrente_Ant - vlReceitaPrecAteBimAnoAnterior
        End If
        ' The reducer is applied only when it does not exceed the sum. For example, intra 500 plus
        ' recorrente 300 with a reducer of 200 gives 600. With a reducer of 900 the value stays 0,
        ' so nothing is subtracted.
        If vlDespesasIntraOrcamentarias + vlRecorrente >= vlReceitaPrecAteBim Then
            vlReceitaIntraOrcamentaria = vlDespesasIntraOrcamentarias + vlRecorrente - vlReceitaPrecAteBim
        End If
        ' The clamped amounts computed above are deducted from the running totals here.
        vlNaoRecorrente_Ant = vlNaoRecorrente_Ant - vlReceitaIntraOrcamentariaAnoAnterior
        vlNaoRecorrente = vlNaoRecorrente - vlReceitaIntraOrcamentaria

        glbSQL = "SELECT SUM(IIF(dtMesMovimento BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & _
                 ", vlMes,0)) as NoBimestre " & _
                 " FROM RelLRFResultadoNominal " & _
                 " WHERE dtMesMovimento <= " & Val(glfDtMesFinal) & _
                 " AND idNivel = 5 "
        ' The level-5 rows of RelLRFResultadoNominal add only the months between glfDtMesInicial
        ' and glfDtMesFinal to the current total. The query returns a single aggregate row, so it
        ' is read without a loop.
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) Then
            vlNaoRecorrente = vlNaoRecorrente + If(IsNull(glbSnapShot("NoBimestre").Value), 0, glbSnapShot("NoBimestre").Value)
            glbSnapShot.Close()

            glbSQL = "SELECT SUM(vlMes) as SaldoAnoAnterior " & _
                     " FROM RelLRFResultadoNominal " & _
                     " WHERE dtMesMovimento = 0 AND idNivel = 5 "
            ' The month-0 level-5 amount is added to the prior-year total.
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                vlNaoRecorrente_Ant = vlNaoRecorrente_Ant + If(IsNull(glbSnapShot("SaldoAnoAnterior").Value), 0, glbSnapShot("SaldoAnoAnterior").Value)
                glbSnapShot.Close()

                'RESGATANDO O SALDO DE DESPESA
                glbSQL = "SELECT SUM( vlCredito - vlDebito) as NoBimestre, SUM(iif(dtMesMovimento = 0,vlCredito - vlDebito,0)) as SaldoAnoAnterior " & _
                         " FROM SaldoContaContabil, RelLRFDividaConsol " & _
                         " WHERE SaldoContaContabil.cdContaContabil = RelLRFDividaConsol.cdContaContabil " & _
                         " AND dtMesMovimento <= " & Val(glfDtMesFinal) & _
                         " AND idTipo = 4 AND relLRFDividaConsol.cdContaContabil > 0 " & _
                         " AND idNivel BETWEEN 1 AND 22 " & _
                         " AND RelLRFDividaConsol.idPoder < 9 " & _
                " UNION SELECT SUM(IIF(dtMes <= " & Val(glfDtMesFinal) & ", vlMes, 0)) AS NoBimestre, " & _
                         " SUM(IIF(dtMes = 0, vlMes, 0)) AS SaldoAnoAnterior " & _
                " FROM RelLRFDividaConsol " & _
                " WHERE idTipo = 4 AND idNivel BETWEEN 1 AND 22 " & _
                         " AND RelLRFDividaConsol.idPoder < 9"
                ' The UNION combines ledger balances for idTipo 4, levels 1 to 22, with the vlMes
                ' figures stored in RelLRFDividaConsol. The loop sums every row the query returns,
                ' and the combined total is subtracted below.
                If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                    Do While Not glbSnapShot.EOF
                        If glbRelatorioCancelado Then Exit Do
                        vlDespesasPrecAteBimAnoAnterior = vlDespesasPrecAteBimAnoAnterior + If(IsNull(glbSnapShot("SaldoAnoAnterior").Value), 0, glbSnapShot("SaldoAnoAnterior").Value)
                        vlDespesasPrecAteBim = vlDespesasPrecAteBim + If(IsNull(glbSnapShot("NoBimestre").Value), 0, glbSnapShot("NoBimestre").Value)
                        glbSnapShot.MoveNext()
                    Loop
                    glbSnapShot.Close()

                    vlNaoRecorrente_Ant = vlNaoRecorrente_Ant - vlDespesasPrecAteBimAnoAnterior
                    vlNaoRecorrente = vlNaoRecorrente - vlDespesasPrecAteBim


                    'Resultado Nominal esperado para o ano corrente (somatório das metas)
                    Dim vlResultadoNominalMetaExercicio As Decimal
                    vlResultadoNominalMetaExercicio = 0
                    subXLSImprimeCelula("Resultado Nominal", locLinXLS, 1, "E", , , , , , , XL_FORMATO.TEXTO, , False, , parChave)
                    subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3)

                    glbSQL = "SELECT vlMes FROM RelLRFResultadoNominal " & _
                             " WHERE idNivel = 99"
                    ' The meta is the vlMes of the first idNivel 99 row. If there is no such row,
                    ' column 4 stays blank and the meta stays 0.
                    If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                        If Not glbSnapShot.EOF Then
                            subXLSImprimeCelula(glbSnapShot("VlMes").Value / locMilhares, locLinXLS, 4, "D", , , , , , , XL_FORMATO.NAO_DEFINIDO, locMascara)
                            vlResultadoNominalMetaExercicio = glbSnapShot("VlMes").Value
                        End If
                        glbSnapShot.Close()
                        ' Column 5 holds the movement from the prior-year base to the current
                        ' period. For example, 5,000,000 minus 3,800,000 gives 1,200,000, which
                        ' prints as 1,200 when locMilhares is 1000.
                        subXLSImprimeCelula((vlNaoRecorrente - vlNaoRecorrente_Ant) / locMilhares, locLinXLS, 5, "D", , , , , , , XL_FORMATO.NAO_DEFINIDO, locMascara)
                        If vlResultadoNominalMetaExercicio <> 0 Then
                            locVlCalculo = vlNaoRecorrente - vlNaoRecorrente_Ant
                            ' The percentage is skipped when the meta is 0, which avoids dividing
                            ' by zero. With a result of 1,200,000 and a meta of 4,800,000 it gives
                            ' "25.00".
                            locVlCalculo = Format6(locVlCalculo / vlResultadoNominalMetaExercicio * 100, "0.00")
                            subXLSImprimeCelula(locVlCalculo, locLinXLS, 6, "D", , , , , , , XL_FORMATO.NAO_DEFINIDO, "0.00")
                        End If

                        ' Columns 6 and 7 are merged for the percentage, and columns 1 to 7 get
                        ' borders, whether or not a percentage was written.
                        subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)
                        supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7)
                        subXLSPulaLinha(1, locLinXLS)

                    End If
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Here the meta and the up-to-bimester value come from clsSICONFI_RREO_ANEXO05 instead of
    ''' being calculated in this class. The same unit list and the same month range as this report
    ''' are passed to it, along with 9999.
    ''' </summary>
    Private Sub subImprimeResultadoNominal_2017(parChave As String)

        Dim r As New clsSICONFI_RREO_ANEXO05
        r.InicializaVariaveis(9999, glfUGRPPS, glfDtMesInicial, glfDtMesFinal)

        Dim vlMetaExercicio, vlResultadoAteOBimestre As Decimal
        Dim recDados As ADODB.Recordset

        recDados = Nothing

        ' recDados is passed in as Nothing, so CarregarDados works from what InicializaVariaveis
        ' set up.
        r.CarregarDados(recDados)

        vlMetaExercicio = r.ObterValorMetaResultadoNominal
        ' The up-to-bimester figure is read from entry 2 of r.item after CarregarDados has run.
        vlResultadoAteOBimestre = r.item(2)


        subXLSImprimeCelula("Resultado Nominal", locLinXLS, 1, "E", , , , , , , XL_FORMATO.TEXTO, , False, , parChave)
        subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3)
        subXLSImprimeCelula(vlMetaExercicio / locMilhares, locLinXLS, 4, "D", , , , , , , XL_FORMATO.NAO_DEFINIDO, locMascara)
        subXLSImprimeCelula(vlResultadoAteOBimestre / locMilhares, locLinXLS, 5, "D", , , , , , , XL_FORMATO.NAO_DEFINIDO, locMascara)
        If vlMetaExercicio <> 0 Then
            'Foi alinhada para 02 casas decimais para evitar zeramento do resultado
            locVlCalculo = Format6(vlResultadoAteOBimestre / vlMetaExercicio * 100, "####,###,###,##0.00")
            subXLSImprimeCelula(locVlCalculo, locLinXLS, 6, "D", , , , , , , XL_FORMATO.NAO_DEFINIDO, "0.00")
        End If
        subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)
        supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7)
        subXLSPulaLinha(1, locLinXLS)

    End Sub

    ''' <summary>
    ''' Both figures come from the caller and are used unchanged, apart from being divided by
    ''' locMilhares. The layout is the same as in the other two routines.
    ''' </summary>
    Private Sub subImprimeResultadoNominal_Apartir_2018(parvlResultadoNominalAteBim As Decimal, parvlResultadoNominalMetaVlrCorrente As Decimal, parChave As String)

        subXLSImprimeCelula("Resultado Nominal", locLinXLS, 1, "E", , , , , , , XL_FORMATO.TEXTO, , False, , parChave)
        subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3)
        subXLSImprimeCelula(parvlResultadoNominalMetaVlrCorrente / locMilhares, locLinXLS, 4, "D", , , , , , , XL_FORMATO.NAO_DEFINIDO, locMascara)
        subXLSImprimeCelula(parvlResultadoNominalAteBim / locMilhares, locLinXLS, 5, "D", , , , , , , XL_FORMATO.NAO_DEFINIDO, locMascara)
        If parvlResultadoNominalMetaVlrCorrente <> 0 Then
            'Foi alinhada para 02 casas decimais para evitar zeramento do resultado
            locVlCalculo = Format6(parvlResultadoNominalAteBim / parvlResultadoNominalMetaVlrCorrente * 100, "####,###,###,##0.00")
            ' The percentage is formatted with two decimals before it is written. This cell uses
            ' locMascara where the 2017 routine uses "0.00". It is written only when the meta is
            ' nonzero.
            subXLSImprimeCelula(locVlCalculo, locLinXLS, 6, "D", , , , , , , XL_FORMATO.NAO_DEFINIDO, locMascara)
        End If
        subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)
        supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7)
        subXLSPulaLinha(1, locLinXLS)

    End Sub

End Class
