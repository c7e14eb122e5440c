' Builds one Excel worksheet of credit operations (column 3 from the default calculation call,
' column 4 from the call with the second argument True), then a limit-check block that compares
' totals with a net current revenue figure and the percentages returned by FunRetornaPercentual.
' ImprimeXLS runs the whole sheet in a fixed order: it sets up the output, writes the rows of
' block 1 and block 2, then finishes and closes the sheet. Each row is written with the same
' sequence: print the label, merge columns 1–2, print the values with the class mask, advance
' locLinhaXLS. Running sums carry values from the first block into the second: curSubTotal,
' curValor and curTotalAntecipacao. CalculaReceitaCorrenteLiquida must run before any percentage
' is derived, because every percentage divides by the curRCL computed from its results.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dominio
Partial Public Class clsSICONFI_RGF_ANEXO04

    ''' <summary>
    ''' Writes every cell of the sheet from the top down. Cell positions come from the shared
    ''' locLinhaXLS row counter, so moving or removing a subXLSPulaLinha call shifts every row
    ''' written after it. Locals such as curSubTotal and curValor start at zero by language default
    ''' even when the generation branch that resets them is skipped.
    ''' </summary>
    Public Sub ImprimeXLS()
        ' Holds the sheet row of the first section heading, so the border drawn after the last row
        ' of section II can span the whole first block.
        Dim lngMesSoma As Integer
        Dim curValorAux As Decimal
        Dim curRCL As Decimal
        Dim curSubTotal As Decimal
        Dim curValor As Decimal
        Dim curTotal As Decimal
        Dim curTotalAux As Decimal
        Dim curAux As Decimal
        ' Current-column value of code 14, kept only so it can be added to the code 15 value
        ' later.
        Dim curSubTotal2 As Decimal
        ' Sum of the current values of codes 14 and 15; used only to decide whether the
        ' anticipation row prints a value or dashes.
        Dim curTotalAntecipacao As Decimal

        Dim stMascaraEx As String
        Dim wdtIniExercicio As Date
        Dim wdtFimExercicio As Date

        Dim curCorrente As Decimal

        ' Base mask for the page layout; a page header is appended to it and fugPublicaTB
        ' completes it before it reaches the publishing and initialisation calls.
        stMascaraEx = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:1><REPETE:11>"

        ' ReDim discards any earlier contents; the code uses only indices 1 and 2, filled from
        ' FunRetornaPercentual(6) and (7).
        ReDim locPercentual(2)
        ReDim locValor(2)

        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' Period start: the first day of month glfDtMesInicial of year glbExercicio, built as a
        ' day/month/year string.
        wdtIniExercicio = CDate6("01/" & CStr(glfDtMesInicial) & "/" & CStr(glbExercicio))
        ' Period end: the first day of month glfDtMesFinal is passed to fugRetornaUltimoDiaMes, so
        ' the end depends on that function's result for the final month.
        wdtFimExercicio = fugRetornaUltimoDiaMes("01/" & CStr(glfDtMesFinal) & "/" & CStr(glbExercicio))

        stMascaraEx = stMascaraEx & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & vbCr & "<@Data@> <@Hora@>><IMPRESSAOPORPAGINA>"

        ' The period dates and unit glfUG are supplied here, so the finished mask carries this
        ' report's period.
        stMascaraEx = fugPublicaTB(stMascaraEx, glbExercicio, 4, 4, 4, wdtIniExercicio, wdtFimExercicio, glfUG)

        'Rotina de Geração de arquivo XLS #############################################################
        If glfGeracaoRelatorio Then
            'Abre planilha nova
            If Not FugPublicarAssinantesRelatorio(glfCdRelatorio, glfUG, enuTipoSaidaRelatorio.XLS, stMascaraEx) Then
                ' Stops before any cell is written if publishing the report signers for XLS output
                ' fails.
                Exit Sub
            End If

            ' The sheet must be initialised before any subXLS call. If it fails, nothing is
            ' written; if it succeeds, an event handler is registered for the new sheet.
            If Not supXLSInicializaRelatorio(glfCdRelatorio, stMascaraEx) Then
                Exit Sub
            Else
                supXLSTratadorEventos(New clsXLSTrataEventos)
            End If
            curSubTotal = 0 'SUBTOTAL GERAL
            curValor = 0
            curAux = 0
            curCorrente = 0
            lngMesSoma = 0
            ' The column header row is written only in generation mode, before the first data row.
            subImprimeCabecalhoNovosTipos2010()
        End If

        ' Marks the rows that follow as block 1; it is set to 2 before the limit-check block
        ' starts.
        glfQuadroXLS = 1

        subXLSImprimeCelula("SUJEITAS AO LIMITE PARA FINS DE CONTRATAÇÃO (I)", locLinhaXLS, 1, "E")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        lngMesSoma = locLinhaXLS

        'CALCULA VALOR DO EXERCICIO
        curCorrente = funCalculaValorOperacao("(1,11,12,13,14,15,16,2,21,22)")

        ' Column 3 gets the default call and column 4 the call with True. The same pair is
        ' repeated for every row below.
        subXLSImprimeCelula(curCorrente, locLinhaXLS, 3, "D", , , , , , , locMascaraXLS)
        'CALCULA VALOR ANTERIOR
        curAux = funCalculaValorOperacao("(1,11,12,13,14,15,16,2,21,22)", True)
        subXLSImprimeCelula(curAux, locLinhaXLS, 4, "D", , , , , , , locMascaraXLS)

        subXLSPulaLinha(1, locLinhaXLS)

        'Imprimi Mobiliária "1"

        subXLSImprimeCelula(funPosicionaNivel("Mobiliária", 0), locLinhaXLS, 1, "E")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        ' The Mobiliária row and the Interna row below it both use code 1. Only the Interna row
        ' adds into curSubTotal, so code 1 enters the total once.
        curCorrente = funCalculaValorOperacao("(1)")

        subXLSImprimeCelula(curCorrente, locLinhaXLS, 3, "D", , , , , , , locMascaraXLS)
        curAux = funCalculaValorOperacao("(1)", True)

        subXLSImprimeCelula(curAux, locLinhaXLS, 4, "D", , , , , , , locMascaraXLS)


        subXLSPulaLinha(1, locLinhaXLS)

        'Imprimi INTERNA "11"
        subXLSImprimeCelula(funPosicionaNivel("Interna", 1), locLinhaXLS, 1, "E", , , , , , , , , , , "10")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        curCorrente = funCalculaValorOperacao("(1)")
        subXLSImprimeCelula(curCorrente, locLinhaXLS, 3, "D", , , , , , , locMascaraXLS)
        curAux = funCalculaValorOperacao("(1)", True)
        ' curSubTotal sums only the column-4 values of leaf rows: codes 1, 11, 12, 13, 14, 15, 16
        ' and the group 2/21/22. Parent rows such as (12,13) and (14,15) are printed but not
        ' added, so that no amount is counted twice.
        curSubTotal = curSubTotal + curAux
        subXLSImprimeCelula(curAux, locLinhaXLS, 4, "D", , , , , , , locMascaraXLS)

        subXLSPulaLinha(1, locLinhaXLS)

        'Imprimi EXTERNA "12"
        subXLSImprimeCelula(funPosicionaNivel("Externa", 1), locLinhaXLS, 1, "E", , , , , , , , , , , "20")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        ' The Externa row has no calculation. It prints a fixed text "0,00 " and does not use
        ' locMascaraXLS, so the cell holds text rather than a number.
        subXLSImprimeCelula("0,00 ", locLinhaXLS, 3, "D")
        subXLSImprimeCelula("0,00 ", locLinhaXLS, 4, "D")

        subXLSPulaLinha(1, locLinhaXLS)

        'Imprimi CONTRATUAL "13"
        subXLSImprimeCelula(funPosicionaNivel("Contratual", 0), locLinhaXLS, 1, "E")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        ' The Contratual row and the Interna row below it use the same code list, so both print
        ' the same pair of values. Neither feeds a total.
        curCorrente = funCalculaValorOperacao("(11,12,13,14,15,16,2,21,22)")
        subXLSImprimeCelula(curCorrente, locLinhaXLS, 3, "D", , , , , , , locMascaraXLS)

        curAux = funCalculaValorOperacao("(11,12,13,14,15,16,2,21,22)", True)
        subXLSImprimeCelula(curAux, locLinhaXLS, 4, "D", , , , , , , locMascaraXLS)
        subXLSPulaLinha(1, locLinhaXLS)

        'Imprimi INTERNA "13"
        subXLSImprimeCelula(funPosicionaNivel("Interna", 1), locLinhaXLS, 1, "E")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        curCorrente = funCalculaValorOperacao("(11,12,13,14,15,16,2,21,22)")

        subXLSImprimeCelula(curCorrente, locLinhaXLS, 3, "D", , , , , , , locMascaraXLS)
        curAux = funCalculaValorOperacao("(11,12,13,14,15,16,2,21,22)", True)

        subXLSImprimeCelula(curAux, locLinhaXLS, 4, "D", , , , , , , locMascaraXLS)
        'Imprimi Abertura de Credito "+131"
        subXLSPulaLinha(1, locLinhaXLS)
        subXLSImprimeCelula(funPosicionaNivel("Abertura de Crédito", 2), locLinhaXLS, 1, "E", , , , , , , , , , , "30")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        curCorrente = funCalculaValorOperacao("(11)")

        subXLSImprimeCelula(curCorrente, locLinhaXLS, 3, "D", , , , , , , locMascaraXLS)
        curAux = funCalculaValorOperacao("(11)", True)
        curSubTotal = curSubTotal + curAux
        subXLSImprimeCelula(curAux, locLinhaXLS, 4, "D", , , , , , , locMascaraXLS)

        'Imprimi Aquisicao Financiada de Bens e Arrendamento  Mercantil Financeiro "132,133"
        subXLSPulaLinha(1, locLinhaXLS)
        subXLSImprimeCelula(funPosicionaNivel("Aquisição Financiada de Bens e Arrendamento Mercantil Financeiro", 2), locLinhaXLS, 1, "E")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        curCorrente = funCalculaValorOperacao("(12,13)")

        subXLSImprimeCelula(curCorrente, locLinhaXLS, 3, "D", , , , , , , locMascaraXLS)
        curAux = funCalculaValorOperacao("(12,13)", True)
        subXLSImprimeCelula(curAux, locLinhaXLS, 4, "D", , , , , , , locMascaraXLS)
        'Imprimi Derivadas de PPP "+132"
        subXLSPulaLinha(1, locLinhaXLS)
        subXLSImprimeCelula(funPosicionaNivel("Derivadas de PPP", 3), locLinhaXLS, 1, "E", , , , , , , , , , , "40")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        curCorrente = funCalculaValorOperacao("(12)")

        subXLSImprimeCelula(curCorrente, locLinhaXLS, 3, "D", , , , , , , locMascaraXLS)
        curAux = funCalculaValorOperacao("(12)", True)
        curSubTotal = curSubTotal + curAux
        subXLSImprimeCelula(curAux, locLinhaXLS, 4, "D", , , , , , , locMascaraXLS)
        'Imprimi Demais Aquisicoes Financiadas "+133"
        subXLSPulaLinha(1, locLinhaXLS)
        subXLSImprimeCelula(funPosicionaNivel("Demais Aquisições Financiadas", 3), locLinhaXLS, 1, "E", , , , , , , , , , , "50")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        curCorrente = funCalculaValorOperacao("(13)")

        subXLSImprimeCelula(curCorrente, locLinhaXLS, 3, "D", , , , , , , locMascaraXLS)
        curAux = funCalculaValorOperacao("(13)", True)
        curSubTotal = curSubTotal + curAux
        subXLSImprimeCelula(curAux, locLinhaXLS, 4, "D", , , , , , , locMascaraXLS)

        'Imprimi Antecipação de Receita "134, 135"
        subXLSPulaLinha(1, locLinhaXLS)
        subXLSImprimeCelula(funPosicionaNivel("Antecipação de Receita", 2), locLinhaXLS, 1, "E")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        curCorrente = funCalculaValorOperacao("(14,15)")

        subXLSImprimeCelula(curCorrente, locLinhaXLS, 3, "D", , , , , , , locMascaraXLS)
        curAux = funCalculaValorOperacao("(14,15)", True)
        subXLSImprimeCelula(curAux, locLinhaXLS, 4, "D", , , , , , , locMascaraXLS)
        'Imprimi Pela Venda a Termo de Bens e Serviços "+134"
        subXLSPulaLinha(1, locLinhaXLS)
        subXLSImprimeCelula(funPosicionaNivel("Pela Venda a Termo de Bens e Serviços", 3), locLinhaXLS, 1, "E", , , , , , , , , , , "60")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        curCorrente = funCalculaValorOperacao("(14)")
        curSubTotal2 = curCorrente
        subXLSImprimeCelula(curCorrente, locLinhaXLS, 3, "D", , , , , , , locMascaraXLS)
        curAux = funCalculaValorOperacao("(14)", True)
        curSubTotal = curSubTotal + curAux
        subXLSImprimeCelula(curAux, locLinhaXLS, 4, "D", , , , , , , locMascaraXLS)
        'Imprimi Demais Antecipações de Receita "+135"
        subXLSPulaLinha(1, locLinhaXLS)
        subXLSImprimeCelula(funPosicionaNivel("Demais Antecipações de Receita", 3), locLinhaXLS, 1, "E", , , , , , , , , , , "70")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        curCorrente = funCalculaValorOperacao("(15)")
        ' Example: a current value of 300 for code 14 and 200 for code 15 gives
        ' curTotalAntecipacao = 500, which is non-zero, so the anticipation row later prints its
        ' own calculated value.
        curTotalAntecipacao = curSubTotal2 + curCorrente
        subXLSImprimeCelula(curCorrente, locLinhaXLS, 3, "D", , , , , , , locMascaraXLS)
        curAux = funCalculaValorOperacao("(15)", True)
        curSubTotal = curSubTotal + curAux
        subXLSImprimeCelula(curAux, locLinhaXLS, 4, "D", , , , , , , locMascaraXLS)

        'Imprimi Assunção, Reconhecimento e Confissão de Dívidas "+136"
        subXLSPulaLinha(1, locLinhaXLS)
        subXLSImprimeCelula(funPosicionaNivel("Assunção, Reconhecimento e Confissão de Dívidas", 2), locLinhaXLS, 1, "E", , , , , , , , , , , "80")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        curCorrente = funCalculaValorOperacao("(16)")
        subXLSImprimeCelula(curCorrente, locLinhaXLS, 3, "D", , , , , , , locMascaraXLS)
        curAux = funCalculaValorOperacao("(16)", True)
        curSubTotal = curSubTotal + curAux
        subXLSImprimeCelula(curAux, locLinhaXLS, 4, "D", , , , , , , locMascaraXLS)

        'Imprimi Outras Operações de Crédito "21 e 22"
        subXLSPulaLinha(1, locLinhaXLS)
        subXLSImprimeCelula(funPosicionaNivel("Outras Operações de Crédito", 2), locLinhaXLS, 1, "E", , , , , , , , , , , "90")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        ' Code 2 and its subcodes 21 and 22 are grouped into one row and added to curSubTotal once
        ' as a group.
        curCorrente = funCalculaValorOperacao("(2,21,22)")

        subXLSImprimeCelula(curCorrente, locLinhaXLS, 3, "D", , , , , , , locMascaraXLS)
        curAux = funCalculaValorOperacao("(2,21,22)", True)
        curSubTotal = curSubTotal + curAux
        subXLSImprimeCelula(curAux, locLinhaXLS, 4, "D", , , , , , , locMascaraXLS)

        subXLSPulaLinha(1, locLinhaXLS)

        'Imprimi Externa "12"
        subXLSIMprimeCelula(funPosicionaNivel("Externa", 1), locLinhaXLS, 1, "E", , , , , , , , , , , "100")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        ' The second Externa row also prints fixed text, not a calculated value.
        subXLSImprimeCelula("0,00 ", locLinhaXLS, 3, "D")
        subXLSImprimeCelula("0,00 ", locLinhaXLS, 4, "D")

        subXLSPulaLinha(1, locLinhaXLS)

        'NÃO SUJEITAS AO LIMITE PARA FINS DE CONTRATAÇÃO (II)
        subXLSImprimeCelula("NÃO SUJEITAS AO LIMITE PARA FINS DE CONTRATAÇÃO (II)", locLinhaXLS, 1, "E")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        'CALCULA VALOR DO EXERCICIO
        curCorrente = funCalculaValorOperacao("(5,6,7,8,17,18,19)")

        subXLSImprimeCelula(curCorrente, locLinhaXLS, 3, "D", , , , , , , locMascaraXLS)
        'CALCULA VALOR ANTERIOR
        curTotal = funCalculaValorOperacao("(5,6,7,8,17,18,19)", True)
        subXLSImprimeCelula(curTotal, locLinhaXLS, 4, "D", , , , , , , locMascaraXLS)

        ' Bottom border under the section II heading only, with inner vertical lines across
        ' columns 1–4.
        SULibrary.modSUEXCEL.supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, SULibrary.XL_BORDAEXTERNA.xlBordaBaixo, -4138, 0, SULibrary.XL_BORDAINTERNA.xlBordaVertical, 0, 0)

        'Imprimi "Parcelamentos de Dívidas"
        subXLSPulaLinha(1, locLinhaXLS)

        subXLSImprimeCelula("Parcelamentos de Dívidas", locLinhaXLS, 1, "E")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        ' The Parcelamentos row totals codes 5–8 but is not added into curValor, because its leaf
        ' rows (5, 6, 7, 8) are added individually below.
        curCorrente = funCalculaValorOperacao("(5,6,7,8)")
        subXLSImprimeCelula(curCorrente, locLinhaXLS, 3, "D", , , , , , , locMascaraXLS)
        curTotal = funCalculaValorOperacao("(5,6,7,8)", True)
        subXLSImprimeCelula(curTotal, locLinhaXLS, 4, "D", , , , , , , locMascaraXLS)
        subXLSPulaLinha(1, locLinhaXLS)
        'Imprimi De Tributos "5"
        subXLSImprimeCelula(funPosicionaNivel("De Tributos", 1), locLinhaXLS, 1, "E", , , , , , , , , , , "140")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        curCorrente = funCalculaValorOperacao("(5)")
        subXLSImprimeCelula(curCorrente, locLinhaXLS, 3, "D", , , , , , , locMascaraXLS)
        curTotal = funCalculaValorOperacao("(5)", True)
        ' curValor sums the column-4 values of codes 5, 6, 7, 8, 17, 18 and 19. It is the IIa term
        ' of the final total (V).
        curValor = curValor + curTotal
        subXLSImprimeCelula(curTotal, locLinhaXLS, 4, "D", , , , , , , locMascaraXLS)
        subXLSPulaLinha(1, locLinhaXLS)
        'Imprimi De Contribuições Sociais "6+7"
        subXLSImprimeCelula(funPosicionaNivel("De Contribuições Sociais", 1), locLinhaXLS, 1, "E")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        ' Parent row for codes 6 and 7. Like the other parent rows, it is not added, because its
        ' two children are.
        curCorrente = funCalculaValorOperacao("(6,7)")
        subXLSImprimeCelula(curCorrente, locLinhaXLS, 3, "D", , , , , , , locMascaraXLS)
        curTotal = funCalculaValorOperacao("(6,7)", True)
        subXLSImprimeCelula(curTotal, locLinhaXLS, 4, "D", , , , , , , locMascaraXLS)
        subXLSPulaLinha(1, locLinhaXLS)
        'Imprimi Previdenciárias "+6"
        subXLSImprimeCelula(funPosicionaNivel("Previdenciárias", 2), locLinhaXLS, 1, "E", , , , , , , , , , , "150")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        curCorrente = funCalculaValorOperacao("(6)")
        subXLSImprimeCelula(curCorrente, locLinhaXLS, 3, "D", , , , , , , locMascaraXLS)
        curTotal = funCalculaValorOperacao("(6)", True)
        curValor = curValor + curTotal
        subXLSImprimeCelula(curTotal, locLinhaXLS, 4, "D", , , , , , , locMascaraXLS)
        subXLSPulaLinha(1, locLinhaXLS)
        'Imprimi Demais Contribuições Sociais "+7"
        subXLSImprimeCelula(funPosicionaNivel("Demais Contribuições Sociais", 2), locLinhaXLS, 1, "E", , , , , , , , , , , "160")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        curCorrente = funCalculaValorOperacao("(7)")
        subXLSImprimeCelula(curCorrente, locLinhaXLS, 3, "D", , , , , , , locMascaraXLS)
        curTotal = funCalculaValorOperacao("(7)", True)
        curValor = curValor + curTotal
        subXLSImprimeCelula(curTotal, locLinhaXLS, 4, "D", , , , , , , locMascaraXLS)
        subXLSPulaLinha(1, locLinhaXLS)

        'Imprimi Do FGTS "8"
        subXLSImprimeCelula(funPosicionaNivel("Do FGTS", 1), locLinhaXLS, 1, "E", , , , , , , , , , , "170")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        curCorrente = funCalculaValorOperacao("(8)")
        subXLSImprimeCelula(curCorrente, locLinhaXLS, 3, "D", , , , , , , locMascaraXLS)
        curTotal = funCalculaValorOperacao("(8)", True)
        curValor = curValor + curTotal
        subXLSImprimeCelula(curTotal, locLinhaXLS, 4, "D", , , , , , , locMascaraXLS)
        subXLSPulaLinha(1, locLinhaXLS)

        'Imprimi Melhoria da Administração de Receitas e da Gestão Fiscal, Financeira e Patrimonial "17"
        subXLSImprimeCelula("Melhoria da Administração de Receitas e da Gestão Fiscal, Financeira e Patrimonial", locLinhaXLS, 1, "E", , , , , , , , , , , "180")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        curCorrente = funCalculaValorOperacao("(17)")
        subXLSImprimeCelula(curCorrente, locLinhaXLS, 3, "D", , , , , , , locMascaraXLS)
        curTotal = funCalculaValorOperacao("(17)", True)
        curValor = curValor + curTotal
        subXLSImprimeCelula(curTotal, locLinhaXLS, 4, "D", , , , , , , locMascaraXLS)
        subXLSPulaLinha(1, locLinhaXLS)
        'Imprimi Programa de Iluminação  Pública - RELUZ "18"
        subXLSImprimeCelula("Programa de Iluminação Pública - RELUZ", locLinhaXLS, 1, "E", , , , , , , , , , , "190")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        curCorrente = funCalculaValorOperacao("(18)")
        subXLSImprimeCelula(curCorrente, locLinhaXLS, 3, "D", , , , , , , locMascaraXLS)
        curTotal = funCalculaValorOperacao("(18)", True)
        curValor = curValor + curTotal
        subXLSImprimeCelula(curTotal, locLinhaXLS, 4, "D", , , , , , , locMascaraXLS)
        subXLSPulaLinha(1, locLinhaXLS)
        'Imprimi Amparadas pelo Art. 9-N da Resolução Nº. 2.827/01, do CMN "19"
        subXLSImprimeCelula("Amparadas pelo Art. 9-N da Resolução Nº. 2.827/01, do CMN", locLinhaXLS, 1, "E", , , , , , , , , , , "200")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        curCorrente = funCalculaValorOperacao("(19)")
        subXLSImprimeCelula(curCorrente, locLinhaXLS, 3, "D", , , , , , , locMascaraXLS)
        curTotal = funCalculaValorOperacao("(19)", True)
        curValor = curValor + curTotal
        subXLSImprimeCelula(curTotal, locLinhaXLS, 4, "D", , , , , , , locMascaraXLS)

        SULibrary.modSUEXCEL.supXLSPoeBordas(lngMesSoma, 1, locLinhaXLS, 4, SULibrary.XL_BORDAEXTERNA.xlBordaCima, -4138, 0, SULibrary.XL_BORDAINTERNA.xlBordaVertical, 0, 0)

        ' Switches to block 2 before its header row is written.
        glfQuadroXLS = 2

        subXLSPulaLinha(2, locLinhaXLS)
        ' Grey, centred header row for the limit-check block: label in columns 1–2, then the VALOR
        ' and % sobre RCL column titles.
        subXLSIMprimeCelula("APURAÇÃO DO CUMPRIMENTO DOS LIMITES", locLinhaXLS, _
                            1, "C", , , , , SULibrary.enuIndiceCores.clgCinza, "C")

        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)

        'Imprimi "Valor"
        subXLSIMprimeCelula("VALOR", locLinhaXLS, _
                            3, "C", , , , , SULibrary.enuIndiceCores.clgCinza)

        'Imprimi "% sobre RCL"
        subXLSIMprimeCelula("%SOBRE A RCL", locLinhaXLS, _
                            4, "C", 0, , , , SULibrary.enuIndiceCores.clgCinza)

        supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, SULibrary.XL_BORDAEXTERNA.xlBordaAroundx, -4138, 0, SULibrary.XL_BORDAINTERNA.xlBordaVertical, 0, 0)
        subXLSPulaLinha(1, locLinhaXLS)

        CalculaReceitaCorrenteLiquida()

        ' Decimal division: a zero locValor1 raises DivideByZeroException here. Every later
        ' percentage divides by curRCL in the same way, so each needs curRCL to be non-zero.
        curRCL = (locVlReceitaAno + locVlReceitaAnt) / locValor1

        subXLSIMprimeCelula("RECEITA CORRENTE LÍQUIDA - RCL", locLinhaXLS, 1, "E", , , , , , , , , , , "210")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        subXLSIMprimeCelula(curRCL, locLinhaXLS, 3, "D", , , , , , , locMascaraXLS)
        ' The RCL row shows the value only; column 4 shows a dash because a percentage of RCL over
        ' itself is not shown.
        subXLSIMprimeCelula("-", locLinhaXLS, 4, "C")

        SULibrary.modSUEXCEL.supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, SULibrary.XL_BORDAEXTERNA.xlBordaAroundx, -4138, 0, SULibrary.XL_BORDAINTERNA.xlBordaVertical, -4138, 0)
        subXLSPulaLinha(1, locLinhaXLS)


        'Imprimi Operações Vedadas (III)
        curValorAux = funCalculaValorOperacao("(20)")


        subXLSIMprimeCelula("OPERAÇÕES VEDADAS (III)", locLinhaXLS, 1, "E", , , , , , , , , , , "220")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)

        ' A zero value prints dashes in both columns instead of 0 and 0%.
        If curValorAux = 0 Then
            subXLSIMprimeCelula("-", locLinhaXLS, 3, "C", , , , , , , locMascaraXLS)
            subXLSIMprimeCelula("-", locLinhaXLS, 4, "C")
        Else
            subXLSIMprimeCelula(curValorAux, locLinhaXLS, 3, "D", , , , , , , locMascaraXLS)
            ' Example: 50,000 over an RCL of 1,000,000 gives 50,000 / 1,000,000 × 100 = 5, rounded
            ' to 2 places and shown as "5%".
            subXLSIMprimeCelula(Round6(curValorAux / curRCL * 100, 2) & "%", locLinhaXLS, 4, "C")
        End If

        SULibrary.modSUEXCEL.supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, SULibrary.XL_BORDAEXTERNA.xlBordaAroundx, -4138, 0, SULibrary.XL_BORDAINTERNA.xlBordaVertical, -4138, 0)
        ' Total IV combines the column-4 sum of section I's leaf rows (curSubTotal) with the code
        ' 20 value from the default call.
        curTotalAux = curSubTotal + curValorAux
        subXLSPulaLinha(1, locLinhaXLS)

        subXLSIMprimeCelula("TOTAL CONSIDERADO PARA FINS DA APURAÇÃO DO CUMPRIMENTO DO LIMITE (IV) = (Ia + III)", locLinhaXLS, 1, "E", , , , , , , , , , , "250")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        If curTotalAux = 0 Then
            subXLSIMprimeCelula("-", locLinhaXLS, 3, "C", , , , , , , locMascaraXLS)
            subXLSIMprimeCelula("-", locLinhaXLS, 4, "C")
        Else
            subXLSIMprimeCelula(curTotalAux, locLinhaXLS, 3, "D", , , , , , , locMascaraXLS)
            subXLSIMprimeCelula(Round6(curTotalAux / curRCL * 100, 2) & "%", locLinhaXLS, 4, "C")
        End If
        SULibrary.modSUEXCEL.supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, SULibrary.XL_BORDAEXTERNA.xlBordaAroundx, -4138, 0, SULibrary.XL_BORDAINTERNA.xlBordaVertical, -4138, 0)

        locPercentual(1) = FunRetornaPercentual(6)
        subXLSPulaLinha(1, locLinhaXLS)

        'limite Geral definido: "6"
        'IMPRIME LIMITES PARA OPERAÇÕES DE CRÉDITO A TODOS OS GENTE
        If glfGeracaoRelatorio Then
            subXLSIMprimeCelula("LIMITE GERAL DEFINIDO POR RESOLUÇÃO DO SENADO FEDERAL PARA AS OPERAÇÕES DE", locLinhaXLS, 1, "E")
        Else
            subXLSIMprimeCelula("LIMITE GERAL DEFINIDO POR RESOLUÇÃO DO SENADO FEDERAL PARA AS OPERAÇÕES DE CRÉDITO INTERNAS E EXTERNAS", locLinhaXLS, 1, "E", , , , , , , , , , , "260")
        End If

        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        ' Side borders only, so the two halves of a split label read as one cell.
        SULibrary.modSUEXCEL.supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, SULibrary.XL_BORDAEXTERNA.xlBordaLaterais, 0, 0, SULibrary.XL_BORDAINTERNA.xlBordaVertical, -4138, 0)

        If glfGeracaoRelatorio Then
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSImprimeCelula("CRÉDITO INTERNAS E EXTERNAS ", locLinhaXLS, 1, "E")
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        End If

        Dim curLimiteGeral As Decimal = 0
        'ESCREVE O PERCENTUAL REFERENTE AO LIMITE GERAL '
        If locPercentual(1) <> 0 Then
            ' Example: 16% of an RCL of 1,000,000 gives 16 × 1,000,000 / 100 = 160,000. If the
            ' percentage is zero, curLimiteGeral stays 0, and the alert row below also prints
            ' dashes.
            curLimiteGeral = (locPercentual(1) * curRCL) / 100
            subXLSIMprimeCelula(curLimiteGeral, locLinhaXLS, 3, "D", , , , , , , SULibrary.XL_FORMATO.InteiroNegativo2Casas)
            subXLSIMprimeCelula(locPercentual(1) & "%", locLinhaXLS, 4, "C")

        Else
            subXLSIMprimeCelula("-", locLinhaXLS, 3, "C")
            subXLSIMprimeCelula("-", locLinhaXLS, 4, "C")
        End If

        SULibrary.modSUEXCEL.supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, SULibrary.XL_BORDAEXTERNA.xlBordaCima, -4138, 0, SULibrary.XL_BORDAINTERNA.xlBordaVertical, -4138, 0)
        subXLSPulaLinha(1, locLinhaXLS)


        subXLSIMprimeCelula("LIMITE DE ALERTA (inciso III do § 1º art. 59 da LRF) - 90%", locLinhaXLS, 1, "E", , , , , , , , , , , "270")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)

        ' The alert row depends on curLimiteGeral, not on its own percentage, so it shows dashes
        ' whenever the general limit was zero.
        If curLimiteGeral = 0 Then
            subXLSIMprimeCelula("-", locLinhaXLS, 3, "C")
            subXLSIMprimeCelula("-", locLinhaXLS, 4, "C")
        Else
            subXLSIMprimeCelula(curLimiteGeral * 90 / 100, locLinhaXLS, 3, "D", , , , , , , SULibrary.XL_FORMATO.InteiroNegativo2Casas)
            ' curLimiteGeral × 90 / curRCL equals locPercentual(1) × 0.9. With 16% it shows
            ' "14.4%". No rounding is applied here, unlike the other percentage cells.
            subXLSIMprimeCelula(((curLimiteGeral * 90) / curRCL) & "%", locLinhaXLS, 4, "C")
        End If


        supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, SULibrary.XL_BORDAEXTERNA.xlBordaAroundx, -4138, 0, SULibrary.XL_BORDAINTERNA.xlBordaVertical, -4138, 0)

        subXLSPulaLinha(1, locLinhaXLS)
        'Operações de crédito por antecipação da receita Orçamentária
        subXLSIMprimeCelula("OPERAÇÕES DE CRÉDITO POR ANTECIPAÇÃO DA RECEITA ORÇAMENTÁRIA", locLinhaXLS, 1, "E", , , , , , , , , , , "280")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)

        ' curTotalAntecipacao only selects the branch. The printed value comes from a separate
        ' call with code "(0)" and the third argument True, so it can differ from the 14+15 sum.
        If curTotalAntecipacao = 0 Then
            subXLSIMprimeCelula("-", locLinhaXLS, 3, "C")
            subXLSIMprimeCelula("-", locLinhaXLS, 4, "C")
        Else
            Dim cur As Decimal
            cur = funCalculaValorOperacao("(0)", False, True)
            subXLSIMprimeCelula(cur, locLinhaXLS, 3, "D", , , , , , , SULibrary.XL_FORMATO.InteiroNegativo2Casas)
            subXLSIMprimeCelula(Round6(cur / curRCL * 100, 2) & "%", locLinhaXLS, 4, "C")
        End If

        supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, SULibrary.XL_BORDAEXTERNA.xlBordaAroundx, -4138, 0, SULibrary.XL_BORDAINTERNA.xlBordaVertical, -4138, 0)
        ' The anticipation limit percentage goes into locPercentual(2). Unlike the general limit,
        ' its value is not stored for later rows.
        locPercentual(2) = FunRetornaPercentual(7)
        subXLSPulaLinha(1, locLinhaXLS)
        'limite Geral definido: "7"
        If glfGeracaoRelatorio Then
            subXLSIMprimeCelula("LIMITE DEFINIDO POR RESOLUÇÃO DO SENADO FEDERAL PARA AS OPERAÇÕES DE", locLinhaXLS, 1, "E")
        Else
            subXLSIMprimeCelula("LIMITE DEFINIDO POR RESOLUÇÃO DO SENADO FEDERAL PARA AS OPERAÇÕES DE CRÉDITO POR ANTECIPAÇÃO DA RECEITA ORÇAMENTÁRIA", locLinhaXLS, 1, "E", , , , , , , , , , , "290")
        End If
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        SULibrary.modSUEXCEL.supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, SULibrary.XL_BORDAEXTERNA.xlBordaLaterais, -4138, 0, SULibrary.XL_BORDAINTERNA.xlBordaVertical, -4138, 0)
        If glfGeracaoRelatorio Then
            subXLSPulaLinha(1, locLinhaXLS)
            ' After moving to the second half of the split label, the row above keeps only its
            ' inner vertical lines and loses its outer border.
            supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 4, SULibrary.XL_BORDAEXTERNA.xlBordaNenhuma, 0, 0, SULibrary.XL_BORDAINTERNA.xlBordaVertical, -4138, 0)
            subXLSIMprimeCelula("CRÉDITO POR ANTECIPAÇÃO DA RECEITA ORÇAMENTÁRIA ", locLinhaXLS, 1, "E")
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        End If

        If locPercentual(2) <> 0 Then
            ' Example: 7% of an RCL of 1,000,000 prints 70,000. The percentage is rounded to 2
            ' places.
            subXLSIMprimeCelula(locPercentual(2) * curRCL / 100, locLinhaXLS, 3, "D", , , , , , , SULibrary.XL_FORMATO.InteiroNegativo2Casas)
            subXLSIMprimeCelula(Round6(locPercentual(2), 2) & "%", locLinhaXLS, 4, "C")
        Else
            subXLSIMprimeCelula("-", locLinhaXLS, 3, "C")
            subXLSIMprimeCelula("-", locLinhaXLS, 4, "C")
        End If

        supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, SULibrary.XL_BORDAEXTERNA.xlBordaCima, -4138, 0, SULibrary.XL_BORDAINTERNA.xlBordaVertical, -4138, 0)

        subXLSPulaLinha(1, locLinhaXLS)

        subXLSIMprimeCelula("TOTAL CONSIDERADO PARA CONTRATAÇÃO DE NOVAS OPERAÇÕES DE CRÉDITO (V)=(IV+IIa)", locLinhaXLS, 1, "E", , , , , SULibrary.enuIndiceCores.clgCinza, , , , , , "300")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)


        ' Total V = IV + IIa, that is curTotalAux + curValor. Dashes are printed only when both
        ' terms are zero. Example: 210,000 + 40,000 = 250,000, which is 25% of an RCL of
        ' 1,000,000.
        If curTotalAux <> 0 Or curValor <> 0 Then
            subXLSIMprimeCelula(curTotalAux + curValor, locLinhaXLS, 3, "D", , , , , SULibrary.enuIndiceCores.clgCinza, , SULibrary.XL_FORMATO.InteiroNegativo2Casas)
            subXLSIMprimeCelula(Round6(((curTotalAux + curValor) / curRCL * 100), 2) & "%", locLinhaXLS, 4, "C", , , , , SULibrary.enuIndiceCores.clgCinza)
        Else
            subXLSIMprimeCelula("-", locLinhaXLS, 3, "C", , , , , SULibrary.enuIndiceCores.clgCinza, , SULibrary.XL_FORMATO.InteiroNegativo2Casas)
            subXLSIMprimeCelula("-", locLinhaXLS, 4, "C", , , , , SULibrary.enuIndiceCores.clgCinza, , SULibrary.XL_FORMATO.InteiroNegativo2Casas)
        End If

        supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, SULibrary.XL_BORDAEXTERNA.xlBordaCima, -4138, 0, SULibrary.XL_BORDAINTERNA.xlBordaVertical, -4138, 0)
        subXLSPulaLinha(1, locLinhaXLS)

        If glfGeracaoRelatorio Then
            'Imprimir Informações Rodapé
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 4)
            ' The footer text is written across columns 1–4, which are merged before and after the
            ' write.
            subXLSImprimeCelula(ObterInformacoesRodape(), locLinhaXLS, 1, "F", 10, , , , , , , , True)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 4, , True)
            subXLSPulaLinha(1, locLinhaXLS)
        End If

        subXLSPulaLinha(1, locLinhaXLS)

        If Not fugImprimeInformacaoAdicionalRelatorio(glfUG, glfCdRelatorio, Constantes.enuTipoSaidaRelatorio.XLS,
                                    CDate6("01/" & CStr(glfDtMesInicial) & "/" & CStr(glbExercicio)),
                                    fugRetornaUltimoDiaMes("01/" & CStr(glfDtMesFinal) & "/" & CStr(glbExercicio)), locLinhaXLS,
                                    nrColuna:=4) Then
            ImprimeComentarioFinal()
        End If

        ' Page setup uses the shared margin and orientation settings of SULibrary.modSUEXCEL. It
        ' has to run before the sheet is finalised on the next call.
        supXLSAjustaPagina(SULibrary.modSUEXCEL.glbnrMargemEsquerda, SULibrary.modSUEXCEL.glbnrMargemDireita, SULibrary.modSUEXCEL.glbnrMargemSuperior, SULibrary.modSUEXCEL.glbnrMargemInferior, SULibrary.modSUEXCEL.glbnrMargemCabecSuperior, SULibrary.modSUEXCEL.glbnrMargemCabecInferior, SULibrary.modSUEXCEL.glbnrOrientacao)

        '######################################################################################################################
        supXLSFinalizaRelatorio(SULibrary.modSUEXCEL.glbQuebraPagina)
        '######################################################################################################################
        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub
End Class
