' Writes three parts of a spreadsheet report through the subXLS helper routines: the header, the
' net-revenue total line and the footer. Each method writes at the shared current row glfLinhaXLS
' and moves it down with subXLSPulaLinha. The flag glfChkMilharesValue selects one of two layouts,
' and all three methods follow it. With value 1, the twelve months sit on one row in columns 4 to
' 15, with the total in 16 and the forecast in 17. With any other value, the months are split into
' two rows of six in columns 4 to 9, and the total and forecast sit in columns 10 and 11. The
' header sets the month window in the shared fields glfMes and glfAno, and the total line puts
' array index k under the k-th month column of that header.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils.Sistema

Partial Public Class clsSICONFI_RREO_ANEXO03

    ''' <summary>
    ''' Writes the net-revenue line as one cell per month, plus the total and the forecast. Each
    ''' cell is glfTotalReceita(i) - glfTotalDeducao(i) divided by glfMilhares and formatted with
    ''' glfMascaraXLS. Example: glfTotalReceita(3) = 5000, glfTotalDeducao(3) = 1000 and glfMilhares
    ''' = 1000 give 4 in column 6.
    ''' </summary>
    Private Sub ImprimeTotal()

        ' The label is merged over columns 1 to 3, so the values start under the header's first
        ' month column, column 4.
        Call subXLSImprimeCelula("RECEITA CORRENTE LÍQUIDA (III) = (I - II)", glfLinhaXLS, 1, "E", 6, XL_ESTILO.xlsNenhum, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", XL_FORMATO.xlsNenhum)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)

        ' Value 1 puts all fourteen figures on one row, and its total column uses array index 13.
        ' Any other value spreads the figures over two rows of an 11-column table. There, the
        ' total column takes ObterValorReceitaAteBimestre divided by glfMilhares, with no
        ' deduction subtracted.
        If glfChkMilharesValue = 1 Then

            '***************
            '*** JAN/XXXX ***
            '***************
            Call subXLSImprimeCelula((glfTotalReceita(1) - glfTotalDeducao(1)) / glfMilhares, glfLinhaXLS, 4, "D", 8, XL_ESTILO.xlsNenhum, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", glfMascaraXLS)

            '***************
            '*** FEV/XXXX ***
            '***************
            Call subXLSImprimeCelula((glfTotalReceita(2) - glfTotalDeducao(2)) / glfMilhares, glfLinhaXLS, 5, "D", 8, XL_ESTILO.xlsNenhum, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", glfMascaraXLS)

            '***************
            '*** MAR/XXXX ***
            '***************
            Call subXLSImprimeCelula((glfTotalReceita(3) - glfTotalDeducao(3)) / glfMilhares, glfLinhaXLS, 6, "D", 8, XL_ESTILO.xlsNenhum, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", glfMascaraXLS)

            '***************
            '*** ABR/XXXX ***
            '***************
            Call subXLSImprimeCelula((glfTotalReceita(4) - glfTotalDeducao(4)) / glfMilhares, glfLinhaXLS, 7, "D", 8, XL_ESTILO.xlsNenhum, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", glfMascaraXLS)

            '***************
            '*** MAI/XXXX ***
            '***************
            Call subXLSImprimeCelula((glfTotalReceita(5) - glfTotalDeducao(5)) / glfMilhares, glfLinhaXLS, 8, "D", 8, XL_ESTILO.xlsNenhum, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", glfMascaraXLS)

            '***************
            '*** JUN/XXXX ***
            '***************
            Call subXLSImprimeCelula((glfTotalReceita(6) - glfTotalDeducao(6)) / glfMilhares, glfLinhaXLS, 9, "D", 8, XL_ESTILO.xlsNenhum, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", glfMascaraXLS)

            '***************
            '*** JUL/XXXX ***
            '***************
            Call subXLSImprimeCelula((glfTotalReceita(7) - glfTotalDeducao(7)) / glfMilhares, glfLinhaXLS, 10, "D", 8, XL_ESTILO.xlsNenhum, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", glfMascaraXLS)

            '***************
            '*** AGO/XXXX ***
            '***************
            Call subXLSImprimeCelula((glfTotalReceita(8) - glfTotalDeducao(8)) / glfMilhares, glfLinhaXLS, 11, "D", 8, XL_ESTILO.xlsNenhum, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", glfMascaraXLS)

            '***************
            '*** SET/XXXX ***
            '***************
            Call subXLSImprimeCelula((glfTotalReceita(9) - glfTotalDeducao(9)) / glfMilhares, glfLinhaXLS, 12, "D", 8, XL_ESTILO.xlsNenhum, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", glfMascaraXLS)

            '***************
            '*** OUT/XXXX ***
            '***************
            Call subXLSImprimeCelula((glfTotalReceita(10) - glfTotalDeducao(10)) / glfMilhares, glfLinhaXLS, 13, "D", 8, XL_ESTILO.xlsNenhum, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", glfMascaraXLS)

            '***************
            '*** NOV/XXXX ***
            '***************
            Call subXLSImprimeCelula((glfTotalReceita(11) - glfTotalDeducao(11)) / glfMilhares, glfLinhaXLS, 14, "D", 8, XL_ESTILO.xlsNenhum, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", glfMascaraXLS)

            '***************
            '*** DEZ/XXXX ***
            '***************
            Call subXLSImprimeCelula((glfTotalReceita(12) - glfTotalDeducao(12)) / glfMilhares, glfLinhaXLS, 15, "D", 8, XL_ESTILO.xlsNenhum, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", glfMascaraXLS)

            '*********************************
            '*** 12 ULTIMOS MESES ATUALIZADA ***
            '*********************************
            Call subXLSImprimeCelula((glfTotalReceita(13) - glfTotalDeducao(13)) / glfMilhares, glfLinhaXLS, 16, "D", 8, XL_ESTILO.xlsNenhum, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", glfMascaraXLS)

            '***************
            '*** PREVISAO ***
            '***************
            Call subXLSImprimeCelula((glfTotalReceita(14) - glfTotalDeducao(14)) / glfMilhares, glfLinhaXLS, 17, "D", 8, XL_ESTILO.xlsNenhum, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", glfMascaraXLS)

            ' The row is advanced before the borders are drawn, so the line just written is now
            ' glfLinhaXLS - 1.
            Call subXLSPulaLinha(1, glfLinhaXLS)
            ' Draws left, top and right outer borders, plus vertical dividers between the cells,
            ' across columns 1 to 17 of that single row.
            Call subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, 17, XL_BORDAEXTERNA.xlsEsquerda + XL_BORDAEXTERNA.xlsSuperior + XL_BORDAEXTERNA.xlsDireita, -4138, 0, XL_BORDAINTERNA.xlsInternaVertical, -4138, 0, enuIndiceCores.corAutomatica, enuIndiceCores.corAutomatica)

        Else

            '***************
            '*** JAN/XXXX ***
            '***************
            Call subXLSImprimeCelula((glfTotalReceita(1) - glfTotalDeducao(1)) / glfMilhares, glfLinhaXLS, 4, "D", 8, XL_ESTILO.xlsNenhum, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", glfMascaraXLS)

            '***************
            '*** FEV/XXXX ***
            '***************
            Call subXLSImprimeCelula((glfTotalReceita(2) - glfTotalDeducao(2)) / glfMilhares, glfLinhaXLS, 5, "D", 8, XL_ESTILO.xlsNenhum, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", glfMascaraXLS)

            '***************
            '*** MAR/XXXX ***
            '***************
            Call subXLSImprimeCelula((glfTotalReceita(3) - glfTotalDeducao(3)) / glfMilhares, glfLinhaXLS, 6, "D", 8, XL_ESTILO.xlsNenhum, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", glfMascaraXLS)

            '***************
            '*** ABR/XXXX ***
            '***************
            Call subXLSImprimeCelula((glfTotalReceita(4) - glfTotalDeducao(4)) / glfMilhares, glfLinhaXLS, 7, "D", 8, XL_ESTILO.xlsNenhum, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", glfMascaraXLS)

            '***************
            '*** MAI/XXXX ***
            '***************
            Call subXLSImprimeCelula((glfTotalReceita(5) - glfTotalDeducao(5)) / glfMilhares, glfLinhaXLS, 8, "D", 8, XL_ESTILO.xlsNenhum, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", glfMascaraXLS)

            '***************
            '*** JUN/XXXX ***
            '***************
            Call subXLSImprimeCelula((glfTotalReceita(6) - glfTotalDeducao(6)) / glfMilhares, glfLinhaXLS, 9, "D", 8, XL_ESTILO.xlsNenhum, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", glfMascaraXLS)

            ' Columns 10 and 11 of the first row get empty cells with the same gray fill, because
            ' in this layout the total and forecast appear only on the second row.
            Call subXLSImprimeCelula("", glfLinhaXLS, 10, "D", 8, XL_ESTILO.xlsNenhum, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", XL_FORMATO.xlsNenhum)
            Call subXLSImprimeCelula("", glfLinhaXLS, 11, "D", 8, XL_ESTILO.xlsNenhum, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", XL_FORMATO.xlsNenhum)

            Call subXLSPulaLinha(1, glfLinhaXLS)

            ' The second row gets an empty merged label over columns 1 to 3, so months 7 to 12 can
            ' reuse columns 4 to 9.
            Call subXLSImprimeCelula("", glfLinhaXLS, 1, "E", 6, XL_ESTILO.xlsNenhum, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", XL_FORMATO.xlsNenhum)
            Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)

            '***************
            '*** JUL/XXXX ***
            '***************
            Call subXLSImprimeCelula((glfTotalReceita(7) - glfTotalDeducao(7)) / glfMilhares, glfLinhaXLS, 4, "D", 8, XL_ESTILO.xlsNenhum, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", glfMascaraXLS)

            '***************
            '*** AGO/XXXX ***
            '***************
            Call subXLSImprimeCelula((glfTotalReceita(8) - glfTotalDeducao(8)) / glfMilhares, glfLinhaXLS, 5, "D", 8, XL_ESTILO.xlsNenhum, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", glfMascaraXLS)

            '***************
            '*** SET/XXXX ***
            '***************
            Call subXLSImprimeCelula((glfTotalReceita(9) - glfTotalDeducao(9)) / glfMilhares, glfLinhaXLS, 6, "D", 8, XL_ESTILO.xlsNenhum, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", glfMascaraXLS)

            '***************
            '*** OUT/XXXX ***
            '***************
            Call subXLSImprimeCelula((glfTotalReceita(10) - glfTotalDeducao(10)) / glfMilhares, glfLinhaXLS, 7, "D", 8, XL_ESTILO.xlsNenhum, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", glfMascaraXLS)

            '***************
            '*** NOV/XXXX ***
            '***************
            Call subXLSImprimeCelula((glfTotalReceita(11) - glfTotalDeducao(11)) / glfMilhares, glfLinhaXLS, 8, "D", 8, XL_ESTILO.xlsNenhum, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", glfMascaraXLS)

            '***************
            '*** DEZ/XXXX ***
            '***************
            Call subXLSImprimeCelula((glfTotalReceita(12) - glfTotalDeducao(12)) / glfMilhares, glfLinhaXLS, 9, "D", 8, XL_ESTILO.xlsNenhum, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", glfMascaraXLS)

            '*********************************
            '*** 12 ULTIMOS MESES ATUALIZADA ***
            '*********************************
            Call subXLSImprimeCelula((ObterValorReceitaAteBimestre / glfMilhares), glfLinhaXLS, 10, "D", 8, XL_ESTILO.xlsNenhum, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", glfMascaraXLS)

            '***************
            '*** PREVISAO ***
            '***************
            Call subXLSImprimeCelula((glfTotalReceita(14) - glfTotalDeducao(14)) / glfMilhares, glfLinhaXLS, 11, "D", 8, XL_ESTILO.xlsNenhum, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", glfMascaraXLS)

            ' Moves past the second row, so the two value rows are now glfLinhaXLS - 2 and
            ' glfLinhaXLS - 1.
            Call subXLSPulaLinha(1, glfLinhaXLS)

            ' Frames both rows as one block over columns 1 to 11, with no inner lines, so no
            ' horizontal line separates the two rows.
            Call subXLSPoeBordas(glfLinhaXLS - 2, 1, glfLinhaXLS - 1, 11, XL_BORDAEXTERNA.xlsEsquerda + XL_BORDAEXTERNA.xlsSuperior + XL_BORDAEXTERNA.xlsDireita, -4138, 0, XL_BORDAINTERNA.xlsSemBorda, 0, 0, enuIndiceCores.corAutomatica, enuIndiceCores.corAutomatica)
            ' Adds only vertical dividers. Because the range starts at column 3, the line between
            ' the label and column 4 counts as an inner border and is drawn along with the
            ' dividers between value columns.
            Call subXLSPoeBordas(glfLinhaXLS - 2, 3, glfLinhaXLS - 1, 11, XL_BORDAEXTERNA.xlsSemBorda, 0, 0, XL_BORDAINTERNA.xlsInternaVertical, -4138, 0, enuIndiceCores.corAutomatica, enuIndiceCores.corAutomatica)

        End If

    End Sub

    ''' <summary>
    ''' Writes the text from ObterInformacoesRodape across the full table width. The width is 17 or
    ''' 11 columns, following glfChkMilharesValue, so it matches the header and the total line.
    ''' </summary>
    Private Sub ImprimeFonte()

        Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, IIf(glfChkMilharesValue = 1, 17, 11), 0, True)
        Call subXLSImprimeCelula(ObterInformacoesRodape(), glfLinhaXLS, 1, "F", 10, XL_ESTILO.xlsNenhum, "", enuIndiceCores.corAutomatica, enuIndiceCores.corAutomatica, "", XL_FORMATO.xlsNenhum, "", True)
        ' The row is not advanced here, so glfLinhaXLS still points at the footer line when the
        ' method returns.
        Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, IIf(glfChkMilharesValue = 1, 17, 11), 0, True)

    End Sub

    ''' <summary>
    ''' Writes the three-row header: the description label, the title over the month columns, the
    ''' month and year cells, and the captions of the total and forecast columns split over the
    ''' three rows. It uses glfMes and glfAno as running counters and leaves them moved forward past
    ''' the start of the window.
    ''' </summary>
    Private Sub ImprimeCabecalhoXLS()
        ' In the two-row layout, marks that the first group of six months has been written, so the
        ' outer loop runs exactly twice.
        Dim Incluiu_5 As Boolean

        Incluiu_5 = False

        ' The window starts at the month after glfDtMes, with December wrapping to January, so its
        ' twelfth month is glfDtMes itself.
        glfMes = CShort(IIf(Val(glfDtMes) = 12, 1, Val(glfDtMes) + 1))
        ' The year is the movement year when glfDtMes is 12, otherwise the year before. Example:
        ' glfDtMes "04" in year Y gives glfMes 5 and glfAno Y - 1, so the window runs from May of
        ' Y - 1 to April of Y. glfDtMes "12" gives January to December of Y.
        glfAno = CShort(IIf(Val(glfDtMes) = 12, VB.Year(VariaveisGlobais.glbDtMovimento), VB.Year(VariaveisGlobais.glbDtMovimento) - 1))
        Call subXLSImprimeCelula("ESPECIFICAÇÃO", glfLinhaXLS, 1, "C", 6, XL_ESTILO.xlsCabecalho, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "C", XL_FORMATO.xlsNenhum)
        ' The label covers columns 1 to 3 across all three header rows.
        Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 2, 3)

        Call subXLSImprimeCelula("EVOLUÇÃO DA RECEITA REALIZADA NOS ÚLTIMOS 12 MESES", glfLinhaXLS, 4, "C", 6, XL_ESTILO.xlsCabecalho, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", XL_FORMATO.xlsNenhum)
        ' The title spans only the month columns, 4 to 15 or 4 to 9, leaving the last two columns
        ' for the TOTAL and PREVISÃO captions printed on this same row.
        Call subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, IIf(glfChkMilharesValue = 1, 15, 9))

        Call subXLSImprimeCelula("TOTAL", glfLinhaXLS, IIf(glfChkMilharesValue = 1, 16, 10), "C", 6, XL_ESTILO.xlsCabecalho, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", XL_FORMATO.xlsNenhum)
        Call subXLSImprimeCelula("PREVISÃO", glfLinhaXLS, IIf(glfChkMilharesValue = 1, 17, 11), "C", 6, XL_ESTILO.xlsCabecalho, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", XL_FORMATO.xlsNenhum)

        Call subXLSPulaLinha(1, glfLinhaXLS)

        ' The row has already advanced, so this puts a top border over the title row, from column
        ' 3 to the last month column.
        Call subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, IIf(glfChkMilharesValue = 1, 15, 9), XL_BORDAEXTERNA.xlsSuperior, -4138, 0, XL_BORDAINTERNA.xlsSemBorda, 0, 0, enuIndiceCores.corAutomatica, enuIndiceCores.corAutomatica)

        ' One-row layout: the second header row holds the month names and the third holds the
        ' years, one column per month.
        If glfChkMilharesValue = 1 Then

            '***************
            '*** JAN/XXXX ***
            '***************
            glfPosicao = 4
            glfContador = 1
            Do While glfContador <= 12
                Call subXLSImprimeCelula(funRetornaMes(glfMes), glfLinhaXLS, glfPosicao, "D", 8, XL_ESTILO.xlsCabecalho, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", XL_FORMATO.xlsNenhum)

                ' Only the month wraps in this loop. After twelve steps glfMes is back at its
                ' starting value, and the year loop below depends on that to change the year at
                ' the right column.
                If glfMes = 12 Then
                    glfMes = 1
                Else
                    glfMes = glfMes + 1
                End If

                glfPosicao = glfPosicao + 1
                glfContador = glfContador + 1
            Loop

            '***********************************
            '*** 12 ULTIMOS MESES ATUALIZADOS ***
            '***********************************
            Call subXLSImprimeCelula("(ÚLTIMOS", glfLinhaXLS, 16, "C", 6, XL_ESTILO.xlsCabecalho, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", XL_FORMATO.xlsNenhum)
            ' Reading down the three header rows, column 16 shows TOTAL, (ÚLTIMOS, 12 MESES) and
            ' column 17 shows PREVISÃO, ATUALIZADA and the movement year.
            Call subXLSImprimeCelula("ATUALIZADA", glfLinhaXLS, 17, "C", 6, XL_ESTILO.xlsCabecalho, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", XL_FORMATO.xlsNenhum)

            Call subXLSPulaLinha(1, glfLinhaXLS)

            glfPosicao = 4

            glfContador = 1
            Do While glfContador <= 12
                ' Each column gets the current glfAno, which moves forward only after a December
                ' column. Example: starting at May of Y - 1, columns 4 to 11 show Y - 1 and
                ' columns 12 to 15 show Y.
                Call subXLSImprimeCelula(glfAno, glfLinhaXLS, glfPosicao, "C", 6, XL_ESTILO.xlsCabecalho, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", XL_FORMATO.xlsNenhum)

                If glfMes = 12 Then
                    glfMes = 1
                    glfAno = glfAno + 1
                Else
                    glfMes = glfMes + 1
                End If

                glfPosicao = glfPosicao + 1
                glfContador = glfContador + 1
            Loop

            Call subXLSImprimeCelula("12 MESES)", glfLinhaXLS, 16, "C", 6, XL_ESTILO.xlsCabecalho, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", XL_FORMATO.xlsNenhum)
            ' The forecast column is labelled with the year of glbDtMovimento, not with glfAno.
            Call subXLSImprimeCelula(VB.Year(VariaveisGlobais.glbDtMovimento), glfLinhaXLS, 17, "C", 6, XL_ESTILO.xlsCabecalho, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", XL_FORMATO.xlsNenhum)

            Call subXLSPulaLinha(1, glfLinhaXLS)
            ' After three row advances the header occupies glfLinhaXLS - 3 to glfLinhaXLS - 1, and
            ' the frame and vertical dividers cover those rows over columns 1 to 17.
            Call subXLSPoeBordas(glfLinhaXLS - 3, 1, glfLinhaXLS - 1, 17, XL_BORDAEXTERNA.xlsEsquerda + XL_BORDAEXTERNA.xlsSuperior + XL_BORDAEXTERNA.xlsDireita, -4138, 0, XL_BORDAINTERNA.xlsInternaVertical, -4138, 0, enuIndiceCores.corAutomatica, enuIndiceCores.corAutomatica)

        Else

            ' Each pass prints six right-aligned "name/year" cells in columns 4 to 9: the first
            ' pass on the second header row, the second on the third. glfMes and glfAno carry over
            ' between passes, so the second pass continues at the seventh month of the window.
            Do While True

                glfPosicao = 4

                glfContador = 1
                Do While glfContador <= 6
                    ' Space pads the trimmed name on the left to 12 characters. Space needs a
                    ' non-negative count, so this works only for names from funMesExtenso of at
                    ' most 12 characters.
                    Call subXLSImprimeCelula(Space(12 - Len(Trim(funMesExtenso(glfMes)))) & Trim(funMesExtenso(glfMes)) & "/" & glfAno, glfLinhaXLS, glfPosicao, "D", 8, XL_ESTILO.xlsCabecalho, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", XL_FORMATO.xlsNenhum)

                    If glfMes = 12 Then
                        glfMes = 1
                        glfAno = glfAno + 1
                    Else
                        glfMes = glfMes + 1
                    End If

                    glfPosicao = glfPosicao + 1
                    glfContador = glfContador + 1
                Loop

                ' TESTE PARA NÃO REPETIR O CABEÇALHO FIXO
                If Incluiu_5 = True Then Exit Do

                ' The flag is set after the first pass, so the captions in columns 10 and 11 and
                ' the row advance happen once, between the two groups of months.
                Incluiu_5 = True

                '*********************************
                '*** 12 ULTIMOS MESES ATUALIZADA ***
                '*********************************
                Call subXLSImprimeCelula("(ÚLTIMOS", glfLinhaXLS, 10, "C", 6, XL_ESTILO.xlsCabecalho, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", XL_FORMATO.xlsNenhum)
                Call subXLSImprimeCelula("ATUALIZADA", glfLinhaXLS, 11, "C", 6, XL_ESTILO.xlsCabecalho, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", XL_FORMATO.xlsNenhum)

                Call subXLSPulaLinha(1, glfLinhaXLS)
                glfContador = 1
            Loop

            ' After Exit Do the row is still the one holding months 7 to 12, so these captions
            ' complete columns 10 and 11 on that same row.
            Call subXLSImprimeCelula("12 MESES)", glfLinhaXLS, 10, "C", 6, XL_ESTILO.xlsCabecalho, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", XL_FORMATO.xlsNenhum)
            Call subXLSImprimeCelula(VB.Year(VariaveisGlobais.glbDtMovimento), glfLinhaXLS, 11, "C", 6, XL_ESTILO.xlsCabecalho, "", enuIndiceCores.corAutomatica, enuIndiceCores.glfcCinza, "", XL_FORMATO.xlsNenhum)
            Call subXLSPulaLinha(1, glfLinhaXLS)
            ' Frames the three header rows over columns 1 to 11, with vertical dividers, matching
            ' the width of the two-row total line.
            Call subXLSPoeBordas(glfLinhaXLS - 3, 1, glfLinhaXLS - 1, 11, XL_BORDAEXTERNA.xlsEsquerda + XL_BORDAEXTERNA.xlsSuperior + XL_BORDAEXTERNA.xlsDireita, -4138, 0, XL_BORDAINTERNA.xlsInternaVertical, -4138, 0, enuIndiceCores.corAutomatica, enuIndiceCores.corAutomatica)

        End If

    End Sub

End Class
