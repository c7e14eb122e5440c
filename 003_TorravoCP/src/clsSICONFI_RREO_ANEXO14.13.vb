' Writes the education-spending limit rows of a spreadsheet report through the SULibrary XLS
' helpers. Every routine writes at the shared row cursor locLinXLS and moves it down with
' subXLSPulaLinha, so rows appear in the order the routines are called. Each row uses the same
' seven-column grid: a label merged over columns 1 to 3, an amount in column 4, the minimum
' percentage in column 5, and the applied percentage merged over columns 6 and 7. The education
' minimum comes from pcGastosEducacao in ParametrosMovimento, and glbExercicio picks the wording
' and layout for a given year.
Imports SULibrary

Partial Public Class clsSICONFI_RREO_ANEXO14

    ''' <summary>
    ''' Writes four limit rows in the grid, each carrying its own code string ("400" to "430") as
    ''' the last cell argument. Amounts and percentages come from the ObterValorAplicado* and
    ''' ObterPercentualAplicado* pairs, and the function always returns True once all four rows are
    ''' written.
    ''' </summary>
    Private Function funImprimeManutencaoEnsino2021() As Object
        Dim iPcGastosEducacao As Integer

        ' The minimum is read from the parameters table, not fixed, so both the first label and
        ' column 5 follow the stored value; a stored 25 prints "Mínimo Anual de 25% ..." and
        ' "25%".
        iPcGastosEducacao = supValorSQL("SELECT pcGastosEducacao FROM ParametrosMovimento", 512, glbDatabaseMvtoODBC, "pcGastosEducacao", "")

        Call subXLSImprimeCelula("Mínimo Anual de " & CStr(iPcGastosEducacao) & "% das Receitas de Impostos na Manutenção e Desenvolvimento do Ensino", locLinXLS, 1, "E", glfFonteDiferente, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.xlGeral, "", False, 0, "400")
        Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3, 0, False)
        ' The amount goes out as returned, with no division by locMilhares, and is formatted with
        ' the report mask locMascara.
        Call subXLSImprimeCelula(ObterValorAplicado25, locLinXLS, 4, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.xlNumero, locMascara, False, 0, "")
        Call subXLSImprimeCelula(CStr(iPcGastosEducacao) & "%", locLinXLS, 5, "D", glfFonteDiferente, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.xlGeral, "", False, 0, "")
        Call subXLSImprimeCelula(ObterPercentualAplicado25, locLinXLS, 6, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.xlNumero, locMascara, False, 0, "")
        Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7, 0, False)

        ' Borders are drawn before the row skip, while locLinXLS still points at the row just
        ' filled.
        Call supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, XL_BORDAEXTERNA.xlSemBorda, 0, 0, XL_BORDAINTERNA.xlContino, -4138, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)
        Call subXLSPulaLinha(1, locLinXLS)

        ' From here on, the minimum in column 5 is literal text ("70%", "50%", "15%") rather than
        ' a parameter value.
        Call subXLSImprimeCelula("Mínimo Anual de 70% do FUNDEB na Remuneração dos Profissionais da Educação Básica", locLinXLS, 1, "E", glfFonteDiferente, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.xlGeral, "", False, 0, "410")
        Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3, 0, False)
        Call subXLSImprimeCelula(ObterValorAplicado70, locLinXLS, 4, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.xlNumero, locMascara, False, 0, "")
        Call subXLSImprimeCelula("70%", locLinXLS, 5, "D", glfFonteDiferente, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.xlGeral, "", False, 0, "")
        Call subXLSImprimeCelula(ObterPercentualAplicado70, locLinXLS, 6, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.xlNumero, locMascara, False, 0, "")
        Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7, 0, False)

        Call supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, XL_BORDAEXTERNA.xlSemBorda, 0, 0, XL_BORDAINTERNA.xlContino, -4138, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)
        Call subXLSPulaLinha(1, locLinXLS)

        Call subXLSImprimeCelula("Percentual de 50% da Complementação da União ao FUNDEB (VAAT) na Educação Infantil", locLinXLS, 1, "E", glfFonteDiferente, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.xlGeral, "", False, 0, "420")
        Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3, 0, False)
        Call subXLSImprimeCelula(ObterValorAplicado50, locLinXLS, 4, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.xlNumero, locMascara, False, 0, "")
        Call subXLSImprimeCelula("50%", locLinXLS, 5, "D", glfFonteDiferente, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.xlGeral, "", False, 0, "")
        Call subXLSImprimeCelula(ObterPercentualAplicado50, locLinXLS, 6, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.xlNumero, locMascara, False, 0, "")
        Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7, 0, False)

        Call supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, XL_BORDAEXTERNA.xlSemBorda, 0, 0, XL_BORDAINTERNA.xlContino, -4138, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)
        Call subXLSPulaLinha(1, locLinXLS)

        Call subXLSImprimeCelula("Mínimo de 15% da Complementação da União ao FUNDEB (VAAT) em Despesas de Capital", locLinXLS, 1, "E", glfFonteDiferente, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.xlGeral, "", False, 0, "430")
        Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3, 0, False)
        Call subXLSImprimeCelula(ObterValorAplicado15, locLinXLS, 4, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.xlNumero, locMascara, False, 0, "")
        Call subXLSImprimeCelula("15%", locLinXLS, 5, "D", glfFonteDiferente, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.xlGeral, "", False, 0, "")
        Call subXLSImprimeCelula(ObterPercentualAplicado15, locLinXLS, 6, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.xlNumero, locMascara, False, 0, "")
        Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7, 0, False)

        Call supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, XL_BORDAEXTERNA.xlSemBorda, 0, 0, XL_BORDAINTERNA.xlContino, -4138, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)
        Call subXLSPulaLinha(1, locLinXLS)

        funImprimeManutencaoEnsino2021 = True

    End Function

	''' <summary>
	''' Builds the three header rows that sit above the limit rows, all filled grey (Cinza25) except
	''' the pre-2015 title cell.
	''' </summary>
	Private Sub ImprimeCabecalhoManutencaoEnsino2007()

		' The blank grey cells in columns 1 to 4 keep the fill continuous beside the group title
		' "Limites Constitucionais Anuais", which spans columns 5 to 7.
		Call subXLSImprimeCelula("", locLinXLS, 1, "C", glfFonteDiferente, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Cinza25, "", XL_FORMATO.xlGeral, "", False, 0, "")
		Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3, 0, False)
		Call subXLSImprimeCelula("", locLinXLS, 4, "C", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Cinza25, "", XL_FORMATO.xlGeral, "", False, 0, "")
		Call subXLSImprimeCelula("Limites Constitucionais Anuais", locLinXLS, 5, "C", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Cinza25, "", XL_FORMATO.xlGeral, "", False, 0, "")
		Call subXLSAgrupaCelulas(locLinXLS, 5, locLinXLS, 7, 0, False)
		Call subXLSPulaLinha(1, locLinXLS)
		' After the skip, locLinXLS - 1 addresses the row just written. The bottom edge under
		' columns 5 to 7 separates the group title from the column titles below it.
		Call supXLSPoeBordas(locLinXLS - 1, 5, locLinXLS - 1, 7, XL_BORDAEXTERNA.xlInferior, -4138, 0, XL_BORDAINTERNA.xlSemBorda, 0, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)
		Call supXLSPoeBordas(locLinXLS - 1, 3, locLinXLS - 1, 7, XL_BORDAEXTERNA.xlSemBorda, 0, 0, XL_BORDAINTERNA.xlContino, -4138, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)

		' Years before 2015 get the older title, and that title is left without the grey fill.
		If glbExercicio < 2015 Then
			Call subXLSImprimeCelula("DESPESAS COM AÇÕES TÍPICAS DE MDE", locLinXLS, 1, "C", glfFonteDiferente, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.xlGeral, "", False, 0, "")
		Else
			Call subXLSImprimeCelula("DESPESAS COM MANUTENÇÃO E DESENVOLVIMENTO DO ENSINO", locLinXLS, 1, "C", glfFonteDiferente, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Cinza25, "", XL_FORMATO.xlGeral, "", False, 0, "")
		End If
		Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3, 0, False)
		' Each column title is split over two rows. Read down, they form "Valor Apurado Até o
		' Bimestre", "% Mínimo a Aplicar no Exercício" and "% Aplicado Até o Bimestre".
		Call subXLSImprimeCelula("Valor Apurado", locLinXLS, 4, "C", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Cinza25, "", XL_FORMATO.xlGeral, "", False, 0, "")
		Call subXLSImprimeCelula("% Mínimo a", locLinXLS, 5, "C", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Cinza25, "", XL_FORMATO.xlGeral, "", False, 0, "")
		Call subXLSImprimeCelula("% Aplicado Até o", locLinXLS, 6, "C", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Cinza25, "", XL_FORMATO.xlGeral, "", False, 0, "")
		Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7, 0, False)
		Call subXLSPulaLinha(1, locLinXLS)
		Call supXLSPoeBordas(locLinXLS - 1, 3, locLinXLS - 1, 6, XL_BORDAEXTERNA.xlSemBorda, 0, 0, XL_BORDAINTERNA.xlContino, -4138, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)

		Call subXLSImprimeCelula("", locLinXLS, 1, "C", glfFonteDiferente, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Cinza25, "", XL_FORMATO.xlGeral, "", False, 0, "")
		Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3, 0, False)
		Call subXLSImprimeCelula("Até o Bimestre", locLinXLS, 4, "C", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Cinza25, "", XL_FORMATO.xlGeral, "", False, 0, "")
		Call subXLSImprimeCelula("Aplicar no Exercício", locLinXLS, 5, "C", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Cinza25, "", XL_FORMATO.xlGeral, "", False, 0, "")
		Call subXLSImprimeCelula("Bimestre", locLinXLS, 6, "C", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Cinza25, "", XL_FORMATO.xlGeral, "", False, 0, "")
		Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7, 0, False)
		Call subXLSPulaLinha(1, locLinXLS)
		Call supXLSPoeBordas(locLinXLS - 1, 3, locLinXLS - 1, 6, XL_BORDAEXTERNA.xlSemBorda, 0, 0, XL_BORDAINTERNA.xlContino, -4138, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)
		' A bottom border across columns 1 to 7 closes the header under its last row.
		Call supXLSPoeBordas(locLinXLS - 1, 1, locLinXLS - 1, 7, XL_BORDAEXTERNA.xlInferior, -4138, 0, XL_BORDAINTERNA.xlSemBorda, 0, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)

	End Sub

	''' <summary>
	''' Writes the minimum-education row or rows, with a layout chosen by year and by the final
	''' month. Returns False only when the parameter recordset cannot be opened, and in that case
	''' nothing is written and locLinXLS is left unchanged.
	''' </summary>
	Private Function ImprimeMinimoAnual25() As Boolean

		Dim lValorLiquidada As Decimal
		Dim lValorReceitaTotal As Decimal
		Dim iPcGastosEducacao As Integer
		Dim lValorRestosAPagar25 As Decimal
		Dim lValorLimiteAplicar25 As Decimal

		' locVlCalculo is a shared field reused below as scratch. It holds an amount first and is
		' then overwritten with that amount's percentage.
		lValorLiquidada = 0
		lValorReceitaTotal = 0
		lValorRestosAPagar25 = 0
		lValorLimiteAplicar25 = 0
		locVlCalculo = 0

		lValorReceitaTotal = ObterValorReceitaTotal
		lValorLiquidada = ObterValorLiquidada25
		lValorRestosAPagar25 = ObterValorRestosAPagar25

		glbSQL = "SELECT pcGastosEducacao FROM ParametrosMovimento"
		' On failure the function returns before any label is printed, so the report keeps its row
		' position.
		If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.ts_Somente_Leitura, glbPlataforma) Then
			ImprimeMinimoAnual25 = False
			Exit Function
		End If

		' The recordset is closed right after the single read; the percentage survives only in
		' iPcGastosEducacao.
		iPcGastosEducacao = glbSnapShot("pcGastosEducacao").Value
		glbSnapShot.Close()

		' The label is printed before the year branches, so every layout shares it in column 1 of
		' the current row. Only years from 2015 on carry the "400" code string.
		If glbExercicio < 2015 Then
			Call subXLSImprimeCelula("MÍNIMO ANUAL DE 25% DAS RECEITAS RESULTANTES DE IMPOSTOS EM MDE", locLinXLS, 1, "E", glfFonteDiferente, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.xlGeral, "", False, 0, "")
		Else
			Call subXLSImprimeCelula("Mínimo Anual de 25% das Receitas de Impostos na Manutenção e Desenvolvimento do Ensino", locLinXLS, 1, "E", glfFonteDiferente, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.xlGeral, "", False, 0, "400")
		End If
		' Before 2017 the layout depends on the final month. Val turns glfDtMesFinal, e.g. "12",
		' into 12, and only December gets the two-line breakdown.
		If glbExercicio < 2017 Then
			If Val(glfDtMesFinal) = 12 Then

				' In the December layout the label row shows only the minimum percentage. The
				' amounts move to the indented sub-rows below, which start at column 2.
				Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3, 0, False)
				Call subXLSImprimeCelula(iPcGastosEducacao & "%", locLinXLS, 5, "D", glfFonteDiferente, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.xlGeral, "", False, 0, "")
				Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7, 0, False)

				Call supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, XL_BORDAEXTERNA.xlSemBorda, 0, 0, XL_BORDAINTERNA.xlContino, -4138, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)

				Call subXLSPulaLinha(1, locLinXLS)

				Call subXLSImprimeCelula("Liquidadas", locLinXLS, 2, "E", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.xlGeral, "", False, 0, "410")
				Call subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3, 0, False)
				' Column 4 shows the amount divided by locMilhares, while the percentage is taken
				' from the undivided amount. With 2,500,000 liquidated, revenue of 10,000,000 and
				' locMilhares of 1000, column 4 shows 2500 and column 6 shows 25.00.
				locVlCalculo = lValorLiquidada
				Call subXLSImprimeCelula(locVlCalculo / locMilhares, locLinXLS, 4, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.xlNumero, locMascara, False, 0, "")
				' When revenue is zero, column 6 is left blank; dividing a Decimal by zero would
				' raise DivideByZeroException.
				If lValorReceitaTotal <> 0 Then
					locVlCalculo = (locVlCalculo / lValorReceitaTotal) * 100
					Call subXLSImprimeCelula(locVlCalculo, locLinXLS, 6, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.xlNumero, "##0.00", False, 0, "")
				End If
				Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7, 0, False)

				Call supXLSPoeBordas(locLinXLS, 2, locLinXLS, 7, XL_BORDAEXTERNA.xlSemBorda, 0, 0, XL_BORDAINTERNA.xlContino, -4138, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)

				Call subXLSPulaLinha(1, locLinXLS)

				Call subXLSImprimeCelula("Inscritos em Restos a Pagar Não Processados", locLinXLS, 2, "E", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.xlGeral, "", False, 0, "420")
				Call subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3, 0, False)
				' The sum is the figure for this sub-row and also the base for its percentage of
				' total revenue.
				locVlCalculo = lValorRestosAPagar25 + lValorLimiteAplicar25
				Call subXLSImprimeCelula(locVlCalculo / locMilhares, locLinXLS, 4, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.xlNumero, locMascara, False, 0, "")
				If lValorReceitaTotal <> 0 Then
					locVlCalculo = (locVlCalculo / lValorReceitaTotal) * 100
					Call subXLSImprimeCelula(locVlCalculo, locLinXLS, 6, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.xlNumero, "##0.00", False, 0, "")
				End If
				Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7, 0, False)

				Call supXLSPoeBordas(locLinXLS, 2, locLinXLS, 7, XL_BORDAEXTERNA.xlSemBorda, 0, 0, XL_BORDAINTERNA.xlContino, -4138, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)

				Call subXLSPulaLinha(1, locLinXLS)
			Else

				' For a final month other than December, the label row itself carries the
				' liquidated amount, the minimum and the percentage, and no sub-rows are added.
				Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3, 0, False)
				locVlCalculo = lValorLiquidada
				Call subXLSImprimeCelula(locVlCalculo / locMilhares, locLinXLS, 4, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.xlNumero, locMascara, False, 0, "")
				Call subXLSImprimeCelula(iPcGastosEducacao & "%", locLinXLS, 5, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.xlGeral, "", False, 0, "")
				If lValorReceitaTotal <> 0 Then
					locVlCalculo = (locVlCalculo / lValorReceitaTotal) * 100
					Call subXLSImprimeCelula(locVlCalculo, locLinXLS, 6, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.xlNumero, "##0.00", False, 0, "")
				End If
				Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7, 0, False)

				Call supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, XL_BORDAEXTERNA.xlSemBorda, 0, 0, XL_BORDAINTERNA.xlContino, -4138, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)

				Call subXLSPulaLinha(1, locLinXLS)
			End If
		Else
			' From 2017 on, both figures come from ObterValorTotalDespesaLimite and
			' ObterValorPercentualAplicacao, converted to Double. Both are printed with locMascara
			' and without dividing by locMilhares, unlike the earlier layouts.
			Dim adDespesaLimite As Double
			Dim adPercentualAplicadoDefinido As Double

			adDespesaLimite = CType(ObterValorTotalDespesaLimite, Double)
			adPercentualAplicadoDefinido = CType(ObterValorPercentualAplicacao, Double)

			Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3, 0, False)
			Call subXLSImprimeCelula(adDespesaLimite, locLinXLS, 4, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.xlNumero, locMascara, False, 0, "")
			Call subXLSImprimeCelula(CStr(iPcGastosEducacao) & "%", locLinXLS, 5, "D", glfFonteDiferente, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.xlGeral, "", False, 0, "")
			Call subXLSImprimeCelula(adPercentualAplicadoDefinido, locLinXLS, 6, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.xlNumero, locMascara, False, 0, "")
			Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7, 0, False)

			Call supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, XL_BORDAEXTERNA.xlSemBorda, 0, 0, XL_BORDAINTERNA.xlContino, -4138, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)
			Call subXLSPulaLinha(1, locLinXLS)
		End If

		' Reached on every path once the recordset opened, whichever layout was written.
		ImprimeMinimoAnual25 = True

	End Function

	''' <summary>
	''' Writes only the label row for this limit: columns 1 to 3 and 6 to 7 are merged and bordered,
	''' while the amount and percentage cells stay empty.
	''' </summary>
	Private Sub ImprimeFundeb60FundamentalMedio()

		' Years before 2015 get the older wording with no code string; later years get the longer
		' wording with code "430".
		If glbExercicio < 2015 Then
			Call subXLSImprimeCelula("MÍNIMO ANUAL DE 60% DO FUNDEB NA REMUNERAÇÃO DO MAGISTÉRIO", locLinXLS, 1, "E", glfFonteDiferente, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.xlGeral, "", False, 0, "")
		Else
			Call subXLSImprimeCelula("Mínimo Anual de 60% do FUNDEB na Remuneração do Magistério com Ensino Fundamental e Médio", locLinXLS, 1, "E", glfFonteDiferente, XL_ESTILO.xlNormal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.xlGeral, "", False, 0, "430")
		End If

		Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3, 0, False)
		Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7, 0, False)

		Call supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, XL_BORDAEXTERNA.xlSemBorda, 0, 0, XL_BORDAINTERNA.xlContino, -4138, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)
		Call subXLSPulaLinha(1, locLinXLS)

	End Sub

End Class
