' Builds the SIOPS report in an Excel sheet. A header block's subtitle and column captions depend
' on which of the five optReceitasDespesasMunicipais buttons is selected. Each call to the detail
' routine writes the current snpAcumulado revenue record as one row. Both routines write at the
' shared row glfLinhaXLS and move it forward only through PulaLinha, so every cell of a row is
' printed before PulaLinha is called. The detail routine prints the header again whenever
' glbSaltouPagina shows a page break. It also adds level-1 records into the running totals
' locTotalPrevisto, locTotalPrevistoAtualizado, locTotalRealizado and locTotalPrevistoAnoMais1.
Imports SULibrary.modSUEXCEL
Imports SULibrary.modSUPRINT
Imports SULibrary.modSULIB
Imports SULibrary.modSUCRIPTO
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports Torravo.CP.modConstantesGerais
Imports Torravo.CP.modRotinas
Imports VBLibrary.VB6
Imports VBLibrary.VBRUN

Partial Public Class frmRelSIOPS
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Writes the title rows, each merged from column 1 to glfNrColunaFinalXLS, and then the
    ''' caption row. The merge and border width follow glfNrColunaFinalXLS as it stands when this
    ''' runs.
    ''' </summary>
    Private Sub subImprimeCabecalho()

        ' The cursor is set to the hourglass while the sheet is being filled.
        VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbHourglass

        Call supXLSImprimeCelula(Trim(glbGenericas.NomeCliente) & " - " & glbUFPrefeitura, glfLinhaXLS, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
        Call supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, glfNrColunaFinalXLS, 0, False)
        Call PulaLinha(1)

        Call supXLSImprimeCelula("Relatório para o SIOPS", glfLinhaXLS, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
        Call supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, glfNrColunaFinalXLS, 0, False)
        Call PulaLinha(1)

        ' Only the first selected option prints a subtitle. If none of the five is selected, the
        ' row is still merged and advanced, but it stays empty.
        If optReceitasDespesasMunicipais(0).Value Then
            Call supXLSImprimeCelula("Receitas Municipais - SIOPS", glfLinhaXLS, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
        ElseIf optReceitasDespesasMunicipais(1).Value Then
            Call supXLSImprimeCelula("Despesas Municipais com a Saúde por Subfunção", glfLinhaXLS, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
        ElseIf optReceitasDespesasMunicipais(2).Value Then
            Call supXLSImprimeCelula("Despesas Municipais com a Saúde por Natureza de Despesa", glfLinhaXLS, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
        ElseIf optReceitasDespesasMunicipais(3).Value Then
            Call supXLSImprimeCelula("Despesas Municipais com Saneamento por Natureza de Despesa", glfLinhaXLS, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
        ElseIf optReceitasDespesasMunicipais(4).Value Then
            Call supXLSImprimeCelula("Resumo", glfLinhaXLS, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
        End If

        Call supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, glfNrColunaFinalXLS, 0, False)
        Call PulaLinha(1)

        ' The year comes from glbDtMovimento and the period text from the two month mask fields.
        ' For example, a movement date in 2023 gives "Exercício de 2023 (" followed by the period
        ' and ")".
        Call supXLSImprimeCelula("Exercício de " & CStr(Year(glbDtMovimento)) & " (" & funPeriodoExtenso(mskDtMesInicial.Text, mskDtMesFinal.Text, "") & ")", glfLinhaXLS, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
        Call supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, glfNrColunaFinalXLS, 0, False)
        Call PulaLinha(1)

        ' Merges and skips an empty row, which leaves a blank spacer between the titles and the
        ' captions.
        Call supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, glfNrColunaFinalXLS, 0, False)
        Call PulaLinha(1)

        ' The Resumo option (index 4) gets no Código or Especificação captions, no value captions
        ' and no borders. Its caption row is still advanced below.
        If optReceitasDespesasMunicipais(4).Value = False Then
            Call supXLSImprimeCelula("Código", glfLinhaXLS, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
            Call supXLSImprimeCelula("Especificação", glfLinhaXLS, 2, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
        End If

        ' Revenue captions fill columns 3 to 6, and the three expense options fill columns 3 to 8.
        ' The last caption names the following year, so a 2023 movement date gives "Receita Orçada
        ' 2024" or "Despesa Orçada 2024".
        If optReceitasDespesasMunicipais(0).Value Then

            Call supXLSImprimeCelula("Receita Prevista", glfLinhaXLS, 3, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
            Call supXLSImprimeCelula("Previsão Atualizada", glfLinhaXLS, 4, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
            Call supXLSImprimeCelula("Receita Realizada", glfLinhaXLS, 5, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
            Call supXLSImprimeCelula("Receita Orçada " & CStr(Year(glbDtMovimento) + 1), glfLinhaXLS, 6, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)

        ElseIf optReceitasDespesasMunicipais(1).Value = True Or optReceitasDespesasMunicipais(2).Value = True Or optReceitasDespesasMunicipais(3).Value = True Then

            Call supXLSImprimeCelula("Dotação Inicial", glfLinhaXLS, 3, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
            Call supXLSImprimeCelula("Dotação Atualizada", glfLinhaXLS, 4, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
            Call supXLSImprimeCelula("Despesa Empenhada", glfLinhaXLS, 5, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
            Call supXLSImprimeCelula("Despesa Liquidada", glfLinhaXLS, 6, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
            Call supXLSImprimeCelula("Despesa Paga", glfLinhaXLS, 7, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
            Call supXLSImprimeCelula("Despesa Orçada " & CStr(Year(glbDtMovimento) + 1), glfLinhaXLS, 8, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
        End If

        If optReceitasDespesasMunicipais(4).Value = False Then Call supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, glfNrColunaFinalXLS, 15, 2, 0, 3, 2, 0, 0, 0)
        Call PulaLinha(1)

    End Sub

    ''' <summary>
    ''' Prints the current snpAcumulado record as code, description and four revenue values in
    ''' columns 1 to 6. Records at level 1 pass 1 and 48 instead of 0 as formatting arguments.
    ''' </summary>
    Private Sub subImprimeLinhasCategoria()

        'Alterando a quebra de página
        Dim locDsNatureza = CStr(IIf(IsNull(snpAcumulado!dsDetalhadaNaturezaReceita.Value), "", snpAcumulado!dsDetalhadaNaturezaReceita.Value))

        ' A page break is checked before writing, so a row that opens a new page is preceded by
        ' the header.
        If glbSaltouPagina Then Call subImprimeCabecalho()

        ' Only idNaturezaReceitaNivel = 1 changes the formatting arguments and adds to the totals.
        ' Every other level is printed with the defaults.
        Dim locExisteNivel As String = "0"
        If snpAcumulado!idNaturezaReceitaNivel.Value = 1 Then
            locExisteNivel = "1"
        End If

        Call supXLSImprimeCelula(snpAcumulado!cdNaturezaReceita, glfLinhaXLS, 1, "E", 0, IIf(locExisteNivel = "1", 1, 0), "", 0, IIf(locExisteNivel = "1", 48, 0), "S", 0, "", False, 0)
        Call supXLSImprimeCelula(locDsNatureza, glfLinhaXLS, 2, "E", 0, IIf(locExisteNivel = "1", 1, 0), "", 0, IIf(locExisteNivel = "1", 48, 0), "S", 0, "", False, 0)

        Call supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 6, 15, 2, 0, 3, 2, 0, 0, 0)

        ' Among the printed values, only ReceitaPrevista has a Null replaced by 0 before printing.
        ' The next three values are passed to the cell as read from the record.
        Call supXLSImprimeCelula(IIf(IsNull(snpAcumulado!ReceitaPrevista.Value), 0, snpAcumulado!ReceitaPrevista), glfLinhaXLS, 3, "D", 0, IIf(locExisteNivel = "1", 1, 0), "", 0, IIf(locExisteNivel = "1", 48, 0), "S", 3, "", False, 0)
        Call supXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, glfNrColunaFinalXLS, 15, 2, 0, 3, 2, 0, 0, 0)

        Call supXLSImprimeCelula(snpAcumulado!PrevisaoAtualizada, glfLinhaXLS, 4, "D", 0, IIf(locExisteNivel = "1", 1, 0), "", 0, IIf(locExisteNivel = "1", 48, 0), "S", 3, "", False, 0)
        Call supXLSPoeBordas(glfLinhaXLS, 4, glfLinhaXLS, glfNrColunaFinalXLS, 15, 2, 0, 3, 2, 0, 0, 0)

        Call supXLSImprimeCelula(snpAcumulado!ReceitaRealizada, glfLinhaXLS, 5, "D", 0, IIf(locExisteNivel = "1", 1, 0), "", 0, IIf(locExisteNivel = "1", 48, 0), "S", 3, "", False, 0)
        Call supXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, glfNrColunaFinalXLS, 15, 2, 0, 3, 2, 0, 0, 0)

        Call supXLSImprimeCelula(snpAcumulado!ReceitaProximoExercicio, glfLinhaXLS, 6, "D", 0, IIf(locExisteNivel = "1", 1, 0), "", 0, IIf(locExisteNivel = "1", 48, 0), "S", 3, "", False, 0)
        Call supXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, glfNrColunaFinalXLS, 15, 2, 0, 3, 2, 0, 0, 0)

        ' Only level-1 records add into the totals, and each Null counts as 0. For example, a
        ' level-1 row with ReceitaRealizada 500 raises locTotalRealizado by 500, while a level-2
        ' row leaves every total unchanged.
        If snpAcumulado!idNaturezaReceitaNivel.Value = 1 Then

            locTotalPrevisto += IIf(IsNull(snpAcumulado!ReceitaPrevista.Value), 0, snpAcumulado!ReceitaPrevista.Value)
            locTotalPrevistoAtualizado += IIf(IsNull(snpAcumulado!PrevisaoAtualizada.Value), 0, snpAcumulado!PrevisaoAtualizada.Value)
            locTotalRealizado += IIf(IsNull(snpAcumulado!ReceitaRealizada.Value), 0, snpAcumulado!ReceitaRealizada.Value)
            locTotalPrevistoAnoMais1 += IIf(IsNull(snpAcumulado!ReceitaProximoExercicio.Value), 0, snpAcumulado!ReceitaProximoExercicio.Value)

        End If

        'Alterando a quebra de página
        Call PulaLinha(1)

        ' Advancing the row can cross a page, so the header is printed again before the next
        ' record is written.
        If glbSaltouPagina Then Call subImprimeCabecalho()

        locImprimeValores = False

        If glbSaltouPagina Then Call subImprimeCabecalho()

    End Sub

End Class
