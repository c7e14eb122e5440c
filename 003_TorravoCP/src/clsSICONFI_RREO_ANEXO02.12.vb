' Writes the intra-budget expense section of a spreadsheet report: a header row of totals, then
' one block per function and program, then a TOTAL row. ImprimeDespesaIntra builds two queries.
' The first is a UNION of detailed expense balances and consolidated report rows. The second holds
' initial-budget corrections. Both are sorted by function and program, and the method walks them
' together in a control-break loop. On each key change it calls ImprimeProgramaXLS and
' SomaFuncaoXLS, and shares the current codes and running sums with them through glf fields. A
' December final month adds a not-processed column, which moves the percentage and balance columns
' one place right.
Partial Public Class clsSICONFI_RREO_ANEXO02

    ''' <summary>
    ''' Needs glfDtMesInicial, glfDtMesFinal, glfCdUG, glbDtMovimento, glfMilhares, glfMascara and
    ''' the glf…Intra totals set before the call, because they are only read here. The only outputs
    ''' are the cells written at glfLinXLS and the row advances.
    ''' </summary>
    Private Sub ImprimeDespesaIntra()

        ' Function codes are regrouped under 779 when category level 1 is 7, or level 1 is 9 with
        ' program 997. The GROUP BY repeats this same expression so the grouping matches the
        ' reported code.
        glbSQL = "SELECT IIF((cdCategoriaNivel1 = 7) or (cdCategoriaNivel1 = 9 and cdPrograma = 997), 779, Despesa.cdFuncao) AS cdFuncao, "
        glbSQL = glbSQL & " cdPrograma, " & _
                "SUM(IIF(month(dtMovimento) <= " & glfDtMesFinal & ",vlOrcado,0)) AS vlOrcadoInicial, "
        glbSQL = glbSQL & " SUM(IIF(month(dtmovimento) <= " & glfDtMesFinal & ",(vlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno),0)) As vlOrcadoAno, "
        ' Bimester columns sum months from the initial month through the final month, for example
        ' 3 to 4. To-date columns sum every month up to the final month, for example 1 to 4.
        glbSQL = glbSQL & " SUM(IIF(month(dtmovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",(vlEmpenhadoLiquido),0)) AS vlEmpenhadoBim, "
        glbSQL = glbSQL & " SUM(IIF(month(dtmovimento) <= " & glfDtMesFinal & ",(vlEmpenhadoLiquido),0)) AS vlEmpenhadoAno, "
        glbSQL = glbSQL & " SUM(IIF(month(dtmovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlLiquidadoMenosEstorno,0)) AS vlLiquidadoBim, "
        glbSQL = glbSQL & " SUM(IIF(month(dtmovimento) <= " & glfDtMesFinal & ",vlLiquidadoMenosEstorno,0)) AS vlLiquidadoAno "

        ' The not-processed column is the amount committed but not yet liquidated to date. It is
        ' only selected for a December final month. Both halves of the UNION must add it under the
        ' same condition, or their column counts would differ.
        If Val(glfDtMesFinal) = 12 Then
            glbSQL = glbSQL & ", SUM(IIF(month(dtmovimento) <= " & glfDtMesFinal & ",(vlEmpenhadoLiquido - (vlLiquidadoMenosEstorno)),0)) AS vlNaoProcessado "
        End If
        ' The comma join is turned into an inner join by the cdDespesa match in the WHERE clause.
        glbSQL = glbSQL & " FROM Despesa, DATAVIEW_SALDO_DESPESA SaldoDespesa "
        glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa "
        glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel3 = " & 91
        ' A unit code of 9999 skips the unit filter, so every unit is included.
        If Val(glfCdUG) <> 9999 Then
            glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora = " & Val(glfCdUG)
        End If
        glbSQL = glbSQL & " GROUP BY IIF((cdCategoriaNivel1 = 7) or (cdCategoriaNivel1 = 9 and cdPrograma = 997), 779, Despesa.cdFuncao), cdPrograma "

        ' The second UNION branch reads consolidated rows of the movement year. Its initial budget
        ' comes only from month 1. Its updated budget comes only from the final month, so it is a
        ' single month's value, not a running sum.
        glbSQL = glbSQL & " UNION ALL SELECT cdFuncao, cdPrograma, SUM(IIF(dtAno = " & Year(glbDtMovimento) & " AND dtMes = 1, vlInicial,0)) AS vlOrcadoInicial, "
        glbSQL = glbSQL & " SUM(IIF(dtAno =" & Year(glbDtMovimento) & ", IIF(dtMes = " & glfDtMesFinal & ",vlAtualizado,0),0)) As vlOrcadoAno, "
        glbSQL = glbSQL & " SUM(IIF(dtAno =" & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlEmpenhado,0),0)) AS vlEmpenhadoBim, "
        glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & glfDtMesFinal & ",vlEmpenhado,0),0)) AS vlEmpenhadoAno, "
        glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlRealizado,0),0)) AS vlLiquidadoBim, "
        glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & glfDtMesFinal & ",vlRealizado,0),0)) AS vlLiquidadoAno "
        If Val(glfDtMesFinal) = 12 Then
            glbSQL = glbSQL & ", SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & glfDtMesFinal & ",(vlEmpenhado - vlRealizado),0),0)) AS vlNaoProcessado "
        End If
        ' QueryEntidadeLRF is joined only when a single unit is requested. It links entities to
        ' units through the cdEntidade condition added further down.
        glbSQL = glbSQL & " FROM RelLRFBalancoOrcamentario "
        If Val(glfCdUG) <> 9999 Then
            glbSQL = glbSQL & ", QueryEntidadeLRF "
        End If

        glbSQL = glbSQL & " WHERE cdFuncao <> 0 AND cdPrograma <> 0"
        ' Mid takes characters 3 and 4 of the economic category code. Their numeric value must be
        ' 91 to match the level-3 filter used in the first branch.
        glbSQL = glbSQL & " AND val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,3,2)) = 91"
        If Val(glfCdUG) <> 9999 Then
            glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade"
            glbSQL = glbSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & Val(glfCdUG)
        End If
        ' Consolidated rows are limited to entity codes below 100, whatever unit filter is in
        ' force.
        glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade < 100"
        glbSQL = glbSQL & " GROUP BY cdFuncao, cdPrograma"
        ' This ORDER BY sorts the whole UNION. The loop's control breaks and the merge with the
        ' correction recordset both rely on this ordering.
        glbSQL = glbSQL & " ORDER BY cdFuncao, cdPrograma"
        ' Nothing is printed, not even the header, unless both recordsets open.
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TpRs_Snapshot, glbPlataforma, snfDespesa) = True Then
            ' Corrections use the same regrouping to 779 and the same sort. This lets them be
            ' matched key by key against the main recordset.
            glbSQL = "SELECT IIF((cdCategoriaNivel1 = 7) or (cdCategoriaNivel1 = 9 and cdPrograma = 997), 779, cdFuncao) AS cdFuncao, "
            glbSQL = glbSQL & "cdPrograma, SUM(vlMovimento) AS vlCorrecao "
            glbSQL = glbSQL & "FROM Despesa, Movimento "
            glbSQL = glbSQL & "WHERE Despesa.cdDespesa = Movimento.cdDespesa"
            glbSQL = glbSQL & " AND MONTH(dtMovimento) <= " & Val(glfDtMesFinal)
            ' Only movements with system history codes 551 and 552, up to the final month, count
            ' as corrections. Their sum is later subtracted from the initial budget.
            glbSQL = glbSQL & " AND cdHistoricoSistema IN(551,552)"
            glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel3 = " & 91
            If Val(glfCdUG) <> 9999 Then
                glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = " & Val(glfCdUG)
            End If
            glbSQL = glbSQL & " GROUP BY IIF((cdCategoriaNivel1 = 7) or (cdCategoriaNivel1 = 9 and cdPrograma = 997), 779, cdFuncao), cdPrograma"
            glbSQL = glbSQL & " ORDER BY cdFuncao, cdPrograma"
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TpRs_Snapshot, glbPlataforma, snfDespesaCorrecao) = True Then

                ' Zero marks "no current key". Because of this, the first row forces a function
                ' change without printing an empty program block.
                glfCdFuncao = 0
                glfCdPrograma = 0

                'Imprime cabeçalho.
                subXLSImprimeCelula("DESPESAS(INTRA-ORÇAMENTÁRIAS)", glfLinXLS, 1, "E", If(glfChkMilharesValue = -1, 10, 8), XL_Estilo.XL_Negrito)

                '3) Orçamento Inicial
                subXLSImprimeCelula(glfVlOrcadoIniIntra / CDec(glfMilhares), glfLinXLS, 3, "D", 8, , , , , , XL_Formato.XL_Personalizado, glfMascara.Value)

                '4) Orçamento Atualizado
                subXLSImprimeCelula(glfVlOrcadoAnoIntra / CDec(glfMilhares), glfLinXLS, 4, "D", 8, , , , , , XL_Formato.XL_Personalizado, glfMascara.Value)

                '5) Despesas Empenhadas no Bimestre
                subXLSImprimeCelula(glfVlEmpenhadoBimIntra / CDec(glfMilhares), glfLinXLS, 5, "D", 8, , , , , , XL_Formato.XL_Personalizado, glfMascara.Value)

                '6) Despesas Empenhadas até o Bimestre
                subXLSImprimeCelula(glfVlEmpenhadoAnoIntra / CDec(glfMilhares), glfLinXLS, 6, "D", 8, , , , , , XL_Formato.XL_Personalizado, glfMascara.Value)

                '7) Despesas Liquidadas no Bimestre
                subXLSImprimeCelula(glfVlLiquidadoBimIntra / CDec(glfMilhares), glfLinXLS, 7, "D", 8, , , , , , XL_Formato.XL_Personalizado, glfMascara.Value)

                '8) Despesas Liquidadas até o Bimestre
                subXLSImprimeCelula(glfVlLiquidadoAnoIntra / CDec(glfMilhares), glfLinXLS, 8, "D", 8, , , , , , XL_Formato.XL_Personalizado, glfMascara.Value)

                ' In December, column 9 holds the not-processed amount and the ratios move to
                ' columns 10 and 11. In other months the ratios sit in columns 9 and 10.
                If Val(glfDtMesFinal) = 12 Then
                    '9) Insc
                    subXLSImprimeCelula(glfVlNaoProcessadoIntra / CDec(glfMilhares), glfLinXLS, 9, "D", 8, , , , , , XL_Formato.XL_Personalizado, glfMascara.Value)

                    '10)Liquidado / (TL + Empanhado + Inscritos em restos a pagar não processados)
                    glfPercen = 0
                    ' When the denominator is zero, the percentage stays 0 instead of dividing.
                    ' For example, with total liquidated 900, intra liquidated 80 and not
                    ' processed 20: (80 + 20) / 1000 × 100 = 10.00.
                    If (glfTotalLiquidadoAno + glfVlLiquidadoAnoIntra + glfVlNaoProcessadoIntra) <> 0 Then
                        glfPercen = ((glfVlLiquidadoAnoIntra + glfVlNaoProcessadoIntra) / (glfTotalLiquidadoAno + glfVlLiquidadoAnoIntra + glfVlNaoProcessadoIntra)) * 100
                    End If
                    subXLSImprimeCelula(glfPercen, glfLinXLS, 10, "D", 8, , , , , , XL_Formato.XL_Personalizado, "###0.00")

                    '11)Liquidado / (Orçamento Atualizado)
                    glfPercen = 0
                    ' With an updated budget of 200, liquidated 80 and not processed 20: (80 + 20)
                    ' / 200 × 100 = 50.00. A zero budget leaves 0.
                    If glfVlOrcadoAnoIntra <> 0 Then
                        glfPercen = ((glfVlLiquidadoAnoIntra + glfVlNaoProcessadoIntra) / glfVlOrcadoAnoIntra) * 100
                    End If
                    subXLSImprimeCelula(glfPercen, glfLinXLS, 11, "D", 8, , , , , , XL_Formato.XL_Personalizado, "###0.00")

                    'Grupo 01 - coluna 12
                    glfVlCalculo = glfVlOrcadoAnoIntra - (glfVlLiquidadoAnoIntra + glfVlNaoProcessadoIntra)
                    ' The remaining balance is the updated budget minus the executed amount. With
                    ' the figures above it is 200 − 100 = 100, divided by glfMilhares like the
                    ' other money cells.
                    subXLSImprimeCelula(glfVlCalculo / CDec(glfMilhares), glfLinXLS, 12, "D", 8, , , , , , XL_Formato.XL_Personalizado, glfMascara.Value)
                Else
                    '10)Liquidado / (TL + Empanhado + Inscritos em restos a pagar não processados)
                    glfPercen = 0
                    ' Outside December the not-processed amount is left out. Liquidated 80 against
                    ' total 900 gives 80 / 980 × 100 ≈ 8.16.
                    If (glfTotalLiquidadoAno + glfVlLiquidadoAnoIntra) <> 0 Then
                        glfPercen = (glfVlLiquidadoAnoIntra / (glfTotalLiquidadoAno + glfVlLiquidadoAnoIntra)) * 100
                    End If
                    subXLSImprimeCelula(glfPercen, glfLinXLS, 9, "D", 8, , , , , , XL_Formato.XL_Personalizado, "###0.00")

                    '11)Liquidado / (Orçamento Atualizado)
                    glfPercen = 0
                    If glfVlOrcadoAnoIntra <> 0 Then
                        glfPercen = (glfVlLiquidadoAnoIntra / glfVlOrcadoAnoIntra) * 100
                    End If
                    subXLSImprimeCelula(glfPercen, glfLinXLS, 10, "D", 8, , , , , , XL_Formato.XL_Personalizado, "###0.00")

                    'Grupo 01 - coluna 11
                    glfVlCalculo = glfVlOrcadoAnoIntra - glfVlLiquidadoAnoIntra
                    ' The balance here is the updated budget minus the liquidated amount only,
                    ' placed in column 11.
                    subXLSImprimeCelula(glfVlCalculo / CDec(glfMilhares), glfLinXLS, 11, "D", 8, , , , , , XL_Formato.XL_Personalizado, glfMascara.Value)
                End If

                'Bordas
                subXLSPoeBordas(glfLinXLS, 1, glfLinXLS, If(Val(glfDtMesFinal) = 12, 12, 11))
                ' Moves past the header row so that program blocks start on the next line.
                subXLSPulaLinha(1, glfLinXLS)

                ' This is a control break on function and then program. Rows with the same key,
                ' which can come from both UNION branches, are added together before the block is
                ' printed.
                Do While Not snfDespesa.EOF
                    ' Cancelling only leaves the loop early. The pending program and the TOTAL row
                    ' are still written.
                    If glbRelatorioCancelado Then
                        Exit Do
                    End If
                    ' On a function change, the previous program is printed first, unless it is
                    ' the initial zero state. Then SomaFuncaoXLS runs with the new function code
                    ' already set.
                    If glfCdFuncao <> snfDespesa("cdFuncao").Value Then
                        If glfCdPrograma <> 0 Then
                            ImprimeProgramaXLS()
                        End If
                        glfCdFuncao = snfDespesa("cdFuncao").Value
                        SomaFuncaoXLS()
                        glfCdPrograma = snfDespesa("cdPrograma").Value
                    End If

                    ' Within one function, a new program code prints the finished program before
                    ' moving on to the new one.
                    If snfDespesa("cdFuncao").Value <> glfCdFuncao Or snfDespesa("cdPrograma").Value <> glfCdPrograma Then
                        ImprimeProgramaXLS()
                        glfCdPrograma = snfDespesa("cdPrograma").Value
                    End If
                    ' The two checks above leave both codes equal to the row's codes. So the row
                    ' is added and the cursor moves forward, which means the loop cannot stall.
                    If snfDespesa("cdFuncao").Value = glfCdFuncao And snfDespesa("cdPrograma").Value = glfCdPrograma Then
                        'imprime linhas referente ao PROGRAMA DE TRABALHO.
                        glfVlOrcadoIni = glfVlOrcadoIni + If(IsNull(snfDespesa("vlOrcadoInicial").Value), 0, snfDespesa("vlOrcadoInicial").Value)

                        ' The correction cursor moves only when its key equals the current key.
                        ' Since both recordsets share the sort order, this works as an ordered
                        ' merge. A correction is applied once, on the first row carrying its key.
                        If Not snfDespesaCorrecao.EOF Then
                            If snfDespesaCorrecao("cdFuncao").Value = glfCdFuncao And snfDespesaCorrecao("cdPrograma").Value = glfCdPrograma Then
                                glfVlOrcadoIni = glfVlOrcadoIni - If(IsNull(snfDespesaCorrecao("vlCorrecao").Value), 0, snfDespesaCorrecao("vlCorrecao").Value)
                                snfDespesaCorrecao.MoveNext()
                            End If
                        End If
                        ' Null sums, such as those from SUM over no matching values, are counted
                        ' as 0 in every accumulator.
                        glfVlOrcadoAno = glfVlOrcadoAno + If(IsNull(snfDespesa("VlOrcadoAno").Value), 0, snfDespesa("VlOrcadoAno").Value)
                        glfVlEmpenhadoBim = glfVlEmpenhadoBim + If(IsNull(snfDespesa("vlEmpenhadoBim").Value), 0, snfDespesa("vlEmpenhadoBim").Value)
                        glfVlEmpenhadoAno = glfVlEmpenhadoAno + If(IsNull(snfDespesa("vlEmpenhadoAno").Value), 0, snfDespesa("vlEmpenhadoAno").Value)
                        glfVlLiquidadoBim = glfVlLiquidadoBim + If(IsNull(snfDespesa("vlLiquidadoBim").Value), 0, snfDespesa("vlLiquidadoBim").Value)
                        glfVlLiquidadoAno = glfVlLiquidadoAno + If(IsNull(snfDespesa("vlLiquidadoAno").Value), 0, snfDespesa("vlLiquidadoAno").Value)
                        ' The not-processed field exists only when the query added it, so it is
                        ' read under the same December test.
                        If Val(glfDtMesFinal) = 12 Then
                            glfVlNaoProcessado = glfVlNaoProcessado + If(IsNull(snfDespesa("vlNaoProcessado").Value), 0, snfDespesa("vlNaoProcessado").Value)
                        End If
                        snfDespesa.MoveNext()
                    End If
                Loop
                ' Prints the last program. Inside the loop a block is only printed when the next
                ' key arrives, so the final one needs this call.
                ImprimeProgramaXLS()

                'Imprime Total
                subXLSImprimeCelula("TOTAL", glfLinXLS, 1, "E", If(glfChkMilharesValue = -1, 10, 8))

                '3) Orçamento Inicial
                subXLSImprimeCelula(glfVlOrcadoIniIntra / CDec(glfMilhares), glfLinXLS, 3, "D", 8, , , , , , XL_Formato.XL_Personalizado, glfMascara.Value)

                '4) Orçamento Atualizado
                subXLSImprimeCelula(glfVlOrcadoAnoIntra / CDec(glfMilhares), glfLinXLS, 4, "D", 8, , , , , , XL_Formato.XL_Personalizado, glfMascara.Value)

                '5) Despesas Empenhadas no Bimestre
                subXLSImprimeCelula(glfVlEmpenhadoBimIntra / CDec(glfMilhares), glfLinXLS, 5, "D", 8, , , , , , XL_Formato.XL_Personalizado, glfMascara.Value)

                '6) Despesas Empenhadas até o Bimestre
                subXLSImprimeCelula(glfVlEmpenhadoAnoIntra / CDec(glfMilhares), glfLinXLS, 6, "D", 8, , , , , , XL_Formato.XL_Personalizado, glfMascara.Value)

                '7) Despesas Liquidadas no Bimestre
                subXLSImprimeCelula(glfVlLiquidadoBimIntra / CDec(glfMilhares), glfLinXLS, 7, "D", 8, , , , , , XL_Formato.XL_Personalizado, glfMascara.Value)

                '8) Despesas Liquidadas até o Bimestre
                subXLSImprimeCelula(glfVlLiquidadoAnoIntra / CDec(glfMilhares), glfLinXLS, 8, "D", 8, , , , , , XL_Formato.XL_Personalizado, glfMascara.Value)

                ' The TOTAL row repeats the header's intra totals and uses the same column layout
                ' rules.
                If Val(glfDtMesFinal) = 12 Then
                    '9) Insc
                    subXLSImprimeCelula(glfVlNaoProcessadoIntra / CDec(glfMilhares), glfLinXLS, 9, "D", 8, , , , , , XL_Formato.XL_Personalizado, glfMascara.Value)

                    '10)Liquidado / (TL + Empanhado + Inscritos em restos a pagar não processados)
                    glfPercen = 0
                    If (glfTotalLiquidadoAno + glfVlLiquidadoAnoIntra + glfVlNaoProcessadoIntra) <> 0 Then
                        glfPercen = ((glfVlLiquidadoAnoIntra + glfVlNaoProcessadoIntra) / (glfTotalLiquidadoAno + glfVlLiquidadoAnoIntra + glfVlNaoProcessadoIntra)) * 100
                    End If
                    subXLSImprimeCelula(glfPercen, glfLinXLS, 10, "D", 8, , , , , , XL_Formato.XL_Personalizado, "###0.00")

                    '11)Liquidado / (Orçamento Atualizado)
                    glfPercen = 0
                    If glfVlOrcadoAnoIntra <> 0 Then
                        glfPercen = ((glfVlLiquidadoAnoIntra + glfVlNaoProcessadoIntra) / glfVlOrcadoAnoIntra) * 100
                    End If
                    subXLSImprimeCelula(glfPercen, glfLinXLS, 11, "D", 8, , , , , , XL_Formato.XL_Personalizado, "###0.00")

                    'Grupo 01 - coluna 12
                    glfVlCalculo = glfVlOrcadoAnoIntra - (glfVlLiquidadoAnoIntra + glfVlNaoProcessadoIntra)
                    subXLSImprimeCelula(glfVlCalculo / CDec(glfMilhares), glfLinXLS, 12, "D", 8, , , , , , XL_Formato.XL_Personalizado, glfMascara.Value)
                Else
                    '10)Liquidado / (TL + Empanhado + Inscritos em restos a pagar não processados)
                    glfPercen = 0
                    If (glfTotalLiquidadoAno + glfVlLiquidadoAnoIntra) <> 0 Then
                        glfPercen = (glfVlLiquidadoAnoIntra / (glfTotalLiquidadoAno + glfVlLiquidadoAnoIntra)) * 100
                    End If
                    subXLSImprimeCelula(glfPercen, glfLinXLS, 9, "D", 8, , , , , , XL_Formato.XL_Personalizado, "###0.00")

                    '11)Liquidado / (Orçamento Atualizado)
                    glfPercen = 0
                    If glfVlOrcadoAnoIntra <> 0 Then
                        glfPercen = (glfVlLiquidadoAnoIntra / glfVlOrcadoAnoIntra) * 100
                    End If
                    subXLSImprimeCelula(glfPercen, glfLinXLS, 10, "D", 8, , , , , , XL_Formato.XL_Personalizado, "###0.00")

                    'Grupo 01 - coluna 11
                    glfVlCalculo = glfVlOrcadoAnoIntra - glfVlLiquidadoAnoIntra
                    subXLSImprimeCelula(glfVlCalculo / CDec(glfMilhares), glfLinXLS, 11, "D", 8, , , , , , XL_Formato.XL_Personalizado, glfMascara.Value)
                End If

                'Bordas
                subXLSPoeBordas(glfLinXLS, 1, glfLinXLS, If(Val(glfDtMesFinal) = 12, 12, 11), XL_BordaExterna.XL_Todas)
                ' Moves past the TOTAL row, which is bordered with XL_Todas instead of the
                ' header's default border, so that later output starts below it.
                subXLSPulaLinha(1, glfLinXLS)

            End If
        End If

    End Sub

End Class
