' Builds the opening of a spreadsheet report on expense execution by function/subfunction. It
' assembles a directive string for page layout, page header and footer, then passes it to
' publishing and signer routines and to the XLS initialiser. After that it writes the title rows
' and the multi-row column heading. Rows are tracked in the shared glfLinXLS counter: each print
' call writes at that row and each subXLSPulaLinha call advances it, so the routine ends with
' glfLinXLS on the row after the heading. If report generation is on and either setup step fails,
' snfDespesa is closed and the routine returns before any cell is written.
Imports VBLibrary
Imports SULibrary
Imports SULibrary.XL_ESTILO
Imports SULibrary.enuIndiceCores
Imports SULibrary.XL_BORDAEXTERNA
Imports SULibrary.XL_BORDAINTERNA
Imports GARMETIX.Financeira.Dominio

Partial Public Class clsSICONFI_RREO_ANEXO02

    ''' <summary>
    ''' Writes rows from row 1 downward, so it must run before anything else is written to the
    ''' sheet.
    ''' </summary>
    Private Sub imprimirCabecalho()

        Dim strDirecionamento As String = ""
        Dim strDtInicio As Date
        Dim strDtFim As Date
        ' A two-character fixed-length holder for the state code that is appended to the client
        ' name in the first title row.
        Dim strUfPrefeitura As New VB6FixedString(2)

        strUfPrefeitura.Value = glbUFPrefeitura

        ' For this one serial number the state suffix is forced to "ES", whatever glbUFPrefeitura
        ' holds.
        If glfNrSerie.Value = "09852009990" Then
            strUfPrefeitura.Value = "ES"
        End If

        ' The period start is day 1 of the initial month in the exercise year, built as a
        ' day-first text. For example, month "03" and year 2019 give "01/03/2019".
        strDtInicio = VB6Methods.CDate6("01/" & glfDtMesInicial & "/" & glbExercicio)
        ' The period end comes from passing day 1 of the final month to fugRetornaUltimoDiaMes.
        strDtFim = modCalendario.fugRetornaUltimoDiaMes(CDate("01/" & glfDtMesFinal & "/" & glbExercicio))

        ' "Retorno" representando o cabeçalho direito que será impresso.
        If glbExercicio >= 2017 Then
            ' From 2017 on the REPETE value is always 11. Before 2017 it is 12 when the final
            ' month is December and 11 otherwise.
            strDirecionamento = "<Me:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><logo><REPETE:11>"
        ElseIf Val(glfDtMesFinal) = 12.0# Then
            strDirecionamento = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><logo><REPETE:12>"
        Else
            strDirecionamento = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><logo><REPETE:11>"
        End If
        ' The <@...@> tokens are placeholders left in the text, not values filled in here. The
        ' header shows page X of Y, then date and time.
        strDirecionamento = strDirecionamento + "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" + vbCr + "<@Data@><@Hora@>  >"'Cabecalho Padrao (a partir 2010)
        strDirecionamento = strDirecionamento + vbCr + "<IMPRESSAOPORPAGINA>"
        '' Aqui serão obtidas as informações para a função <RODAPEESQUERDO=....>, portanto o comando abaixo só deve ser inserido em 1 ponto somente...
        strDirecionamento = strDirecionamento + "<RODAPEESQUERDO=" + ObterInformacoesRodape() + ">>"

        ' fugPublicaTB receives the directive with the year, the period dates and the UG, and its
        ' return value replaces the directive.
        strDirecionamento = fugPublicaTB(strDirecionamento, glbExercicio, 4, 5, 2, strDtInicio, strDtFim, glfCdUG)

        ' The cursor is reset to default while signers are published and the spreadsheet is
        ' initialised. It is set back to the hourglass only if both steps succeed, so on an early
        ' exit it stays at default.
        If glfGeracaoRelatorio Then

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' On failure, snfDespesa is closed here, so after this routine returns the caller
            ' cannot count on it still being open.
            If Not FugPublicarAssinantesRelatorio(glfCdRelatorio, glfCdUG, enuTipoSaidaRelatorio.Planilha, strDirecionamento) Then
                snfDespesa.Close()
                Exit Sub
            End If

            If Not supXLSInicializaRelatorio(glfCdRelatorio, strDirecionamento, True) Then
                snfDespesa.Close()
                Exit Sub
            End If

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        End If

        ' The event handler is registered before any cell is written.
        supXLSTratadorEventos(New clsXLSTrataEventos)

        ' Both counters restart at 1. The heading branches below read glfQuadroXLS.
        glfLinXLS = 1
        glfQuadroXLS = 1

        ' Each title line follows the same pattern: print it, merge columns 1 to 12, then advance
        ' one row. The alignment code is "E" from 2018 on and "C" for earlier years.
        subXLSImprimeCelula(glbGenericas.NomeCliente + " - " + strUfPrefeitura.Value, 1, glfLinXLS, If(glbExercicio >= 2018, "E", "C"))
        subXLSAgrupaCelulas(glfLinXLS, 1, glfLinXLS, 12)
        subXLSPulaLinha(1, glfLinXLS)

        subXLSImprimeCelula("Relatório Resumido de Execução Orçamentária", glfLinXLS, 1, If(glbExercicio >= 2018, "E", "C"))
        subXLSAgrupaCelulas(glfLinXLS, 1, glfLinXLS, 12)
        subXLSPulaLinha(1, glfLinXLS)

        subXLSImprimeCelula("Demonstrativo da Execução das Despesas por Função/Subfunção", glfLinXLS, 1, If(glbExercicio >= 2018, "E", "C"), , estTITULO)
        subXLSAgrupaCelulas(glfLinXLS, 1, glfLinXLS, 12)
        subXLSPulaLinha(1, glfLinXLS)

        subXLSImprimeCelula("Orçamento Fiscal e da Seguridade Social", glfLinXLS, 1, If(glbExercicio >= 2018, "E", "C"))
        subXLSAgrupaCelulas(glfLinXLS, 1, glfLinXLS, 12)
        subXLSPulaLinha(1, glfLinXLS)

        ' When the period text from funPeriodoExtenso contains "Bimestre", the line gives the
        ' cumulative range, from month 1 to the final month, and then the bimester. For example, a
        ' final month of 6 gives the names of months 1 and 6, then "/Bimestre" with months 5 and
        ' 6. The printed year is taken from glbDtMovimento.
        If InStr(funPeriodoExtenso(glfDtMesInicial, glfDtMesFinal, "DE"), "Bimestre") Then
            subXLSImprimeCelula(Trim(funMesExtenso(1)) & " a " & Trim(funMesExtenso(Val(glfDtMesFinal))) & " " & Year(VariaveisGlobais.glbDtMovimento) & "/Bimestre " & Trim(funMesExtenso(Val((glfDtMesFinal - 1)))) + "-" + Trim(funMesExtenso(Val(glfDtMesFinal))), glfLinXLS, 1, If(glbExercicio >= 2018, "E", "C"))
        Else

            ' A single month prints "month de year". Otherwise, for example months 3 to 5, it
            ' prints months 1 to 5 followed by "/Meses" with months 3 and 5.
            If glfDtMesInicial = glfDtMesFinal Then
                subXLSImprimeCelula(Trim(funMesExtenso(glfDtMesFinal)) & " de " & Year(VariaveisGlobais.glbDtMovimento), glfLinXLS, 1, If(glbExercicio >= 2018, "E", "C"))
            Else
                subXLSImprimeCelula(Trim(funMesExtenso(1)) & " a " & Trim(funMesExtenso(Val(glfDtMesFinal))) & " " & Year(VariaveisGlobais.glbDtMovimento) & "/Meses " & Trim(funMesExtenso(Val(glfDtMesInicial))) + "-" + Trim(funMesExtenso(Val(glfDtMesFinal))), glfLinXLS, 1, If(glbExercicio >= 2018, "E", "C"))
            End If

        End If

        subXLSAgrupaCelulas(glfLinXLS, 1, glfLinXLS, 12)
        ' The period line is the fifth row. Skipping two rows leaves a blank row and puts the
        ' annex line on row 7.
        subXLSPulaLinha(2, glfLinXLS)

        subXLSImprimeCelula("RREO - ANEXO 2 (LRF, Art. 52, inciso II, alínea 'c')", glfLinXLS, 1, "E")
        subXLSAgrupaCelulas(glfLinXLS, 1, glfLinXLS, 5)

        ' The unit label goes to column 11 for thousands. Otherwise it goes to the last heading
        ' column, which is 13 for December and 12 for other months.
        If glfChkMilharesValue = 1 Then
            subXLSImprimeCelula("R$ Milhares", glfLinXLS, 11, "D")
        Else

            If glfDtMesFinal = 12 Then
                subXLSImprimeCelula("R$ 1,00", glfLinXLS, 13, "D")
            Else
                subXLSImprimeCelula("R$ 1,00", glfLinXLS, 12, "D")
            End If

        End If

        subXLSPulaLinha(1, glfLinXLS)

        ' The heading is skipped only for years up to 2016 on the second table. With glfQuadroXLS
        ' just set to 1, the condition holds here.
        If Not (glbExercicio <= 2016 And glfQuadroXLS = 2) Then

            ' December uses a four-row heading with an extra column 13 for unprocessed restos a
            ' pagar. Other months use three rows across columns 1 to 12.
            If Val(glfDtMesFinal) = 12.0# Then

                subXLSImprimeCelula("FUNÇÃO/SUBFUNÇÃO", glfLinXLS, 1, "C", 8, , , , corAZULPASTEL, "C")
                subXLSImprimeCelula("Dotação", glfLinXLS, 3, "C", 8, , , , corAZULPASTEL)
                subXLSImprimeCelula("Dotação", glfLinXLS, 4, "C", 8, , , , corAZULPASTEL)
                subXLSImprimeCelula("Despesas Empenhadas", glfLinXLS, 5, "C", 8, , , , corAZULPASTEL)
                ' Each group title is merged over its three columns and given a top border, which
                ' separates it from the sub-labels below.
                subXLSAgrupaCelulas(glfLinXLS, 5, glfLinXLS, 7)
                subXLSImprimeCelula("%", glfLinXLS, 8, "C", 8, , , , corAZULPASTEL)
                subXLSImprimeCelula("SALDO", glfLinXLS, 8, "C", 8, , , , corAZULPASTEL)
                subXLSImprimeCelula("Despesas Liquidadas", glfLinXLS, 9, "C", 8, , , , corAZULPASTEL)
                subXLSAgrupaCelulas(glfLinXLS, 9, glfLinXLS, 11)
                subXLSImprimeCelula("Inscritas em", glfLinXLS, 13, "C", 8, , , , corAZULPASTEL)

                subXLSImprimeCelula("SALDO", glfLinXLS, 12, "C", 8, , , , corAZULPASTEL)

                subXLSPoeBordas(glfLinXLS, 5, glfLinXLS, 7, BORDA_CIMA, , , , , , corNENHUM, corNENHUM)
                subXLSPoeBordas(glfLinXLS, 9, glfLinXLS, 11, BORDA_CIMA, , , , , , corNENHUM, corNENHUM)

                subXLSPulaLinha(1, glfLinXLS)

                subXLSImprimeCelula("Inicial", glfLinXLS, 3, "C", 8, , , , corAZULPASTEL)
                subXLSImprimeCelula("Atualizada", glfLinXLS, 4, "C", 8, , , , corAZULPASTEL)
                subXLSImprimeCelula("No Bimestre", glfLinXLS, 5, "C", 8, , , , corAZULPASTEL)
                subXLSImprimeCelula("Até o Bimestre", glfLinXLS, 6, "C", 8, , , , corAZULPASTEL)
                subXLSImprimeCelula(" ", glfLinXLS, 8, "C", 8, , , , corAZULPASTEL)

                subXLSImprimeCelula("No Bimestre", glfLinXLS, 9, "C", 8, , , , corAZULPASTEL)
                subXLSImprimeCelula("Até o Bimestre", glfLinXLS, 10, "C", 8, , , , corAZULPASTEL)
                subXLSImprimeCelula("Restos a Pagar", glfLinXLS, 13, "C", 8, , , , corAZULPASTEL)

                subXLSImprimeCelula("%", glfLinXLS, 7, "C", , , , , corAZULPASTEL)
                subXLSImprimeCelula("%", glfLinXLS, 11, "C", , , , , corAZULPASTEL)
                subXLSImprimeCelula(" ", glfLinXLS, 12, "C", , , , , corAZULPASTEL)

                subXLSPulaLinha(1, glfLinXLS)

                ' The third heading row carries text only in column 13. Columns 3 to 12 are
                ' painted blue so the block reads as one coloured area.
                subXLSPintaCelulas(glfLinXLS, 3, glfLinXLS, 12, corAZULPASTEL)
                subXLSImprimeCelula("Não Processados", glfLinXLS, 13, "C", 8, , , , corAZULPASTEL)

                subXLSPulaLinha(1, glfLinXLS)

                subXLSImprimeCelula(" ", glfLinXLS, 3, "C", 8, , , , corAZULPASTEL)
                subXLSImprimeCelula("(a)", glfLinXLS, 4, "C", 8, , , , corAZULPASTEL)
                subXLSImprimeCelula(" ", glfLinXLS, 5, "C", 8, , , , corAZULPASTEL)
                subXLSImprimeCelula("(b)", glfLinXLS, 6, "C", 8, , , , corAZULPASTEL)
                ' Percent labels refer to total III only on the second table from 2017 on.
                ' Otherwise they refer to the column total.
                If glfQuadroXLS = 2 And glbExercicio >= 2017 Then
                    subXLSImprimeCelula("%(b/III b)", glfLinXLS, 7, "C", 8, , , , corAZULPASTEL)
                Else
                    subXLSImprimeCelula("(b/total b)", glfLinXLS, 7, "C", 8, , , , corAZULPASTEL)
                End If
                subXLSImprimeCelula("(c)=(a-b)", glfLinXLS, 8, "C", 8, , , , corAZULPASTEL)
                subXLSImprimeCelula(" ", glfLinXLS, 9, "C", 8, , , , corAZULPASTEL)
                subXLSImprimeCelula("(d)", glfLinXLS, 10, "C", 8, , , , corAZULPASTEL)
                subXLSImprimeCelula("(f)", glfLinXLS, 13, "C", 8, , , , corAZULPASTEL)
                If glfQuadroXLS = 2 And glbExercicio >= 2017 Then
                    subXLSImprimeCelula("%(d/III d)", glfLinXLS, 11, "C", 8, , , , corAZULPASTEL)
                Else
                    subXLSImprimeCelula("(d/total d)", glfLinXLS, 11, "C", 8, , , , corAZULPASTEL)
                End If
                subXLSImprimeCelula("(e)=(a-d)", glfLinXLS, 12, "C", 8, , , , corAZULPASTEL)

                subXLSPulaLinha(1, glfLinXLS)

                ' glfLinXLS is now one past the last heading row, so minus 4 reaches the first
                ' heading row. For example, with the heading starting at row 8, rows 8 to 11 get
                ' columns 1 and 2 merged and borders across columns 1 to 13.
                subXLSAgrupaCelulas(glfLinXLS - 4, 1, glfLinXLS - 1, 2)
                subXLSPoeBordas(glfLinXLS - 4, 1, glfLinXLS - 1, 13, BORDA_EXTERNA_10)
                subXLSPoeBordas(glfLinXLS - 4, 1, glfLinXLS - 1, 13, , , , BORDA_INTERNA_1)
                ' The row after the heading, row 12 in that example, is set to height 1.0 as a
                ' spacer before moving on.
                subXLSAjustaLinha(glfLinXLS, 1.0#)
                subXLSPulaLinha(1, glfLinXLS)

            Else

                subXLSImprimeCelula("FUNÇÃO/SUBFUNÇÃO", glfLinXLS, 1, "C", 8, , , , corAZULPASTEL, "C")
                subXLSImprimeCelula("Dotação", glfLinXLS, 3, "C", 8, , , , corAZULPASTEL)
                subXLSImprimeCelula("Dotação", glfLinXLS, 4, "C", 8, , , , corAZULPASTEL)
                subXLSImprimeCelula("Despesas Empenhadas", glfLinXLS, 5, "C", 8, , , , corAZULPASTEL)
                subXLSAgrupaCelulas(glfLinXLS, 5, glfLinXLS, 7)
                subXLSImprimeCelula("SALDO", glfLinXLS, 8, "C", 8, , , , corAZULPASTEL)
                subXLSImprimeCelula("Despesas Liquidadas", glfLinXLS, 9, "C", 8, , , , corAZULPASTEL)
                subXLSAgrupaCelulas(glfLinXLS, 9, glfLinXLS, 11)
                subXLSImprimeCelula("Saldo ", glfLinXLS, 12, "C", 8, , , , corAZULPASTEL)

                subXLSPoeBordas(glfLinXLS, 5, glfLinXLS, 7, BORDA_CIMA, , , , , , corNENHUM, corNENHUM)
                subXLSPoeBordas(glfLinXLS, 9, glfLinXLS, 11, BORDA_CIMA, , , , , , corNENHUM, corNENHUM)

                subXLSPulaLinha(1, glfLinXLS)

                subXLSImprimeCelula("Inicial", glfLinXLS, 3, "C", 8, , , , corAZULPASTEL)
                subXLSImprimeCelula("Atualizada", glfLinXLS, 4, "C", 8, , , , corAZULPASTEL)
                subXLSImprimeCelula("No Bimestre", glfLinXLS, 5, "C", 8, , , , corAZULPASTEL)
                subXLSImprimeCelula("Até o Bimestre", glfLinXLS, 6, "C", 8, , , , corAZULPASTEL)
                subXLSImprimeCelula("%", glfLinXLS, 7, "C", 8, , , , corAZULPASTEL)

                subXLSImprimeCelula(" ", glfLinXLS, 8, "C", 8, , , , corAZULPASTEL)
                subXLSImprimeCelula("No Bimestre", glfLinXLS, 9, "C", 8, , , , corAZULPASTEL)
                subXLSImprimeCelula("Até o Bimestre", glfLinXLS, 10, "C", 8, , , , corAZULPASTEL)
                subXLSImprimeCelula("%", glfLinXLS, 11, "C", , , , , corAZULPASTEL)
                subXLSImprimeCelula(" ", glfLinXLS, 12, "C", , , , , corAZULPASTEL)

                subXLSPulaLinha(1, glfLinXLS)

                subXLSImprimeCelula(" ", glfLinXLS, 3, "C", 8, , , , corAZULPASTEL)
                subXLSImprimeCelula("(a)", glfLinXLS, 4, "C", 8, , , , corAZULPASTEL)
                subXLSImprimeCelula(" ", glfLinXLS, 5, "C", 8, , , , corAZULPASTEL)
                subXLSImprimeCelula("(b)", glfLinXLS, 6, "C", 8, , , , corAZULPASTEL)
                If glfQuadroXLS = 2 And glbExercicio >= 2017 Then
                    subXLSImprimeCelula("%(b/III b)", glfLinXLS, 7, "C", 8, , , , corAZULPASTEL)
                Else
                    subXLSImprimeCelula("(b/total b)", glfLinXLS, 7, "C", 8, , , , corAZULPASTEL)
                End If
                subXLSImprimeCelula("(c)=(a-b)", glfLinXLS, 8, "C", 8, , , , corAZULPASTEL)
                subXLSImprimeCelula(" ", glfLinXLS, 9, "C", 8, , , , corAZULPASTEL)
                subXLSImprimeCelula("(d)", glfLinXLS, 10, "C", 8, , , , corAZULPASTEL)
                If glfQuadroXLS = 2 And glbExercicio >= 2017 Then
                    subXLSImprimeCelula("%(d/III d)", glfLinXLS, 11, "C", 8, , , , corAZULPASTEL)
                Else
                    subXLSImprimeCelula("(d/Total d)", glfLinXLS, 11, "C", 8, , , , corAZULPASTEL)
                End If
                subXLSImprimeCelula("(e)=(a-d)", glfLinXLS, 12, "C", 8, , , , corAZULPASTEL)

                ' No row was advanced after the third heading row, so minus 2 reaches the first
                ' heading row, which is rows 8 to 10 in the example above. One call sets both the
                ' outer and inner borders across columns 1 to 12.
                subXLSAgrupaCelulas(glfLinXLS - 2, 1, glfLinXLS, 2)
                subXLSPoeBordas(glfLinXLS - 2, 1, glfLinXLS, 12, BORDA_EXTERNA_10, , , BORDA_INTERNA_1)
                subXLSPulaLinha(1, glfLinXLS)

                ' This spacer row is row 11 in the example, which leaves glfLinXLS at 12 for what
                ' follows.
                subXLSAjustaLinha(glfLinXLS, 1.0#)
                subXLSPulaLinha(1, glfLinXLS)

            End If

        End If

    End Sub

End Class
