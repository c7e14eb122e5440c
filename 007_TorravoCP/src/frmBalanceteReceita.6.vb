' Lays out parts of a revenue balance report in two forms: fixed-width text lines and spreadsheet
' rows. Text routines place values at fixed columns of locLinha with supMontaLinha, print the
' line, and reprint the page header when glbSaltouPagina reports a page break. Spreadsheet
' routines write cells into the row held by locXLS, using the same column plan everywhere: 3
' forecast, 4 collected, 5 to 11 the seven deduction kinds, 12 their sum and 13 the net. The
' subtotal routines read class-level accumulators and zero them after printing, so each must run
' at its group break before the next group adds to them. The break flags locQuebroufonte and
' locQuebrouAplicacao are read and cleared by the application subtotal routines.
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6VariantMethods

Partial Public Class frmBalanceteReceita
    Inherits SUControls.SUForm

    Private Sub ImprimeComentarioFinalExcel()

        Dim locRegistro As Short

        ' This blank-row skip runs twice in a row, so NumeroLinhasSalto = 2 leaves four blank rows
        ' before the comments. A value of zero or less skips none.
        For locRegistro = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
            supXLSPulaLinha(1, locXLS)
        Next

        For locRegistro = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
            supXLSPulaLinha(1, locXLS)
        Next
        ' Comments that are empty or contain only spaces produce no row, so the filled comments
        ' stack with no gaps between them.
        If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then
            supXLSImprimeCelula(Trim(ConfiguracaoRelatorio.Comentario1), locXLS, 2, "E")
            ' Merges columns 2 to 13 of the current row, the same span that the value rows get
            ' borders on.
            supXLSAgrupaCelulas(locXLS, 2, locXLS, 13)
            supXLSPulaLinha(1, locXLS)
        End If

        If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
            supXLSImprimeCelula(Trim(ConfiguracaoRelatorio.Comentario2), locXLS, 2, "E")
            supXLSAgrupaCelulas(locXLS, 2, locXLS, 13)
            supXLSPulaLinha(1, locXLS)
        End If

        If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
            supXLSImprimeCelula(Trim(ConfiguracaoRelatorio.Comentario3), locXLS, 2, "E")
            supXLSAgrupaCelulas(locXLS, 2, locXLS, 13)
            supXLSPulaLinha(1, locXLS)
        End If

    End Sub

    Private Sub ImprimeFonteRecurso()
        ' The source code is formatted with glfMascaraFonteRecurso, and its description is then
        ' word-wrapped starting at column 7.
        supMontaLinha(locLinha, Format6(locFonteRecurso, glfMascaraFonteRecurso, False, False), 5, "D")
        supImprimeLinha(locLinha, "<CR>")
        funWordWrapString(funBuscaFonteRecurso(locFonteRecurso), 7, True, True)
        If PorCodigoAplicacao = True Then
            ' The application code is taken from AplicacaoAnterior, not from the current record.
            subMontaColunaCodAplicacao(locLinha, fugRetornaCdAplicacaoID(AplicacaoAnterior), 7)
            supImprimeLinha(locLinha)
        End If
        supImprimeLinha(locLinha)
    End Sub

    Private Sub ImprimeLinhaTituloXLS()
        Dim NA As String
        Dim Categoria As String

        NA = ""
        ' Clears locImprimiuAnalitica each time a title row is written.
        locImprimiuAnalitica = False

        NA = CStr(snpRelatorio("cdNaturezaReceita").Value)

        ' A null category prints the fixed text "Categoria Não Cadastrada". Any category is then
        ' cut to 26 characters in column 2.
        If IsNull(snpRelatorio("dsCatEconomica").Value) Then
            Categoria = "Categoria Não Cadastrada"
        Else
            Categoria = Trim(snpRelatorio("dsCatEconomica").Value)
        End If

        supXLSImprimeCelula(NA, locXLS, 1, "E", locFonteXLS)
        'A Categoria Economica nao e mais uma tabela, seu conteudo  agora vem do corte NaReceita
        supXLSImprimeCelula(Strings.Left(Categoria, 26), locXLS, 2, "E", locFonteXLS)

        ' Amounts are written only while locImprimeValores is True, and the flag is cleared
        ' afterwards. A later title row therefore shows just code and category until the flag is
        ' set again.
        If Me.locImprimeValores = True Then
            supXLSImprimeCelula(locvlPrevisto, locXLS, 3, "D", locFonteValorXLS, , , , , , XL_FORMATO.xlDuasDecimaisComSeparadorMilhar)
            supXLSImprimeCelula(locvlArrecadado, locXLS, 4, "D", locFonteValorXLS, , , , , , XL_FORMATO.xlDuasDecimaisComSeparadorMilhar)
            'Colunas das Deduções da Receita  ********
            supXLSImprimeCelula(locVlRenuncia, locXLS, 5, "D", locFonteValorXLS, , , , , , XL_FORMATO.xlDuasDecimaisComSeparadorMilhar)
            supXLSImprimeCelula(locVlRestituicao, locXLS, 6, "D", locFonteValorXLS, , , , , , XL_FORMATO.xlDuasDecimaisComSeparadorMilhar)
            supXLSImprimeCelula(locVlDescConcedido, locXLS, 7, "D", locFonteValorXLS, , , , , , XL_FORMATO.xlDuasDecimaisComSeparadorMilhar)
            supXLSImprimeCelula(locVlFUNDEB, locXLS, 8, "D", locFonteValorXLS, , , , , , XL_FORMATO.xlDuasDecimaisComSeparadorMilhar)
            supXLSImprimeCelula(locVlCompensacao, locXLS, 9, "D", locFonteValorXLS, , , , , , XL_FORMATO.xlDuasDecimaisComSeparadorMilhar)
            supXLSImprimeCelula(locVlRetificacao, locXLS, 10, "D", locFonteValorXLS, , , , , , XL_FORMATO.xlDuasDecimaisComSeparadorMilhar)
            supXLSImprimeCelula(locVlOutrasDeducoes, locXLS, 11, "D", locFonteValorXLS, , , , , , XL_FORMATO.xlDuasDecimaisComSeparadorMilhar)
            ' Column 12 is the sum of the seven deductions, and column 13 is collected minus that
            ' sum. Example: collected 1000, renuncia 50, restituicao 30, others 0 gives 80 in
            ' column 12 and 920 in column 13.
            locvlCalculo = locVlRenuncia + locVlRestituicao + locVlDescConcedido + locVlFUNDEB + locVlCompensacao + locVlRetificacao + locVlOutrasDeducoes
            supXLSImprimeCelula(locvlCalculo, locXLS, 12, "D", locFonteValorXLS, , , , , , XL_FORMATO.xlDuasDecimaisComSeparadorMilhar)
            supXLSImprimeCelula(locvlArrecadado - locvlCalculo, locXLS, 13, "D", locFonteValorXLS, , , , , , XL_FORMATO.xlDuasDecimaisComSeparadorMilhar)
            locImprimeValores = False
        End If
        ' Borders start at column 2, so the code cell in column 1 is left unbordered.
        supXLSPoeBordas(locXLS, 2, locXLS, 13)
        supXLSPulaLinha(1, locXLS)

    End Sub

    Private Sub ImprimeSubtotalDeducoes()

        ' The "D" values right-align 20-wide fields at columns 51, 72, 92 and 112, under the
        ' amount columns of the detail lines.
        supMontaLinha(locLinha, "Subtotal ....................:", 30, "E", 15)
        If txtTipoOpcao.Text = "Balancete da Receita Diaria" Then
            ' In daily mode the four columns are forecast, day, month and year. In any other mode
            ' they are forecast, month, year and the year-minus-forecast difference (forecast 500,
            ' year 620 gives 120).
            supMontaLinha(locLinha, Format6(locSubTotalPrevistoDeducao, "#####,###,###,##0.00"), 20, "D", 51)
            supMontaLinha(locLinha, Format6(locSubTotalNoDiaDeducao, "#####,###,###,##0.00"), 20, "D", 72)
            supMontaLinha(locLinha, Format6(locSubTotalNoMesDeducao, "####,###,###,##0.00"), 20, "D", 92)
            supMontaLinha(locLinha, Format6(locSubTotalNoAnoDeducao, "####,###,###,##0.00"), 20, "D", 112)
        Else
            supMontaLinha(locLinha, Format6(locSubTotalPrevistoDeducao, "#####,###,###,##0.00"), 20, "D", 51)
            supMontaLinha(locLinha, Format6(locSubTotalNoMesDeducao, "#####,###,###,##0.00"), 20, "D", 72)
            supMontaLinha(locLinha, Format6(locSubTotalNoAnoDeducao, "####,###,###,##0.00"), 20, "D", 92)
            locDiferenca = locSubTotalNoAnoDeducao - locSubTotalPrevistoDeducao
            supMontaLinha(locLinha, Format6(locDiferenca, "####,###,###,##0.00"), 20, "D", 112)
        End If

        supImprimeLinha(locLinha)
        If glbSaltouPagina Then
            ' After a page break both the general header and the deduction header are reprinted,
            ' so the page continues under the right column titles.
            ImprimeCabecalho()
            ImprimeCabecalhoDedutora()
        End If

        If chkListarRestituicao.Value = 1 Then
            ' The restitution line fills only columns 72, 92 and 112 with month, year and net
            ' revenue, under the same columns of the line above.
            supMontaLinha(locLinha, Format6(locSubTotalRestNoMesDeducao, "#####,###,###,##0.00"), 20, "D", 72)
            supMontaLinha(locLinha, Format6(locSubTotalRestNoAnoDeducao, "####,###,###,##0.00"), 20, "D", 92)
            supMontaLinha(locLinha, Format6(locSubTotalReceitaLiquidaDeducao, "####,###,###,##0.00"), 20, "D", 112)
            supImprimeLinha(locLinha)
        End If

        ' The second header reprint is skipped only when deductions are in use, the STN deduction
        ' listing is checked and grouping is by resource source.
        If Not (glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita And chkListarDeducoesSTN.Value = 1 And PorFonteRecurso = True) Then
            If glbSaltouPagina Then
                ImprimeCabecalho()
                ImprimeCabecalhoDedutora()
            End If
        End If

        ' All seven deduction subtotals are zeroed, so the next group starts from nothing.
        locSubTotalPrevistoDeducao = 0
        locSubTotalNoMesDeducao = 0
        locSubTotalNoAnoDeducao = 0
        locSubTotalNoDiaDeducao = 0
        locSubTotalRestNoMesDeducao = 0
        locSubTotalRestNoAnoDeducao = 0
        locSubTotalReceitaLiquidaDeducao = 0
    End Sub

    Private Sub ListaSubTotaisAplicacaoXLS()

        ' When no source or application break is flagged, the last detail row is bordered and
        ' closed before the total row. Both flags are then cleared.
        If locQuebroufonte = 0 And locQuebrouAplicacao = 0 Then
            supXLSPoeBordas(locXLS, 2, locXLS, 13)
            supXLSPulaLinha(1, locXLS)
        End If
        locQuebroufonte = 0
        locQuebrouAplicacao = 0

        ' A value of 1 gives the label "Total Código Aplicação" starting in column 1. Any other
        ' value gives "Total Desd. Fonte Recursos" in column 2.
        If glbidUtilizaAplicacao = 1 Then
            supXLSImprimeCelula("Total " & If(glbidUtilizaAplicacao = 2, "Detalham. Fonte", "Código Aplicação"), locXLS, 1, "E", locFonteXLS, , , , , , , , , 3)
        Else
            supXLSImprimeCelula("Total Desd. Fonte Recursos", locXLS, 2, "E", locFonteXLS)
        End If
        supXLSImprimeCelula(locAplicPrevisto, locXLS, 3, "D", locFonteValorXLS, , , , , , XL_FORMATO.xlDuasDecimaisComSeparadorMilhar)
        supXLSImprimeCelula(locAplicArrecadado, locXLS, 4, "D", locFonteValorXLS, , , , , , XL_FORMATO.xlDuasDecimaisComSeparadorMilhar)
        'Colunas das Deduções da Receita  ********
        supXLSImprimeCelula(locAplicRenuncia, locXLS, 5, "D", locFonteValorXLS, , , , , , XL_FORMATO.xlDuasDecimaisComSeparadorMilhar)
        supXLSImprimeCelula(locAplicRestituicao, locXLS, 6, "D", locFonteValorXLS, , , , , , XL_FORMATO.xlDuasDecimaisComSeparadorMilhar)
        supXLSImprimeCelula(locAplicDescConcedido, locXLS, 7, "D", locFonteValorXLS, , , , , , XL_FORMATO.xlDuasDecimaisComSeparadorMilhar)
        supXLSImprimeCelula(locAplicFUNDEB, locXLS, 8, "D", locFonteValorXLS, , , , , , XL_FORMATO.xlDuasDecimaisComSeparadorMilhar)
        supXLSImprimeCelula(locAplicCompensacao, locXLS, 9, "D", locFonteValorXLS, , , , , , XL_FORMATO.xlDuasDecimaisComSeparadorMilhar)
        supXLSImprimeCelula(locAplicRetificacao, locXLS, 10, "D", locFonteValorXLS, , , , , , XL_FORMATO.xlDuasDecimaisComSeparadorMilhar)
        supXLSImprimeCelula(locAplicOutrasDeducoes, locXLS, 11, "D", locFonteValorXLS, , , , , , XL_FORMATO.xlDuasDecimaisComSeparadorMilhar)
        ' The net is computed the same way as on the title rows: column 13 = collected minus the
        ' sum of columns 5 to 11.
        locvlCalculo = locAplicRenuncia + locAplicRestituicao + locAplicDescConcedido + locAplicFUNDEB + locAplicCompensacao + locAplicRetificacao + locAplicOutrasDeducoes
        supXLSImprimeCelula(locvlCalculo, locXLS, 12, "D", locFonteValorXLS, , , , , , XL_FORMATO.xlDuasDecimaisComSeparadorMilhar)
        supXLSImprimeCelula(locAplicArrecadado - locvlCalculo, locXLS, 13, "D", locFonteValorXLS, , , , , , XL_FORMATO.xlDuasDecimaisComSeparadorMilhar)
        supXLSPoeBordas(locXLS, 2, locXLS, 13)
        supXLSPulaLinha(1, locXLS)
        ' These are the spreadsheet accumulators. They are separate from the subTotalAplic fields
        ' used by the text subtotal, so zeroing one set leaves the other untouched.
        locAplicRenuncia = 0
        locAplicRestituicao = 0
        locAplicDescConcedido = 0
        locAplicFUNDEB = 0
        locAplicArrecadado = 0
        locAplicCompensacao = 0
        locAplicRetificacao = 0
        locAplicOutrasDeducoes = 0
        locAplicPrevisto = 0
    End Sub

    Private Sub ListaSubTotaisAplicacao()
        ' Starts from a blank 132-character line, so no text from an earlier line carries into the
        ' subtotal.
        locLinha = String6(132, " ")

        ' Without a pending break, a blank separator line is printed first. A page break caused by
        ' that line brings a new header.
        If locQuebroufonte = 0 And locQuebrouAplicacao = 0 Then
            supImprimeLinha(locLinha)
            If glbSaltouPagina Then
                ImprimeCabecalho()
            End If
        End If
        locQuebroufonte = 0
        locQuebrouAplicacao = 0

        If glbidUtilizaAplicacao = 1 Then
            supMontaLinha(locLinha, "Total " & If(glbidUtilizaAplicacao = 2, "Detalhamento da Fonte", "Código de Aplicação") & ".", 26, "E", 15)
        Else
            supMontaLinha(locLinha, "Total Desd. Fonte Recursos", 26, "E", 15)
        End If
        supMontaLinha(locLinha, Format6(subTotalAplicPrevisto, "#####,###,###,##0.00"), 20, "D", 51)

        If txtTipoOpcao.Text = "Balancete da Receita Diaria" Then
            supMontaLinha(locLinha, Format6(subTotalAplicArrecadadoDia, "#####,###,###,##0.00"), 20, "D", 72)
            supMontaLinha(locLinha, Format6(subTotalAplicArrecadadoMes, "####,###,###,##0.00"), 20, "D", 92)
            supMontaLinha(locLinha, Format6(subTotalAplicArrecadadoAno, "####,###,###,##0.00"), 20, "D", 112)
        Else
            supMontaLinha(locLinha, Format6(subTotalAplicArrecadadoMes, "#####,###,###,##0.00"), 20, "D", 72)
            supMontaLinha(locLinha, Format6(subTotalAplicArrecadadoAno, "####,###,###,##0.00"), 20, "D", 92)
            ' The last column holds year-collected minus forecast, matching the difference column
            ' of the deduction subtotal.
            Dim valor As Decimal = subTotalAplicArrecadadoAno - subTotalAplicPrevisto
            supMontaLinha(locLinha, Format6(valor, "####,###,###,##0.00"), 20, "D", 112)
        End If

        'Formatação
        If chkListarRestituicao.Value = 1 And glbLinhasRestantes < 2 Then
            Dim pepe As String = Chr6(12)
            supImprimeLinha(pepe)
            ImprimeCabecalho()
        End If

        supImprimeLinha(locLinha)
        If glbSaltouPagina Then
            ImprimeCabecalho()
        End If

        If chkListarRestituicao.Value = 1 Then
            ' Restitution for month and year, plus net revenue, go under columns 72, 92 and 112 on
            ' the line below the subtotal.
            supMontaLinha(locLinha, Format6(subTotalAplicRestituidoMes, "#####,###,###,##0.00"), 20, "D", 72)
            supMontaLinha(locLinha, Format6(subTotalAplicRestituidoAno, "####,###,###,##0.00"), 20, "D", 92)
            supMontaLinha(locLinha, Format6(subTotalAplicRecLiquida, "####,###,###,##0.00"), 20, "D", 112)
            supImprimeLinha(locLinha)
            If glbSaltouPagina Then
                ImprimeCabecalho()
            End If
        End If
        ' All seven text subtotals are zeroed after printing, ready for the next application
        ' group.
        subTotalAplicArrecadadoDia = 0
        subTotalAplicArrecadadoMes = 0
        subTotalAplicArrecadadoAno = 0
        subTotalAplicPrevisto = 0
        subTotalAplicRestituidoMes = 0
        subTotalAplicRestituidoAno = 0
        subTotalAplicRecLiquida = 0

    End Sub

End Class
