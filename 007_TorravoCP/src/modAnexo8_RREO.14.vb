' Writes parts of a spreadsheet report and resets shared totals: a footer of up to three free-text
' comments, a three-row column header for the revenue table, and a zeroing of global FUNDEB,
' education and carry-over amounts. All printing goes through the subXLS helpers and moves the
' shared row cursor locLinhaXLS, so each block starts wherever the previous one left the cursor.
' The header draws its final box from rows counted back from the cursor, so its row advances must
' stay in step with that border call.
Imports SULibrary
Imports SULibrary.Utils.Miscellaneous
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.RF.Dominio
Imports System.Text.RegularExpressions.Regex
Imports GARMETIX.Financeira.Utils

Partial Public Module modAnexo8_RREO

    ''' <summary>
    ''' Prints the footer only when locidImprimeRodape is not "N" and at least one of the three
    ''' comments is non-blank after trimming. Blank comments are skipped without leaving an empty
    ''' row, so if only comments 1 and 3 are filled they land on two consecutive rows.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()
        Dim indice As Int16

        If locidImprimeRodape <> "N" Then
            If Not (Trim(locdsComentario1) = "" And _
                Trim(locdsComentario2) = "" And _
                Trim(locdsComentario3) = "") Then

                ' Inserts locnrSaltoLinhas blank rows before the comments. A value of zero or less
                ' adds no gap.
                For indice = 1 To locnrSaltoLinhas
                    subXLSPulaLinha(1, locLinhaXLS)
                Next

                If Not Trim(locdsComentario1) = "" Then
                    ' Each comment goes in column 1, left-aligned at size 8, and is merged across
                    ' columns 1 to 8 so long text spans the table width.
                    subXLSImprimeCelula(locdsComentario1, locLinhaXLS, 1, "E", 8)
                    subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 8)
                    subXLSPulaLinha(1, locLinhaXLS)
                End If

                If Not Trim(locdsComentario2) = "" Then
                    subXLSImprimeCelula(locdsComentario2, locLinhaXLS, 1, "E", 8)
                    subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 8)
                    subXLSPulaLinha(1, locLinhaXLS)
                End If

                If Not Trim(locdsComentario3) = "" Then
                    subXLSImprimeCelula(locdsComentario3, locLinhaXLS, 1, "E", 8)
                    subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 8)
                    subXLSPulaLinha(1, locLinhaXLS)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a three-row header starting at the current cursor row and leaves the cursor on the
    ''' row just after it. The title cell is merged over columns 1 to 3 across all three rows.
    ''' </summary>
    Private Sub ImprimeCabecalhoReceita2015(ByVal parTitulo As String)
        subXLSImprimeCelula(parTitulo, locLinhaXLS, 1, "C", locFonteXLS, , , , 15, "C")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 2, 3)

        ' Columns 4 and 5 both carry the forecast label on the first row. The second row then
        ' tells them apart as initial and updated.
        subXLSImprimeCelula("PREVISÃO", locLinhaXLS, 4, "C", locFonteXLS, , , , 15)
        subXLSImprimeCelula("PREVISÃO", locLinhaXLS, 5, "C", locFonteXLS, , , , 15)

        subXLSImprimeCelula("RECEITAS REALIZADAS", locLinhaXLS, 6, "C", locFonteXLS, , , , 15)
        subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 9)
        ' Draws a bottom border under the merged columns 6 to 9 to set the realized-revenue group
        ' apart from its sub-columns.
        subXLSPoeBordas(locLinhaXLS, 6, locLinhaXLS, 9, XL_BORDAEXTERNA.XLBordaInferior, -4138, 0, , 0, 0)

        subXLSPulaLinha(1, locLinhaXLS)

        subXLSImprimeCelula("INICIAL", locLinhaXLS, 4, "C", locFonteXLS, , , , 15)
        subXLSImprimeCelula("ATUALIZADA", locLinhaXLS, 5, "C", locFonteXLS, , , , 15)

        subXLSImprimeCelula("Até o Bimestre", locLinhaXLS, 7, "C", locFonteXLS, , , , 15)
        subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)

        subXLSImprimeCelula("%", locLinhaXLS, 8, "C", locFonteXLS, , , , 15)
        subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)

        subXLSPulaLinha(1, locLinhaXLS)

        subXLSImprimeCelula("", locLinhaXLS, 4, "C", locFonteXLS, , , , 15)
        subXLSImprimeCelula("(a)", locLinhaXLS, 5, "C", locFonteXLS, , , , 15)

        subXLSImprimeCelula("(b)", locLinhaXLS, 7, "C", locFonteXLS, , , , 15)
        subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)

        ' Labels the percentage column with its formula, realized up to the bimester divided by
        ' the updated forecast, times 100.
        subXLSImprimeCelula("(c)=(b/a)x100", locLinhaXLS, 8, "C", locFonteXLS, , , , 15)
        subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        subXLSPulaLinha(1, locLinhaXLS)
        ' After three row advances, the cursor minus 3 and minus 1 are the first and last header
        ' rows. For example, starting at row 10 the cursor ends at 13, and the box with inner
        ' vertical lines covers rows 10 to 12, columns 1 to 9.
        subXLSPoeBordas(locLinhaXLS - 3, 1, locLinhaXLS - 1, 9, XL_BORDAEXTERNA.XLCaixa, -4138, 0, XL_BORDAINTERNA.XLInternaVert, -4138, 0)
    End Sub

    ''' <summary>
    ''' Sets 21 global accumulators to zero, so any amounts added to them afterwards start from zero
    ''' rather than from earlier values.
    ''' </summary>
    Private Sub subZerarValores()
        glfRestosInscritosExercicioSemDisponibilidadeFundeb60PorCento = 0
        glfRestosInscritosExercicioSemDisponibilidadeFundeb40PorCento = 0
        glfDespesasCusteadasSuperavitFinanceiroExercicioAnteriorFundeb60PorCento = 0
        glfDespesasCusteadasSuperavitFinanceiroExercicioAnteriorFundeb40PorCento = 0
        glfDespesasCustedasSaldoFundebExercicioAnteriorAtePrimeiroTrimestreExercicioAtual = 0
        glfDespesasComplementacaoFundebExercicio = 0
        glfDespesasSuperavitFinanceiroExercicioAnteriorOutrosrecursosImpostos = 0
        glfRestosInscritosExercicioSemDisponibilidade = 0
        glfDespesasAplicacaoFinanceiraOutrosRecursosImpostosVinculadosEnsinoDotacaoAtualizada = 0
        glfDespesasAplicacaoFinanceiraOutrosRecursosImpostosVinculadosEnsinoEmpenhado = 0
        glfDespesasAplicacaoFinanceiraOutrosRecursosImpostosVinculadosEnsinoLiquidado = 0
        glfDespesasOperacoesCreditoDotacaoAtualizada = 0
        glfDespesasOperacoesCreditoEmpenhado = 0
        glfDespesasOperacoesCreditoLiquidado = 0
        glfRestosDespesasMDERecursosImpostosVinculadosEnsinoCanceladoExercicio = 0
        glfRestosDespesasMDERecursosImpostosVinculadosEnsinoAteBimestre = 0
        glfRestosDespesasMDERecursosFundebCanceladoExercicio = 0
        glfPagamentosAteBimestreRestosFundeb = 0
        glfPagamentosAteBimestreRestosSalarioEducacao = 0
        glfCancelamentosRPExercicioAtual = 0
        glfReceitaAplicacaoRecursosAteBimestreSalarioEducacao = 0
    End Sub

End Module
