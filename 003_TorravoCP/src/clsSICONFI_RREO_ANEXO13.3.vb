' Builds the Excel sheet for the public-private partnership (PPP) statement, writing cells, merges
' and borders row by row through the shared subXLS helpers. One shared row cursor, glfLinhaXLS,
' moves down after each row, and several steps write to rows counted back from it, so the order of
' prints and row skips decides where later values land. Contract rows are read from snfRelatorio.
' Their eleven yearly amounts are summed during printing and then written into the summary rows
' above the contracts, into the total row, and into the ratio against the RCL fields. The sheet is
' built only when report generation is off, or when subscriber publishing and workbook start-up
' both succeed. The closing text, extra report information, column widths, page setup and
' finishing step come last.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class clsSICONFI_RREO_ANEXO13

    ''' <summary>
    ''' Writes the whole sheet from top to bottom in one pass. The result depends on these being set
    ''' before the call: snfRelatorio, the glfVl...R RCL fields, glfMilhares, glfMascaraXLS, the
    ''' month fields, and glfGeracaoRelatorio.
    ''' </summary>
    Private Sub ImprimeXLS_2022()

        ' Column cursor for the header and blank-cell loops. It is reset to clOffSet, or to 5,
        ' before each loop.
        Dim intColunaXLs As Short
        ' Parameter string for the report engine. It is built in three steps, and then
        ' fugPublicaTB returns its final form.
        Dim strParametro As String

        ' First and last day of the exercise year. They go to fugPublicaTB as strings.
        Dim dttExercicioInicio As Date
        Dim dttExercicioFinal As Date

        ' Unit code passed to the publishing and initialization calls, and used as the fallback
        ' code for the additional-information call near the end.
        Dim vgUg As Short

        ' Running sums per year column, kept in unscaled values. Each sum starts at zero on every
        ' call and is divided by glfMilhares only when printed, so the scale is applied once.
        Dim vl_totalExercicioAnt As Decimal
        Dim vl_totalExercicio As Decimal
        Dim vl_totalExercicioMais1 As Decimal
        Dim vl_totalExercicioMais2 As Decimal
        Dim vl_totalExercicioMais3 As Decimal
        Dim vl_totalExercicioMais4 As Decimal
        Dim vl_totalExercicioMais5 As Decimal
        Dim vl_totalExercicioMais6 As Decimal
        Dim vl_totalExercicioMais7 As Decimal
        Dim vl_totalExercicioMais8 As Decimal
        Dim vl_totalExercicioMais9 As Decimal

        ' Row index used to write the contract totals back into the two summary rows above the
        ' contract list.
        Dim lintAuxiliar As Short

        Dim i As Short

        ' Nine future-year columns start here, so they fill columns 7 through 15, and 15 is the
        ' last column any row in this sheet uses.
        Const clOffSet As Short = 7    'Coluna onde as colunas de valores começarão a ser impressas


        ' Fixed unit code for this report. It is passed unchanged to fugPublicaTB and
        ' FugPublicarAssinantesRelatorio, and it is the fallback unit code at the end.
        vgUg = 9999

        ' Shows the busy cursor before the database and sheet work begins.
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


        '  Calcular data inicio e data final para impressão
        dttExercicioInicio = VB6Methods.CDate6("01/01/" & glbExercicio)
        ' The date strings are written day/month/year, so CDate6 receives 01/01 and 31/12 of
        ' glbExercicio as the year's bounds.
        dttExercicioFinal = VB6Methods.CDate6("31/12/" & glbExercicio)


        '  Inicia um relatório Excel, para cada Ug (Grupo de Páginas)
        strParametro = "<ME:01,00>" & _
                      "<MD:01,00>" & _
                      "<MS:01,00>" & _
                      "<MI:01,00>" & _
                      "<CS:00,00>" & _
                      "<CI:00,00>" & _
                      "<ORIENT:2>" & _
                      "<REPETE:08>"

        ' Adds a right-hand page header. The page-number, date and time tokens stay as literal
        ' placeholders inside the parameter string.
        strParametro = strParametro & _
                      "<CABECALHODIREITO=" & _
                      "Página: <@PaginaAtual@> de <@PaginaFinal@>" & vbCr & _
                      "<@Data@> <@Hora@>>" & _
                    "<IMPRESSAOPORPAGINA>"

        ' Adds the left footer, whose text comes from ObterInformacoesRodape, to the same
        ' parameter string.
        strParametro = strParametro & _
                      "<RODAPEESQUERDO=" & ObterInformacoesRodape() & ">>"

        ' fugPublicaTB receives the exercise year, the fixed values 4, 5 and 13, both dates as
        ' strings, and vgUg. Its return value replaces strParametro and is what the initializer
        ' below receives.
        strParametro = fugPublicaTB(strParametro, CShort(glbExercicio), 4, 5, 13, CStr(dttExercicioInicio), CStr(dttExercicioFinal), vgUg)

        ' With report generation off, OrElse skips both calls and the sheet is built directly.
        ' Otherwise publishing must return True and supXLSInicializaRelatorio must return True
        ' (-1), because Not(-1) = 0; any other result skips the whole method body.
        If Not glfGeracaoRelatorio OrElse _
           (FugPublicarAssinantesRelatorio(glfCdRelatorio, vgUg, enuTipoSaidaRelatorio.enuTST_XLS, strParametro) AndAlso _
            (Not supXLSInicializaRelatorio(glfCdRelatorio, strParametro, True)) = 0) Then


            ' Registers the event-handler object with the XLS layer before any cell is written.
            supXLSTratadorEventos(New clsXLSTrataEventos)

            ' Row cursor starts at the top of the sheet. Every later print, merge and border call
            ' is placed relative to this shared value.
            glfLinhaXLS = 1

            ' Initial width for column 1. The column-width loop at the end resets it to 1 when the
            ' report is generated.
            subXLSAjustaColuna(1, 19)

            ' Title lines are merged across columns 1 to 15. Each one is followed by a one-row
            ' skip, so the titles occupy consecutive rows.
            Call subXLSImprimeCelula(glbGenericas.NomeCliente & "-" & glbUFPrefeitura, glfLinhaXLS, 1, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 15, 0, False)
            Call subXLSPulaLinha(1, glfLinhaXLS)

            Call subXLSImprimeCelula("RELATÓRIO RESUMIDO DA EXECUÇÃO ORÇAMENTÁRIA", glfLinhaXLS, 1, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 15, 0, False)
            Call subXLSPulaLinha(1, glfLinhaXLS)

            Call subXLSImprimeCelula("DEMONSTRATIVO DAS PARCERIAS PÚBLICO-PRIVADAS", glfLinhaXLS, 1, "E", 0, 1, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 15, 0, False)
            Call subXLSPulaLinha(1, glfLinhaXLS)

            Call subXLSImprimeCelula("ORÇAMENTOS FISCAL E DA SEGURIDADE SOCIAL", glfLinhaXLS, 1, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 15, 0, False)
            Call subXLSPulaLinha(1, glfLinhaXLS)

            ' A single month prints as "<month> <year>". A range prints January to the final month
            ' plus the last bimester. For example, with glfDtMesFinal = 4 the text is month 1 "a"
            ' month 4, then "/Bimestre" months 3–4. The year comes from glbDtMovimento, not
            ' glbExercicio.
            If glfDtMesInicial = glfDtMesFinal Then
                Call subXLSImprimeCelula(Trim(funMesExtenso(Val(glfDtMesFinal))) & " " & Year(glbDtMovimento), glfLinhaXLS, 1, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)
            Else
                Call subXLSImprimeCelula(Trim(funMesExtenso(1)) & " a " & _
                                         Trim(funMesExtenso(Val(glfDtMesFinal))) & " " & _
                                         Year(glbDtMovimento) & "/Bimestre " & _
                                         Trim(funMesExtenso(Val(glfDtMesFinal - 1))) & "-" & Trim(funMesExtenso(Val(glfDtMesFinal))), glfLinhaXLS, 1, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)
            End If

            ' The period line is merged like the titles, then two rows are skipped so one blank
            ' row separates it from the legend.
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 15, 0, False)
            Call subXLSPulaLinha(2, glfLinhaXLS)

            ' The legend is merged over columns 1 to 12, which leaves column 15 free for the unit
            ' label on the same row.
            Call subXLSImprimeCelula("RREO - Anexo 13 (Lei nº 11.079, de 30.12.2004, arts. 22, 25 e 28)", glfLinhaXLS, 1, "E", 7, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 12, 0, False)

            ' The unit label follows the thousands checkbox value. The amounts below are divided
            ' by glfMilhares whichever label is shown.
            If glfChkMilharesValue = 1 Then
                Call subXLSImprimeCelula("Em milhares", glfLinhaXLS, 15, "D", 7, 0, "", 0, 0, "", 0, "", False, 0)
            Else
                Call subXLSImprimeCelula("Em reais", glfLinhaXLS, 15, "D", 7, 0, "", 0, 0, "", 0, "", False, 0)
            End If

            Call subXLSPulaLinha(1, glfLinhaXLS)
            ' Label block for the impacts table. It is merged over columns 1 to 4 across this row
            ' and the two below, so the following two rows print only from column 5 onward.
            Call subXLSImprimeCelula("IMPACTOS DAS CONTRATAÇÕES DE PPP", glfLinhaXLS, 1, "C", 7, 0, "", 0, enuIndiceCores.BRANCO, "C", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 2, 4, 0, False)
            Call subXLSImprimeCelula("SALDO TOTAL EM", glfLinhaXLS, 5, "C", 7, 0, "", 0, enuIndiceCores.BRANCO, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 7, 0, False)
            Call subXLSImprimeCelula("SALDO FINAL", glfLinhaXLS, 10, "C", 7, 0, "", 0, enuIndiceCores.BRANCO, "C", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS + 1, 15, 0, False)
            Call subXLSPulaLinha(1, glfLinhaXLS)

            ' Second header row. The "balance at December 31" caption continues over columns 5 to
            ' 7 under the first row's caption.
            Call subXLSImprimeCelula("31 DE DEZEMBRO DO", glfLinhaXLS, 5, "C", 7, 0, "", 0, enuIndiceCores.BRANCO, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 7, 0, False)
            subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 15, 0, False)
            Call subXLSPulaLinha(1, glfLinhaXLS)

            ' Third header row. Columns 5 to 7 complete the prior-year caption, and columns 8 to
            ' 15 carry the to-date caption.
            Call subXLSImprimeCelula("EXERCÍCIO ANTERIOR", glfLinhaXLS, 5, "C", 7, 0, "", 0, enuIndiceCores.BRANCO, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 7, 0, False)
            Call subXLSImprimeCelula("Até o Bimestre", glfLinhaXLS, 8, "C", 7, 0, "", 0, enuIndiceCores.BRANCO, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 15, 0, False)

            ' The borders cover the three header rows, from glfLinhaXLS - 2 to the current row,
            ' across all 15 columns.
            subXLSPoeBordas(glfLinhaXLS - 2, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.BORDA_SUPERIOR + XL_BORDAEXTERNA.BORDA_INFERIOR, -4138, 0, XL_BORDAINTERNA.ALL, -4138, 0, 0, 0)
            ' Adds a top border over columns 8 to 15 so the third header row is separated from the
            ' merged final-balance caption above it.
            subXLSPoeBordas(glfLinhaXLS, 8, glfLinhaXLS, 15, XL_BORDAEXTERNA.BORDA_SUPERIOR, -4138, 0, XL_BORDAINTERNA.ALL, -4138, 0, 0, 0)

            Call subXLSPulaLinha(1, glfLinhaXLS)

            ' Each item row below prints only its label and merges the same three bands (1–4, 5–7,
            ' 8–15). No amounts are written in this section.
            Call subXLSImprimeCelula("TOTAL DE ATIVOS", glfLinhaXLS, 1, "E", 7, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
            subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 7, 0, False)
            subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 15, 0, False)
            Call subXLSPulaLinha(1, glfLinhaXLS)

            ' Indented rows are sub-items of the total row printed just above them. The spaces are
            ' part of the label text.
            Call subXLSImprimeCelula("   Ativos Constituídos pela SPE", glfLinhaXLS, 1, "E", 7, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
            subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 7, 0, False)
            subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 15, 0, False)
            Call subXLSPulaLinha(1, glfLinhaXLS)

            Call subXLSImprimeCelula("TOTAL DE PASSIVOS", glfLinhaXLS, 1, "E", 7, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
            subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 7, 0, False)
            subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 15, 0, False)
            Call subXLSPulaLinha(1, glfLinhaXLS)

            Call subXLSImprimeCelula("   Obrigações decorrentes de Ativos Constituídos pela SPE", glfLinhaXLS, 1, "E", 7, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
            subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 7, 0, False)
            subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 15, 0, False)
            Call subXLSPulaLinha(1, glfLinhaXLS)

            Call subXLSImprimeCelula("   Provisões de PPP", glfLinhaXLS, 1, "E", 7, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
            subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 7, 0, False)
            subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 15, 0, False)
            Call subXLSPulaLinha(1, glfLinhaXLS)

            Call subXLSImprimeCelula("   Outros Passivos", glfLinhaXLS, 1, "E", 7, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
            subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 7, 0, False)
            subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 15, 0, False)
            Call subXLSPulaLinha(1, glfLinhaXLS)

            ' Third group. It follows the same three-band merge pattern as the asset and liability
            ' rows.
            Call subXLSImprimeCelula("ATOS POTENCIAIS PASSIVOS", glfLinhaXLS, 1, "E", 7, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
            subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 7, 0, False)
            subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 15, 0, False)
            Call subXLSPulaLinha(1, glfLinhaXLS)

            Call subXLSImprimeCelula("   Obrigações contratuais", glfLinhaXLS, 1, "E", 7, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
            subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 7, 0, False)
            subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 15, 0, False)
            Call subXLSPulaLinha(1, glfLinhaXLS)

            Call subXLSImprimeCelula("   Riscos não Provisionados", glfLinhaXLS, 1, "E", 7, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
            subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 7, 0, False)
            subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 15, 0, False)
            Call subXLSPulaLinha(1, glfLinhaXLS)

            Call subXLSImprimeCelula("   Garantias concedidas", glfLinhaXLS, 1, "E", 7, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
            subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 7, 0, False)
            subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 15, 0, False)
            Call subXLSPulaLinha(1, glfLinhaXLS)

            Call subXLSImprimeCelula("   Outros Passivos Contingentes", glfLinhaXLS, 1, "E", 7, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
            subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 7, 0, False)
            subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 15, 0, False)

            ' Bottom border on the last item row closes the impacts table.
            subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.BORDA_INFERIOR, -4138, 0, XL_BORDAINTERNA.NENHUMA, 0, 0, 0, 0)
            ' The span of 13 rows back from the last item row reaches the first header row. There
            ' are three header rows and eleven item rows, and the header's first row is 13 above
            ' the last item.
            subXLSPoeBordas(glfLinhaXLS - 13, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.NENHUMA, 0, 0, XL_BORDAINTERNA.ALL, -4138, 0, 0, 0)
            subXLSPoeBordas(glfLinhaXLS - 13, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.BORDA_ESQUERDA + XL_BORDAEXTERNA.BORDA_DIREITA, -4138, 0, XL_BORDAINTERNA.NENHUMA, 0, 0, 0, 0)

            ' Two-row skip leaves one blank row between the impacts table and the expenditure
            ' table.
            Call subXLSPulaLinha(2, glfLinhaXLS)

            '---------------------------------------------------
            ' Despesas
            '---------------------------------------------------
            intColunaXLs = clOffSet
            ' First of three header rows for the expenditure table. The label is merged over
            ' columns 1 to 4 across all three rows.
            Call subXLSImprimeCelula("DESPESAS DE PPP", glfLinhaXLS, 1, "C", 7, 0, "", 0, enuIndiceCores.BRANCO, "C", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 2, 4, 0, False)
            ' Columns 5 and 6 hold the prior and current exercise, and the two rows below complete
            ' their captions.
            Call subXLSImprimeCelula("EXERCÍCIO", glfLinhaXLS, 5, "C", 7, 0, "", 0, enuIndiceCores.BRANCO, "", 0, "", False, 0)
            Call subXLSImprimeCelula("EXERCÍCIO", glfLinhaXLS, 6, "C", 7, 0, "", 0, enuIndiceCores.BRANCO, "", 0, "", False, 0)
            ' Runs 2 + 7 = 9 times, so blank header-styled cells fill columns 7 through 15 and the
            ' header band has a uniform look across the table.
            For i = 1 To 2 + 7
                Call subXLSImprimeCelula("", glfLinhaXLS, intColunaXLs, "C", 7, 0, "", 0, enuIndiceCores.BRANCO, "", 0, "", False, 0)
                intColunaXLs += 1
            Next i
            ' Inner borders for this header row, followed by the left edge over the rows from
            ' glfLinhaXLS - 2 to the current row.
            subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.NENHUMA, 0, 0, XL_BORDAINTERNA.ALL, -4138, 0, 0, 0)

            subXLSPoeBordas(glfLinhaXLS - 2, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.BORDA_ESQUERDA, -4138, 0, XL_BORDAINTERNA.NENHUMA, 0, 0, 0, 0)

            Call subXLSPulaLinha(1, glfLinhaXLS)
            ' Resets the column cursor because the previous loop left it at 16.
            intColunaXLs = clOffSet
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
            Call subXLSImprimeCelula("ANTERIOR", glfLinhaXLS, 5, "C", 7, 0, "", 0, enuIndiceCores.BRANCO, "", 0, "", False, 0)
            Call subXLSImprimeCelula("CORRENTE", glfLinhaXLS, 6, "C", 7, 0, "", 0, enuIndiceCores.BRANCO, "", 0, "", False, 0)
            For i = 1 To 2 + 7
                ' Future-year captions. With a movement date in year Y, columns 7 to 15 show Y+1
                ' through Y+9, matching the vlExercicioMais1..9 fields printed below them.
                Call subXLSImprimeCelula(Year(glbDtMovimento) + i, glfLinhaXLS, intColunaXLs, "C", 7, 0, "", 0, enuIndiceCores.BRANCO, "", 0, "", False, 0)
                subXLSAgrupaCelulas(glfLinhaXLS, i, glfLinhaXLS, i, 0, False)
                intColunaXLs += 1
            Next i
            'Desenha a borda da primeira linha de cabeçalho e a do início da segunda linha
            subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.NENHUMA, 0, 0, XL_BORDAINTERNA.ALL, -4138, 0, 0, 0)
            'Desenha o final
            subXLSPoeBordas(glfLinhaXLS - 2, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.BORDA_ESQUERDA, -4138, 0, XL_BORDAINTERNA.NENHUMA, 0, 0, 0, 0)

            Call subXLSPulaLinha(1, glfLinhaXLS)
            ' Third header row. Column 5 stays blank under ANTERIOR, and column 6 shows the
            ' movement year under CORRENTE.
            Call subXLSImprimeCelula("", glfLinhaXLS, 5, "C", 7, 0, "", 0, enuIndiceCores.BRANCO, "", 0, "", False, 0)
            Call subXLSImprimeCelula(Year(glbDtMovimento), glfLinhaXLS, 6, "C", 7, 0, "", 0, enuIndiceCores.BRANCO, "", 0, "", False, 0)
            ' Blank styled cells again in columns 7 to 15, so the three header rows match in
            ' width.
            intColunaXLs = clOffSet
            For i = 1 To 2 + 7
                Call subXLSImprimeCelula("", glfLinhaXLS, intColunaXLs, "C", 7, 0, "", 0, enuIndiceCores.BRANCO, "", 0, "", False, 0)
                intColunaXLs += 1
            Next i

            ' Borders for the three-row header block. The top and bottom edges span from
            ' glfLinhaXLS - 2 to the current row, and separate calls add the right and left edges.
            subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.NENHUMA, 0, 0, XL_BORDAINTERNA.ALL, -4138, 0, 0, 0)
            subXLSPoeBordas(glfLinhaXLS - 2, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.BORDA_SUPERIOR + XL_BORDAEXTERNA.BORDA_INFERIOR, -4138, 0, XL_BORDAINTERNA.ALL, -4138, 0, 0, 0)
            subXLSPoeBordas(glfLinhaXLS - 2, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.BORDA_DIREITA, -4138, 0, XL_BORDAINTERNA.NENHUMA, 0, 0, 0, 0)
            subXLSPoeBordas(glfLinhaXLS - 2, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.BORDA_ESQUERDA, -4138, 0, XL_BORDAINTERNA.NENHUMA, 0, 0, 0, 0)

            Call subXLSPulaLinha(1, glfLinhaXLS)

            ' Row I, the summary row for the federated entity. Its amounts are written later
            ' through lintAuxiliar, once the contract sums are known.
            Call subXLSImprimeCelula("DO ENTE FEDERADO, EXCETO ESTATAIS NÃO DEPENDENTES (I) = (I.1 + I.2)", glfLinhaXLS, 1, "E", 7, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)

            ' Inner borders start at column 2 because columns 1 to 4 are merged for the label.
            subXLSPoeBordas(glfLinhaXLS, 2, glfLinhaXLS, 15, XL_BORDAEXTERNA.NENHUMA, 0, 0, XL_BORDAINTERNA.ALL, -4138, 0, 0, 0)
            subXLSPoeBordas(glfLinhaXLS - 2, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.BORDA_DIREITA, -4138, 0, XL_BORDAINTERNA.NENHUMA, 0, 0, 0, 0)
            subXLSPoeBordas(glfLinhaXLS - 2, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.BORDA_ESQUERDA, -4138, 0, XL_BORDAINTERNA.NENHUMA, 0, 0, 0, 0)

            Call subXLSPulaLinha(1, glfLinhaXLS)

            ' Row I.1, contracted. Like row I, it gets its amounts only after the loop below.
            Call subXLSImprimeCelula("   Contratadas(I.1)", glfLinhaXLS, 1, "E", 7, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
            subXLSPoeBordas(glfLinhaXLS, 2, glfLinhaXLS, 15, XL_BORDAEXTERNA.NENHUMA, 0, 0, XL_BORDAINTERNA.ALL, -4138, 0, 0, 0)
            subXLSPoeBordas(glfLinhaXLS - 2, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.BORDA_DIREITA, -4138, 0, XL_BORDAINTERNA.NENHUMA, 0, 0, 0, 0)
            subXLSPoeBordas(glfLinhaXLS - 2, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.BORDA_ESQUERDA, -4138, 0, XL_BORDAINTERNA.NENHUMA, 0, 0, 0, 0)
            Call subXLSPulaLinha(1, glfLinhaXLS)

            ' Reads snfRelatorio from its current position to EOF, one sheet row per record, so
            ' the caller must position it at the first record. No MoveFirst is done here, and the
            ' recordset is left at EOF.
            With snfRelatorio
                While Not .EOF
                    ' Label is the contract number and description, indented under I.1 and merged
                    ' over columns 1 to 4.
                    Call subXLSImprimeCelula("      " & snfRelatorio("nrContrato").Value & " " & snfRelatorio("dsContrato").Value, glfLinhaXLS, 1, "J", 7, 0, "", 0, 0, "C", 0, "", False, 0)

                    subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
                    ' Column 5 is the prior year, column 6 the current year, and columns 7 to 15
                    ' are years +1 to +9. Each cell is divided by glfMilhares for display only.
                    Call subXLSImprimeCelula(snfRelatorio("vlExercicioAnterior").Value / glfMilhares, glfLinhaXLS, 5, "D", 7, 0, "", 0, 0, "C", glfMascaraXLS, "", False, 0)
                    Call subXLSImprimeCelula(snfRelatorio("vlExercicioAtual").Value / glfMilhares, glfLinhaXLS, 6, "D", 7, 0, "", 0, 0, "C", glfMascaraXLS, "", False, 0)
                    Call subXLSImprimeCelula(snfRelatorio("vlExercicioMais1").Value / glfMilhares, glfLinhaXLS, 7, "D", 7, 0, "", 0, 0, "C", glfMascaraXLS, "", False, 0)
                    Call subXLSImprimeCelula(snfRelatorio("vlExercicioMais2").Value / glfMilhares, glfLinhaXLS, 8, "D", 7, 0, "", 0, 0, "C", glfMascaraXLS, "", False, 0)
                    Call subXLSImprimeCelula(snfRelatorio("vlExercicioMais3").Value / glfMilhares, glfLinhaXLS, 9, "D", 7, 0, "", 0, 0, "C", glfMascaraXLS, "", False, 0)
                    Call subXLSImprimeCelula(snfRelatorio("vlExercicioMais4").Value / glfMilhares, glfLinhaXLS, 10, "D", 7, 0, "", 0, 0, "C", glfMascaraXLS, "", False, 0)
                    Call subXLSImprimeCelula(snfRelatorio("vlExercicioMais5").Value / glfMilhares, glfLinhaXLS, 11, "D", 7, 0, "", 0, 0, "C", glfMascaraXLS, "", False, 0)
                    Call subXLSImprimeCelula(snfRelatorio("vlExercicioMais6").Value / glfMilhares, glfLinhaXLS, 12, "D", 7, 0, "", 0, 0, "C", glfMascaraXLS, "", False, 0)
                    Call subXLSImprimeCelula(snfRelatorio("vlExercicioMais7").Value / glfMilhares, glfLinhaXLS, 13, "D", 7, 0, "", 0, 0, "C", glfMascaraXLS, "", False, 0)
                    Call subXLSImprimeCelula(snfRelatorio("vlExercicioMais8").Value / glfMilhares, glfLinhaXLS, 14, "D", 7, 0, "", 0, 0, "C", glfMascaraXLS, "", False, 0)
                    Call subXLSImprimeCelula(snfRelatorio("vlExercicioMais9").Value / glfMilhares, glfLinhaXLS, 15, "D", 7, 0, "", 0, 0, "C", glfMascaraXLS, "", False, 0)

                    ' Inner borders on this contract row start at column 4, inside the label
                    ' merge.
                    subXLSPoeBordas(glfLinhaXLS, 4, glfLinhaXLS, 15, XL_BORDAEXTERNA.NENHUMA, 0, 0, XL_BORDAINTERNA.ALL, -4138, 0, 0, 0)
                    subXLSPoeBordas(glfLinhaXLS - 2, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.BORDA_DIREITA, -4138, 0, XL_BORDAINTERNA.NENHUMA, 0, 0, 0, 0)
                    subXLSPoeBordas(glfLinhaXLS - 2, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.BORDA_ESQUERDA, -4138, 0, XL_BORDAINTERNA.NENHUMA, 0, 0, 0, 0)

                    Call subXLSPulaLinha(1, glfLinhaXLS)
                    ' The sums use the raw field values, not the divided ones. The same totals
                    ' therefore serve both the scaled display and the unscaled ratio against the
                    ' RCL.
                    vl_totalExercicioAnt = vl_totalExercicioAnt + snfRelatorio("vlExercicioAnterior").Value
                    vl_totalExercicio = vl_totalExercicio + snfRelatorio("vlExercicioAtual").Value
                    vl_totalExercicioMais1 = vl_totalExercicioMais1 + snfRelatorio("vlExercicioMais1").Value
                    vl_totalExercicioMais2 = vl_totalExercicioMais2 + snfRelatorio("vlExercicioMais2").Value
                    vl_totalExercicioMais3 = vl_totalExercicioMais3 + snfRelatorio("vlExercicioMais3").Value
                    vl_totalExercicioMais4 = vl_totalExercicioMais4 + snfRelatorio("vlExercicioMais4").Value
                    vl_totalExercicioMais5 = vl_totalExercicioMais5 + snfRelatorio("vlExercicioMais5").Value
                    vl_totalExercicioMais6 = vl_totalExercicioMais6 + snfRelatorio("vlExercicioMais6").Value
                    vl_totalExercicioMais7 = vl_totalExercicioMais7 + snfRelatorio("vlExercicioMais7").Value
                    vl_totalExercicioMais8 = vl_totalExercicioMais8 + snfRelatorio("vlExercicioMais8").Value
                    vl_totalExercicioMais9 = vl_totalExercicioMais9 + snfRelatorio("vlExercicioMais9").Value
                    .MoveNext()
                End While
            End With

            Call subXLSImprimeCelula("   A contratar (I.2)", glfLinhaXLS, 1, "E", 7, 0, "", 0, 0, "", 0, "", False, 0)

            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)

            subXLSPoeBordas(glfLinhaXLS, 2, glfLinhaXLS, 15, XL_BORDAEXTERNA.NENHUMA, 0, 0, XL_BORDAINTERNA.ALL, -4138, 0, 0, 0)

            With snfRelatorio
                ' Moves past row I.2 before computing the write-back row.
                Call subXLSPulaLinha(1, glfLinhaXLS)
                lintAuxiliar = glfLinhaXLS - (.RecordCount) - 2
                Call subXLSImprimeCelula(vl_totalExercicioAnt / glfMilhares, lintAuxiliar, 5, "D", 7, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                Call subXLSImprimeCelula(vl_totalExercicio / glfMilhares, lintAuxiliar, 6, "D", 7, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                Call subXLSImprimeCelula(vl_totalExercicioMais1 / glfMilhares, lintAuxiliar, 7, "D", 7, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                Call subXLSImprimeCelula(vl_totalExercicioMais2 / glfMilhares, lintAuxiliar, 8, "D", 7, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                Call subXLSImprimeCelula(vl_totalExercicioMais3 / glfMilhares, lintAuxiliar, 9, "D", 7, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                Call subXLSImprimeCelula(vl_totalExercicioMais4 / glfMilhares, lintAuxiliar, 10, "D", 7, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                Call subXLSImprimeCelula(vl_totalExercicioMais5 / glfMilhares, lintAuxiliar, 11, "D", 7, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                Call subXLSImprimeCelula(vl_totalExercicioMais6 / glfMilhares, lintAuxiliar, 12, "D", 7, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                Call subXLSImprimeCelula(vl_totalExercicioMais7 / glfMilhares, lintAuxiliar, 13, "D", 7, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                Call subXLSImprimeCelula(vl_totalExercicioMais8 / glfMilhares, lintAuxiliar, 14, "D", 7, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                Call subXLSImprimeCelula(vl_totalExercicioMais9 / glfMilhares, lintAuxiliar, 15, "D", 7, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)

                ' One row up from I.1 is row I, which receives the same sums because I.2 adds
                ' nothing.
                lintAuxiliar = lintAuxiliar - 1
                Call subXLSImprimeCelula(vl_totalExercicioAnt / glfMilhares, lintAuxiliar, 5, "D", 7, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                Call subXLSImprimeCelula(vl_totalExercicio / glfMilhares, lintAuxiliar, 6, "D", 7, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                Call subXLSImprimeCelula(vl_totalExercicioMais1 / glfMilhares, lintAuxiliar, 7, "D", 7, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                Call subXLSImprimeCelula(vl_totalExercicioMais2 / glfMilhares, lintAuxiliar, 8, "D", 7, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                Call subXLSImprimeCelula(vl_totalExercicioMais3 / glfMilhares, lintAuxiliar, 9, "D", 7, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                Call subXLSImprimeCelula(vl_totalExercicioMais4 / glfMilhares, lintAuxiliar, 10, "D", 7, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                Call subXLSImprimeCelula(vl_totalExercicioMais5 / glfMilhares, lintAuxiliar, 11, "D", 7, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                Call subXLSImprimeCelula(vl_totalExercicioMais6 / glfMilhares, lintAuxiliar, 12, "D", 7, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                Call subXLSImprimeCelula(vl_totalExercicioMais7 / glfMilhares, lintAuxiliar, 13, "D", 7, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                Call subXLSImprimeCelula(vl_totalExercicioMais8 / glfMilhares, lintAuxiliar, 14, "D", 7, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                Call subXLSImprimeCelula(vl_totalExercicioMais9 / glfMilhares, lintAuxiliar, 15, "D", 7, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)

            End With

            ' Rows II, II.1 and II.2 for the non-dependent state companies. They print labels and
            ' borders only, with no amounts.
            Call subXLSImprimeCelula("DAS ESTATAIS NÃO-DEPENDENTES (II) = (II.1 + II.2)", glfLinhaXLS, 1, "E", 7, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)

            subXLSPoeBordas(glfLinhaXLS, 2, glfLinhaXLS, 15, XL_BORDAEXTERNA.NENHUMA, 0, 0, XL_BORDAINTERNA.ALL, -4138, 0, 0, 0)

            Call subXLSPulaLinha(1, glfLinhaXLS)

            Call subXLSImprimeCelula("   Contratadas (II.1)", glfLinhaXLS, 1, "E", 7, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
            subXLSPoeBordas(glfLinhaXLS, 2, glfLinhaXLS, 15, XL_BORDAEXTERNA.NENHUMA, 0, 0, XL_BORDAINTERNA.ALL, -4138, 0, 0, 0)
            Call subXLSPulaLinha(1, glfLinhaXLS)
            Call subXLSImprimeCelula("   A contratar (II.2)", glfLinhaXLS, 1, "E", 7, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
            subXLSPoeBordas(glfLinhaXLS, 2, glfLinhaXLS, 15, XL_BORDAEXTERNA.NENHUMA, 0, 0, XL_BORDAINTERNA.ALL, -4138, 0, 0, 0)
            ' Bottom border under II.2 closes the detail part before the total rows.
            subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.BORDA_INFERIOR, -4138, 0, XL_BORDAINTERNA.NENHUMA, 0, 0, 0, 0)
            Call subXLSPulaLinha(1, glfLinhaXLS)

            Call subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "TOTAL DAS DESPESAS DE PPP (III) = (I + II)", 10), glfLinhaXLS, 1, "E", 7, 0, "", 0, enuIndiceCores.BRANCO, "", 0, "", False, 0)

            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
            ' Total row III. It repeats the contract sums because section II and row I.2 add no
            ' values.
            Call subXLSImprimeCelula(vl_totalExercicioAnt / glfMilhares, glfLinhaXLS, 5, "D", 7, 0, "", 0, enuIndiceCores.BRANCO, "", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula(vl_totalExercicio / glfMilhares, glfLinhaXLS, 6, "D", 7, 0, "", 0, enuIndiceCores.BRANCO, "", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula(vl_totalExercicioMais1 / glfMilhares, glfLinhaXLS, 7, "D", 7, 0, "", 0, enuIndiceCores.BRANCO, "", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula(vl_totalExercicioMais2 / glfMilhares, glfLinhaXLS, 8, "D", 7, 0, "", 0, enuIndiceCores.BRANCO, "", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula(vl_totalExercicioMais3 / glfMilhares, glfLinhaXLS, 9, "D", 7, 0, "", 0, enuIndiceCores.BRANCO, "", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula(vl_totalExercicioMais4 / glfMilhares, glfLinhaXLS, 10, "D", 7, 0, "", 0, enuIndiceCores.BRANCO, "", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula(vl_totalExercicioMais5 / glfMilhares, glfLinhaXLS, 11, "D", 7, 0, "", 0, enuIndiceCores.BRANCO, "", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula(vl_totalExercicioMais6 / glfMilhares, glfLinhaXLS, 12, "D", 7, 0, "", 0, enuIndiceCores.BRANCO, "", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula(vl_totalExercicioMais7 / glfMilhares, glfLinhaXLS, 13, "D", 7, 0, "", 0, enuIndiceCores.BRANCO, "", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula(vl_totalExercicioMais8 / glfMilhares, glfLinhaXLS, 14, "D", 7, 0, "", 0, enuIndiceCores.BRANCO, "", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula(vl_totalExercicioMais9 / glfMilhares, glfLinhaXLS, 15, "D", 7, 0, "", 0, enuIndiceCores.BRANCO, "", glfMascaraXLS, "", False, 0)
            subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.BORDA_SUPERIOR + XL_BORDAEXTERNA.BORDA_INFERIOR, -4138, 0, XL_BORDAINTERNA.ALL, -4138, 0, 0, 0)
            Call subXLSPulaLinha(1, glfLinhaXLS)

            '' ---------------- Total das Despesas Conciderada ---------------------

            Call subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "RECEITA CORRENTE LÍQUIDA (RCL) (IV)", 20), glfLinhaXLS, 1, "E", 7, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
            ' RCL row. Its values come from the glfVl...R fields, which are set before this method
            ' runs, and each is divided by glfMilhares like the other amounts.
            Call subXLSImprimeCelula(glfVlExercicioAntR / glfMilhares, glfLinhaXLS, 5, "D", 7, 0, "", 0, 0, "C", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula(glfVlExercicioAtuR / glfMilhares, glfLinhaXLS, 6, "D", 7, 0, "", 0, 0, "C", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula(glfVlExercicioMais1R / glfMilhares, glfLinhaXLS, 7, "D", 7, 0, "", 0, 0, "C", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula(glfVlExercicioMais2R / glfMilhares, glfLinhaXLS, 8, "D", 7, 0, "", 0, 0, "C", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula(glfVlExercicioMais3R / glfMilhares, glfLinhaXLS, 9, "D", 7, 0, "", 0, 0, "C", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula(glfVlExercicioMais4R / glfMilhares, glfLinhaXLS, 10, "D", 7, 0, "", 0, 0, "C", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula(glfVlExercicioMais5R / glfMilhares, glfLinhaXLS, 11, "D", 7, 0, "", 0, 0, "C", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula(glfVlExercicioMais6R / glfMilhares, glfLinhaXLS, 12, "D", 7, 0, "", 0, 0, "C", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula(glfVlExercicioMais7R / glfMilhares, glfLinhaXLS, 13, "D", 7, 0, "", 0, 0, "C", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula(glfVlExercicioMais8R / glfMilhares, glfLinhaXLS, 14, "D", 7, 0, "", 0, 0, "C", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula(glfvlExercicioMais9R / glfMilhares, glfLinhaXLS, 15, "D", 7, 0, "", 0, 0, "C", glfMascaraXLS, "", False, 0)

            subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.BORDA_SUPERIOR + XL_BORDAEXTERNA.BORDA_INFERIOR, -4138, 0, XL_BORDAINTERNA.ALL, -4138, 0, 0, 0)
            Call subXLSPulaLinha(1, glfLinhaXLS)

            ' Row for expenses counted toward the limit. Its cells are first filled blank, and
            ' then overwritten from the ratio step below.
            Call subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "TOTAL DAS DESPESAS CONSIDERADAS PARA O LIMITE (I)", 10), glfLinhaXLS, 1, "E", 7, 0, "", 0, enuIndiceCores.BRANCO, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)

            ' Runs 2 + 9 = 11 times from column 5, so columns 5 through 15 get blank styled cells.
            intColunaXLs = 5
            For i = 1 To 2 + 9
                Call subXLSImprimeCelula("", glfLinhaXLS, intColunaXLs, "C", 7, 0, "", 0, enuIndiceCores.BRANCO, "", 0, "", False, 0)
                intColunaXLs = intColunaXLs + 1
            Next i

            subXLSPoeBordas(glfLinhaXLS, 4, glfLinhaXLS, 15, XL_BORDAEXTERNA.NENHUMA, 0, 0, XL_BORDAINTERNA.ALL, -4138, 0, 0, 0)
            subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.BORDA_SUPERIOR + XL_BORDAEXTERNA.BORDA_INFERIOR, -4138, 0, XL_BORDAINTERNA.ALL, -4138, 0, 0, 0)

            Call subXLSPulaLinha(1, glfLinhaXLS)

            Call subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "TOTAL DAS DESPESAS CONSIDERADAS PARA O LIMITE / RCL (%) (V) = (I / IV)", 30), glfLinhaXLS, 1, "E", 7, 0, "", 0, enuIndiceCores.BRANCO, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)

            ' Each column is filled only when its RCL is non-zero. This avoids dividing by zero,
            ' and it leaves both this cell and the limit-row cell above blank for that year. The
            ' ratio divides unscaled totals by unscaled RCL, so glfMilhares cancels. For example,
            ' a total of 50,000 against an RCL of 1,000,000 gives 0.05.
            If glfVlExercicioAntR <> 0 Then
                Call subXLSImprimeCelula(vl_totalExercicioAnt / glfVlExercicioAntR, glfLinhaXLS, 5, "D", 7, 0, "", 0, enuIndiceCores.BRANCO, "", glfMascaraXLS, "", False, 0)
                ' glfLinhaXLS - 1 is the limit row printed just above. Its blank column is
                ' overwritten with the scaled total for the same year.
                Call subXLSImprimeCelula(vl_totalExercicioAnt / glfMilhares, glfLinhaXLS - 1, 5, "D", 7, 0, "", 0, enuIndiceCores.BRANCO, "", glfMascaraXLS, "", False, 0)
            End If

            If glfVlExercicioAtuR <> 0 Then
                ' Only the current-year ratio is also kept in a shared field. The cell shows the
                ' value returned by ObterValorTotalDespesaPorRCLCorrente, not the local quotient.
                glfTotalDespesaPorRCLCorrente = (vl_totalExercicio / glfVlExercicioAtuR)

                Call subXLSImprimeCelula(ObterValorTotalDespesaPorRCLCorrente, glfLinhaXLS, 6, "D", 7, 0, "", 0, enuIndiceCores.BRANCO, "", glfMascaraXLS, "", False, 0)
                Call subXLSImprimeCelula(vl_totalExercicio / glfMilhares, glfLinhaXLS - 1, 6, "D", 7, 0, "", 0, enuIndiceCores.BRANCO, "", glfMascaraXLS, "", False, 0)
            End If

            If glfVlExercicioMais1R <> 0 Then
                Call subXLSImprimeCelula(vl_totalExercicioMais1 / glfVlExercicioMais1R, glfLinhaXLS, 7, "D", 7, 0, "", 0, enuIndiceCores.BRANCO, "", glfMascaraXLS, "", False, 0)
                Call subXLSImprimeCelula(vl_totalExercicioMais1 / glfMilhares, glfLinhaXLS - 1, 7, "D", 7, 0, "", 0, enuIndiceCores.BRANCO, "", glfMascaraXLS, "", False, 0)
            End If

            If glfVlExercicioMais2R <> 0 Then
                Call subXLSImprimeCelula(vl_totalExercicioMais2 / glfVlExercicioMais2R, glfLinhaXLS, 8, "D", 7, 0, "", 0, enuIndiceCores.BRANCO, "", glfMascaraXLS, "", False, 0)
                Call subXLSImprimeCelula(vl_totalExercicioMais2 / glfMilhares, glfLinhaXLS - 1, 8, "D", 7, 0, "", 0, enuIndiceCores.BRANCO, "", glfMascaraXLS, "", False, 0)
            End If

            If glfVlExercicioMais3R <> 0 Then
                Call subXLSImprimeCelula(vl_totalExercicioMais3 / glfVlExercicioMais3R, glfLinhaXLS, 9, "D", 7, 0, "", 0, enuIndiceCores.BRANCO, "", glfMascaraXLS, "", False, 0)
                Call subXLSImprimeCelula(vl_totalExercicioMais3 / glfMilhares, glfLinhaXLS - 1, 9, "D", 7, 0, "", 0, enuIndiceCores.BRANCO, "", glfMascaraXLS, "", False, 0)
            End If

            If glfVlExercicioMais4R <> 0 Then
                Call subXLSImprimeCelula(vl_totalExercicioMais4 / glfVlExercicioMais4R, glfLinhaXLS, 10, "D", 7, 0, "", 0, enuIndiceCores.BRANCO, "", glfMascaraXLS, "", False, 0)
                Call subXLSImprimeCelula(vl_totalExercicioMais4 / glfMilhares, glfLinhaXLS - 1, 10, "D", 7, 0, "", 0, enuIndiceCores.BRANCO, "", glfMascaraXLS, "", False, 0)
            End If

            If glfVlExercicioMais5R <> 0 Then
                Call subXLSImprimeCelula(vl_totalExercicioMais5 / glfVlExercicioMais5R, glfLinhaXLS, 11, "D", 7, 0, "", 0, enuIndiceCores.BRANCO, "", glfMascaraXLS, "", False, 0)
                Call subXLSImprimeCelula(vl_totalExercicioMais5 / glfMilhares, glfLinhaXLS - 1, 11, "D", 7, 0, "", 0, enuIndiceCores.BRANCO, "", glfMascaraXLS, "", False, 0)
            End If

            If glfVlExercicioMais6R <> 0 Then
                Call subXLSImprimeCelula(vl_totalExercicioMais6 / glfVlExercicioMais6R, glfLinhaXLS, 12, "D", 7, 0, "", 0, enuIndiceCores.BRANCO, "", glfMascaraXLS, "", False, 0)
                Call subXLSImprimeCelula(vl_totalExercicioMais6 / glfMilhares, glfLinhaXLS - 1, 12, "D", 7, 0, "", 0, enuIndiceCores.BRANCO, "", glfMascaraXLS, "", False, 0)
            End If

            If glfVlExercicioMais7R <> 0 Then
                Call subXLSImprimeCelula(vl_totalExercicioMais7 / glfVlExercicioMais7R, glfLinhaXLS, 13, "D", 7, 0, "", 0, enuIndiceCores.BRANCO, "", glfMascaraXLS, "", False, 0)
                Call subXLSImprimeCelula(vl_totalExercicioMais7 / glfMilhares, glfLinhaXLS - 1, 13, "D", 7, 0, "", 0, enuIndiceCores.BRANCO, "", glfMascaraXLS, "", False, 0)
            End If

            If glfVlExercicioMais8R <> 0 Then
                Call subXLSImprimeCelula(vl_totalExercicioMais8 / glfVlExercicioMais8R, glfLinhaXLS, 14, "D", 7, 0, "", 0, enuIndiceCores.BRANCO, "", glfMascaraXLS, "", False, 0)
                Call subXLSImprimeCelula(vl_totalExercicioMais8 / glfMilhares, glfLinhaXLS - 1, 14, "D", 7, 0, "", 0, enuIndiceCores.BRANCO, "", glfMascaraXLS, "", False, 0)
            End If

            If glfvlExercicioMais9R <> 0 Then
                Call subXLSImprimeCelula(vl_totalExercicioMais9 / glfvlExercicioMais9R, glfLinhaXLS, 15, "D", 7, 0, "", 0, enuIndiceCores.BRANCO, "", glfMascaraXLS, "", False, 0)
                Call subXLSImprimeCelula(vl_totalExercicioMais9 / glfMilhares, glfLinhaXLS - 1, 15, "D", 7, 0, "", 0, enuIndiceCores.BRANCO, "", glfMascaraXLS, "", False, 0)
            End If

            ' Closes the ratio row with top and bottom borders and inner borders.
            subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.BORDA_SUPERIOR + XL_BORDAEXTERNA.BORDA_INFERIOR, -4138, 0, XL_BORDAINTERNA.ALL, -4138, 0, 0, 0)
            subXLSPoeBordas(glfLinhaXLS - 13, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.BORDA_ESQUERDA + XL_BORDAEXTERNA.BORDA_DIREITA, -4138, 0, XL_BORDAINTERNA.NENHUMA, 0, 0, 0, 0)

            ' Skips two rows, merges columns 1 to 11 on that row with the last flag set, then
            ' moves one row down for the closing text.
            Call subXLSPulaLinha(2, glfLinhaXLS)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11, 0, True)
            Call subXLSPulaLinha(1, glfLinhaXLS)

            ' Reads this report's parameter row to get its closing text.
            glbSQL = "SELECT * FROM ParametrosRelatorio "
            glbSQL = glbSQL & "WHERE cdRelatorio = " & glfCdRelatorio

            ' Same return-value test as the initializer. The closing text, extra information and
            ' finishing steps run only when the recordset is created.
            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.enuTBSCROLL, glbPlataforma)) = 0 Then

                ' No parameter row for this report means no closing text. The rest of the
                ' finishing steps still run.
                If Not glbSnapShot.EOF Then
                    ' AndAlso keeps Trim from running on a Null text. A value that is only blanks
                    ' is also skipped.
                    If Not IsNull(glbSnapShot("dsTextoFinal").Value) AndAlso _
                        VB6Methods.Len6(Trim(glbSnapShot("dsTextoFinal").Value)) > 0 Then
                        ' The closing text is justified, merged over columns 1 to 11 with the last
                        ' flag set, and followed by one row skip.
                        Call subXLSImprimeCelula(Trim(glbSnapShot("dsTextoFinal").Value), glfLinhaXLS, 1, "J", 7, 0, "", 0, 0, "C", 0, "", True, 0)
                        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11, 0, True)
                        Call subXLSPulaLinha(1, glfLinhaXLS)
                    End If
                End If
                ' The snapshot is closed whether or not a text row was found.
                glbSnapShot.Close()
                '----------------------------------------------------------------------------


                ' Imprime informação adicional sobre o relatório
                If glfGeracaoRelatorio Then

                    ' Passes glbCdUgCriacao as the unit code when the accounting mode is organ or
                    ' client, and vgUg otherwise. When the call returns False,
                    ' ImprimeComentarioFinal writes the final comment instead.
                    If Not fugImprimeInformacaoAdicionalRelatorio(IIf((glbFormaContabilizacao = enuTipoBaseDados.enuOrgao) Or (glbFormaContabilizacao = enuTipoBaseDados.enuCliente), glbCdUgCriacao, vgUg), glfCdRelatorio, enuTipoSaidaRelatorio.enuTST_XLS, VB6Methods.CDate6("01/01/" & glbExercicio), VB6Methods.CDate6("31/12/" & glbExercicio), glfLinhaXLS, 23, Nothing, 0, enuOrientacao.Retrato, False, 0, 0, #12/30/1899#) Then
                        ImprimeComentarioFinal()
                    End If

                    '  Redimensiona a largura da coluna
                    For glfLinhaXLS = 1 To 15
                        ' glfLinhaXLS is reused here as the column index 1 to 15. After the loop
                        ' it no longer points at a sheet row. Column 1 becomes width 1, column 2
                        ' width 17, and the rest width 13.
                        If glfLinhaXLS = 1 Then
                            Call subXLSAjustaColuna(glfLinhaXLS, 1)
                        ElseIf glfLinhaXLS = 2 Then
                            Call subXLSAjustaColuna(glfLinhaXLS, 17)
                        Else
                            Call subXLSAjustaColuna(glfLinhaXLS, 13)
                        End If
                    Next

                    ' Applies the global margins and orientation to the sheet page setup, together
                    ' with the value 70.
                    subXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 70)

                    ' Finishes the workbook using the global page-break setting. This is the last
                    ' step, after all cells, widths and the page setup are in place.
                    subXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)
                End If
            End If
        End If

    End Sub


End Class
