' Builds the spreadsheet version of the RREO Annex II statement of expenses by function and
' subfunction, using the open recordsets snfDespesa and snfDespesaCorrecao and many glf* globals
' shared across the partial class. It writes the title and heading rows, then a first totals row
' (I) from glfTotal* values already computed before this method runs. It then walks snfDespesa,
' grouping consecutive rows by cdFuncao and cdPrograma, handing each finished program group to
' ImprimeProgramaXLS and each new function to SomaFuncaoXLS. Afterwards it prints the intra-budget
' row (II), the grand total (III), an optional separate intra section, the footer and notes, and
' finalizes the workbook. When the final month is 12 the layout gains a "Restos a Pagar Não
' Processados" column, which moves the percentage and balance columns one column to the right.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary

Partial Public Class clsSICONFI_RREO_ANEXO02

    ''' <summary>
    ''' Precondition: snfDespesa must be open and positioned at its first row, and the glfTotal*
    ''' sums must already be filled, because row (I) prints those totals before any record is read
    ''' here. Both early exits close snfDespesa.
    ''' </summary>
    Private Sub ImprimeRelatorioXLS()

        ' Holds the suffix appended to the client name in the first title row.
        Dim vlNome As New VBLibrary.VB6FixedString(2)
        Dim nrIncremento As Short
        Dim strCabec As String = ""
        Dim dtPeriodoInicial As Date
        Dim dtPeriodoFinal As Date

        ' Period start is day 1 of glfDtMesInicial in year glbExercicio. For month "03" the string
        ' is "01/03/" followed by the exercise year, so it relies on day/month/year order.
        dtPeriodoInicial = VBLibrary.VB6Methods.CDate6("01/" & glfDtMesInicial & "/" & glbExercicio)

        ' After the reset, the group trackers start at zero, so the first record's cdFuncao
        ' normally differs and opens the first group. glfDespesaIntra stays False for the main
        ' section and is set True only before the intra section.
        ZerarVariaveisGlobais()
        glfCdPrograma = 0
        glfCdFuncao = 0
        glfDespesaIntra = False
        ' The end of the period comes from fugRetornaUltimoDiaMes applied to day 1 of
        ' glfDtMesFinal. Both period dates are used only by fugPublicaTB below.
        dtPeriodoFinal = fugRetornaUltimoDiaMes(CDate("01/" & glfDtMesFinal & "/" & glbExercicio))

        ' The suffix is normally the UF constant, but one specific glfNrSerie value replaces it
        ' with a fixed "ES".
        vlNome.Value = Torravo.CP.modConstantesGerais.glbUFPrefeitura

        If glfNrSerie.Value = "09852009990" Then
            vlNome.Value = "ES"
        End If

        ' Counting the rows written below, the title and column headings occupy 12 rows in the
        ' month-12 layout and 10 otherwise, the same as the REPETE value. Any added or removed
        ' heading row must change this tag too.
        If Val(glfDtMesFinal) = 12 Then
            strCabec = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><logo><REPETE:12>"
        Else
            strCabec = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><logo><REPETE:10>"
        End If

        ' Adds a right-hand header with the current and final page, date and time. fugPublicaTB
        ' then receives this string with the exercise, period dates and glfCdUG, and its result is
        ' the header used from here on.
        strCabec = strCabec & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & vbCr & "<@Data@>    <@Hora@>  >" & vbCr & "<IMPRESSAOPORPAGINA>"
        strCabec = fugPublicaTB(strCabec, glbExercicio, 4, 5, 2, dtPeriodoInicial, dtPeriodoFinal, glfCdUG)

        ' If publishing the signers or initializing the workbook fails, snfDespesa is closed and
        ' nothing is written. The Boolean results of these calls are the only failure signal.
        If Not Torravo.CP.modImpressaoRelatorios.FugPublicarAssinantesRelatorio(glfCdRelatorio, glfCdUG, enuTipoSaidaRelatorio.Excel, strCabec) Then
            snfDespesa.Close()
            Exit Sub
        End If

        If Not supXLSInicializaRelatorio(glfCdRelatorio, strCabec, True) Then
            snfDespesa.Close()
            Exit Sub
        End If

        ' The event handler is attached after initialization and before any cell is written.
        Call supXLSTratadorEventos(New clsXLSTrataEventos)

        ' glfLinXLS is the shared row cursor. Every print, merge and border call below addresses
        ' it and subXLSPulaLinha moves it on, so offsets such as glfLinXLS - 5 point back at rows
        ' already written.
        glfLinXLS = 1

        ' Each of the title rows is printed in column 1 and merged across columns 1 to 11.
        subXLSImprimeCelula(glbGenericas.NomeCliente & " - " & vlNome.Value, 1, glfLinXLS, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
        subXLSAgrupaCelulas(glfLinXLS, 1, glfLinXLS, 11, 0, False)
        subXLSPulaLinha(1, glfLinXLS)

        subXLSImprimeCelula("Relatório Resumido de Execução Orçamentária", glfLinXLS, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
        subXLSAgrupaCelulas(glfLinXLS, 1, glfLinXLS, 11, 0, False)
        subXLSPulaLinha(1, glfLinXLS)


        subXLSImprimeCelula("Demonstrativo da Execução das Despesas por Função/Subfunção", glfLinXLS, 1, "C", 0, 1, "", 0, 0, "", 0, "", False, 0)
        subXLSAgrupaCelulas(glfLinXLS, 1, glfLinXLS, 11, 0, False)
        subXLSPulaLinha(1, glfLinXLS)

        subXLSImprimeCelula("Orçamento Fiscal e da Seguridade Social", glfLinXLS, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
        subXLSAgrupaCelulas(glfLinXLS, 1, glfLinXLS, 11, 0, False)
        subXLSPulaLinha(1, glfLinXLS)

        ' When the initial and final months are the same, a single month name is printed.
        If glfDtMesInicial = glfDtMesFinal Then
            subXLSImprimeCelula(Trim(Torravo.CP.modCalendario.funMesExtenso(Val(glfDtMesFinal))) & " " & Year(glbDtMovimento), glfLinXLS, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
        Else
            ' The range text always starts from funMesExtenso(1), whatever glfDtMesInicial holds.
            ' The bimester part pairs the month before glfDtMesFinal with glfDtMesFinal. The year
            ' comes from glbDtMovimento, not glbExercicio.
            subXLSImprimeCelula(Trim(Torravo.CP.modCalendario.funMesExtenso(1)) & " a " & Trim(Torravo.CP.modCalendario.funMesExtenso(Val(glfDtMesFinal))) & " " & Year(glbDtMovimento) & "/Bimestre " & Trim(Torravo.CP.modCalendario.funMesExtenso(Val(glfDtMesFinal - 1))) & "-" & Trim(Torravo.CP.modCalendario.funMesExtenso(Val(glfDtMesFinal))), glfLinXLS, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
        End If

        subXLSAgrupaCelulas(glfLinXLS, 1, glfLinXLS, 11, 0, False)
        ' The two-row skip leaves a blank row before the annex label.
        subXLSPulaLinha(2, glfLinXLS)

        subXLSImprimeCelula("RREO - ANEXO II(LRF, Art. 52, inciso II, alínea 'c')", glfLinXLS, 1, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)
        subXLSAgrupaCelulas(glfLinXLS, 1, glfLinXLS, 5, 0, False)

        ' The unit label follows glfChkMilharesValue = 1, while every amount below is divided by
        ' glfMilhares, so the label and the divisor must stay in agreement.
        If glfChkMilharesValue = 1 Then
            subXLSImprimeCelula("R$ Milhares", glfLinXLS, 11, "D", 0, 0, "", 0, 0, "", 0, "", False, 0)
        Else
            subXLSImprimeCelula("R$ 1,00", glfLinXLS, 11, "D", 0, 0, "", 0, 0, "", 0, "", False, 0)
        End If

        subXLSPulaLinha(1, glfLinXLS)

        ' Month-12 layout: 12 columns and five heading rows, starting with a "DESPESAS EXECUTADAS"
        ' banner merged over columns 7 to 11.
        If Val(glfDtMesFinal) = 12 Then
            subXLSImprimeCelula("DESPESAS EXECUTADAS", glfLinXLS, 9, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinXLS, 7, glfLinXLS, 11, 0, False)
            subXLSPoeBordas(glfLinXLS, 7, glfLinXLS, 11, 8, 0, 0, 1, 0, 0, 0, 0)
            subXLSPulaLinha(1, glfLinXLS)

            subXLSImprimeCelula("FUNÇÃO/SUBFUNÇÃO", glfLinXLS, 1, "C", 8, 0, "", 0, 0, "C", 0, "", False, 0)
            subXLSImprimeCelula("Dotação", glfLinXLS, 3, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSImprimeCelula("Dotação", glfLinXLS, 4, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSImprimeCelula("Despesas Empenhadas", glfLinXLS, 5, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            ' Merges "Despesas Empenhadas" with the banner row above over columns 5 to 6, because
            ' the banner covers only columns 7 to 11.
            subXLSAgrupaCelulas(glfLinXLS - 1, 5, glfLinXLS, 6, 0, False)
            subXLSImprimeCelula("Liquidadas", glfLinXLS, 7, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinXLS, 7, glfLinXLS, 8, 0, False)
            subXLSImprimeCelula("Inscritas em", glfLinXLS, 9, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSImprimeCelula("Saldo ", glfLinXLS, 12, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSPoeBordas(glfLinXLS, 5, glfLinXLS, 8, 8, 0, 0, 0, 0, 0, 0, 0)
            subXLSPulaLinha(1, glfLinXLS)

            subXLSImprimeCelula("Inicial", glfLinXLS, 3, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSImprimeCelula("Atualizada", glfLinXLS, 4, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSImprimeCelula("No Bimestre", glfLinXLS, 5, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSImprimeCelula("Até o Bimestre", glfLinXLS, 6, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSImprimeCelula("No Bimestre", glfLinXLS, 7, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSImprimeCelula("Até o Bimestre", glfLinXLS, 8, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSImprimeCelula("Restos a Pagar", glfLinXLS, 9, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSImprimeCelula("%", glfLinXLS, 10, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSImprimeCelula("%", glfLinXLS, 11, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSImprimeCelula("Executar", glfLinXLS, 12, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSPulaLinha(1, glfLinXLS)

            subXLSImprimeCelula("Não Processados", glfLinXLS, 9, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSImprimeCelula("((e+f)" & "/Total ", glfLinXLS, 10, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSPulaLinha(1, glfLinXLS)

            subXLSImprimeCelula("(a)", glfLinXLS, 4, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSImprimeCelula("(b)", glfLinXLS, 5, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSImprimeCelula("(c)", glfLinXLS, 6, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSImprimeCelula("(d)", glfLinXLS, 7, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSImprimeCelula("(e)", glfLinXLS, 8, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSImprimeCelula("(f)", glfLinXLS, 9, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSImprimeCelula("(e+f))", glfLinXLS, 10, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSImprimeCelula("((e+f)/a)", glfLinXLS, 11, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSImprimeCelula("(a-(e+f))", glfLinXLS, 12, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSPulaLinha(1, glfLinXLS)

            ' After the last skip, the cursor sits one row below the headings, so glfLinXLS - 5 to
            ' glfLinXLS - 1 covers the five heading rows. Columns 1 and 2 are merged over them for
            ' the function label, and the block gets its borders.
            subXLSAgrupaCelulas(glfLinXLS - 5, 1, glfLinXLS - 1, 2, 0, False)
            subXLSPoeBordas(glfLinXLS - 5, 1, glfLinXLS - 1, 12, 12, 0, 0, 0, 0, 0, 0, 0)
            subXLSPoeBordas(glfLinXLS - 5, 1, glfLinXLS - 1, 12, 0, 0, 0, 1, 0, 0, 0, 0)

        Else
            ' Other months: 11 columns, three heading rows and no "Restos a Pagar" column.
            subXLSImprimeCelula("FUNÇÃO/SUBFUNÇÃO", glfLinXLS, 1, "C", 8, 0, "", 0, 0, "C", 0, "", False, 0)
            subXLSImprimeCelula("Dotação", glfLinXLS, 3, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSImprimeCelula("Dotação", glfLinXLS, 4, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSImprimeCelula("Despesas Empenhadas", glfLinXLS, 5, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinXLS, 5, glfLinXLS, 6, 0, False)
            subXLSImprimeCelula("Despesas Liquidadas", glfLinXLS, 7, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinXLS, 7, glfLinXLS, 10, 0, False)
            subXLSImprimeCelula("Saldo ", glfLinXLS, 11, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSPoeBordas(glfLinXLS, 5, glfLinXLS, 10, 8, 0, 0, 0, 0, 0, 0, 0)
            subXLSPulaLinha(1, glfLinXLS)

            subXLSImprimeCelula("Inicial", glfLinXLS, 3, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSImprimeCelula("Atualizada", glfLinXLS, 4, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSImprimeCelula("No Bimestre", glfLinXLS, 5, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSImprimeCelula("Até o Bimestre", glfLinXLS, 6, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSImprimeCelula("No Bimestre", glfLinXLS, 7, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSImprimeCelula("Até o Bimestre", glfLinXLS, 8, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSImprimeCelula("%", glfLinXLS, 9, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSImprimeCelula("%", glfLinXLS, 10, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSPulaLinha(1, glfLinXLS)

            subXLSImprimeCelula("(a)", glfLinXLS, 4, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSImprimeCelula("(b)", glfLinXLS, 8, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSImprimeCelula("(b/Total b)", glfLinXLS, 9, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSImprimeCelula("(b/a)", glfLinXLS, 10, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSImprimeCelula("(a-b)", glfLinXLS, 11, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            ' Here the merges run before the final skip, so the three heading rows are glfLinXLS -
            ' 2 through glfLinXLS.
            subXLSAgrupaCelulas(glfLinXLS - 2, 1, glfLinXLS, 2, 0, False)

            subXLSPoeBordas(glfLinXLS - 2, 1, glfLinXLS, 11, 12, 0, 0, 0, 0, 0, 0, 0)
            subXLSPoeBordas(glfLinXLS - 2, 1, glfLinXLS, 11, 0, 0, 0, 1, 0, 0, 0, 0)

            subXLSPulaLinha(1, glfLinXLS)
        End If

        ' Row (I) is printed from glfTotal* values that were accumulated elsewhere. At this point
        ' they do not yet include the intra amounts.
        subXLSImprimeCelula("DESPESAS(EXCETO INTRA-ORÇAMENTÁRIAS)(I)", glfLinXLS, 1, "E", If(glfChkMilharesValue = -1, 10, 7), 1, "", 0, 0, "", 0, "", False, 0)
        subXLSImprimeCelula(glfTotalOrcadoIni / glfMilhares, glfLinXLS, 3, "D", 8, 1, "", 0, 0, "", 99, glfMascara.Value, False, 0)
        subXLSImprimeCelula(glfTotalOrcadoAno / glfMilhares, glfLinXLS, 4, "D", 8, 1, "", 0, 0, "", 99, glfMascara.Value, False, 0)
        subXLSImprimeCelula(glfTotalEmpenhadoBim / glfMilhares, glfLinXLS, 5, "D", 8, 1, "", 0, 0, "", 99, glfMascara.Value, False, 0)
        subXLSImprimeCelula(glfTotalEmpenhadoAno / glfMilhares, glfLinXLS, 6, "D", 8, 1, "", 0, 0, "", 99, glfMascara.Value, False, 0)
        subXLSImprimeCelula(glfTotalLiquidadoBim / glfMilhares, glfLinXLS, 7, "D", 8, 1, "", 0, 0, "", 99, glfMascara.Value, False, 0)
        subXLSImprimeCelula(glfTotalLiquidadoAno / glfMilhares, glfLinXLS, 8, "D", 8, 1, "", 0, 0, "", 99, glfMascara.Value, False, 0)

        If Val(glfDtMesFinal) = 12 Then
            subXLSImprimeCelula(glfTotalNaoProcessado / glfMilhares, glfLinXLS, 9, "D", 8, 1, "", 0, 0, "", 99, glfMascara.Value, False, 0)
            ' The share-of-total column of this row is the fixed text "100,00".
            subXLSImprimeCelula("100,00", glfLinXLS, 10, "D", 8, 1, "", 0, 0, "", 0, "", False, 0)
            If (glfTotalLiquidadoAno + glfVlLiquidadoAnoIntra) <> 0 Then
                ' If the denominator is zero, glfPercen is not reassigned and keeps whatever value
                ' it already held.
                glfPercen = ((glfVlLiquidadoAno + glfVlNaoProcessado) / (glfTotalLiquidadoAno + glfVlLiquidadoAnoIntra)) * 100
            End If
            subXLSImprimeCelula(glfPercen, glfLinXLS, 11, "D", 8, 1, "", 0, 0, "", 99, "###0.00", False, 0)
            ' Balance = updated allocation minus liquidated minus unprocessed. For example, 1200
            ' allocated, 800 liquidated and 100 unprocessed give 300 before the division by
            ' glfMilhares.
            glfVlCalculo = glfTotalOrcadoAno - (glfTotalLiquidadoAno + glfTotalNaoProcessado)
            subXLSImprimeCelula(glfVlCalculo / glfMilhares, glfLinXLS, 12, "D", 8, 1, "", 0, 0, "", 99, glfMascara.Value, False, 0)
        Else
            subXLSImprimeCelula("100,00", glfLinXLS, 9, "D", 8, 1, "", 0, 0, "", 0, "", False, 0)
            If glfTotalOrcadoAno <> 0 Then
                ' Example: 300 liquidated out of 1200 allocated gives 25, shown as 25.00 with
                ' "###0.00", and a balance of 900.
                glfPercen = (glfTotalLiquidadoAno / glfTotalOrcadoAno) * 100
            End If
            subXLSImprimeCelula(glfPercen, glfLinXLS, 10, "D", 8, 1, "", 0, 0, "", 99, "###0.00", False, 0)
            glfVlCalculo = glfTotalOrcadoAno - glfTotalLiquidadoAno
            subXLSImprimeCelula(glfVlCalculo / glfMilhares, glfLinXLS, 11, "D", 8, 1, "", 0, 0, "", 99, glfMascara.Value, False, 0)
        End If

        ' The border spans the 12 or 11 columns of the current layout.
        subXLSPoeBordas(glfLinXLS, 1, glfLinXLS, If(Val(glfDtMesFinal) = 12, 12, 11), 0, 0, 0, 1, 0, 0, 0, 0)
        subXLSPulaLinha(1, glfLinXLS)

        ' This is a control-break loop. Rows sharing cdFuncao and cdPrograma must arrive
        ' consecutively, because a group is closed as soon as either key differs from the tracked
        ' one.
        Do While Not snfDespesa.EOF

            ' Cancelling leaves the loop, but the ImprimeProgramaXLS call after it still runs.
            If glbRelatorioCancelado Then Exit Do

            ' On a new function, any pending program group is printed first. glfCdPrograma is 0
            ' only before the first group, which skips that print on the first row. Then the
            ' function key is updated, SomaFuncaoXLS runs, and the program key is taken from the
            ' same row.
            If glfCdFuncao <> snfDespesa("cdFuncao").Value Then
                If glfCdPrograma <> 0 Then
                    ImprimeProgramaXLS()
                End If
                glfCdFuncao = snfDespesa("cdFuncao").Value

                SomaFuncaoXLS()

                glfCdPrograma = snfDespesa("cdPrograma").Value

            End If

            ' A program change within the same function closes the previous program group and
            ' starts tracking the new program.
            If snfDespesa("cdFuncao").Value <> glfCdFuncao Or snfDespesa("cdPrograma").Value <> glfCdPrograma Then
                ImprimeProgramaXLS()
                glfCdPrograma = snfDespesa("cdPrograma").Value
            End If

            ' After the two checks above, the current row's keys equal the tracked ones, so the
            ' row is accumulated and the cursor advances.
            If snfDespesa("cdFuncao").Value = glfCdFuncao And snfDespesa("cdPrograma").Value = glfCdPrograma Then
                ' Null amounts count as zero in every accumulator.
                glfVlOrcadoIni += If(IsNull(snfDespesa("vlOrcadoInicial").Value), 0, snfDespesa("vlOrcadoInicial").Value)
                ' snfDespesaCorrecao moves in step with snfDespesa. It advances at most one row
                ' per expense row, and only when its keys match the current group, so it must
                ' follow the same order. Example: vlOrcadoInicial 500 with a matching vlCorrecao
                ' of 20 adds 480 to glfVlOrcadoIni.
                If Not snfDespesaCorrecao.EOF Then
                    If snfDespesaCorrecao("cdFuncao").Value = glfCdFuncao And snfDespesaCorrecao("cdPrograma").Value = glfCdPrograma Then
                        glfVlOrcadoIni -= If(IsNull(snfDespesaCorrecao("vlCorrecao").Value), 0, snfDespesaCorrecao("vlCorrecao").Value)
                        snfDespesaCorrecao.MoveNext()
                    End If
                End If
                glfVlOrcadoAno += If(IsNull(snfDespesa("VlOrcadoAno").Value), 0, snfDespesa("VlOrcadoAno").Value)

                glfVlEmpenhadoBim += If(IsNull(snfDespesa("vlEmpenhadoBim").Value), 0, snfDespesa("vlEmpenhadoBim").Value)
                glfVlEmpenhadoAno += If(IsNull(snfDespesa("vlEmpenhadoAno").Value), 0, snfDespesa("vlEmpenhadoAno").Value)

                glfVlLiquidadoBim += If(IsNull(snfDespesa("vlLiquidadoBim").Value), 0, snfDespesa("vlLiquidadoBim").Value)
                glfVlLiquidadoAno += If(IsNull(snfDespesa("vlLiquidadoAno").Value), 0, snfDespesa("vlLiquidadoAno").Value)
                ' Unprocessed amounts are accumulated only when the movement year is 2007 or later
                ' and the final month is 12.
                If Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12 Then
                    glfVlNaoProcessado += If(IsNull(snfDespesa("vlNaoProcessado").Value), 0, snfDespesa("vlNaoProcessado").Value)
                End If
                snfDespesa.MoveNext()
            End If

        Loop

        ' Prints the last open program group, including after a cancellation.
        Call ImprimeProgramaXLS()

        ' Row (II) prints the glf*Intra sums, using the same column positions as row (I) in each
        ' layout.
        subXLSImprimeCelula("DESPESAS INTRA-ORÇAMENTÁRIAS (II)", glfLinXLS, 1, "E", If(glfChkMilharesValue = -1, 10, 8), 0, "", 0, 0, "", 0, "", False, 0)
        subXLSImprimeCelula(glfVlOrcadoIniIntra / glfMilhares, glfLinXLS, 3, "D", 8, 0, "", 0, 0, "", 99, glfMascara.Value, False, 0)
        subXLSImprimeCelula(glfVlOrcadoAnoIntra / glfMilhares, glfLinXLS, 4, "D", 8, 0, "", 0, 0, "", 99, glfMascara.Value, False, 0)
        subXLSImprimeCelula(glfVlEmpenhadoBimIntra / glfMilhares, glfLinXLS, 5, "D", 8, 0, "", 0, 0, "", 99, glfMascara.Value, False, 0)
        subXLSImprimeCelula(glfVlEmpenhadoAnoIntra / glfMilhares, glfLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, glfMascara.Value, False, 0)
        subXLSImprimeCelula(glfVlLiquidadoBimIntra / glfMilhares, glfLinXLS, 7, "D", 8, 0, "", 0, 0, "", 99, glfMascara.Value, False, 0)
        subXLSImprimeCelula(glfVlLiquidadoAnoIntra / glfMilhares, glfLinXLS, 8, "D", 8, 0, "", 0, 0, "", 99, glfMascara.Value, False, 0)

        If Val(glfDtMesFinal) = 12 Then
            subXLSImprimeCelula(glfVlNaoProcessadoIntra / glfMilhares, glfLinXLS, 9, "D", 8, 0, "", 0, 0, "", 99, glfMascara.Value, False, 0)
            ' glfPercen is reset before each intra percentage, so a zero denominator prints 0
            ' rather than a leftover value.
            glfPercen = 0
            ' Intra share = intra liquidated plus unprocessed, over all liquidated plus
            ' unprocessed. For example, (50+10) over a combined 600 gives 10.
            If (glfTotalLiquidadoAno + glfVlLiquidadoAnoIntra + glfTotalNaoProcessado + glfVlNaoProcessadoIntra) <> 0 Then
                glfPercen = ((glfVlLiquidadoAnoIntra + glfVlNaoProcessadoIntra) / (glfTotalLiquidadoAno + glfVlLiquidadoAnoIntra + glfTotalNaoProcessado + glfVlNaoProcessadoIntra)) * 100
            End If
            subXLSImprimeCelula(glfPercen, glfLinXLS, 10, "D", 8, 0, "", 0, 0, "", 99, glfMascara.Value, False, 0)
            glfPercen = 0
            If glfVlOrcadoAnoIntra <> 0 Then
                glfPercen = ((glfVlLiquidadoAnoIntra + glfVlNaoProcessadoIntra) / glfVlOrcadoAnoIntra) * 100
            End If
            subXLSImprimeCelula(glfPercen, glfLinXLS, 11, "D", 8, 0, "", 0, 0, "", 99, glfMascara.Value, False, 0)
            ' Intra balance = updated intra allocation minus the intra liquidated and unprocessed
            ' amounts.
            glfVlCalculo = glfVlOrcadoAnoIntra - (glfVlLiquidadoAnoIntra + glfVlNaoProcessadoIntra)
            subXLSImprimeCelula(glfVlCalculo / glfMilhares, glfLinXLS, 12, "D", 8, 0, "", 0, 0, "", 99, glfMascara.Value, False, 0)
        Else
            glfPercen = 0
            If (glfTotalLiquidadoAno + glfVlLiquidadoAnoIntra) <> 0 Then
                glfPercen = (glfVlLiquidadoAnoIntra / (glfTotalLiquidadoAno + glfVlLiquidadoAnoIntra)) * 100
            End If
            subXLSImprimeCelula(glfPercen, glfLinXLS, 9, "D", 8, 0, "", 0, 0, "", 99, glfMascara.Value, False, 0)
            glfPercen = 0
            If glfVlOrcadoAnoIntra <> 0 Then
                glfPercen = (glfVlLiquidadoAnoIntra / glfVlOrcadoAnoIntra) * 100
            End If
            subXLSImprimeCelula(glfPercen, glfLinXLS, 10, "D", 8, 0, "", 0, 0, "", 99, glfMascara.Value, False, 0)

            glfVlCalculo = glfVlOrcadoAnoIntra - glfVlLiquidadoAnoIntra
            subXLSImprimeCelula(glfVlCalculo / glfMilhares, glfLinXLS, 11, "D", 8, 0, "", 0, 0, "", 99, glfMascara.Value, False, 0)
        End If

        subXLSPoeBordas(glfLinXLS, 2, glfLinXLS, If(Val(glfDtMesFinal) = 12, 12, 11), 0, 0, 0, 1, 0, 0, 0, 0)
        subXLSPulaLinha(1, glfLinXLS)

        ' Adds the intra sums into the glfTotal* values so that row (III) equals (I)+(II); for
        ' example, an initial total of 1000 plus 50 intra prints 1050. From here on, every
        ' glfTotal* value includes the intra amounts.
        glfTotalOrcadoIni += glfVlOrcadoIniIntra
        glfTotalOrcadoAno += glfVlOrcadoAnoIntra
        glfTotalEmpenhadoBim += glfVlEmpenhadoBimIntra
        glfTotalEmpenhadoAno += glfVlEmpenhadoAnoIntra
        glfTotalLiquidadoBim += glfVlLiquidadoBimIntra
        glfTotalLiquidadoAno += glfVlLiquidadoAnoIntra

        ' The unprocessed total takes the intra amount only in the month-12 layout, the only
        ' layout that shows that column.
        If Val(glfDtMesFinal) = 12 Then glfTotalNaoProcessado += glfVlNaoProcessadoIntra

        subXLSImprimeCelula("TOTAL (III)=(I+II)", glfLinXLS, 1, "E", 8, 1, "", 0, 0, "", 0, "", False, 0)
        subXLSAgrupaCelulas(glfLinXLS, 1, glfLinXLS, 2, 0, False)
        subXLSImprimeCelula(glfTotalOrcadoIni / glfMilhares, glfLinXLS, 3, "D", 8, 1, "", 0, 0, "", 99, glfMascara.Value, False, 0)
        subXLSImprimeCelula(glfTotalOrcadoAno / glfMilhares, glfLinXLS, 4, "D", 8, 1, "", 0, 0, "", 99, glfMascara.Value, False, 0)
        subXLSImprimeCelula(glfTotalEmpenhadoBim / glfMilhares, glfLinXLS, 5, "D", 8, 1, "", 0, 0, "", 99, glfMascara.Value, False, 0)
        subXLSImprimeCelula(glfTotalEmpenhadoAno / glfMilhares, glfLinXLS, 6, "D", 8, 1, "", 0, 0, "", 99, glfMascara.Value, False, 0)
        subXLSImprimeCelula(glfTotalLiquidadoBim / glfMilhares, glfLinXLS, 7, "D", 8, 1, "", 0, 0, "", 99, glfMascara.Value, False, 0)
        subXLSImprimeCelula(glfTotalLiquidadoAno / glfMilhares, glfLinXLS, 8, "D", 8, 1, "", 0, 0, "", 99, glfMascara.Value, False, 0)

        If Val(glfDtMesFinal) = 12 Then
            subXLSImprimeCelula(glfTotalNaoProcessado / glfMilhares, glfLinXLS, 9, "D", 8, 1, "", 0, 0, "", 99, glfMascara.Value, False, 0)
            subXLSImprimeCelula("100,00", glfLinXLS, 10, "D", 8, 1, "", 0, 0, "", 0, "", False, 0)

            ' In month 12 the percentage counts unprocessed amounts as executed; for example,
            ' (800+100)/1200 gives 75.00.
            If glfTotalOrcadoAno <> 0 Then
                glfPercen = ((glfTotalLiquidadoAno + glfTotalNaoProcessado) / glfTotalOrcadoAno) * 100
            End If

            subXLSImprimeCelula(glfPercen, glfLinXLS, 11, "D", 8, 1, "", 0, 0, "", 99, "###0.00", False, 0)

            glfVlCalculo = glfTotalOrcadoAno - (glfTotalLiquidadoAno + glfTotalNaoProcessado)
            subXLSImprimeCelula(glfVlCalculo / glfMilhares, glfLinXLS, 12, "D", 8, 1, "", 0, 0, "", 99, glfMascara.Value, False, 0)

        Else
            subXLSImprimeCelula("100,00", glfLinXLS, 9, "D", 8, 1, "", 0, 0, "", 0, "", False, 0)
            If glfTotalOrcadoAno <> 0 Then
                glfPercen = (glfTotalLiquidadoAno / glfTotalOrcadoAno) * 100
            End If
            subXLSImprimeCelula(glfPercen, glfLinXLS, 10, "D", 8, 1, "", 0, 0, "", 99, "###0.00", False, 0)

            glfVlCalculo = glfTotalOrcadoAno - glfTotalLiquidadoAno
            subXLSImprimeCelula(glfVlCalculo / glfMilhares, glfLinXLS, 11, "D", 8, 1, "", 0, 0, "", 99, glfMascara.Value, False, 0)
        End If

        ' The border width here also depends on the movement year, combined with the month-12
        ' test.
        subXLSPoeBordas(glfLinXLS, 1, glfLinXLS, If(Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12, 12, 11), 12, 0, 0, 1, 0, 0, 0, 0)
        subXLSPulaLinha(1, glfLinXLS)

        ' A separate intra section is produced only when any of these four intra sums is positive.
        ' Both recordsets are closed first, glfDespesaIntra is set to True, and a new page is
        ' started before ImprimeDespesaIntra.
        If glfVlOrcadoIniIntra > 0 Or glfVlOrcadoAnoIntra > 0 Or glfVlEmpenhadoAnoIntra > 0 Or glfVlLiquidadoAnoIntra > 0 Then
            snfDespesa.Close()
            snfDespesaCorrecao.Close()
            glfDespesaIntra = True
            Call subXLSNovaPagina(glfLinXLS)
            ImprimeDespesaIntra()
        End If

        ' The footer from ObterInformacoesRodape goes at the current row, which comes after the
        ' intra section when one was printed.
        subXLSAgrupaCelulas(glfLinXLS, 1, glfLinXLS, 11, 0, False)
        subXLSImprimeCelula(ObterInformacoesRodape(), glfLinXLS, 1, "E", 10, 0, "", 0, 0, "", 0, "", True, 0)
        subXLSAgrupaCelulas(glfLinXLS, 1, glfLinXLS, 11, 0, True)
        subXLSPulaLinha(1, glfLinXLS)

        ' The explanatory note appears only in the month-12 layout. Each text line is merged over
        ' columns 1–11, or 2–11 for the indented items.
        If Val(glfDtMesFinal) = 12 Then
            subXLSImprimeCelula("Nota: Durante o exercício, somente as despesas liquidadas são consideradas executadas. No encerramento do exercício, as despesas não liquidadas inscritas em restos a", glfLinXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinXLS, 1, glfLinXLS, 11, 0, False)
            subXLSPulaLinha(1, glfLinXLS)

            subXLSImprimeCelula("pagar não processados são também consideradas executadas. Dessa forma, para maior transparência, as despesas executadas estão segregadas em:", glfLinXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinXLS, 1, glfLinXLS, 11, 0, False)
            subXLSPulaLinha(1, glfLinXLS)

            subXLSImprimeCelula("a) Despesas liquidadas, consideradas aquelas em que houve a entrega do material ou serviço, nos termos do art. 63 da Lei 4.320/64;", glfLinXLS, 2, "E", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinXLS, 2, glfLinXLS, 11, 0, False)
            subXLSPulaLinha(1, glfLinXLS)

            subXLSImprimeCelula("b) Despesas empenhadas mas não liquidadas, inscritas em Restos a Pagar não processados, consideradas liquidadas no encerramento do exercício, por força do art.35,", glfLinXLS, 2, "E", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinXLS, 2, glfLinXLS, 11, 0, False)
            subXLSPulaLinha(1, glfLinXLS)

            subXLSImprimeCelula("inciso II da Lei 4.320/64.", glfLinXLS, 2, "E", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinXLS, 2, glfLinXLS, 11, 0, False)
            subXLSPulaLinha(1, glfLinXLS)
        End If

        ' ImprimeComentarioFinalXLS runs at the current row, after the notes.
        ImprimeComentarioFinalXLS()

        ' Column adjustment covers the 12 or 11 columns of the layout; column 1 is passed mode 1
        ' and the others 0.
        For nrIncremento = 1 To If(Val(glfDtMesFinal) = 12, 12, 11)
            If nrIncremento = 1 Then
                subXLSAjustaColuna(nrIncremento, 1)
            Else
                subXLSAjustaColuna(nrIncremento, 0)
            End If
        Next

        ' Page setup uses the global margin and orientation values. The workbook is then finalized
        ' with glbQuebraPagina.
        Call subXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 0)

        Call subXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)

    End Sub

End Class
