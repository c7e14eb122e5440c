' Builds the RREO Annex 7 worksheet, which shows outstanding payables by branch and body for the
' fiscal and social security budgets, as one pass of a possibly repeated report loop driven by
' glfInd and glfLoopRelatorio. The first pass (glfInd 0) publishes signatories and opens the
' workbook. Any pass with glfInd not above zero writes the title block and the multi-row column
' header. Each pass then prints rows through ImprimeRestosAPagarAutomatico or ImprimeRPTabelaXLS.
' When glfInd reaches glfLoopRelatorio, it adds the grand total, closing text, column widths and
' page setup, and finalizes the file. All positions move through the shared row counter
' glfLinhaXLS.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUEXCEL
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class clsSICONFI_RREO_ANEXO07

    '/// <summary>
    '/// Imprime o Relatório Resumido da Execução Orçamentária - RREO - Anexo 7.
    '/// A partir do exercício 2015.
    '/// </summary>
    '/// <contexto> Siconfi </contexto>
    Private Function Imprime2015() As Boolean
        ' Two-character state code appended to the client name in the first title row; it starts
        ' from glbUFPrefeitura.
        Dim vUFEntidade As New VB6FixedString(2)
        Dim vMensagem As String = ""
        ' The result stays False until the very end, so every Exit Function below reports failure
        ' to the caller.
        Imprime2015 = False

        vUFEntidade.Value = glbUFPrefeitura

        ' Shared font size used by every cell below that passes glfFonteXLS.
        glfFonteXLS = 8

        ' For this one configured serial number the state shown in the title is replaced by "ES"
        ' regardless of glbUFPrefeitura.
        If glfNrSerie.Value = "09852009990" Then
            vUFEntidade.Value = "ES"
        End If


        ' The hourglass cursor is set here and is not restored anywhere in this method.
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' Period bounds come from "01/month/exercise" strings, so CDate must read them day-first;
        ' for month 3 and exercise 2020 the start is 1 March 2020. The end is whatever
        ' fugRetornaUltimoDiaMes returns for the first day of the final month.
        Dim vDtInicial As Date = CDate("01/" & CStr(glfDtMesInicial) & "/" & CStr(glbExercicio))
        Dim vDTFinal As Date = fugRetornaUltimoDiaMes(CDate("01/" & CStr(glfDtMesFinal) & "/" & CStr(glbExercicio)))

        ' Layout directives for the spreadsheet layer; the right-hand header carries page-number
        ' and date/time placeholders that are filled in later.
        vMensagem = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><REPETE:12>"
        vMensagem = vMensagem & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & vbCr & "<@Data@> <@Hora@>><IMPRESSAOPORPAGINA>"

        vMensagem = vMensagem & "<RODAPEESQUERDO=" & ObterInformacoesRodape() & ">>"

        ' The directive string is passed through fugPublicaTB with the exercise, the period and
        ' the UG, and its result replaces vMensagem before the initialization step uses it.
        vMensagem = fugPublicaTB(vMensagem, glbExercicio, 4, 5, 7, vDtInicial, vDTFinal, glfCdUG)

        If glfGeracaoRelatorio Then

            ' Only the first pass publishes signatories and creates the workbook; later passes
            ' keep writing into the same sheet, so this order must not change.
            If glfInd = 0 Then
                If Not FugPublicarAssinantesRelatorio(glfCdRelatorio, glfCdUG, enuTipoSaidaRelatorio.Excel, vMensagem) Then
                    Exit Function
                End If

                If Not supXLSInicializaRelatorio(glfCdRelatorio, vMensagem, True) Then
                    Exit Function
                End If
            End If

        End If

        ' A fresh event handler object is registered on every pass, before any cell is written.
        Call supXLSTratadorEventos(New clsXLSTrataEventos())
        'Cabeçalho ....
        If glfInd <= 0 Then

            glfLinhaXLS = 2
            ' From exercise 2018 the title rows use alignment code "E" instead of "C"; each title
            ' is merged across all columns up to glfNrColunaFinal.
            subXLSImprimeCelula(glbGenericas.NomeCliente & " - " & vUFEntidade.Value, glfLinhaXLS, 1, IIf(glbExercicio >= 2018, "E", "C"))
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, glfNrColunaFinal)

            subXLSPulaLinha(1, glfLinhaXLS)
            subXLSImprimeCelula("Relatório Resumido da Execução Orçamentária", glfLinhaXLS, 1, IIf(glbExercicio >= 2018, "E", "C"))
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, glfNrColunaFinal)

            subXLSPulaLinha(1, glfLinhaXLS)
            subXLSImprimeCelula("Demonstrativo dos Restos a Pagar por Poder e Órgão", glfLinhaXLS, 1, IIf(glbExercicio >= 2018, "E", "C"),, XL_ESTILO.ESTILO_TITULO_TABELA)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, glfNrColunaFinal)

            subXLSPulaLinha(1, glfLinhaXLS)
            subXLSImprimeCelula("Orçamentos Fiscal e da Seguridade Social", glfLinhaXLS, 1, IIf(glbExercicio >= 2018, "E", "C"))
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, glfNrColunaFinal)

            subXLSPulaLinha(1, glfLinhaXLS)
            ' Period caption. When funPeriodoExtenso reports a bimester and the final month is 4,
            ' the text is funMesExtenso(1) a funMesExtenso(4) with the year, then "/Bimestre" with
            ' funMesExtenso(3)-funMesExtenso(4). The year comes from glbDtMovimento, not from
            ' glbExercicio.
            If InStr(funPeriodoExtenso(glfDtMesInicial, glfDtMesFinal, "DE"), "Bimestre") <> 0 Then
                subXLSImprimeCelula(Trim(funMesExtenso(1)) & " a " & Trim(funMesExtenso(CInt(Val(glfDtMesFinal)))) & " " & Year(glbDtMovimento) & "/" & "Bimestre " & Trim(funMesExtenso(CInt(Val(glfDtMesFinal) - 1))) & "-" & Trim(funMesExtenso(CInt(Val(glfDtMesFinal)))), glfLinhaXLS, 1, IIf(glbExercicio >= 2018, "E", "C"))
            Else
                ' When the range is a single month, only that month and the year are printed; any
                ' other range prints January to the final month, followed by the selected
                ' start-end months.
                If glfDtMesInicial = glfDtMesFinal Then
                    subXLSImprimeCelula(Trim(funMesExtenso(glfDtMesFinal)) & " de " & Year(glbDtMovimento), glfLinhaXLS, 1, IIf(glbExercicio >= 2018, "E", "C"))
                Else
                    subXLSImprimeCelula(Trim(funMesExtenso(1)) & " a " & Trim(funMesExtenso(CInt(Val(glfDtMesFinal)))) & " " & Year(glbDtMovimento) & "/" & "Meses " & Trim(funMesExtenso(CInt(Val(glfDtMesInicial)))) & "-" & Trim(funMesExtenso(CInt(Val(glfDtMesFinal)))), glfLinhaXLS, 1, IIf(glbExercicio >= 2018, "E", "C"))
                End If
            End If
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, glfNrColunaFinal)

            subXLSPulaLinha(2, glfLinhaXLS)
            subXLSImprimeCelula("RREO - ANEXO 7 (LRF, art.53, inciso V)", glfLinhaXLS, 1, "E", 8)
            ' The annex label is merged only up to the next-to-last column, which leaves the last
            ' column free for the currency unit label on the same row.
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, glfNrColunaFinal - 1)


            If glfChkMilharesValue = 1 Then
                subXLSImprimeCelula("R$ Milhares", glfLinhaXLS, glfNrColunaFinal, "D", glfFonteXLS)
            Else
                subXLSImprimeCelula("R$ 1,00", glfLinhaXLS, glfNrColunaFinal, "D", glfFonteXLS)
            End If

            subXLSPulaLinha(1, glfLinhaXLS)
            ' The UG line, and the extra row it takes, appear only when the UG code is not 9999;
            ' otherwise the column header starts one row higher.
            If Val(glfCdUG) <> 9999 Then
                subXLSImprimeCelula("Unidade Gestora: " & glfDsUG, glfLinhaXLS, 1, "E", glfFonteXLS)
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, glfNrColunaFinal)
                subXLSPulaLinha(1, glfLinhaXLS)
            End If

            subXLSImprimeCelula("PODER/ÓRGÃO", glfLinhaXLS, 1, "C", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, "C")
            ' The PODER/ÓRGÃO cell spans the whole header height. That is five rows through 2016
            ' and six from 2017, because later exercises add a row of column letters.
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + IIf(glbExercicio <= 2016, 4, 5), 1)
            subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS + 1, 1, XL_BORDAEXTERNA.BORDA_CONTORNOSUPERIOR)

            ' Columns 2-6 and 7-12 form the two group headings, processed and non-processed, each
            ' two rows tall. Through 2019 the first heading also names items settled in earlier
            ' years.
            subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS + 1, 6)
            If glbExercicio <= 2019 Then
                subXLSImprimeCelula("RESTOS A PAGAR PROCESSADOS E NÃO PROCESSADOS" & Chr(13) & Chr(10) & "LIQUIDADOS EM EXERCÍCIOS ANTERIORES", glfLinhaXLS, 2, "C", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, "C")
            Else
                subXLSImprimeCelula("RESTOS A PAGAR PROCESSADOS", glfLinhaXLS, 2, "C", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, "C")
            End If

            subXLSImprimeCelula("RESTOS A PAGAR NÃO PROCESSADOS", glfLinhaXLS, 7, "C", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, "C")
            subXLSAgrupaCelulas(glfLinhaXLS, 7, glfLinhaXLS + 1, 12)
            subXLSPoeBordas(glfLinhaXLS, 7, glfLinhaXLS + 1, 7, XL_BORDAEXTERNA.BORDA_TOPO)

            ' Through 2016 the overall balance heading sits in column 13 and spans five rows; from
            ' 2017 it is written lower down, at the sub-heading row.
            If glbExercicio <= 2016 Then
                subXLSImprimeCelula("Saldo Total" & Chr(13) & Chr(10) & "(a+b)", glfLinhaXLS, 13, "C", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, "C")
                subXLSAgrupaCelulas(glfLinhaXLS, 13, glfLinhaXLS + 4, 13)
                subXLSPoeBordas(glfLinhaXLS, 13, glfLinhaXLS + 4, 13, XL_BORDAEXTERNA.BORDA_CONTORNOLATERAL)
            End If

            subXLSPulaLinha(2, glfLinhaXLS)
            ' The row counter has already moved past the two group-heading rows, so the border
            ' reaches back two rows to frame them.
            subXLSPoeBordas(glfLinhaXLS - 2, 2, glfLinhaXLS - 1, glfNrColunaFinal, XL_BORDAEXTERNA.BORDA_CONTORNOTUDO)
            ' Inscritos is written in columns 2 and 7 and merged horizontally with columns 3 and 8
            ' further down. The Pagos, Cancelados, Liquidados and Saldo cells are merged down
            ' three rows to sit beside the two "Em ..." sub-heading rows.
            subXLSImprimeCelula("Inscritos", glfLinhaXLS, 2, "C", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, "")
            subXLSImprimeCelula("Cancelados", glfLinhaXLS, 5, "C", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, "C")
            subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS + 2, 4)
            subXLSImprimeCelula("Pagos", glfLinhaXLS, 4, "C", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, "C")
            subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS + 2, 5)
            subXLSImprimeCelula(IIf(glbExercicio <= 2016, "Saldo" & Chr(13) & Chr(10) & "(a)", "Saldo"), glfLinhaXLS, 6, "C", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, "C")
            subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS + 2, 6)
            subXLSImprimeCelula("Inscritos", glfLinhaXLS, 7, "C", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, "")
            subXLSImprimeCelula("Liquidados", glfLinhaXLS, 9, "C", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, "C")
            subXLSAgrupaCelulas(glfLinhaXLS, 9, glfLinhaXLS + 2, 9)
            subXLSImprimeCelula("Pagos", glfLinhaXLS, 10, "C", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, "C")
            subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS + 2, 10)
            subXLSImprimeCelula("Cancelados", glfLinhaXLS, 11, "C", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, "C")
            subXLSAgrupaCelulas(glfLinhaXLS, 11, glfLinhaXLS + 2, 11)
            subXLSImprimeCelula(IIf(glbExercicio <= 2016, "Saldo" & Chr(13) & Chr(10) & "(b)", "Saldo"), glfLinhaXLS, 12, "C", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, "C")
            subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS + 2, 12)

            If glbExercicio >= 2017 Then
                subXLSImprimeCelula("Saldo Total", glfLinhaXLS, 13, "C", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, "C")
                ' From 2017 the Saldo Total cell spans from the first group-heading row down
                ' through the second sub-heading row, two rows either side of the current row.
                subXLSAgrupaCelulas(glfLinhaXLS - 2, 13, glfLinhaXLS + 2, 13)
                subXLSPoeBordas(glfLinhaXLS - 2, 13, glfLinhaXLS + 2, 13, XL_BORDAEXTERNA.BORDA_CONTORNOESQUERDO)
            End If
            subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3)
            subXLSAgrupaCelulas(glfLinhaXLS, 7, glfLinhaXLS, 8)

            subXLSPulaLinha(1, glfLinhaXLS)
            subXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS - 1, 3, XL_BORDAEXTERNA.BORDA_CONTORNODIREITO)
            subXLSPoeBordas(glfLinhaXLS - 1, 7, glfLinhaXLS - 1, 8, XL_BORDAEXTERNA.BORDA_CONTORNODIREITO)

            subXLSImprimeCelula("Em Exercícios", glfLinhaXLS, 2, "C", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, "")
            subXLSImprimeCelula("Em 31 de", glfLinhaXLS, 3, "C", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, "")
            subXLSImprimeCelula("Em Exercícios", glfLinhaXLS, 7, "C", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, "")
            subXLSImprimeCelula("Em 31 de", glfLinhaXLS, 8, "C", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, "")

            subXLSPulaLinha(1, glfLinhaXLS)
            subXLSImprimeCelula("Anteriores", glfLinhaXLS, 2, "C", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, "")
            ' Sub-headings refer to 31 December of the year before the movement date; for a
            ' movement date in 2021 they read "dezembro de 2020".
            subXLSImprimeCelula("dezembro de " & CStr(Year(glbDtMovimento) - 1), glfLinhaXLS, 3, "C", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, "")
            subXLSImprimeCelula("Anteriores", glfLinhaXLS, 7, "C", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, "")
            subXLSImprimeCelula("dezembro de " & CStr(Year(glbDtMovimento) - 1), glfLinhaXLS, 8, "C", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, "")

            subXLSPulaLinha(1, glfLinhaXLS)

            ' From 2017 an extra row labels each column with a letter and shows how the derived
            ' columns e, k and L are computed. The totals row below uses the same formulas.
            If glbExercicio >= 2017 Then
                subXLSImprimeCelula("(a)", glfLinhaXLS, 2, "C", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, "")
                subXLSImprimeCelula("(b)", glfLinhaXLS, 3, "C", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, "")
                subXLSImprimeCelula("(c)", glfLinhaXLS, 4, "C", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, "")
                subXLSImprimeCelula("(d)", glfLinhaXLS, 5, "C", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, "")
                subXLSImprimeCelula("e=(a+b)-(c+d)", glfLinhaXLS, 6, "C", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, "")

                subXLSImprimeCelula("(f)", glfLinhaXLS, 7, "C", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, "")
                subXLSImprimeCelula("(g)", glfLinhaXLS, 8, "C", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, "")
                subXLSImprimeCelula("(h)", glfLinhaXLS, 9, "C", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, "")
                subXLSImprimeCelula("(i)", glfLinhaXLS, 10, "C", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, "")
                subXLSImprimeCelula("(j)", glfLinhaXLS, 11, "C", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, "")
                subXLSImprimeCelula("k=(f+g)-(i+j)", glfLinhaXLS, 12, "C", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, "")
                subXLSImprimeCelula("L=(e+k)", glfLinhaXLS, 13, "C", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, "")
                subXLSPulaLinha(1, glfLinhaXLS)
            End If

            ' Frames the sub-heading rows under the group headings. The offset is 3 or 4 because
            ' 2017 onward has the extra letter row, so the frame always ends on the last header
            ' row.
            subXLSPoeBordas(glfLinhaXLS - IIf(glbExercicio <= 2016, 3, 4), 1, glfLinhaXLS - 1, glfNrColunaFinal, XL_BORDAEXTERNA.BORDA_CONTORNOTUDO, , , XL_BORDAINTERNA.GRADE_INVISIVEL, -4138)

        End If

        ' Type 1 prints rows through ImprimeRestosAPagarAutomatico, with the totals and closing
        ' text here; any other type delegates the whole body to ImprimeRPTabelaXLS.
        If glfTipoRelatorio = 1 Then
            ImprimeRestosAPagarAutomatico()

            ' And binds tighter than Or. Through 2016 the total appears only on the final pass of
            ' a loop with glfInd above zero. From 2017 it appears on the final pass, including a
            ' single-pass run where glfLoopRelatorio and glfInd are both 0.
            If glbExercicio <= 2016 And glfInd = glfLoopRelatorio And glfInd > 0 Or glbExercicio >= 2017 And glfInd = glfLoopRelatorio And (glfLoopRelatorio = 0 Or glfInd > 0) Then
                'Total: Processados  + Não-Processados
                subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "TOTAL (III) = (I+II)", 30), glfLinhaXLS, 1, "E", 8, , , , enuIndiceCores.VERDE_TORRAVO_8)
                ' Each total is divided by glfMilhares so it matches the unit shown in the header
                ' label. The glfTotalGeral indices do not follow column order, so keep this
                ' index-to-column mapping when editing.
                subXLSImprimeCelula(glfTotalGeral(1) / glfMilhares, glfLinhaXLS, 2, "D", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, , glfMascaraXLS)
                subXLSImprimeCelula(glfTotalGeral(2) / glfMilhares, glfLinhaXLS, 3, "D", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, , glfMascaraXLS)
                ' For movement years up to 2011, totals 3 and 4 land in columns 4 and 5. From 2012
                ' they are swapped, so total 4 sits under Pagos (column 4) and total 3 under
                ' Cancelados (column 5).
                subXLSImprimeCelula(glfTotalGeral(3) / glfMilhares, glfLinhaXLS, IIf(Year(glbDtMovimento) <= 2011, 4, 5), "D", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, , glfMascaraXLS)
                subXLSImprimeCelula(glfTotalGeral(4) / glfMilhares, glfLinhaXLS, IIf(Year(glbDtMovimento) <= 2011, 5, 4), "D", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, , glfMascaraXLS)
                ' Column e is (a+b)-(c+d); with totals 1=100, 2=50, 3=30 and 4=20 it shows 100.
                subXLSImprimeCelula(((glfTotalGeral(1) + glfTotalGeral(2)) - (glfTotalGeral(3) + glfTotalGeral(4))) / glfMilhares, glfLinhaXLS, 6, "D", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, , glfMascaraXLS)
                subXLSImprimeCelula(glfTotalGeral(8) / glfMilhares, glfLinhaXLS, 7, "D", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, , glfMascaraXLS)
                subXLSImprimeCelula(glfTotalGeral(5) / glfMilhares, glfLinhaXLS, 8, "D", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, , glfMascaraXLS)
                subXLSImprimeCelula(glfTotalGeral(9) / glfMilhares, glfLinhaXLS, 9, "D", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, , glfMascaraXLS)
                subXLSImprimeCelula(glfTotalGeral(7) / glfMilhares, glfLinhaXLS, 10, "D", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, , glfMascaraXLS)
                subXLSImprimeCelula(glfTotalGeral(6) / glfMilhares, glfLinhaXLS, 11, "D", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, , glfMascaraXLS)
                ' Column k is (f+g)-(i+j) using totals 8, 5, 7 and 6; with f=40, g=60, i=30 and
                ' j=10 it shows 60.
                subXLSImprimeCelula(((glfTotalGeral(5) + glfTotalGeral(8)) - (glfTotalGeral(6) + glfTotalGeral(7))) / glfMilhares, glfLinhaXLS, 12, "D", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, , glfMascaraXLS)
                If glbExercicio >= CDbl("2015") Then
                    ' Column 13 is e plus k, printed only for exercise 2015 onward; with the
                    ' figures above it shows 160.
                    subXLSImprimeCelula((((glfTotalGeral(1) + glfTotalGeral(2)) - (glfTotalGeral(3) + glfTotalGeral(4))) / glfMilhares) + (((glfTotalGeral(5) + glfTotalGeral(8)) - (glfTotalGeral(6) + glfTotalGeral(7))) / glfMilhares), glfLinhaXLS, 13, "D", glfFonteXLS, , , , enuIndiceCores.VERDE_TORRAVO_8, , glfMascaraXLS)
                End If

                subXLSPulaLinha(1, glfLinhaXLS)
                ' Frames the single totals row just written; the row counter is already one row
                ' past it.
                subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, glfNrColunaFinal, XL_BORDAEXTERNA.BORDA_CONTORNOTUDO, , , XL_BORDAINTERNA.GRADE_INVISIVEL, -4138)
            End If


            ' On the final pass the closing text for this report code is read from
            ' ParametrosRelatorio. If the query cannot be opened, the method returns False before
            ' any finishing step runs.
            If glfInd = glfLoopRelatorio Then
                glbSQL = "SELECT * FROM ParametrosRelatorio "
                glbSQL &= "WHERE cdRelatorio = " & CStr(glfCdRelatorio)

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.ABERTO_STATIC, glbPlataforma) Then
                    Exit Function
                End If

                If Not glbSnapShot.EOF Then
                    ' The text is printed only when it is neither null nor blank after trimming.
                    ' It is justified and merged across columns 1-11 rather than the full width.
                    If Not IsNull(glbSnapShot("dsTextoFinal").Value) AndAlso Len(Trim(glbSnapShot("dsTextoFinal").Value)) > 0 Then
                        subXLSImprimeCelula(Trim(glbSnapShot("dsTextoFinal").Value), glfLinhaXLS, 1, "J", glfFonteXLS,,,,,"S",,,True)
                        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11,,True)

                        subXLSPulaLinha(1, glfLinhaXLS)
                    End If
                End If
                ' The shared glbSnapShot recordset is closed here, so later queries can reuse it.
                glbSnapShot.Close()
            End If

        Else
            'Tabela XLS
            ImprimeRPTabelaXLS()
        End If

        If glfGeracaoRelatorio Then
            If glfInd = glfLoopRelatorio Then

                ' The period bounds are rebuilt the same way as at the start, then passed to the
                ' additional-information step.
                vDtInicial = CDate("01/" & CStr(glfDtMesInicial) & "/" & CStr(glbExercicio))
                vDTFinal = fugRetornaUltimoDiaMes(CDate("01/" & CStr(glfDtMesFinal) & "/" & CStr(glbExercicio)))

                ' When no additional information is printed for this UG, report and period, the
                ' standard closing comment is printed instead.
                If Not fugImprimeInformacaoAdicionalRelatorio(glfCdUG, glfCdRelatorio, enuTipoSaidaRelatorio.Excel, vDtInicial, vDTFinal, glfLinhaXLS, glfNrColunaFinal) Then
                    Call ImprimeComentarioFinal()
                End If

                ' Reuses the row counter as a column index. Column 1 gets width 32 and every other
                ' column gets 0, and the counter no longer points at a sheet row afterwards.
                For glfLinhaXLS = 1 To glfNrColunaFinal
                    If glfLinhaXLS = 1 Then
                        subXLSAjustaColuna(glfLinhaXLS, 32)
                    Else
                        subXLSAjustaColuna(glfLinhaXLS, 0)
                    End If
                Next

                ' Applies the global margins and orientation; the final argument is 80 when values
                ' are in units and 100 when they are in thousands.
                subXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, IIf(glfChkMilharesValue = 0, 80, 100))
                Call subXLSFinalizaRelatorio(glbQuebraPagina, , , , True)
            End If
        End If

        ' True is reached only when no earlier step exited; that includes every non-final pass,
        ' which skips the finishing block.
        Imprime2015 = True
    End Function
End Class
