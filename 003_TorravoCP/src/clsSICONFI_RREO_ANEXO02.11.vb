' Sums, for the function code in glfCdFuncao, the budget, commitment and liquidation amounts of
' the expense recordset rows that follow the current position, and writes them as one spreadsheet
' row of net values and percentages. Amounts from snfDespesa go into the glf accumulators, and
' corrections from snfDespesaCorrecao are subtracted from the initial budget. For institution type
' 1 outside the intra case, the reduction recordsets fill the matching R accumulators, which are
' subtracted column by column when printing. Each recordset's bookmark is saved and restored, so
' the caller must advance to the next function itself. The accumulators are zeroed at the end so
' the next call starts from zero.
Imports System.Math
Imports Torravo.CP.Modelo
Imports Torravo.RP.Modelo
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Aplicacao

Partial Public Class clsSICONFI_RREO_ANEXO02

    '*** Uso em relatórios do BALANÇO
    '*** Fim - Uso em relatórios do BALANÇO

    Private Sub SomaFuncaoXLS()
        ' Holds the saved bookmark of whichever recordset is being scanned, so that recordset's
        ' position can be put back after its loop.
        Dim vTemp As Object = Nothing

        ' An EOF recordset is skipped entirely; otherwise reading cdFuncao on it in the loop
        ' condition would have no current row.
        If Not snfDespesa.EOF Then
            vTemp = VB6Support.CloneArray6(snfDespesa.Bookmark, False)
            ' The condition is tested before each pass, so rows are summed only while they carry
            ' this function code. Rows of one function must be contiguous, because scanning stops
            ' at the first row with a different code.
            Do Until snfDespesa("cdFuncao").Value <> Me.glfCdFuncao
                Me.glfVlOrcadoIni += If(IsNull(snfDespesa("vlOrcadoInicial").Value), 0, snfDespesa("vlOrcadoInicial").Value)
                Me.glfVlOrcadoAno += If(IsNull(snfDespesa("VlOrcadoAno").Value), 0, snfDespesa("VlOrcadoAno").Value)
                Me.glfVlEmpenhadoBim += If(IsNull(snfDespesa("vlEmpenhadoBim").Value), 0, snfDespesa("vlEmpenhadoBim").Value)
                Me.glfVlEmpenhadoAno += If(IsNull(snfDespesa("vlEmpenhadoAno").Value), 0, snfDespesa("vlEmpenhadoAno").Value)
                Me.glfVlLiquidadoBim += If(IsNull(snfDespesa("vlLiquidadoBim").Value), 0, snfDespesa("vlLiquidadoBim").Value)
                Me.glfVlLiquidadoAno += If(IsNull(snfDespesa("vlLiquidadoAno").Value), 0, snfDespesa("vlLiquidadoAno").Value)
                ' Amounts not yet processed are added only for movement years from 2007 on and
                ' when the final month is 12. In other cases this accumulator keeps the zero left
                ' by the previous call's reset.
                If Year(VariaveisGlobais.glbDtMovimento) >= 2007 And Val(Me.glfDtMesFinal) = 12 Then
                    Me.glfVlNaoProcessado += If(IsNull(snfDespesa("vlNaoProcessado").Value), 0, snfDespesa("vlNaoProcessado").Value)
                End If
                snfDespesa.MoveNext()
                ' MoveNext can reach EOF, and the loop condition would then read a field with no
                ' current row, so the loop is left here first.
                If snfDespesa.EOF Then Exit Do
            Loop
            ' Restoring the bookmark leaves the cursor where the caller had it. The label lookup
            ' below reads cdFuncao from that restored row.
            snfDespesa.Bookmark = VB6Support.CloneArray6(vTemp)
        End If
        '*** DESPESA - Correcao
        If Not snfDespesaCorrecao.EOF Then
            vTemp = VB6Support.CloneArray6(snfDespesaCorrecao.Bookmark, False)
            ' Each correction row lowers only the initial budget, not the yearly budget or the
            ' executed amounts.
            Do Until snfDespesaCorrecao("cdFuncao").Value <> Me.glfCdFuncao
                '*** SUBTRAI do Projeto/Ativ ...
                Me.glfVlOrcadoIni -= If(IsNull(snfDespesaCorrecao("vlCorrecao").Value), 0, snfDespesaCorrecao("vlCorrecao").Value)
                snfDespesaCorrecao.MoveNext()
                If snfDespesaCorrecao.EOF Then Exit Do
            Loop
            snfDespesaCorrecao.Bookmark = VB6Support.CloneArray6(vTemp)
        End If
        ' DESPESA - DESPESA Corrigida
        If modConstantesGerais.glbTipoInstituicao = 1 And Not glfDespesaIntra Then
            If Not snfDespesaReduz.EOF Then
                vTemp = VB6Support.CloneArray6(snfDespesaReduz.Bookmark, False)
                Do Until snfDespesaReduz("cdFuncao").Value <> Me.glfCdFuncao
                    Me.glfVlOrcadoIniR += If(IsNull(snfDespesaReduz("vlOrcadoInicial").Value), 0, snfDespesaReduz("vlOrcadoInicial").Value)
                    Me.glfVlOrcadoAnoR += If(IsNull(snfDespesaReduz("VlOrcadoAno").Value), 0, snfDespesaReduz("VlOrcadoAno").Value)
                    Me.glfVlEmpenhadoBimR += If(IsNull(snfDespesaReduz("vlEmpenhadoBim").Value), 0, snfDespesaReduz("vlEmpenhadoBim").Value)
                    Me.glfVlEmpenhadoAnoR += If(IsNull(snfDespesaReduz("vlEmpenhadoAno").Value), 0, snfDespesaReduz("vlEmpenhadoAno").Value)
                    Me.glfVlLiquidadoBimR += If(IsNull(snfDespesaReduz("vlLiquidadoBim").Value), 0, snfDespesaReduz("vlLiquidadoBim").Value)
                    Me.glfVlLiquidadoAnoR += If(IsNull(snfDespesaReduz("vlLiquidadoAno").Value), 0, snfDespesaReduz("vlLiquidadoAno").Value)
                    If Year(VariaveisGlobais.glbDtMovimento) >= 2007 And Val(Me.glfDtMesFinal) = 12 Then
                        Me.glfVlNaoProcessadoR += If(IsNull(snfDespesaReduz("vlNaoProcessado").Value), 0, snfDespesaReduz("vlNaoProcessado").Value)
                    End If
                    snfDespesaReduz.MoveNext()
                    If snfDespesaReduz.EOF Then Exit Do
                Loop
                snfDespesaReduz.Bookmark = VB6Support.CloneArray6(vTemp)
            End If
            '*** DESPESA - Correcao
            If Not snfDespesaReduzCorrecao.EOF Then
                vTemp = VB6Support.CloneArray6(snfDespesaReduzCorrecao.Bookmark, False)
                ' Same scan as above on the reduction corrections, lowering only the reduced
                ' initial budget.
                Do Until snfDespesaReduzCorrecao("cdFuncao").Value <> Me.glfCdFuncao
                    '*** SUBTRAI do Projeto/Ativ ...
                    Me.glfVlOrcadoIniR -= If(IsNull(snfDespesaReduzCorrecao("vlCorrecao").Value), 0, snfDespesaReduzCorrecao("vlCorrecao").Value)
                    snfDespesaReduzCorrecao.MoveNext()
                    If snfDespesaReduzCorrecao.EOF Then Exit Do
                Loop
                snfDespesaReduzCorrecao.Bookmark = VB6Support.CloneArray6(vTemp)
            End If

        End If

        '*** Neste ponto tem todos os valores da inst. no caso do Consolidado do TD SOmatório
        If (snfDespesa("cdFuncao").Value = 779) Then
            subXLSImprimeCelula("Reserva do RPPS" & Chr(185), glfLinXLS, 1, "E", If(Me.glfChkMilharesValue = -1, 10, 8))
        Else
            subXLSImprimeCelula(funBuscaFuncao(snfDespesa("cdFuncao").Value, False), glfLinXLS, 1, "E", If(Me.glfChkMilharesValue = -1, 10, 8))
        End If
        ' The label spans columns 1 and 2, which is why the numeric values start at column 3.
        subXLSAgrupaCelulas(glfLinXLS, 1, glfLinXLS, 2, 0, False)

        '*** Dotação Inicial
        glfVlCalculo = Me.glfVlOrcadoIni - Me.glfVlOrcadoIniR
        ' Each value column is the base sum minus its R counterpart, scaled by glfMilhares. For
        ' example 1000 minus 200 with glfMilhares 1000 prints 0.8, formatted with glfMascara.
        subXLSImprimeCelula(glfVlCalculo / Me.glfMilhares, glfLinXLS, 3, "D", 8, , , , , , XL_FORMATO.xlPersonalizado, Me.glfMascara.Value)
        '*** Orçamento do Ano
        glfVlCalculo = Me.glfVlOrcadoAno - Me.glfVlOrcadoAnoR
        subXLSImprimeCelula(glfVlCalculo / Me.glfMilhares, glfLinXLS, 4, "D", 8, , , , , , XL_FORMATO.xlPersonalizado, Me.glfMascara.Value)
        '*** Empenhadas no Bimestre
        glfVlCalculo = Me.glfVlEmpenhadoBim - Me.glfVlEmpenhadoBimR
        subXLSImprimeCelula(glfVlCalculo / Me.glfMilhares, glfLinXLS, 5, "D", 8, , , , , , XL_FORMATO.xlPersonalizado, Me.glfMascara.Value)
        '*** Empenhadas até o bimestre
        glfVlCalculo = Me.glfVlEmpenhadoAno - Me.glfVlEmpenhadoAnoR
        subXLSImprimeCelula(glfVlCalculo / Me.glfMilhares, glfLinXLS, 6, "D", 8, , , , , , XL_FORMATO.xlPersonalizado, Me.glfMascara.Value)
        '*** Liquidadas no Bimestre
        glfVlCalculo = Me.glfVlLiquidadoBim - Me.glfVlLiquidadoBimR
        subXLSImprimeCelula(glfVlCalculo / Me.glfMilhares, glfLinXLS, 7, "D", 8, , , , , , XL_FORMATO.xlPersonalizado, Me.glfMascara.Value)
        '*** Liquidadas até o Bimestre
        glfVlCalculo = Me.glfVlLiquidadoAno - Me.glfVlLiquidadoAnoR
        subXLSImprimeCelula(glfVlCalculo / Me.glfMilhares, glfLinXLS, 8, "D", 8, , , , , , XL_FORMATO.xlPersonalizado, Me.glfMascara.Value)

        ' December output adds the not-processed column, which shifts the percentages and the
        ' amount still to liquidate one column to the right, ending at column 12 instead of 11.
        If Val(Me.glfDtMesFinal) = 12 Then
            subXLSImprimeCelula((Me.glfVlNaoProcessado - Me.glfVlNaoProcessadoR) / Me.glfMilhares, glfLinXLS, 9, "D", 8, , , , , , XL_FORMATO.xlPersonalizado, Me.glfMascara.Value)
            '*** Cálculo do percentual
            Me.glfPercen = 0
            '*** Porcentual - Total Liquidado + Rest a Pagar Não Processado(Exercício)
            If (Me.glfTotalLiquidadoAno + Me.glfTotalNaoProcessado) <> 0 Then
                ' Net share of the overall total. For example liquidated 500 plus not processed
                ' 100, minus R 50 and 10, over totals 2000 plus 400, gives 540 / 2400 * 100 =
                ' 22.5. A zero denominator leaves 0 instead of dividing.
                Me.glfPercen = (((Me.glfVlLiquidadoAno + Me.glfVlNaoProcessado) - (Me.glfVlLiquidadoAnoR + Me.glfVlNaoProcessadoR)) / (Me.glfTotalLiquidadoAno + Me.glfTotalNaoProcessado)) * 100
            End If
            subXLSImprimeCelula(Me.glfPercen, glfLinXLS, 10, "D", 8, , , , , , XL_FORMATO.xlPersonalizado, "###0.00")
            ''*** Cálculo do percentual
            Me.glfPercen = 0
            '*** Percentual - Cnt. Lqd. + Nao Processad/Orç.Ano
            If (Me.glfVlOrcadoAno) <> 0 Then
                ' The numerator is net of the R values, but the divisor is the base yearly budget
                ' alone, without subtracting its R part.
                Me.glfPercen = (((Me.glfVlLiquidadoAno + Me.glfVlNaoProcessado) - (Me.glfVlLiquidadoAnoR + Me.glfVlNaoProcessadoR)) / (Me.glfVlOrcadoAno)) * 100
            End If
            subXLSImprimeCelula(Me.glfPercen, glfLinXLS, 11, "D", 8, , , , , , XL_FORMATO.xlPersonalizado, "###0.00")
            '*** DESPESAS EMPENHADAS A LIQUIDAR
            glfVlCalculo = (Me.glfVlOrcadoAno - (Me.glfVlLiquidadoAno + Me.glfVlNaoProcessado)) - (Me.glfVlOrcadoAnoR - (Me.glfVlLiquidadoAnoR + Me.glfVlNaoProcessadoR))
            subXLSImprimeCelula(glfVlCalculo / Me.glfMilhares, glfLinXLS, 12, "D", 8, , , , , , XL_FORMATO.xlPersonalizado, Me.glfMascara.Value)
        Else
            '*** Cálculo do percentual
            Me.glfPercen = 0
            '*** Percentual - Total Liquidado/Total Liquidado e Nao Processad.(EXERCICIO)
            If (Me.glfTotalLiquidadoAno) <> 0 Then
                ' Without the December column, only liquidated amounts enter the share of the
                ' overall liquidated total.
                Me.glfPercen = ((Me.glfVlLiquidadoAno - Me.glfVlLiquidadoAnoR) / (Me.glfTotalLiquidadoAno)) * 100
            End If
            subXLSImprimeCelula(Me.glfPercen, glfLinXLS, 9, "D", 8, , , , , , XL_FORMATO.xlPersonalizado, "###0.00")
            Me.glfPercen = 0
            '*** Percentual - Liquidado/Total Liquidado/Orç.Ano
            If Me.glfVlOrcadoAno <> 0 Then
                Me.glfPercen = ((Me.glfVlLiquidadoAno - Me.glfVlLiquidadoAnoR) / (Me.glfVlOrcadoAno)) * 100
            End If
            subXLSImprimeCelula(Me.glfPercen, glfLinXLS, 10, "D", 8, , , , , , XL_FORMATO.xlPersonalizado, "###0.00")
            '*** Despesas Empenhadas a Liquidar
            glfVlCalculo = (Me.glfVlOrcadoAno - Me.glfVlLiquidadoAno) - (Me.glfVlOrcadoAnoR - Me.glfVlLiquidadoAnoR)
            subXLSImprimeCelula(glfVlCalculo / Me.glfMilhares, glfLinXLS, 11, "D", 8, , , , , , XL_FORMATO.xlPersonalizado, Me.glfMascara.Value)
        End If

        '*** Despesas Dotação Inicial
        glfVlCalculo = Me.glfVlOrcadoIni - Me.glfVlOrcadoIniR

        ' The border reaches column 12 only when the year is 2007 or later and the month is 12.
        ' Otherwise it stops at column 11.
        subXLSPoeBordas(glfLinXLS, 1, glfLinXLS, If(Year(VariaveisGlobais.glbDtMovimento) >= 2007 And Val(Me.glfDtMesFinal) = 12, 12, 11))

        ' Advances glfLinXLS so the next function's row is written below this one.
        subXLSPulaLinha(1, glfLinXLS)
        ' Zeroing every accumulator, base and R, is required because the sums above add to
        ' whatever these fields already hold.
        Me.glfVlOrcadoIni = 0
        Me.glfVlOrcadoAno = 0
        Me.glfVlEmpenhadoBim = 0
        Me.glfVlEmpenhadoAno = 0
        Me.glfVlLiquidadoBim = 0
        Me.glfVlLiquidadoAno = 0
        Me.glfVlCalculo = 0
        Me.glfVlNaoProcessado = 0
        Me.glfVlNaoProcessadoR = 0
        Me.glfVlOrcadoIniR = 0
        Me.glfVlOrcadoAnoR = 0
        Me.glfVlEmpenhadoBimR = 0
        Me.glfVlEmpenhadoAnoR = 0
        Me.glfVlLiquidadoBimR = 0
        Me.glfVlLiquidadoAnoR = 0

    End Sub


End Class
