' Writes rows of a spreadsheet expense annex. One routine writes a program row from the
' non-intra-budget container, and two write function subtotal rows, one from the intra-only
' container and one from the non-intra container. Each routine reads the container's current
' record, sums amount columns over every record that shares its function code (and, for program
' rows, its program code), divides by glfMilhares, and writes columns 3 to 13 of row glfLinXLS. It
' then borders the row and passes glfLinXLS to subXLSPulaLinha. The percent columns depend on the
' class-wide glfTotalGeralEmpenhadoAno and glfTotalGeralLiquidadoAno, and the December difference
' column depends on glfVlNaoProcessadoR, so these must be set before the routines run. Callers
' must also position the containers on the record to print.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio.ControleDados

Partial Public Class clsSICONFI_RREO_ANEXO02


    ''' <summary>
    ''' Writes one program row for the non-intra-budget expenses, grouped by the current record's
    ''' function and program codes. The amounts are written to columns 3 to 13, and the label goes
    ''' in column 2.
    ''' </summary>
    Private Sub ImprimeProgramaXLS2015_ExcetoIntra()

        ' Row label: either the text that FunBuscaProgramaAnexo2 returns for the program, or a
        ' formatted "function.program" code.
        Dim wFuncao As String

        ' Program-level totals. Only a December run fills wVlNaoProcessadoP. In other months it
        ' keeps its default of zero and is never printed.
        Dim wVlOrcadoInicialP As Decimal
        Dim wVlOrcadoAnoP As Decimal
        Dim wVlEmpenhadoBimP As Decimal
        Dim wVlEmpenhadoAnoP As Decimal
        Dim wVlLiquidadoBimP As Decimal
        Dim wVlLiquidadoAnoP As Decimal
        Dim wVlNaoProcessadoP As Decimal


        '****************************************EXCETO INTRA ORÇAMENTÁRIAS***************************************************

        wVlOrcadoInicialP = Container_DespesaExcetoIntra.SumWhere("vlOrcadoInicial", "cdFuncao = " & Container_DespesaExcetoIntra.Fields("cdFuncao").Value & " AND cdPrograma =  " & Container_DespesaExcetoIntra.Fields("cdPrograma").Value)
        ' The filter is built from the current record's codes, so each sum covers every record of
        ' the same program within the same function, not just the current one. For example, three
        ' records with function 10 and program 5 whose VlOrcadoAno values are 100, 200 and 300
        ' give 600. The codes are concatenated unquoted, so they are compared as numbers.
        wVlOrcadoAnoP = Container_DespesaExcetoIntra.SumWhere("VlOrcadoAno", "cdFuncao = " & Container_DespesaExcetoIntra.Fields("cdFuncao").Value & " AND cdPrograma =  " & Container_DespesaExcetoIntra.Fields("cdPrograma").Value)
        wVlEmpenhadoBimP = Container_DespesaExcetoIntra.SumWhere("vlEmpenhadoBim", "cdFuncao = " & Container_DespesaExcetoIntra.Fields("cdFuncao").Value & " AND cdPrograma =  " & Container_DespesaExcetoIntra.Fields("cdPrograma").Value)
        wVlEmpenhadoAnoP = Container_DespesaExcetoIntra.SumWhere("vlEmpenhadoAno", "cdFuncao = " & Container_DespesaExcetoIntra.Fields("cdFuncao").Value & " AND cdPrograma =  " & Container_DespesaExcetoIntra.Fields("cdPrograma").Value)
        wVlLiquidadoAnoP = Container_DespesaExcetoIntra.SumWhere("vlLiquidadoAno", "cdFuncao = " & Container_DespesaExcetoIntra.Fields("cdFuncao").Value & " AND cdPrograma =  " & Container_DespesaExcetoIntra.Fields("cdPrograma").Value)
        wVlLiquidadoBimP = Container_DespesaExcetoIntra.SumWhere("vlLiquidadoBim", "cdFuncao = " & Container_DespesaExcetoIntra.Fields("cdFuncao").Value & " AND cdPrograma =  " & Container_DespesaExcetoIntra.Fields("cdPrograma").Value)

        ' Val turns the month text into a number, so "12" passes and "03" (3) skips this sum.
        If Val(glfDtMesFinal) = 12 Then 'SOMENTE DEZEMBRO HAVERA CÁLCULO DE RESTOS A PAGAR
            wVlNaoProcessadoP = Container_DespesaExcetoIntra.SumWhere("vlNaoProcessado", "cdFuncao = " & Container_DespesaExcetoIntra.Fields("cdFuncao").Value & " AND cdPrograma =  " & Container_DespesaExcetoIntra.Fields("cdPrograma").Value)
        End If

        ' glfGeracaoRelatorio chooses between a looked-up program label and the numeric code.
        If glfGeracaoRelatorio Then
            wFuncao = FunBuscaProgramaAnexo2(Container_DespesaExcetoIntra.Fields("cdPrograma").Value)
        Else
            ' Pads the function code to two digits and the program code to three. For example,
            ' function 4 and program 12 give "04.012".
            wFuncao = VB6Methods.Format6(Container_DespesaExcetoIntra.Fields("cdFuncao").Value, "00", 0, 0) & "." & VB6Methods.Format6(Container_DespesaExcetoIntra.Fields("cdPrograma").Value, "000", 0, 0)
        End If

        ' The label goes in column 2 with "E" alignment. The last argument is 10 when
        ' glfChkMilharesValue is -1 and 8 otherwise, while the numeric cells always pass 8.
        subXLSImprimeCelula(wFuncao, glfLinXLS, 2, "E", If(glfChkMilharesValue = -1, 10, 8)) 'Imprime Código do Programa


        ' Each amount is divided by glfMilhares before it is written. For example, 1,500,000
        ' becomes 1,500 when glfMilhares is 1000.
        subXLSImprimeCelula(wVlOrcadoInicialP / glfMilhares, glfLinXLS, 3, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, glfMascara.Value, False, 0) 'Imprime valor da Dotação Inicial / Milhares
        subXLSImprimeCelula(wVlOrcadoAnoP / glfMilhares, glfLinXLS, 4, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, glfMascara.Value, False, 0) 'Imprime valor da Dotação Autalizada / Milhares
        subXLSImprimeCelula(wVlEmpenhadoBimP / glfMilhares, glfLinXLS, 5, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, glfMascara.Value, False, 0) 'Imprime valor DES. EMPENHADAS NO BIM / Milhares
        subXLSImprimeCelula(wVlEmpenhadoAnoP / glfMilhares, glfLinXLS, 6, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, glfMascara.Value, False, 0) 'Imprime valor DES. EMPENHADAS ATÉ O BIM / Milhares
        ' The percentage printed here is the record's stored percentualEmpenhadoAno field, not a
        ' figure recomputed from wVlEmpenhadoAnoP. The grand-total check only decides between that
        ' field and zero.
        If glfTotalGeralEmpenhadoAno <> 0 Then
            subXLSImprimeCelula(CDec(Container_DespesaExcetoIntra.Fields("percentualEmpenhadoAno").Value), glfLinXLS, 7, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, "###0.00", False, 0) 'Imprime % DES. EMPENHADAS ATÉ O BIM * 100 EXCETO INTRA
        Else
            subXLSImprimeCelula(0D, glfLinXLS, 7, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, "###0.00", False, 0)
        End If
        ' Unspent commitment balance is the updated appropriation minus the amount committed to
        ' date. For example, 600 - 450 = 150 before the division by glfMilhares.
        subXLSImprimeCelula((wVlOrcadoAnoP - wVlEmpenhadoAnoP) / glfMilhares, glfLinXLS, 8, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, glfMascara.Value, False, 0) 'Imprime valor Saldo Empenho / Milhares
        subXLSImprimeCelula(wVlLiquidadoBimP / glfMilhares, glfLinXLS, 9, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, glfMascara.Value, False, 0) 'Imprime valor DES. LIQ NO BIM / Milhares
        subXLSImprimeCelula(wVlLiquidadoAnoP / glfMilhares, glfLinXLS, 10, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, glfMascara.Value, False, 0) 'Imprime valor DES. LIQ ATÉ O BIM / Milhares
        ' Same rule as the committed percentage: a zero grand total prints 0 instead of the stored
        ' percentualLiquidadoAno field.
        If glfTotalGeralLiquidadoAno <> 0 Then
            subXLSImprimeCelula(CDec(Container_DespesaExcetoIntra.Fields("percentualLiquidadoAno").Value), glfLinXLS, 11, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, "###0.00", False, 0) 'Imprime % DES. LIQ ATÉ O BIM * 100 EXCETO INTRA
        Else
            subXLSImprimeCelula(0D, glfLinXLS, 11, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, "###0.00", False, 0)
        End If
        ' Unliquidated balance is the updated appropriation minus the amount liquidated to date,
        ' scaled the same way as the other amounts.
        subXLSImprimeCelula((wVlOrcadoAnoP - wVlLiquidadoAnoP) / glfMilhares, glfLinXLS, 12, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, glfMascara.Value, False, 0) 'Imprime valor Saldo Liq / Milhares

        'REGRA DA DIFERENÇA SOMENTE EM DEZEMBRO
        If Val(glfDtMesFinal) = 12 Then
            ' Column 13 is written only in December. It holds this program's vlNaoProcessado total
            ' minus the class-wide glfVlNaoProcessadoR, scaled by glfMilhares.
            subXLSImprimeCelula((wVlNaoProcessadoP - glfVlNaoProcessadoR) / glfMilhares, glfLinXLS, 13, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, glfMascara.Value, False, 0) 'Imprime valor de Diferença
        End If

        ' The border runs from column 2 to column 13 when the movement date's year is 2007 or
        ' later and the month is 12. Otherwise it stops at column 12.
        subXLSPoeBordas(glfLinXLS, 2, glfLinXLS, If(Year(VariaveisGlobais.glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12, 13, 12))

        ' Called after the row is finished, so the next writer uses the row that glfLinXLS holds
        ' after this call.
        subXLSPulaLinha(1, glfLinXLS)

    End Sub

    ''' <summary>
    ''' Writes one function subtotal row for the intra-budget expenses. Unlike the program row, it
    ''' computes its own percentages and merges columns 1 and 2 for the label.
    ''' </summary>
    Private Sub SomaFuncaoXLS2015_SomenteIntra()


        ' Function-level totals. wVlNaoProcessadoFuncao stays zero outside December.
        Dim wVlOrcadoInicialFuncao As Decimal
        Dim wVlOrcadoAnoFuncao As Decimal
        Dim wVlEmpenhadoBimFuncao As Decimal
        Dim wVlEmpenhadoAnoFuncao As Decimal
        Dim wVlLiquidadoBimFuncao As Decimal
        Dim wVlLiquidadoAnoFuncao As Decimal
        Dim wVlNaoProcessadoFuncao As Decimal

        'FUNÇÃO

        wVlOrcadoInicialFuncao = Container_DespesaSomenteIntra.SumWhere("vlOrcadoInicial", "cdFuncao = " & Container_DespesaSomenteIntra.Fields("cdFuncao").Value)
        ' These sums filter only on cdFuncao, so they total every program under the current
        ' record's function.
        wVlOrcadoAnoFuncao = Container_DespesaSomenteIntra.SumWhere("VlOrcadoAno", "cdFuncao = " & Container_DespesaSomenteIntra.Fields("cdFuncao").Value)
        wVlEmpenhadoBimFuncao = Container_DespesaSomenteIntra.SumWhere("vlEmpenhadoBim", "cdFuncao = " & Container_DespesaSomenteIntra.Fields("cdFuncao").Value)
        wVlEmpenhadoAnoFuncao = Container_DespesaSomenteIntra.SumWhere("vlEmpenhadoAno", "cdFuncao = " & Container_DespesaSomenteIntra.Fields("cdFuncao").Value)
        wVlLiquidadoAnoFuncao = Container_DespesaSomenteIntra.SumWhere("vlLiquidadoAno", "cdFuncao = " & Container_DespesaSomenteIntra.Fields("cdFuncao").Value)
        wVlLiquidadoBimFuncao = Container_DespesaSomenteIntra.SumWhere("vlLiquidadoBim", "cdFuncao = " & Container_DespesaSomenteIntra.Fields("cdFuncao").Value)

        'SOMENTE DEZEMBRO HAVERA CÁLCULO DE RESTOS A PAGAR
        If Val(glfDtMesFinal) = 12 Then
            ' Unlike the sums above, this December sum also filters on the current record's
            ' cdPrograma, so it covers only that program's records within the function.
            wVlNaoProcessadoFuncao = Container_DespesaSomenteIntra.SumWhere("vlNaoProcessado", "cdFuncao = " & Container_DespesaSomenteIntra.Fields("cdFuncao").Value & " AND cdPrograma =  " & Container_DespesaSomenteIntra.Fields("cdPrograma").Value)
        End If

        'Regra para função reserva do RPPS

        If Container_DespesaSomenteIntra.Fields("cdFuncao").Value = 779 Then
            ' Function code 779 is not looked up. It gets the fixed text "Reserva do RPPS"
            ' followed by Chr(185).
            subXLSImprimeCelula("Reserva do RPPS" & Chr(185), glfLinXLS, 1, "E", If(glfChkMilharesValue = -1, 10, 8)) 'Imprime Código da Função
        Else
            ' Every other function code gets its label from funBuscaFuncao, passing False as the
            ' second argument.
            subXLSImprimeCelula(funBuscaFuncao(Container_DespesaSomenteIntra.Fields("cdFuncao").Value, False), glfLinXLS, 1, "E", If(glfChkMilharesValue = -1, 10, 8)) 'Imprime Código da Função
        End If

        ' Merges columns 1 and 2 of this row so the function label spans both.
        subXLSAgrupaCelulas(glfLinXLS, 1, glfLinXLS, 2, 0, False)

        subXLSImprimeCelula(wVlOrcadoInicialFuncao / glfMilhares, glfLinXLS, 3, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, glfMascara.Value, False, 0) 'Imprime valor da Dotação Inicial / Milhares
        subXLSImprimeCelula(wVlOrcadoAnoFuncao / glfMilhares, glfLinXLS, 4, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, glfMascara.Value, False, 0) 'Imprime valor da Dotação Autalizada / Milhares
        subXLSImprimeCelula(wVlEmpenhadoBimFuncao / glfMilhares, glfLinXLS, 5, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, glfMascara.Value, False, 0) 'Imprime valor DES. EMPENHADAS NO BIM / Milhares
        subXLSImprimeCelula(wVlEmpenhadoAnoFuncao / glfMilhares, glfLinXLS, 6, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, glfMascara.Value, False, 0) 'Imprime valor DES. EMPENHADAS ATÉ O BIM / Milhares

        If glfTotalGeralEmpenhadoAno <> 0 Then
            ' Computes the function's share of the grand committed total, times 100, rounded to
            ' two places by funArredondarPerc. For example, 250 out of 1000 gives 25.00. This is a
            ' ratio, so it is not divided by glfMilhares. The zero check above avoids dividing by
            ' a zero grand total.
            subXLSImprimeCelula(funArredondarPerc(wVlEmpenhadoAnoFuncao / glfTotalGeralEmpenhadoAno * 100, 2), glfLinXLS, 7, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, "###0.00", False, 0) 'Imprime % DES. EMPENHADAS ATÉ O BIM * 100
        Else
            subXLSImprimeCelula(0D, glfLinXLS, 7, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, "###0.00", False, 0) 'Imprime % DES. EMPENHADAS ATÉ O BIM * 100
        End If
        subXLSImprimeCelula((wVlOrcadoAnoFuncao - wVlEmpenhadoAnoFuncao) / glfMilhares, glfLinXLS, 8, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, glfMascara.Value, False, 0) 'Imprime valor Saldo Empenho / Milhares
        subXLSImprimeCelula(wVlLiquidadoBimFuncao / glfMilhares, glfLinXLS, 9, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, glfMascara.Value, False, 0) 'Imprime valor DES. LIQ NO BIM / Milhares
        subXLSImprimeCelula(wVlLiquidadoAnoFuncao / glfMilhares, glfLinXLS, 10, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, glfMascara.Value, False, 0) 'Imprime valor DES. LIQ ATÉ O BIM / Milhares

        If glfTotalGeralLiquidadoAno <> 0 Then
            ' Same share calculation for liquidated amounts. This cell uses glfMascara.Value as
            ' its format, while the committed percentage cell uses "###0.00".
            subXLSImprimeCelula(funArredondarPerc(wVlLiquidadoAnoFuncao / glfTotalGeralLiquidadoAno * 100, 2), glfLinXLS, 11, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, glfMascara.Value, False, 0) 'Imprime % DES. LIQ ATÉ O BIM * 100
        Else
            subXLSImprimeCelula(0D, glfLinXLS, 11, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, glfMascara.Value, False, 0)
        End If
        subXLSImprimeCelula((wVlOrcadoAnoFuncao - wVlLiquidadoAnoFuncao) / glfMilhares, glfLinXLS, 12, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, glfMascara.Value, False, 0) 'Imprime valor Saldo Liq / Milhares

        'REGRA DA DIFERENÇA SOMENTE EM DEZEMBRO

        If Val(glfDtMesFinal) = 12 Then
            ' December-only difference: the function's vlNaoProcessado total minus
            ' glfVlNaoProcessadoR, divided by glfMilhares.
            subXLSImprimeCelula((wVlNaoProcessadoFuncao - glfVlNaoProcessadoR) / glfMilhares, glfLinXLS, 13, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, glfMascara.Value, False, 0) 'Imprime valor de Diferença
        End If

        ' The border starts at column 1 here, because the label occupies the merged columns 1 and
        ' 2. It ends at 13 or 12 under the same year and month rule as the program row.
        subXLSPoeBordas(glfLinXLS, 1, glfLinXLS, If(Year(VariaveisGlobais.glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12, 13, 12))

        ' Finishes the function row, so a following program or function row is written on the row
        ' glfLinXLS then holds.
        subXLSPulaLinha(1, glfLinXLS)

    End Sub

    ''' <summary>
    ''' Writes one function subtotal row for the non-intra-budget expenses. It matches the intra
    ''' version step for step, except that it reads Container_DespesaExcetoIntra.
    ''' </summary>
    Private Sub SomaFuncaoXLS2015_ExcetoIntra()

        Dim wVlOrcadoInicialFuncao As Decimal
        Dim wVlOrcadoAnoFuncao As Decimal
        Dim wVlEmpenhadoBimFuncao As Decimal
        Dim wVlEmpenhadoAnoFuncao As Decimal
        Dim wVlLiquidadoBimFuncao As Decimal
        Dim wVlLiquidadoAnoFuncao As Decimal
        Dim wVlNaoProcessadoFuncao As Decimal

        'FUNÇÃO

        wVlOrcadoInicialFuncao = Container_DespesaExcetoIntra.SumWhere("vlOrcadoInicial", "cdFuncao = " & Container_DespesaExcetoIntra.Fields("cdFuncao").Value)
        ' The filter uses only the current record's function code, so all programs of that
        ' function are added together.
        wVlOrcadoAnoFuncao = Container_DespesaExcetoIntra.SumWhere("VlOrcadoAno", "cdFuncao = " & Container_DespesaExcetoIntra.Fields("cdFuncao").Value)
        wVlEmpenhadoBimFuncao = Container_DespesaExcetoIntra.SumWhere("vlEmpenhadoBim", "cdFuncao = " & Container_DespesaExcetoIntra.Fields("cdFuncao").Value)
        wVlEmpenhadoAnoFuncao = Container_DespesaExcetoIntra.SumWhere("vlEmpenhadoAno", "cdFuncao = " & Container_DespesaExcetoIntra.Fields("cdFuncao").Value)
        wVlLiquidadoAnoFuncao = Container_DespesaExcetoIntra.SumWhere("vlLiquidadoAno", "cdFuncao = " & Container_DespesaExcetoIntra.Fields("cdFuncao").Value)
        wVlLiquidadoBimFuncao = Container_DespesaExcetoIntra.SumWhere("vlLiquidadoBim", "cdFuncao = " & Container_DespesaExcetoIntra.Fields("cdFuncao").Value)

        'SOMENTE DEZEMBRO HAVERA CÁLCULO DE RESTOS A PAGAR
        If Val(glfDtMesFinal) = 12 Then
            ' Here the December sum filters on cdFuncao alone, covering the whole function. The
            ' intra version adds a cdPrograma condition.
            wVlNaoProcessadoFuncao = Container_DespesaExcetoIntra.SumWhere("vlNaoProcessado", "cdFuncao = " & Container_DespesaExcetoIntra.Fields("cdFuncao").Value)
        End If

        'Regra para função reserva do RPPS

        If Container_DespesaExcetoIntra.Fields("cdFuncao").Value = 779 Then
            ' Function 779 gets the same fixed "Reserva do RPPS" label as in the intra routine.
            subXLSImprimeCelula("Reserva do RPPS" & Chr(185), glfLinXLS, 1, "E", If(glfChkMilharesValue = -1, 10, 8)) 'Imprime Código da Função
        Else
            subXLSImprimeCelula(funBuscaFuncao(Container_DespesaExcetoIntra.Fields("cdFuncao").Value, False), glfLinXLS, 1, "E", If(glfChkMilharesValue = -1, 10, 8)) 'Imprime Código da Função
        End If

        ' The label spans the merged columns 1 and 2, matching the border that starts at column 1
        ' below.
        subXLSAgrupaCelulas(glfLinXLS, 1, glfLinXLS, 2, 0, False)

        subXLSImprimeCelula(wVlOrcadoInicialFuncao / glfMilhares, glfLinXLS, 3, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, glfMascara.Value, False, 0) 'Imprime valor da Dotação Inicial / Milhares
        subXLSImprimeCelula(wVlOrcadoAnoFuncao / glfMilhares, glfLinXLS, 4, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, glfMascara.Value, False, 0) 'Imprime valor da Dotação Autalizada / Milhares
        subXLSImprimeCelula(wVlEmpenhadoBimFuncao / glfMilhares, glfLinXLS, 5, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, glfMascara.Value, False, 0) 'Imprime valor DES. EMPENHADAS NO BIM / Milhares
        subXLSImprimeCelula(wVlEmpenhadoAnoFuncao / glfMilhares, glfLinXLS, 6, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, glfMascara.Value, False, 0) 'Imprime valor DES. EMPENHADAS ATÉ O BIM / Milhares

        If glfTotalGeralEmpenhadoAno <> 0 Then
            ' Function share of the grand committed total as a percentage, rounded to two
            ' decimals. For example, 300 of 1200 gives 25.00.
            subXLSImprimeCelula(funArredondarPerc(wVlEmpenhadoAnoFuncao / glfTotalGeralEmpenhadoAno * 100, 2), glfLinXLS, 7, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, "###0.00", False, 0) 'Imprime % DES. EMPENHADAS ATÉ O BIM * 100 EXCETO INTRA
        Else
            subXLSImprimeCelula(0D, glfLinXLS, 7, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, "###0.00", False, 0) 'Imprime % DES. EMPENHADAS ATÉ O BIM * 100 EXCETO INTRA
        End If
        subXLSImprimeCelula((wVlOrcadoAnoFuncao - wVlEmpenhadoAnoFuncao) / glfMilhares, glfLinXLS, 8, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, glfMascara.Value, False, 0) 'Imprime valor Saldo Empenho / Milhares
        subXLSImprimeCelula(wVlLiquidadoBimFuncao / glfMilhares, glfLinXLS, 9, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, glfMascara.Value, False, 0) 'Imprime valor DES. LIQ NO BIM / Milhares
        subXLSImprimeCelula(wVlLiquidadoAnoFuncao / glfMilhares, glfLinXLS, 10, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, glfMascara.Value, False, 0) 'Imprime valor DES. LIQ ATÉ O BIM / Milhares

        If glfTotalGeralLiquidadoAno <> 0 Then
            ' Liquidated share uses the grand liquidated total. A zero total falls through to 0 in
            ' the Else branch instead of dividing.
            subXLSImprimeCelula(funArredondarPerc(wVlLiquidadoAnoFuncao / glfTotalGeralLiquidadoAno * 100, 2), glfLinXLS, 11, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, glfMascara.Value, False, 0) 'Imprime % DES. LIQ ATÉ O BIM * 100 EXCETO INTRA
        Else
            subXLSImprimeCelula(0D, glfLinXLS, 11, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, glfMascara.Value, False, 0)
        End If
        subXLSImprimeCelula((wVlOrcadoAnoFuncao - wVlLiquidadoAnoFuncao) / glfMilhares, glfLinXLS, 12, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, glfMascara.Value, False, 0) 'Imprime valor Saldo Liq / Milhares

        'REGRA DA DIFERENÇA SOMENTE EM DEZEMBRO

        If Val(glfDtMesFinal) = 12 Then
            ' The difference column uses the whole function's not-processed total minus
            ' glfVlNaoProcessadoR.
            subXLSImprimeCelula((wVlNaoProcessadoFuncao - glfVlNaoProcessadoR) / glfMilhares, glfLinXLS, 13, "D", 8, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_Contabil, glfMascara.Value, False, 0) 'Imprime valor de Diferença
        End If

        ' A December run from 2007 onward borders through column 13, matching the difference cell
        ' written above. Other runs stop at column 12.
        subXLSPoeBordas(glfLinXLS, 1, glfLinXLS, If(Year(VariaveisGlobais.glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12, 13, 12))

        ' Moves on through subXLSPulaLinha, so the row counter is ready for whatever the caller
        ' writes next.
        subXLSPulaLinha(1, glfLinXLS)

    End Sub

End Class
