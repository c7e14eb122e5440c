' Builds the spreadsheet output of the fiscal management annex on guarantees and contraguarantees.
' It writes cell by cell through the subXLS helpers, and the class-level row cursor locLinhaXLS
' moves down after each row. The method first sets the value scale and builds the ReportBuilder
' parameters. When glfGeracaoRelatorio is set, it also publishes signatories, initializes the
' workbook and writes the title block; otherwise the tables start at whatever row the cursor
' already holds. It then writes the guarantees table and, when the RCL condition passes, the RCL,
' limit and alert rows, the contraguarantees table, column widths, footer and database notes.
' Every merge, border and value run is sized by glfImprimeSemestral: 5 columns in semester mode, 6
' in quadrimester mode.
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.Dominio

Partial Public Class clsSICONFI_RGF_ANEXO03

    ''' <summary>
    ''' Reads glfMilhares, glfImprimeSemestral, glfGeracaoRelatorio, glfDtMesInicial, glfDtMesFinal,
    ''' glbExercicio and glfpcLimiteSenadoFederal as set by the caller; none of them are validated
    ''' here.
    ''' </summary>
    Public Sub ImprimeXLS()

        Dim locUgCriacao As Int16
        Dim locFormatoValor As Int16
        Dim locCalc As String
        Dim locDtAte As Date, locDtDe As Date
        Dim j As Int16

        ' 9999 is the UG passed to the table publishing and signatory calls; the
        ' additional-information call near the end replaces it with glbCdUgCriacao for some
        ' accounting forms.
        locUgCriacao = 9999
        locFormatoValor = XL_FORMATO.XL_entInteiro
        ' glfValor is the divisor applied to every RCL figure, and locFormatoValor switches to the
        ' thousands format to match; for example an RCL of 2,500,000 prints as 2500 in thousands
        ' mode and as 2,500,000 otherwise.
        glfValor = 1
        If glfMilhares Then
            glfValor = 1000
            locFormatoValor = XL_FORMATO.XL_entMilhar
        End If

        ' The pointer goes back to default only at the last line of the method.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' The period runs from day 1 of glfDtMesInicial to the last day of glfDtMesFinal in
        ' glbExercicio; for months 1 and 4 that is the first of January through the last day of
        ' April. Both dates are built as day/month/year strings, so parsing depends on that order.
        locDtDe = VB6Methods.CDate6("01/" & glfDtMesInicial & "/" & glbExercicio)
        locDtAte = fugRetornaUltimoDiaMes(CDate("01/" & glfDtMesFinal & "/" & glbExercicio))
        'Iniciando parametros do ReportBuilder
        locCalc = ""
        ' Starts the ReportBuilder parameter string with layout tags, then appends a right-side
        ' header holding page-number, date and time placeholders.
        locCalc = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:1><REPETE:11>"
        locCalc = locCalc & "<CABECALHODIREITO=" & "Página: <@PaginaAtual@> de <@PaginaFinal@>" & vbCr & "<@Data@> <@Hora@>> <IMPRESSAOPORPAGINA>"
        ' The return value of fugPublicaTB replaces locCalc, so the string handed to the signatory
        ' and initializer calls below is the published one.
        locCalc = fugPublicaTB(locCalc, glbExercicio, 4, 4, XL_FORMATO.XL_entInteiro, locDtDe, locDtAte, locUgCriacao)
        If glfGeracaoRelatorio Then
            ' Both steps must succeed. OrElse skips the initializer when signatory publishing
            ' fails, and either failure ends the method before any cell is written.
            If Not FugPublicarAssinantesRelatorio(glfCdRelatorio, locUgCriacao, enuTipoSaidaRelatorio.XLS, locCalc) OrElse Not supXLSInicializaRelatorio(glfCdRelatorio, locCalc) Then
                Exit Sub
            End If

            ' The event handler is attached after initialization and before the first cell is
            ' printed.
            supXLSTratadorEventos(New clsXLSTrataEventos)
            ' The title block starts at row 2, and each title line is merged across all report
            ' columns (5 or 6) so it spans the table width.
            locLinhaXLS = 2
            subXLSImprimeCelula(UCase(glbGenericas.NomeCliente & " - " & glbUFPrefeitura), locLinhaXLS, 1)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, IIf(glfImprimeSemestral, 5, 6), , False)
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSImprimeCelula("RELATÓRIO DE GESTÃO FISCAL", locLinhaXLS, 1)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, IIf(glfImprimeSemestral, 5, 6), , False)
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSImprimeCelula("DEMONSTRATIVO DAS GARANTIAS E CONTRAGARANTIAS DE VALORES", locLinhaXLS, 1, LEFT_ALINHADO, , 1)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, IIf(glfImprimeSemestral, 5, 6), , False)
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSImprimeCelula("ORÇAMENTOS FISCAL E DA SEGURIDADE SOCIAL", locLinhaXLS, 1)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, IIf(glfImprimeSemestral, 5, 6), , False)
            subXLSPulaLinha(1, locLinhaXLS)
            ' The period caption runs from month 1 to glfDtMesFinal and takes its year from
            ' glbDtMovimento rather than glbExercicio.
            subXLSImprimeCelula(UCase(Trim(funMesExtenso(1)) & " a " & Trim(funMesExtenso(Val(glfDtMesFinal))) & " de " & Year(VariaveisGlobais.glbDtMovimento)), locLinhaXLS, 1)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, IIf(glfImprimeSemestral, 5, 6), , False)
            ' Skips two rows, leaving a blank line before the annex caption.
            subXLSPulaLinha(2, locLinhaXLS)
            subXLSImprimeCelula("RGF - ANEXO 3 (LRF,art. 55, inciso I, alínea 'c' e art. 40, § 1º)", locLinhaXLS, 1)
            ' The caption is merged over one column fewer than the title lines above, and the
            ' currency unit label is written after it on the same row.
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, IIf(glfImprimeSemestral, 4, 5), , False)
            If glfMilhares Then
                subXLSImprimeCelula("R$ Milhares", locLinhaXLS, 5, XL_ALINHADO)
            Else
                subXLSImprimeCelula("R$ 1,00", locLinhaXLS, IIf(glfImprimeSemestral, 5, 6), XL_ALINHADO)
            End If
            subXLSPulaLinha(1, locLinhaXLS)
        End If

        ' glfQuadroXLS marks which table is being written: 1 for guarantees here, and 2 before the
        ' contraguarantees table.
        glfQuadroXLS = 1

        ' The table header spans three rows. The description cell is merged over rows cursor to
        ' cursor+2 in columns 1-2, while columns 3 onward receive their headings one row at a
        ' time.
        subXLSImprimeCelula("GARANTIAS CONCEDIDAS", locLinhaXLS, 1, CENTRO_ALINHADO, , XL_ESTILO_CABECALHO, , , 15, "C")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 2, 2, , False)
        subXLSImprimeCelula("SALDO DO", locLinhaXLS, 3, CENTRO_ALINHADO, , , , , 15)
        subXLSImprimeCelula("SALDO DO EXERCÍCIO DE " & Year(VariaveisGlobais.glbDtMovimento), locLinhaXLS, 4, CENTRO_ALINHADO, , , , , 15)
        ' Only the year-balance heading is merged across the period columns; column 3 keeps the
        ' previous-year heading on its own.
        subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, IIf(glfImprimeSemestral, 5, 6), , False)
        subXLSPoeBordas(locLinhaXLS, 4, locLinhaXLS, IIf(glfImprimeSemestral, 5, 6), 8, -4138, 0, 0, 0, 0, 0, 0)

        subXLSPulaLinha(1, locLinhaXLS)

        subXLSImprimeCelula("EXERCÍCIO", locLinhaXLS, 3, CENTRO_ALINHADO, , , , , 15)
        subXLSImprimeCelula("Até o 1º", locLinhaXLS, 4, CENTRO_ALINHADO, , , , , 15)
        subXLSImprimeCelula("Até o 2º", locLinhaXLS, 5, CENTRO_ALINHADO, , , , , 15)
        ' Quadrimester mode has three period columns (4-6) and semester mode has two (4-5); the
        ' same branch repeats for every row that carries values.
        If Not glfImprimeSemestral Then
            subXLSImprimeCelula("Até o 3º", locLinhaXLS, 6, CENTRO_ALINHADO, , , , , 15)
        End If
        subXLSPulaLinha(1, locLinhaXLS)

        subXLSImprimeCelula("ANTERIOR", locLinhaXLS, 3, CENTRO_ALINHADO, , , , , 15)
        If Not glfImprimeSemestral Then
            subXLSImprimeCelula("Quadrimestre", locLinhaXLS, 4, CENTRO_ALINHADO, , , , , 15)
            subXLSImprimeCelula("Quadrimestre", locLinhaXLS, 5, CENTRO_ALINHADO, , , , , 15)
            subXLSImprimeCelula("Quadrimestre", locLinhaXLS, 6, CENTRO_ALINHADO, , , , , 15)
        Else
            subXLSImprimeCelula("Semestre", locLinhaXLS, 4, CENTRO_ALINHADO, , , , , 15)
            subXLSImprimeCelula("Semestre", locLinhaXLS, 5, CENTRO_ALINHADO, , , , , 15)
        End If
        subXLSPulaLinha(1, locLinhaXLS)

        ' After the three header rows the cursor sits three rows below the header start, so
        ' locLinhaXLS - 3 through locLinhaXLS - 1 frames exactly the header block.
        subXLSPoeBordas(locLinhaXLS - 3, 1, locLinhaXLS - 1, IIf(glfImprimeSemestral, 5, 6), 12, -4138, 0, 1, -4138, 0, 0, 0)


        subXLSImprimeCelula("EXTERNAS(I)", locLinhaXLS, 1)
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2, , False)
        subXLSPulaLinha(1, locLinhaXLS)

        ' Each detail border targets the row printed just before (cursor - 1) and starts at column
        ' 2, leaving column 1 outside it.
        subXLSPoeBordas(locLinhaXLS - 1, 2, locLinhaXLS - 1, IIf(glfImprimeSemestral, 5, 6), 0, 0, 0, 1, -4138, 0, 0, 0)
        ' Detail labels go to column 2 in report generation mode and to column 1 otherwise; the
        ' last argument carries a code string for the line ("10", "20" and so on).
        subXLSImprimeCelula("Aval ou fiança em operações de crédito", locLinhaXLS, IIf(glfGeracaoRelatorio, 2, 1), LEFT_ALINHADO, , , , , , , , , False, 0, "10")
        subXLSPulaLinha(1, locLinhaXLS)
        subXLSPoeBordas(locLinhaXLS - 1, 2, locLinhaXLS - 1, IIf(glfImprimeSemestral, 5, 6), 0, 0, 0, 1, -4138, 0, 0, 0)
        ' Chr(185) appends the superscript-one marker that the note after the footer refers to.
        subXLSImprimeCelula("Outras garantias nos Termos da LRF" & Chr(185) & "", locLinhaXLS, IIf(glfGeracaoRelatorio, 2, 1), LEFT_ALINHADO, , , , , , , , , False, 0, "20")
        subXLSPulaLinha(1, locLinhaXLS)

        subXLSPoeBordas(locLinhaXLS - 1, 2, locLinhaXLS - 1, IIf(glfImprimeSemestral, 5, 6), 0, 0, 0, 1, -4138, 0, 0, 0)
        subXLSImprimeCelula("INTERNAS(II)", locLinhaXLS, 1)
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2, , False)
        subXLSPulaLinha(1, locLinhaXLS)

        subXLSPoeBordas(locLinhaXLS - 1, 2, locLinhaXLS - 1, IIf(glfImprimeSemestral, 5, 6), 0, 0, 0, 1, -4138, 0, 0, 0)
        subXLSImprimeCelula("Aval ou fiança em operações de crédito", locLinhaXLS, IIf(glfGeracaoRelatorio, 2, 1), LEFT_ALINHADO, , , , , , , , , False, 0, "30")
        subXLSPulaLinha(1, locLinhaXLS)
        subXLSPoeBordas(locLinhaXLS - 1, 2, locLinhaXLS - 1, IIf(glfImprimeSemestral, 5, 6), 0, 0, 0, 1, -4138, 0, 0, 0)
        subXLSImprimeCelula("Outras garantias nos Termos da LRF" & Chr(185) & "", locLinhaXLS, IIf(glfGeracaoRelatorio, 2, 1), LEFT_ALINHADO, , , , , , , , , False, 0, "40")
        subXLSPulaLinha(1, locLinhaXLS)


        subXLSPoeBordas(locLinhaXLS - 1, 2, locLinhaXLS - 1, IIf(glfImprimeSemestral, 5, 6), 0, 0, 0, 1, -4138, 0, 0, 0)
        ' The total row writes only empty strings with the value format into its value cells, so
        ' no sum is calculated here.
        subXLSImprimeCelula("TOTAL GARANTIAS CONCEDIDAS(III)=(I+II)", locLinhaXLS, 1, , , , , , 15)
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2, , False)
        subXLSImprimeCelula("", locLinhaXLS, 3, "D", , , , , 15, , locFormatoValor)
        If Not glfImprimeSemestral Then
            subXLSImprimeCelula("", locLinhaXLS, 4, "D", , , , , 15, , locFormatoValor)
            subXLSImprimeCelula("", locLinhaXLS, 5, "D", , , , , 15, , locFormatoValor)
            subXLSImprimeCelula("", locLinhaXLS, 6, "D", , , , , 15, , locFormatoValor)
        Else
            subXLSImprimeCelula("", locLinhaXLS, 4, "D", , , , , 15, , locFormatoValor)
            subXLSImprimeCelula("", locLinhaXLS, 5, "D", , , , , 15, , locFormatoValor)
        End If

        subXLSPulaLinha(1, locLinhaXLS)

        ' Draws the closing border of the guarantees table on the total row.
        subXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, IIf(glfImprimeSemestral, 5, 6), 12, -4138, 0, 1, -4138, 0, 0, 0)

        ' Index 0 of locvlRCL is unused. Slot 1 feeds the previous-year column (3) and slots 2-4
        ' feed the period columns (4-6).
        ReDim locvlRCL(4)
        ' The RCL, limit and alert rows, the contraguarantees table, widths, footer, notes and
        ' additional information all run only when this expression equals zero; otherwise control
        ' goes straight to page setup and finalization.
        If (Not CalculaReceitaCorrenteLiquida(locvlRCL(1), locvlRCL(2), locvlRCL(3), locvlRCL(4))) = 0 Then
            subXLSImprimeCelula("RECEITA CORRENTE LÍQUIDA - RCL(IV)", locLinhaXLS, 1, , , , , , , , , , , , "50")
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2, , False)
            ' Each RCL figure is divided by glfValor. In semester mode slot 4 is calculated but
            ' never printed.
            subXLSImprimeCelula(locvlRCL(1) / glfValor, locLinhaXLS, 3, "D", , , , , , , locFormatoValor)
            If Not glfImprimeSemestral Then
                subXLSImprimeCelula(locvlRCL(2) / glfValor, locLinhaXLS, 4, "D", , , , , , , locFormatoValor)
                subXLSImprimeCelula(locvlRCL(3) / glfValor, locLinhaXLS, 5, "D", , , , , , , locFormatoValor)
                subXLSImprimeCelula(locvlRCL(4) / glfValor, locLinhaXLS, 6, "D", , , , , , , locFormatoValor)
            Else
                subXLSImprimeCelula(locvlRCL(2) / glfValor, locLinhaXLS, 4, "D", , , , , , , locFormatoValor)
                subXLSImprimeCelula(locvlRCL(3) / glfValor, locLinhaXLS, 5, "D", , , , , , , locFormatoValor)
            End If
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, IIf(glfImprimeSemestral, 5, 6), 8, -4138, 0, 1, -4138, 0, 0, 0)
            ' The percentage row is written as a label only, with no value cells.
            subXLSImprimeCelula("% do TOTAL DAS GARANTIAS sobre a RCL", locLinhaXLS, 1, , , , , , , , , , , , "60")
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2, , False)
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, IIf(glfImprimeSemestral, 5, 6), 8, -4138, 0, 1, -4138, 0, 0, 0)
            ' In report generation mode the limit label is split over two rows, and the later
            ' SENADO FEDERAL row adds the percentage. Otherwise it is a single row with code "70".
            If glfGeracaoRelatorio Then
                subXLSImprimeCelula("LIMITE  DEFINIDO  POR  RESOLUÇÃO DO", locLinhaXLS, 1)
            Else
                subXLSImprimeCelula("LIMITE  DEFINIDO  POR  RESOLUÇÃO DO SENADO FEDERAL", locLinhaXLS, 1, , , , , , , , , , , , "70")
            End If
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2, , False)
            ' Limit = RCL / glfValor * percentage / 100; an RCL of 1,000,000 in thousands mode
            ' with a 22 percent limit gives 1000 * 22 / 100 = 220.
            subXLSImprimeCelula((locvlRCL(1) / glfValor * glfpcLimiteSenadoFederal) / 100, locLinhaXLS, 3, "D", , , , , , , locFormatoValor)
            If Not glfImprimeSemestral Then
                subXLSImprimeCelula((locvlRCL(2) / glfValor * glfpcLimiteSenadoFederal) / 100, locLinhaXLS, 4, "D", , , , , , , locFormatoValor)
                subXLSImprimeCelula((locvlRCL(3) / glfValor * glfpcLimiteSenadoFederal) / 100, locLinhaXLS, 5, "D", , , , , , , locFormatoValor)
                subXLSImprimeCelula((locvlRCL(4) / glfValor * glfpcLimiteSenadoFederal) / 100, locLinhaXLS, 6, "D", , , , , , , locFormatoValor)
            Else
                subXLSImprimeCelula((locvlRCL(2) / glfValor * glfpcLimiteSenadoFederal) / 100, locLinhaXLS, 4, "D", , , , , , , locFormatoValor)
                subXLSImprimeCelula((locvlRCL(3) / glfValor * glfpcLimiteSenadoFederal) / 100, locLinhaXLS, 5, "D", , , , , , , locFormatoValor)
            End If
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, IIf(glfImprimeSemestral, 5, 6), 0, 0, 0, 1, -4138, 0, 0, 0)
            If glfGeracaoRelatorio Then
                subXLSImprimeCelula("SENADO FEDERAL " & glfpcLimiteSenadoFederal & "%", locLinhaXLS, 1)
                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2, , False)
                subXLSPulaLinha(1, locLinhaXLS)
                subXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, IIf(glfImprimeSemestral, 5, 6), 8, -4138, 0, 1, -4138, 0, 0, 0)
            End If
            subXLSImprimeCelula("LIMITE DE ALERTA", locLinhaXLS, 1, , , , , , , , , , , , "80")
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2, , False)
            ' The alert value uses 90 percent of the Senate percentage: 22 becomes 19.8, so an RCL
            ' of 1000 gives 198. This previous-year cell is written unrounded, while the period
            ' cells pass through funArredondarPerc with 2 decimals.
            subXLSImprimeCelula(((locvlRCL(1) / glfValor * (glfpcLimiteSenadoFederal * 0.9))) / 100, locLinhaXLS, 3, "D", , , , , , , locFormatoValor)
            If Not glfImprimeSemestral Then
                subXLSImprimeCelula(funArredondarPerc(((locvlRCL(2) / glfValor * (glfpcLimiteSenadoFederal * 0.9))) / 100, 2), locLinhaXLS, 4, "D", , , , , , , locFormatoValor)
                subXLSImprimeCelula(funArredondarPerc(((locvlRCL(3) / glfValor * (glfpcLimiteSenadoFederal * 0.9))) / 100, 2), locLinhaXLS, 5, "D", , , , , , , locFormatoValor)
                subXLSImprimeCelula(funArredondarPerc(((locvlRCL(4) / glfValor * (glfpcLimiteSenadoFederal * 0.9))) / 100, 2), locLinhaXLS, 6, "D", , , , , , , locFormatoValor)
            Else
                subXLSImprimeCelula(funArredondarPerc(((locvlRCL(2) / glfValor * (glfpcLimiteSenadoFederal * 0.9))) / 100, 2), locLinhaXLS, 4, "D", , , , , , , locFormatoValor)
                subXLSImprimeCelula(funArredondarPerc(((locvlRCL(3) / glfValor * (glfpcLimiteSenadoFederal * 0.9))) / 100, 2), locLinhaXLS, 5, "D", , , , , , , locFormatoValor)
            End If
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, IIf(glfImprimeSemestral, 5, 6), 0, 0, 0, 1, -4138, 0, 0, 0)
            ' The alert percentage is formatted with two decimals, so a 22 percent limit shows as
            ' 19.80%.
            subXLSImprimeCelula(" (inciso III do § 1º do art. 59 da LRF) - " & VB6Methods.Format6((glfpcLimiteSenadoFederal * 0.9), "##0.00") & "%", locLinhaXLS, 1)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2, , False)
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, IIf(glfImprimeSemestral, 5, 6), 8, -4138, 0, 1, -4138, 0, 0, 0)
            ' An extra skipped row separates the two tables.
            subXLSPulaLinha(1, locLinhaXLS)

            ' The contraguarantees table follows the guarantees table row for row: the three-row
            ' header, the external and internal groups, the same border calls and an empty-valued
            ' total row.
            glfQuadroXLS = 2

            subXLSImprimeCelula("CONTRAGARANTIAS RECEBIDAS", locLinhaXLS, 1, CENTRO_ALINHADO, , XL_ESTILO_CABECALHO, , , 15, "C")
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 2, 2, , False)
            subXLSImprimeCelula("SALDO DO", locLinhaXLS, 3, CENTRO_ALINHADO, , , , , 15)
            subXLSImprimeCelula("SALDO DO EXERCÍCIO DE " & Year(VariaveisGlobais.glbDtMovimento), locLinhaXLS, 4, CENTRO_ALINHADO, , , , , 15)
            subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, IIf(glfImprimeSemestral, 5, 6), , False)
            subXLSPoeBordas(locLinhaXLS, 4, locLinhaXLS, IIf(glfImprimeSemestral, 5, 6), 8, -4138, 0, 0, 0, 0, 0, 0)

            subXLSPulaLinha(1, locLinhaXLS)
            subXLSImprimeCelula("EXERCÍCIO", locLinhaXLS, 3, CENTRO_ALINHADO, , , , , 15)
            subXLSImprimeCelula("Até o 1º", locLinhaXLS, 4, CENTRO_ALINHADO, , , , , 15)
            subXLSImprimeCelula("Até o 2º", locLinhaXLS, 5, CENTRO_ALINHADO, , , , , 15)
            If Not glfImprimeSemestral Then
                subXLSImprimeCelula("Até o 3º", locLinhaXLS, 6, CENTRO_ALINHADO, , , , , 15)
            End If
            subXLSPulaLinha(1, locLinhaXLS)

            subXLSImprimeCelula("ANTERIOR", locLinhaXLS, 3, CENTRO_ALINHADO, , , , , 15)
            If Not glfImprimeSemestral Then
                subXLSImprimeCelula("Quadrimestre", locLinhaXLS, 4, CENTRO_ALINHADO, , , , , 15)
                subXLSImprimeCelula("Quadrimestre", locLinhaXLS, 5, CENTRO_ALINHADO, , , , , 15)
                subXLSImprimeCelula("Quadrimestre", locLinhaXLS, 6, CENTRO_ALINHADO, , , , , 15)
            Else
                subXLSImprimeCelula("Semestre", locLinhaXLS, 4, CENTRO_ALINHADO, , , , , 15)
                subXLSImprimeCelula("Semestre", locLinhaXLS, 5, CENTRO_ALINHADO, , , , , 15)
            End If
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSPoeBordas(locLinhaXLS - 3, 1, locLinhaXLS - 1, IIf(glfImprimeSemestral, 5, 6), 12, -4138, 0, 1, -4138, 0, 0, 0)
            subXLSImprimeCelula("EXTERNAS(V)", locLinhaXLS, 1)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2, , False)
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSPoeBordas(locLinhaXLS - 1, 2, locLinhaXLS - 1, IIf(glfImprimeSemestral, 5, 6), 0, 0, 0, 1, -4138, 0, 0, 0)
            subXLSImprimeCelula("Aval ou fiança em operações de crédito", locLinhaXLS, IIf(glfGeracaoRelatorio, 2, 1), LEFT_ALINHADO, , , , , , , , , False, 0, "90")
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSPoeBordas(locLinhaXLS - 1, 2, locLinhaXLS - 1, IIf(glfImprimeSemestral, 5, 6), 0, 0, 0, 1, -4138, 0, 0, 0)
            subXLSImprimeCelula("Outras garantias nos Termos da LRF" & Chr(185) & "", locLinhaXLS, IIf(glfGeracaoRelatorio, 2, 1), LEFT_ALINHADO, , , , , , , , , False, 0, "100")
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSPoeBordas(locLinhaXLS - 1, 2, locLinhaXLS - 1, IIf(glfImprimeSemestral, 5, 6), 0, 0, 0, 1, -4138, 0, 0, 0)
            subXLSImprimeCelula("INTERNAS(VI)", locLinhaXLS, 1)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2, , False)
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSPoeBordas(locLinhaXLS - 1, 2, locLinhaXLS - 1, IIf(glfImprimeSemestral, 5, 6), 0, 0, 0, 1, -4138, 0, 0, 0)
            ' This line passes the constant cLinhaPercTotalVSobreRCL as its code instead of a
            ' literal string.
            subXLSImprimeCelula("Aval ou fiança em operações de crédito", locLinhaXLS, IIf(glfGeracaoRelatorio, 2, 1), LEFT_ALINHADO, , , , , , , , , False, 0, cLinhaPercTotalVSobreRCL)
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSPoeBordas(locLinhaXLS - 1, 2, locLinhaXLS - 1, IIf(glfImprimeSemestral, 5, 6), 0, 0, 0, 1, -4138, 0, 0, 0)
            subXLSImprimeCelula("Outras garantias nos Termos da LRF" & Chr(185) & "", locLinhaXLS, IIf(glfGeracaoRelatorio, 2, 1), LEFT_ALINHADO, , , , , , , , , False, 0, "120")
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSPoeBordas(locLinhaXLS - 1, 2, locLinhaXLS - 1, IIf(glfImprimeSemestral, 5, 6), 0, 0, 0, 1, -4138, 0, 0, 0)
            subXLSImprimeCelula("TOTAL CONTRAGARANTIAS RECEBIDAS(VII)=(V+VI)", locLinhaXLS, 1, , , , , , 15)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2, , False)
            subXLSImprimeCelula("", locLinhaXLS, 3, "D", , , , , 15, , locFormatoValor)
            If Not glfImprimeSemestral Then
                subXLSImprimeCelula("", locLinhaXLS, 4, "D", , , , , 15, , locFormatoValor)
                subXLSImprimeCelula("", locLinhaXLS, 5, "D", , , , , 15, , locFormatoValor)
                subXLSImprimeCelula("", locLinhaXLS, 6, "D", , , , , 15, , locFormatoValor)
            Else
                subXLSImprimeCelula("", locLinhaXLS, 4, "D", , , , , 15, , locFormatoValor)
                subXLSImprimeCelula("", locLinhaXLS, 5, "D", , , , , 15, , locFormatoValor)
            End If

            subXLSPulaLinha(1, locLinhaXLS)

            subXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, IIf(glfImprimeSemestral, 5, 6), 12, -4138, 0, 1, -4138, 0, 0, 0)


            ' Column 1 is set to width 1 and column 2 to 35, so labels merged over columns 1-2 sit
            ' mostly in column 2. Period columns get 16 in semester mode, 12 in quadrimester
            ' thousands mode, and the helper's default otherwise.
            For j = 1 To IIf(glfImprimeSemestral, 5, 6)
                If j = 1 Then
                    Call supXLSAjustaColuna(j, 1)
                ElseIf j = 2 Then
                    Call supXLSAjustaColuna(j, 35)
                ElseIf glfImprimeSemestral Then
                    Call supXLSAjustaColuna(j, 16)
                ElseIf Not glfImprimeSemestral And glfMilhares Then
                    Call supXLSAjustaColuna(j, 12)
                Else
                    Call supXLSAjustaColuna(j)
                End If

            Next

            ' The footer row is merged both before and after the text is written; the text from
            ' ObterInformacoesRodape is justified.
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, IIf(glfImprimeSemestral, 5, 6))
            subXLSImprimeCelula(ObterInformacoesRodape(), locLinhaXLS, 1, "J", 10, , , , , , , , True)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, IIf(glfImprimeSemestral, 5, 6), , True)
            subXLSPulaLinha(1, locLinhaXLS)
            ' This note explains the superscript marker added to the "Outras garantias" labels in
            ' both tables.
            subXLSImprimeCelula("Nota: " & Chr(185) & " Inclui garantias concedidas por meio de Fundos", locLinhaXLS, 1)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, , False)
            subXLSPulaLinha(1, locLinhaXLS)

            ' Looks up the excess note for account 13 in the current quadrimester. The power
            ' filter is 3 for a legislative institution and 1 otherwise, and all values are
            ' concatenated into the SQL text.
            glbSQL = "SELECT cdConta, dsExcesso FROM RelLRFGestaoFiscalExcesso "
            glbSQL = glbSQL & "WHERE dtMes = " & glfQuadrimestre
            If glbTipoInstituicao = TIPO_INSTITUICAO_PODER_LEGISLATIVO Then
                glbSQL = glbSQL & " AND idPoder = 3 "
            Else
                glbSQL = glbSQL & " AND idPoder = 1"
            End If
            glbSQL = glbSQL & " AND cdConta = 13"
            ' When the recordset cannot be opened, the method returns here and skips the
            ' additional information, page setup, finalization and pointer reset below.
            If Not supCreateRecordset(glbSQL, NAO_APRESENTAR_MSG_ERRO, glbDatabaseMvto, glbDatabaseMvtoODBC, BD_OPEN_SNAPSHOT, glbPlataforma) Then
                Exit Sub
            End If
            ' Only the first record is read. The "Nota:" heading appears whenever a record exists,
            ' even when dsExcesso is null or blank.
            If Not glbSnapShot.EOF Then
                subXLSImprimeCelula("Nota:", locLinhaXLS, 1)
                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2, , False)
                subXLSPulaLinha(1, locLinhaXLS)
                If Not IsNull(glbSnapShot("dsExcesso").Value) AndAlso VB6Methods.Len6(Trim(glbSnapShot("dsExcesso").Value)) > 0 Then
                    subXLSImprimeCelula(Trim(glbSnapShot("dsExcesso").Value), locLinhaXLS, 1)
                    subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, IIf(glfImprimeSemestral, 5, 6), , True)
                    subXLSPulaLinha(1, locLinhaXLS)
                End If
            End If
            ' The shared snapshot is closed whether or not a record was found.
            glbSnapShot.Close()

            If glfGeracaoRelatorio Then
                ' The UG passed is glbCdUgCriacao when glbFormaContabilizacao is 3 or
                ' TIPO_BASE_ARQUI_VIRTUAIS, and 9999 otherwise. The dates are rebuilt exactly as
                ' locDtDe and locDtAte were. A False return leads to ImprimeComentarioFinal.
                If Not fugImprimeInformacaoAdicionalRelatorio(IIf(glbFormaContabilizacao = 3 Or glbFormaContabilizacao = TIPO_BASE_ARQUI_VIRTUAIS, glbCdUgCriacao, locUgCriacao), glfCdRelatorio, enuTipoSaidaRelatorio.XLS, VB6Methods.CDate6("01/" & glfDtMesInicial & "/" & glbExercicio), fugRetornaUltimoDiaMes(CDate("01/" & glfDtMesFinal & "/" & glbExercicio)), locLinhaXLS, IIf(glfImprimeSemestral, 5, 6)) Then
                    ImprimeComentarioFinal()
                End If
            End If
        End If

        ' Page setup adds 1 to the configured left margin. Setup and finalization both run only in
        ' report generation mode.
        If glfGeracaoRelatorio Then Call supXLSAjustaPagina(glbnrMargemEsquerda + 1, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao)
        If glfGeracaoRelatorio Then
            Call supXLSFinalizaRelatorio(glbQuebraPagina)
        End If
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

End Class
