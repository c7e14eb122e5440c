' Writes the amortization-of-debt block of a budget-execution spreadsheet, one row at a time, from
' shared module-level accumulators and recordsets. Rows go from general to detailed: a refinancing
' header row, then the internal debt row, the internal mobiliária and other-debt rows, then the
' same three rows for external debt. After those come a subtotal row, a surplus placeholder row
' and the label for the following total. Every row fills the locVl* accumulators, writes label and
' value cells at locLinhaXLS, draws borders and advances the row. The order of the zeroing,
' calculation and cursor-rewind calls matters, because every row reuses the same accumulators.
Option Strict Off
Option Explicit On
Imports SULibrary
Partial Public Module modAnexo12

	''' <summary>
	''' Builds its result only through side effects on module state: spreadsheet cells, locLinhaXLS,
	''' locColuna, the locVl* accumulators, glbInd, the recordset cursors and, in screen or
	''' container generation, the surplus position and balance fields. The column layout depends on
	''' glfPercentual. When it is True, columns 4 to 13 hold the initial budget, updated budget,
	''' committed (bimester and year), liquidated (bimester and year), percentage, paid (bimester
	''' and year) and balance. When it is False, columns 4 to 9 hold the initial and updated budget,
	''' the bimester committed, liquidated and paid amounts, and the balance.
	''' </summary>
	Private Sub ImprimeAmortizacaoDividaXLS()

		' Each of these labels has two forms. When glfRetornaNivelNoSQL is True it is a fixed
		' identifier; otherwise it is the Portuguese text printed in the sheet.
		Dim locDescricao As String = ""
		Dim locDescricaoMobiliaria As String = ""
		Dim locDescricaoExterna As String = ""
		Dim locDescricaoOD As String = ""
		Dim locDescricaoSuperavit As String = ""

		' Emptied on entry and filled only as the last step, so it carries the total-row label
		' only after every row of this block has been written.
		locTotalDespesas = ""

		' Each row starts with the accumulators reset, so values from the previous row or block do
		' not leak into this one.
		subZeraValores()
		' The internal and external calculations both run before any totalling, so the header row
		' shows the two combined.
		subCalculaAmortizacaoDividaInterna()
		subCalculaAmortizacaoDividaExterna()
		' Passes every accumulator, including locVlCredAdic, which no cell in this block prints
		' directly.
		subTotalizaValoresAno(locVlOrcadoIni, locVlCredAdic, locVlOrcadoAno, locVlEmpenhadoBim, locVlEmpenhadoAno, locVlLiquidadoBim, locVlLiquidadoAno, locVlDespesaPagaBim, locVlDespesaPagaAno)

		' locColuna is 1 here, so the If(locColuna = 1, ...) argument resolves to
		' XL_ESTILO.Cabecalho for this label and for every value cell in the row. The text
		' returned by funCalculaIndice is appended to the label.
		subXLSImprimeCelula("Amortização da Dívida / Refinanciamento " + funCalculaIndice(False, 0), locLinhaXLS, locColuna, "E", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", XL_FORMATO.Nenhum, "", False, 0)
		' Merges columns 1 to 3 of the current row, so the header label spans the whole
		' description area before the numeric columns that start at 4.
		subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)

		' Every monetary cell divides by locValor, so locValor must not be zero. For example, with
		' locValor = 1000, an initial budget of 250000 prints as 250. The initial budget goes to
		' column 4 in both layouts, which is why this cell sits outside the glfPercentual branch.
		subXLSImprimeCelula(locVlOrcadoIni / locValor, locLinhaXLS, 4, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

		' The percentual layout adds the year-to-date columns and the percentage column, so the
		' last column moves from 9 to 13.
		If glfPercentual = True Then
			subXLSImprimeCelula(locVlOrcadoAno / locValor, locLinhaXLS, 5, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlEmpenhadoBim / locValor, locLinhaXLS, 6, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlEmpenhadoAno / locValor, locLinhaXLS, 7, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlLiquidadoBim / locValor, locLinhaXLS, 8, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlLiquidadoAno / locValor, locLinhaXLS, 9, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			' The percentage is reset first and computed only when the updated budget is non-zero,
			' so an empty budget prints 0 instead of dividing by zero. Example: committed 50000
			' against updated budget 200000 gives 50000 / 200000 * 100 = 25.
			locPercen = 0
			If locVlOrcadoAno <> 0 Then locPercen = locVlEmpenhadoAno / locVlOrcadoAno * 100
			subXLSImprimeCelula(locPercen, locLinhaXLS, 10, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlDespesaPagaBim / locValor, locLinhaXLS, 11, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlDespesaPagaAno / locValor, locLinhaXLS, 12, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			' The balance is the updated budget minus the year-to-date committed amount, for
			' example 200000 - 50000 = 150000, printed divided by locValor.
			locVlCalculo = locVlOrcadoAno - locVlEmpenhadoAno
			subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 13, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

			' Draws vertical separators between columns 3 and 13 first. The second call then adds
			' outer side borders across the full width 1 to 13, without top or bottom lines, so
			' consecutive rows look like one continuous table.
			subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 13, XL_BORDAEXTERNA.Nenhuma, 0, 0, XL_BORDAINTERNA.Vertical, 2, 0, enuIndiceCores.Transparente, enuIndiceCores.Transparente)
			subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 13, XL_BORDAEXTERNA.Laterais, 2, 0, XL_BORDAINTERNA.Nenhuma, 0, 0, enuIndiceCores.Transparente, enuIndiceCores.Transparente)
			' The next row writes again at locLinhaXLS, so this call is what moves output down one
			' line. Every row in the method ends with it.
			subXLSPulaLinha(1, locLinhaXLS)
		Else
			' In the reduced layout the year-to-date committed, liquidated and paid columns and
			' the percentage are left out, and only the bimester figures are shown.
			subXLSImprimeCelula(locVlOrcadoAno / locValor, locLinhaXLS, 5, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlEmpenhadoBim / locValor, locLinhaXLS, 6, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlLiquidadoBim / locValor, locLinhaXLS, 7, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlDespesaPagaBim / locValor, locLinhaXLS, 8, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			' The balance still uses the year-to-date committed amount, even though that amount
			' has no column of its own in this layout.
			locVlCalculo = locVlOrcadoAno - locVlEmpenhadoAno
			subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 9, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

			subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, XL_BORDAEXTERNA.Nenhuma, 0, 0, XL_BORDAINTERNA.Vertical, 2, 0, enuIndiceCores.Transparente, enuIndiceCores.Transparente)
			subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, XL_BORDAEXTERNA.Laterais, 2, 0, XL_BORDAINTERNA.Nenhuma, 0, 0, enuIndiceCores.Transparente, enuIndiceCores.Transparente)
			subXLSPulaLinha(1, locLinhaXLS)
		End If

		' The accumulators are cleared again and only the internal calculation runs, so this row
		' holds internal debt alone and excludes the external share that the header row combined.
		subZeraValores()
		subCalculaAmortizacaoDividaInterna()

		' Column 2 indents this row one level under the header. Because locColuna is not 1, all
		' its cells use XL_ESTILO.Normal.
		locColuna = 2

		subXLSImprimeCelula("Amortização da Dívida Interna", locLinhaXLS, locColuna, "E", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", XL_FORMATO.Nenhum, "", False, 0)
		' Merges columns 2 to 3 only, leaving column 1 blank so the indent is visible.
		subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3, 0, False)

		subXLSImprimeCelula(locVlOrcadoIni / locValor, locLinhaXLS, 4, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

		If glfPercentual = True Then
			subXLSImprimeCelula(locVlOrcadoAno / locValor, locLinhaXLS, 5, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlEmpenhadoBim / locValor, locLinhaXLS, 6, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlEmpenhadoAno / locValor, locLinhaXLS, 7, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlLiquidadoBim / locValor, locLinhaXLS, 8, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlLiquidadoAno / locValor, locLinhaXLS, 9, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			locPercen = 0
			If locVlOrcadoAno <> 0 Then locPercen = locVlEmpenhadoAno / locVlOrcadoAno * 100
			subXLSImprimeCelula(locPercen, locLinhaXLS, 10, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlDespesaPagaBim / locValor, locLinhaXLS, 11, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlDespesaPagaAno / locValor, locLinhaXLS, 12, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			locVlCalculo = locVlOrcadoAno - locVlEmpenhadoAno
			subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 13, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

			subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 13, XL_BORDAEXTERNA.Nenhuma, 0, 0, XL_BORDAINTERNA.Vertical, 2, 0, enuIndiceCores.Transparente, enuIndiceCores.Transparente)
			subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 13, XL_BORDAEXTERNA.Laterais, 2, 0, XL_BORDAINTERNA.Nenhuma, 0, 0, enuIndiceCores.Transparente, enuIndiceCores.Transparente)
			subXLSPulaLinha(1, locLinhaXLS)
		Else
			subXLSImprimeCelula(locVlOrcadoAno / locValor, locLinhaXLS, 5, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlEmpenhadoBim / locValor, locLinhaXLS, 6, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlLiquidadoBim / locValor, locLinhaXLS, 7, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlDespesaPagaBim / locValor, locLinhaXLS, 8, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			locVlCalculo = locVlOrcadoAno - locVlEmpenhadoAno
			subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 9, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

			subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, XL_BORDAEXTERNA.Nenhuma, 0, 0, XL_BORDAINTERNA.Vertical, 2, 0, enuIndiceCores.Transparente, enuIndiceCores.Transparente)
			subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, XL_BORDAEXTERNA.Laterais, 2, 0, XL_BORDAINTERNA.Nenhuma, 0, 0, enuIndiceCores.Transparente, enuIndiceCores.Transparente)
			subXLSPulaLinha(1, locLinhaXLS)
		End If

		' The recordset is rewound before scanning it. The MoveFirst call is guarded by
		' RecordCount, so an empty recordset is left as it is and the loop below ends at once on
		' EOF.
		If snpDespesa46.RecordCount > 0 Then snpDespesa46.MoveFirst()

		' The accumulators are zeroed by hand instead of through subZeraValores. These rows are
		' summed directly from snpDespesa46 by the loop below, not by a calculation routine.
		locVlOrcadoIni = 0
		locVlCredAdic = 0
		locVlOrcadoAno = 0
		locVlEmpenhadoBim = 0
		locVlEmpenhadoAno = 0
		locVlLiquidadoBim = 0
		locVlLiquidadoAno = 0
		locVlDespesaPagaBim = 0
		locVlDespesaPagaAno = 0
		locVlCalculo = 0
		locPercen = 0
		' Column 3 indents the detail rows one level below the internal and external rows.
		locColuna = 3

		' glbInd is cleared here for consistency with the next pass, where it guards a one-time
		' adjustment. In this loop it is not read.
		glbInd = 0
		' Scans every expense row and sums only the rows that match the filter. Rows that do not
		' match still advance through MoveNext at the bottom, so the loop always reaches EOF.
		Do While Not snpDespesa46.EOF
			' Selects fourth-level code 76 under function 28 with subfunction 841 or 843. The same
			' function and subfunction pair marks this row as internal. The parentheses keep the
			' Or between the subfunctions from escaping the And on the other conditions.
			If (snpDespesa46("Nivel4").Value = 76 And snpDespesa46("cdFuncao").Value = 28) And (snpDespesa46("cdSubFuncao").Value = 841 Or snpDespesa46("cdSubFuncao").Value = 843) Then
				' Each field is added with IsNull mapped to 0, so a row with a missing amount
				' still contributes its other fields and does not break the sum.
				locVlOrcadoIni = locVlOrcadoIni + If(IsNull(snpDespesa46("vlOrcadoInicial").Value), 0, snpDespesa46("vlOrcadoInicial").Value)
				locVlCredAdic = locVlCredAdic + If(IsNull(snpDespesa46("vlCredAdic").Value), 0, snpDespesa46("vlCredAdic").Value)
				locVlOrcadoAno = locVlOrcadoAno + If(IsNull(snpDespesa46("VlOrcadoAno").Value), 0, snpDespesa46("VlOrcadoAno").Value)
				locVlEmpenhadoBim = locVlEmpenhadoBim + If(IsNull(snpDespesa46("vlEmpenhadoBim").Value), 0, snpDespesa46("vlEmpenhadoBim").Value)
				locVlEmpenhadoAno = locVlEmpenhadoAno + If(IsNull(snpDespesa46("vlEmpenhadoAno").Value), 0, snpDespesa46("vlEmpenhadoAno").Value)
				locVlLiquidadoBim = locVlLiquidadoBim + If(IsNull(snpDespesa46("vlLiquidadoBim").Value), 0, snpDespesa46("vlLiquidadoBim").Value)
				locVlLiquidadoAno = locVlLiquidadoAno + If(IsNull(snpDespesa46("vlLiquidadoAno").Value), 0, snpDespesa46("vlLiquidadoAno").Value)
				locVlDespesaPagaBim = locVlDespesaPagaBim + If(IsNull(snpDespesa46("vlDespesaPagaBim").Value), 0, snpDespesa46("vlDespesaPagaBim").Value)
				locVlDespesaPagaAno = locVlDespesaPagaAno + If(IsNull(snpDespesa46("vlDespesaPagaAno").Value), 0, snpDespesa46("vlDespesaPagaAno").Value)

				' snpDespesa46Correcao is read as a parallel cursor, not searched. Only its
				' current row is compared, and it advances only on a match. Correction rows must
				' therefore appear in the same Nivel4 order as the matching expense rows, or they
				' are skipped.
				If Not snpDespesa46Correcao.EOF Then
					' A correction applies only when its Nivel4 equals the current expense row's
					' level. Otherwise it is kept for a later expense row.
					If snpDespesa46Correcao("Nivel4").Value = snpDespesa46("Nivel4").Value Then

						' The correction lowers the initial budget and the additional amount
						' raises the added credit. Example: initial 100000 with vlCorrecao 5000
						' and vlAdicional 2000 leaves 95000 initial and adds 2000 to added
						' credits.
						locVlOrcadoIni = locVlOrcadoIni - If(IsNull(snpDespesa46Correcao("vlCorrecao").Value), 0, snpDespesa46Correcao("vlCorrecao").Value)
						locVlCredAdic = locVlCredAdic + If(IsNull(snpDespesa46Correcao("vlAdicional").Value), 0, snpDespesa46Correcao("vlAdicional").Value)

						' Each correction row is used once. Advancing here means a second expense
						' row at the same level is compared against the next correction row.
						snpDespesa46Correcao.MoveNext()
					End If
				End If

			End If

			' Unconditional advance, so every record is visited exactly once per scan.
			snpDespesa46.MoveNext()

		Loop

		' Chooses between the identifier and the printed text for the internal mobiliária row.
		If glfRetornaNivelNoSQL = True Then
			locDescricao = "AmortizaDividaInterMobiliaria"
		Else
			locDescricao = "Dívida Mobiliária"
		End If

		' locColuna is 3, so the label starts in the detail column and uses the normal style.
		subXLSImprimeCelula(locDescricao, locLinhaXLS, locColuna, "E", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", XL_FORMATO.Nenhum, "", False, 0)

		subXLSImprimeCelula(locVlOrcadoIni / locValor, locLinhaXLS, 4, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

		If glfPercentual = True Then
			subXLSImprimeCelula(locVlOrcadoAno / locValor, locLinhaXLS, 5, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlEmpenhadoBim / locValor, locLinhaXLS, 6, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlEmpenhadoAno / locValor, locLinhaXLS, 7, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlLiquidadoBim / locValor, locLinhaXLS, 8, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlLiquidadoAno / locValor, locLinhaXLS, 9, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			locPercen = 0
			If locVlOrcadoAno <> 0 Then locPercen = locVlEmpenhadoAno / locVlOrcadoAno * 100
			' In these detail rows the percentage cell uses XL_FORMATO.Porcentagem instead of the
			' monetary mask, with the same guard against a zero updated budget.
			subXLSImprimeCelula(locPercen, locLinhaXLS, 10, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", XL_FORMATO.Porcentagem, "", False, 0)
			subXLSImprimeCelula(locVlDespesaPagaBim / locValor, locLinhaXLS, 11, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlDespesaPagaAno / locValor, locLinhaXLS, 12, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			locVlCalculo = locVlOrcadoAno - locVlEmpenhadoAno
			subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 13, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 13, XL_BORDAEXTERNA.Nenhuma, 0, 0, XL_BORDAINTERNA.Vertical, 2, 0, enuIndiceCores.Transparente, enuIndiceCores.Transparente)
			subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 13, XL_BORDAEXTERNA.Laterais, 2, 0, XL_BORDAINTERNA.Nenhuma, 0, 0, enuIndiceCores.Transparente, enuIndiceCores.Transparente)
			subXLSPulaLinha(1, locLinhaXLS)
		Else
			subXLSImprimeCelula(locVlOrcadoAno / locValor, locLinhaXLS, 5, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlEmpenhadoBim / locValor, locLinhaXLS, 6, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlLiquidadoBim / locValor, locLinhaXLS, 7, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlDespesaPagaBim / locValor, locLinhaXLS, 8, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			locVlCalculo = locVlOrcadoAno - locVlEmpenhadoAno
			subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 9, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, XL_BORDAEXTERNA.Nenhuma, 0, 0, XL_BORDAINTERNA.Vertical, 2, 0, enuIndiceCores.Transparente, enuIndiceCores.Transparente)
			subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, XL_BORDAEXTERNA.Laterais, 2, 0, XL_BORDAINTERNA.Nenhuma, 0, 0, enuIndiceCores.Transparente, enuIndiceCores.Transparente)
			subXLSPulaLinha(1, locLinhaXLS)
		End If

		' Rewinds for the second internal scan. snpDespesa46Correcao is not rewound, so this pass
		' continues from where the level-76 pass left that cursor.
		If snpDespesa46.RecordCount > 0 Then snpDespesa46.MoveFirst()

		locVlOrcadoIni = 0
		locVlCredAdic = 0
		locVlOrcadoAno = 0
		locVlEmpenhadoBim = 0
		locVlEmpenhadoAno = 0
		locVlLiquidadoBim = 0
		locVlLiquidadoAno = 0
		locVlDespesaPagaAno = 0
		locVlDespesaPagaBim = 0
		locVlCalculo = 0
		locPercen = 0
		locColuna = 3

		' Reset so that the 76e77 subtraction below runs at most once in this scan, however many
		' level-77 rows match.
		glbInd = 0
		Do While Not snpDespesa46.EOF
			' Same function and subfunction filter as the mobiliária row, but for fourth-level
			' code 77, which this block labels as other debts.
			If (snpDespesa46("Nivel4").Value = 77 And snpDespesa46("cdFuncao").Value = 28) And (snpDespesa46("cdSubFuncao").Value = 841 Or snpDespesa46("cdSubFuncao").Value = 843) Then
				locVlOrcadoIni = locVlOrcadoIni + If(IsNull(snpDespesa46("vlOrcadoInicial").Value), 0, snpDespesa46("vlOrcadoInicial").Value)
				locVlCredAdic = locVlCredAdic + If(IsNull(snpDespesa46("vlCredAdic").Value), 0, snpDespesa46("vlCredAdic").Value)
				locVlOrcadoAno = locVlOrcadoAno + If(IsNull(snpDespesa46("VlOrcadoAno").Value), 0, snpDespesa46("VlOrcadoAno").Value)
				locVlEmpenhadoBim = locVlEmpenhadoBim + If(IsNull(snpDespesa46("vlEmpenhadoBim").Value), 0, snpDespesa46("vlEmpenhadoBim").Value)
				locVlEmpenhadoAno = locVlEmpenhadoAno + If(IsNull(snpDespesa46("vlEmpenhadoAno").Value), 0, snpDespesa46("vlEmpenhadoAno").Value)
				locVlLiquidadoBim = locVlLiquidadoBim + If(IsNull(snpDespesa46("vlLiquidadoBim").Value), 0, snpDespesa46("vlLiquidadoBim").Value)
				locVlLiquidadoAno = locVlLiquidadoAno + If(IsNull(snpDespesa46("vlLiquidadoAno").Value), 0, snpDespesa46("vlLiquidadoAno").Value)
				locVlDespesaPagaBim = locVlDespesaPagaBim + If(IsNull(snpDespesa46("vlDespesaPagaBim").Value), 0, snpDespesa46("vlDespesaPagaBim").Value)
				locVlDespesaPagaAno = locVlDespesaPagaAno + If(IsNull(snpDespesa46("vlDespesaPagaAno").Value), 0, snpDespesa46("vlDespesaPagaAno").Value)

				' The same parallel-cursor correction as in the level-76 pass, now matching
				' corrections whose Nivel4 is 77.
				If Not snpDespesa46Correcao.EOF Then
					If snpDespesa46Correcao("Nivel4").Value = snpDespesa46("Nivel4").Value Then

						locVlOrcadoIni = locVlOrcadoIni - If(IsNull(snpDespesa46Correcao("vlCorrecao").Value), 0, snpDespesa46Correcao("vlCorrecao").Value)
						locVlCredAdic = locVlCredAdic + If(IsNull(snpDespesa46Correcao("vlAdicional").Value), 0, snpDespesa46Correcao("vlAdicional").Value)

						snpDespesa46Correcao.MoveNext()
					End If
				End If
				' The adjustment runs only when snpDespesa76e77 has rows and
				' locDespesaQuartoNivelZero is False. Because it sits inside the row filter, it
				' also needs at least one matching level-77 row.
				If snpDespesa76e77.RecordCount > 0 And locDespesaQuartoNivelZero = False Then
					' Always true for rows that passed the filter above, since that filter already
					' requires Nivel4 = 77.
					If snpDespesa46("Nivel4").Value = 77 Then
						' The first matching row sets glbInd to 1, so later rows skip the inner
						' scan and the subtraction is never applied twice.
						If glbInd = 0 Then
							glbInd = 1
							' The inner recordset is rewound and walked to EOF. This does not
							' disturb snpDespesa46, whose position is only advanced by the outer
							' loop.
							snpDespesa76e77.MoveFirst()
							Do While Not snpDespesa76e77.EOF
								' Only rows whose cdDespesa equals locdespesaprincipal77 are
								' deducted. Any number of such rows is allowed, and each is
								' subtracted.
								If locdespesaprincipal77 = snpDespesa76e77("cdDespesa").Value Then
									' Deducts executed amounts only: committed, liquidated and
									' paid, for both bimester and year. The initial and updated
									' budgets are left as they are. Example: committed 80000 with
									' a matching row of 30000 leaves 50000.
									locVlEmpenhadoBim = locVlEmpenhadoBim - If(IsNull(snpDespesa76e77("vlEmpenhadoBim").Value), 0, snpDespesa76e77("vlEmpenhadoBim").Value)
									locVlEmpenhadoAno = locVlEmpenhadoAno - If(IsNull(snpDespesa76e77("vlEmpenhadoAno").Value), 0, snpDespesa76e77("vlEmpenhadoAno").Value)
									locVlLiquidadoBim = locVlLiquidadoBim - If(IsNull(snpDespesa76e77("vlLiquidadoBim").Value), 0, snpDespesa76e77("vlLiquidadoBim").Value)
									locVlLiquidadoAno = locVlLiquidadoAno - If(IsNull(snpDespesa76e77("vlLiquidadoAno").Value), 0, snpDespesa76e77("vlLiquidadoAno").Value)
									locVlDespesaPagaBim = locVlDespesaPagaBim - If(IsNull(snpDespesa76e77("vlDespesaPagaBim").Value), 0, snpDespesa76e77("vlDespesaPagaBim").Value)
									locVlDespesaPagaAno = locVlDespesaPagaAno - If(IsNull(snpDespesa76e77("vlDespesaPagaAno").Value), 0, snpDespesa76e77("vlDespesaPagaAno").Value)
								End If
								' Advances the inner cursor, so the inner loop stops at EOF even
								' when no row matches.
								snpDespesa76e77.MoveNext()
							Loop
						End If
					End If
				End If
			End If
			snpDespesa46.MoveNext()
		Loop

		' Chooses the label for the internal other-debts row.
		If glfRetornaNivelNoSQL = True Then
			locDescricaoOD = "AmortizaOutrasDividasInternas"
		Else
			locDescricaoOD = "Outras Dívidas"
		End If
		subXLSImprimeCelula(locDescricaoOD, locLinhaXLS, locColuna, "E", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", XL_FORMATO.Nenhum, "", False, 0)

		subXLSImprimeCelula(locVlOrcadoIni / locValor, locLinhaXLS, 4, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

		If glfPercentual = True Then
			subXLSImprimeCelula(locVlOrcadoAno / locValor, locLinhaXLS, 5, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlEmpenhadoBim / locValor, locLinhaXLS, 6, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlEmpenhadoAno / locValor, locLinhaXLS, 7, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlLiquidadoBim / locValor, locLinhaXLS, 8, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlLiquidadoAno / locValor, locLinhaXLS, 9, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

			locPercen = 0
			If locVlOrcadoAno <> 0 Then locPercen = locVlEmpenhadoAno / locVlOrcadoAno * 100
			subXLSImprimeCelula(locPercen, locLinhaXLS, 10, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", XL_FORMATO.Porcentagem, "", False, 0)

			subXLSImprimeCelula(locVlDespesaPagaBim / locValor, locLinhaXLS, 11, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlDespesaPagaAno / locValor, locLinhaXLS, 12, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

			locVlCalculo = locVlOrcadoAno - locVlEmpenhadoAno
			subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 13, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

			subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 13, XL_BORDAEXTERNA.Nenhuma, 0, 0, XL_BORDAINTERNA.Vertical, 2, 0, enuIndiceCores.Transparente, enuIndiceCores.Transparente)
			subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 13, XL_BORDAEXTERNA.Laterais, 2, 0, XL_BORDAINTERNA.Nenhuma, 0, 0, enuIndiceCores.Transparente, enuIndiceCores.Transparente)
			subXLSPulaLinha(1, locLinhaXLS)
		Else
			subXLSImprimeCelula(locVlOrcadoAno / locValor, locLinhaXLS, 5, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlEmpenhadoBim / locValor, locLinhaXLS, 6, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlLiquidadoBim / locValor, locLinhaXLS, 7, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlDespesaPagaBim / locValor, locLinhaXLS, 8, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

			locVlCalculo = locVlOrcadoAno - locVlEmpenhadoAno
			subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 9, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

			subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, XL_BORDAEXTERNA.Nenhuma, 0, 0, XL_BORDAINTERNA.Vertical, 2, 0, enuIndiceCores.Transparente, enuIndiceCores.Transparente)
			subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, XL_BORDAEXTERNA.Laterais, 2, 0, XL_BORDAINTERNA.Nenhuma, 0, 0, enuIndiceCores.Transparente, enuIndiceCores.Transparente)
			subXLSPulaLinha(1, locLinhaXLS)
		End If

		' Clears the accumulators before the external calculation, so the external row excludes
		' the internal detail sums left by the loops above.
		subZeraValores()

		' Only the external calculation runs here. Its results in the locVl* accumulators feed the
		' external row printed next.
		subCalculaAmortizacaoDividaExterna()

		' Back to the second indentation level for the external summary row.
		locColuna = 2

		' Unlike the internal row, no merge of columns 2 to 3 follows, so the label occupies
		' column 2 alone.
		subXLSImprimeCelula("Amortização da Dívida Externa", locLinhaXLS, locColuna, "E", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", XL_FORMATO.Nenhum, "", False, 0)

		subXLSImprimeCelula(locVlOrcadoIni / locValor, locLinhaXLS, 4, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

		If glfPercentual = True Then
			subXLSImprimeCelula(locVlOrcadoAno / locValor, locLinhaXLS, 5, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlEmpenhadoBim / locValor, locLinhaXLS, 6, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlEmpenhadoAno / locValor, locLinhaXLS, 7, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlLiquidadoBim / locValor, locLinhaXLS, 8, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlLiquidadoAno / locValor, locLinhaXLS, 9, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

			locPercen = 0
			If locVlOrcadoAno <> 0 Then locPercen = locVlEmpenhadoAno / locVlOrcadoAno * 100
			subXLSImprimeCelula(locPercen, locLinhaXLS, 10, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", XL_FORMATO.Porcentagem, "", False, 0)

			subXLSImprimeCelula(locVlDespesaPagaBim / locValor, locLinhaXLS, 11, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlDespesaPagaAno / locValor, locLinhaXLS, 12, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

			locVlCalculo = locVlOrcadoAno - locVlEmpenhadoAno
			subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 13, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

			subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 13, XL_BORDAEXTERNA.Nenhuma, 0, 0, XL_BORDAINTERNA.Vertical, 2, 0, enuIndiceCores.Transparente, enuIndiceCores.Transparente)
			subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 13, XL_BORDAEXTERNA.Laterais, 2, 0, XL_BORDAINTERNA.Nenhuma, 0, 0, enuIndiceCores.Transparente, enuIndiceCores.Transparente)
			subXLSPulaLinha(1, locLinhaXLS)
		Else
			subXLSImprimeCelula(locVlOrcadoAno / locValor, locLinhaXLS, 5, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlEmpenhadoBim / locValor, locLinhaXLS, 6, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlLiquidadoBim / locValor, locLinhaXLS, 7, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlDespesaPagaBim / locValor, locLinhaXLS, 8, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

			locVlCalculo = locVlOrcadoAno - locVlEmpenhadoAno
			subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 9, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

			subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, XL_BORDAEXTERNA.Nenhuma, 0, 0, XL_BORDAINTERNA.Vertical, 2, 0, enuIndiceCores.Transparente, enuIndiceCores.Transparente)
			subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, XL_BORDAEXTERNA.Laterais, 2, 0, XL_BORDAINTERNA.Nenhuma, 0, 0, enuIndiceCores.Transparente, enuIndiceCores.Transparente)
			subXLSPulaLinha(1, locLinhaXLS)
		End If

		' The external detail rows go at the third level, like the internal ones.
		locColuna = 3

		' Chooses the label for the external mobiliária row. The printed text is the same as the
		' internal one, and only its position under the external row tells them apart.
		If glfRetornaNivelNoSQL = True Then
			locDescricaoMobiliaria = "AmortizaDividaExtMobiliaria"
		Else
			locDescricaoMobiliaria = "Dívida Mobiliária"
		End If

		' locVlCalculo and locPercen are not reset here because both are reassigned before they
		' are printed.
		locVlOrcadoIni = 0
		locVlCredAdic = 0
		locVlOrcadoAno = 0
		locVlEmpenhadoBim = 0
		locVlEmpenhadoAno = 0
		locVlLiquidadoBim = 0
		locVlLiquidadoAno = 0
		locVlDespesaPagaBim = 0
		locVlDespesaPagaAno = 0

		' Rewinds for the external mobiliária scan, again guarded so an empty recordset is not
		' moved.
		If snpDespesa46.RecordCount > 0 Then snpDespesa46.MoveFirst()

		Do While Not snpDespesa46.EOF
			' Level 76 again, but with subfunctions 842 or 844, the pair that separates external
			' from internal. No correction or 76e77 adjustment is applied in the external scans.
			If (snpDespesa46("Nivel4").Value = 76 And snpDespesa46("cdFuncao").Value = 28) And (snpDespesa46("cdSubFuncao").Value = 842 Or snpDespesa46("cdSubFuncao").Value = 844) Then
				locVlOrcadoIni = locVlOrcadoIni + If(IsNull(snpDespesa46("vlOrcadoInicial").Value), 0, snpDespesa46("vlOrcadoInicial").Value)
				locVlCredAdic = locVlCredAdic + If(IsNull(snpDespesa46("vlCredAdic").Value), 0, snpDespesa46("vlCredAdic").Value)
				locVlOrcadoAno = locVlOrcadoAno + If(IsNull(snpDespesa46("VlOrcadoAno").Value), 0, snpDespesa46("VlOrcadoAno").Value)
				locVlEmpenhadoBim = locVlEmpenhadoBim + If(IsNull(snpDespesa46("vlEmpenhadoBim").Value), 0, snpDespesa46("vlEmpenhadoBim").Value)
				locVlEmpenhadoAno = locVlEmpenhadoAno + If(IsNull(snpDespesa46("vlEmpenhadoAno").Value), 0, snpDespesa46("vlEmpenhadoAno").Value)
				locVlLiquidadoBim = locVlLiquidadoBim + If(IsNull(snpDespesa46("vlLiquidadoBim").Value), 0, snpDespesa46("vlLiquidadoBim").Value)
				locVlLiquidadoAno = locVlLiquidadoAno + If(IsNull(snpDespesa46("vlLiquidadoAno").Value), 0, snpDespesa46("vlLiquidadoAno").Value)
				locVlDespesaPagaBim = locVlDespesaPagaBim + If(IsNull(snpDespesa46("vlDespesaPagaBim").Value), 0, snpDespesa46("vlDespesaPagaBim").Value)
				locVlDespesaPagaAno = locVlDespesaPagaAno + If(IsNull(snpDespesa46("vlDespesaPagaAno").Value), 0, snpDespesa46("vlDespesaPagaAno").Value)
			End If
			snpDespesa46.MoveNext()
		Loop

		' The label is written only after the scan, since the row's values depend on the sums.
		subXLSImprimeCelula(locDescricaoMobiliaria, locLinhaXLS, locColuna, "E", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", XL_FORMATO.Nenhum, "", False, 0)

		subXLSImprimeCelula(locVlOrcadoIni / locValor, locLinhaXLS, 4, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

		If glfPercentual = True Then
			subXLSImprimeCelula(locVlOrcadoAno / locValor, locLinhaXLS, 5, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlEmpenhadoBim / locValor, locLinhaXLS, 6, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlEmpenhadoAno / locValor, locLinhaXLS, 7, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlLiquidadoBim / locValor, locLinhaXLS, 8, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlLiquidadoAno / locValor, locLinhaXLS, 9, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

			locPercen = 0
			If locVlOrcadoAno <> 0 Then locPercen = locVlEmpenhadoAno / locVlOrcadoAno * 100
			subXLSImprimeCelula(locPercen, locLinhaXLS, 10, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", XL_FORMATO.Porcentagem, "", False, 0)

			subXLSImprimeCelula(locVlDespesaPagaBim / locValor, locLinhaXLS, 11, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlDespesaPagaAno / locValor, locLinhaXLS, 12, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

			locVlCalculo = locVlOrcadoAno - locVlEmpenhadoAno
			subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 13, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

			subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 13, XL_BORDAEXTERNA.Nenhuma, 0, 0, XL_BORDAINTERNA.Vertical, 2, 0, enuIndiceCores.Transparente, enuIndiceCores.Transparente)
			subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 13, XL_BORDAEXTERNA.Laterais, 2, 0, XL_BORDAINTERNA.Nenhuma, 0, 0, enuIndiceCores.Transparente, enuIndiceCores.Transparente)
			subXLSPulaLinha(1, locLinhaXLS)
		Else
			subXLSImprimeCelula(locVlOrcadoAno / locValor, locLinhaXLS, 5, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlEmpenhadoBim / locValor, locLinhaXLS, 6, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlLiquidadoBim / locValor, locLinhaXLS, 7, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlDespesaPagaBim / locValor, locLinhaXLS, 8, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

			locVlCalculo = locVlOrcadoAno - locVlEmpenhadoAno
			subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 9, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

			subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, XL_BORDAEXTERNA.Nenhuma, 0, 0, XL_BORDAINTERNA.Vertical, 2, 0, enuIndiceCores.Transparente, enuIndiceCores.Transparente)
			subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, XL_BORDAEXTERNA.Laterais, 2, 0, XL_BORDAINTERNA.Nenhuma, 0, 0, enuIndiceCores.Transparente, enuIndiceCores.Transparente)
			subXLSPulaLinha(1, locLinhaXLS)
		End If

		' Chooses the label for the external other-debts row.
		If glfRetornaNivelNoSQL = True Then
			locDescricaoExterna = "AmortizaOutrasDividasExternas"
		Else
			locDescricaoExterna = "Outras Dívidas"
		End If

		' Zeroed again so the external mobiliária sums do not carry into this row.
		locVlOrcadoIni = 0
		locVlCredAdic = 0
		locVlOrcadoAno = 0
		locVlEmpenhadoBim = 0
		locVlEmpenhadoAno = 0
		locVlLiquidadoBim = 0
		locVlLiquidadoAno = 0
		locVlDespesaPagaBim = 0
		locVlDespesaPagaAno = 0

		If snpDespesa46.RecordCount > 0 Then snpDespesa46.MoveFirst()

		Do While Not snpDespesa46.EOF
			' Level 77 with subfunctions 842 or 844. Subfunction 846 also counts, but only when
			' glbExercicio is 2020 or later. Example: a row with subfunction 846 is summed for
			' exercise 2021 and ignored for 2019.
			If (snpDespesa46("Nivel4").Value = 77 And snpDespesa46("cdFuncao").Value = 28) And (snpDespesa46("cdSubFuncao").Value = 842 Or snpDespesa46("cdSubFuncao").Value = 844 Or (snpDespesa46("cdSubFuncao").Value = 846 And glbExercicio >= 2020)) Then
				locVlOrcadoIni = locVlOrcadoIni + If(IsNull(snpDespesa46("vlOrcadoInicial").Value), 0, snpDespesa46("vlOrcadoInicial").Value)
				locVlCredAdic = locVlCredAdic + If(IsNull(snpDespesa46("vlCredAdic").Value), 0, snpDespesa46("vlCredAdic").Value)
				locVlOrcadoAno = locVlOrcadoAno + If(IsNull(snpDespesa46("VlOrcadoAno").Value), 0, snpDespesa46("VlOrcadoAno").Value)
				locVlEmpenhadoBim = locVlEmpenhadoBim + If(IsNull(snpDespesa46("vlEmpenhadoBim").Value), 0, snpDespesa46("vlEmpenhadoBim").Value)
				locVlEmpenhadoAno = locVlEmpenhadoAno + If(IsNull(snpDespesa46("vlEmpenhadoAno").Value), 0, snpDespesa46("vlEmpenhadoAno").Value)
				locVlLiquidadoBim = locVlLiquidadoBim + If(IsNull(snpDespesa46("vlLiquidadoBim").Value), 0, snpDespesa46("vlLiquidadoBim").Value)
				locVlLiquidadoAno = locVlLiquidadoAno + If(IsNull(snpDespesa46("vlLiquidadoAno").Value), 0, snpDespesa46("vlLiquidadoAno").Value)
				locVlDespesaPagaBim = locVlDespesaPagaBim + If(IsNull(snpDespesa46("vlDespesaPagaBim").Value), 0, snpDespesa46("vlDespesaPagaBim").Value)
				locVlDespesaPagaAno = locVlDespesaPagaAno + If(IsNull(snpDespesa46("vlDespesaPagaAno").Value), 0, snpDespesa46("vlDespesaPagaAno").Value)
			End If

			snpDespesa46.MoveNext()
		Loop

		subXLSImprimeCelula(locDescricaoExterna, locLinhaXLS, locColuna, "E", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", XL_FORMATO.Nenhum, "", False, 0)

		subXLSImprimeCelula(locVlOrcadoIni / locValor, locLinhaXLS, 4, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

		If glfPercentual = True Then
			subXLSImprimeCelula(locVlOrcadoAno / locValor, locLinhaXLS, 5, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlEmpenhadoBim / locValor, locLinhaXLS, 6, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlEmpenhadoAno / locValor, locLinhaXLS, 7, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlLiquidadoBim / locValor, locLinhaXLS, 8, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlLiquidadoAno / locValor, locLinhaXLS, 9, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

			locPercen = 0
			If locVlOrcadoAno <> 0 Then locPercen = locVlEmpenhadoAno / locVlOrcadoAno * 100
			subXLSImprimeCelula(locPercen, locLinhaXLS, 10, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", XL_FORMATO.Porcentagem, "", False, 0)
			subXLSImprimeCelula(locVlDespesaPagaBim / locValor, locLinhaXLS, 11, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlDespesaPagaAno / locValor, locLinhaXLS, 12, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			locVlCalculo = locVlOrcadoAno - locVlEmpenhadoAno
			subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 13, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

			subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 13, XL_BORDAEXTERNA.Nenhuma, 0, 0, XL_BORDAINTERNA.Vertical, 2, 0, enuIndiceCores.Transparente, enuIndiceCores.Transparente)
			subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 13, XL_BORDAEXTERNA.Laterais, 2, 0, XL_BORDAINTERNA.Nenhuma, 0, 0, enuIndiceCores.Transparente, enuIndiceCores.Transparente)
			subXLSPulaLinha(1, locLinhaXLS)
		Else
			subXLSImprimeCelula(locVlOrcadoAno / locValor, locLinhaXLS, 5, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlEmpenhadoBim / locValor, locLinhaXLS, 6, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlLiquidadoBim / locValor, locLinhaXLS, 7, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locVlDespesaPagaBim / locValor, locLinhaXLS, 8, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

			locVlCalculo = locVlOrcadoAno - locVlEmpenhadoAno
			subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 9, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

			subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, XL_BORDAEXTERNA.Nenhuma, 0, 0, XL_BORDAINTERNA.Vertical, 2, 0, enuIndiceCores.Transparente, enuIndiceCores.Transparente)
			subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, XL_BORDAEXTERNA.Laterais, 2, 0, XL_BORDAINTERNA.Nenhuma, 0, 0, enuIndiceCores.Transparente, enuIndiceCores.Transparente)
			subXLSPulaLinha(1, locLinhaXLS)
		End If

		' Column 1 again, so the subtotal row's label and value cells all get the header style.
		locColuna = 1

		' The label is followed by the text from funCalculaIndice called with True and 2, and is
		' then merged across columns 1 to 3 like the top header.
		subXLSImprimeCelula("SUBTOTAL COM REFINANCIAMENTO " + funCalculaIndice(True, 2), locLinhaXLS, locColuna, "E", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", XL_FORMATO.Nenhum, "", False, 0)
		subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)

		' The subtotal reads the locTotal* fields, which this method never assigns, rather than
		' the row accumulators. It shows whatever totals those fields hold when the row is
		' reached.
		subXLSImprimeCelula(locTotalOrcadoIni / locValor, locLinhaXLS, 4, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

		If glfPercentual = True Then
			subXLSImprimeCelula(locTotalOrcadoAno / locValor, locLinhaXLS, 5, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locTotalEmpenhadoBim / locValor, locLinhaXLS, 6, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locTotalEmpenhadoAno / locValor, locLinhaXLS, 7, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locTotalLiquidadoBim / locValor, locLinhaXLS, 8, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locTotalLiquidadoAno / locValor, locLinhaXLS, 9, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

			locPercen = 0
			' Same zero guard as the other rows, applied to the totals. Example: 120000 committed
			' over 400000 updated prints 30.
			If locTotalOrcadoAno <> 0 Then locPercen = locTotalEmpenhadoAno / locTotalOrcadoAno * 100
			subXLSImprimeCelula(locPercen, locLinhaXLS, 10, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", XL_FORMATO.Porcentagem, "", False, 0)

			subXLSImprimeCelula(locTotalDespesaPagaBim / locValor, locLinhaXLS, 11, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locTotalDespesaPagaAno / locValor, locLinhaXLS, 12, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

			' The subtotal balance is computed from the totals: updated budget minus year
			' committed.
			locVlCalculo = locTotalOrcadoAno - locTotalEmpenhadoAno
			subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 13, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

			' Borders on all outer sides plus vertical inner lines box the subtotal, setting it
			' apart from the open-sided detail rows above.
			subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 13, XL_BORDAEXTERNA.Todas, 2, 0, XL_BORDAINTERNA.Vertical, 2, 0, enuIndiceCores.Transparente, enuIndiceCores.Transparente)
			subXLSPulaLinha(1, locLinhaXLS)
		Else
			subXLSImprimeCelula(locTotalOrcadoAno / locValor, locLinhaXLS, 5, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locTotalEmpenhadoBim / locValor, locLinhaXLS, 6, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locTotalLiquidadoBim / locValor, locLinhaXLS, 7, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(locTotalDespesaPagaBim / locValor, locLinhaXLS, 8, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

			locVlCalculo = locTotalOrcadoAno - locTotalEmpenhadoAno
			subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 9, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

			' Same full box for the reduced layout, ending at column 9.
			subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, XL_BORDAEXTERNA.Todas, 2, 0, XL_BORDAINTERNA.Vertical, 2, 0, enuIndiceCores.Transparente, enuIndiceCores.Transparente)
			subXLSPulaLinha(1, locLinhaXLS)
		End If

		' Cleared because the surplus row prints constants and does not reuse the last balance.
		locVlCalculo = 0
		' In text mode, the surplus label has the value from funCalculaIndice called with False
		' and 0 appended.
		If glfRetornaNivelNoSQL = True Then
			locDescricaoSuperavit = "DespesaSuperavit"
		Else
			locDescricaoSuperavit = "Superávit " + funCalculaIndice(False, 0)
		End If

		' The style is forced to Normal for this label even though locColuna is still 1. The value
		' cells below still evaluate the If and get the header style.
		subXLSImprimeCelula(locDescricaoSuperavit, locLinhaXLS, locColuna, "E", locFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", XL_FORMATO.Nenhum, "", False, 0)
		subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)

		If glfValoresRelatorio.FieldByName("vlSubTotalRefinanciamento_VI").AsCurrency - locTotalEmpenhadoBim >= 0 Then
		End If

		' In screen or container generation the surplus row is written with placeholders, and its
		' position is recorded so its cells can be located after this method returns.
		If glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoTela Or glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoContainer Then
			' Records the sheet row before the row is advanced, so it points at the surplus row
			' itself.
			locLinhaSuperavit = locLinhaXLS
			locColunaSuperavitA = 4
			locColunaSuperavitB = 5

			If glfPercentual = True Then
				' The third recorded column follows the layout: column 7 (year committed) when
				' percentual, and column 6 (bimester committed) otherwise.
				locColunaSuperavitC = 7
			Else
				locColunaSuperavitC = 6
			End If

		End If

		' Every numeric cell of the surplus row gets 0, except the recorded third column, which
		' gets a dash.
		If glfPercentual = True Then

			subXLSImprimeCelula(0, locLinhaXLS, 4, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(0, locLinhaXLS, 5, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(0, locLinhaXLS, 6, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			' The dash goes to the column held in locColunaSuperavitC. That column is set in this
			' call only in screen or container generation.
			subXLSImprimeCelula("-", locLinhaXLS, locColunaSuperavitC, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(0, locLinhaXLS, 8, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(0, locLinhaXLS, 9, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(0, locLinhaXLS, 10, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(0, locLinhaXLS, 11, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(0, locLinhaXLS, 12, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

			subXLSImprimeCelula(0, locLinhaXLS, 13, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			' Side and bottom outer borders close the table under the surplus row, with vertical
			' separators between columns.
			subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 13, XL_BORDAEXTERNA.LateraisInferior, 2, 0, XL_BORDAINTERNA.Vertical, 2, 0, enuIndiceCores.Transparente, enuIndiceCores.Transparente)
			subXLSPulaLinha(1, locLinhaXLS)
		Else

			' The reduced layout fixes its dash positions at columns 6 and 7 and does not read
			' locColunaSuperavitC.
			subXLSImprimeCelula(0, locLinhaXLS, 4, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(0, locLinhaXLS, 5, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			' Columns 6 and 7 get a dash instead of a zero in this layout.
			subXLSImprimeCelula("-", locLinhaXLS, 6, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula("-", locLinhaXLS, 7, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(0, locLinhaXLS, 8, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)
			subXLSImprimeCelula(0, locLinhaXLS, 9, "D", locFonteXLS, If(locColuna = 1, XL_ESTILO.Cabecalho, XL_ESTILO.Normal), "", enuIndiceCores.Transparente, enuIndiceCores.Transparente, "", locMascaraXLS, "", False, 0)

			' Closes the reduced table at column 9 with side and bottom borders.
			subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, XL_BORDAEXTERNA.LateraisInferior, 2, 0, XL_BORDAINTERNA.Vertical, 2, 0, enuIndiceCores.Transparente, enuIndiceCores.Transparente)
			subXLSPulaLinha(1, locLinhaXLS)
		End If

		' The balances are adjusted only in screen or container generation, the same condition
		' under which the surplus position was recorded above.
		If glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoTela Or glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoContainer Then
			' Each balance is reduced by the matching subtotal. Example: A at 1000000 with a total
			' initial budget of 300000 becomes 700000. B uses the updated budget and C the
			' bimester committed amount.
			locValorDeficitSuperavitA = locValorDeficitSuperavitA - locTotalOrcadoIni
			locValorDeficitSuperavitB = locValorDeficitSuperavitB - locTotalOrcadoAno
			locValorDeficitSuperavitC = locValorDeficitSuperavitC - locTotalEmpenhadoBim
		End If

		' The last step stores the total label, as an identifier or as TOTAL followed by the value
		' from funCalculaIndice called with True and 2.
		If glfRetornaNivelNoSQL = True Then
			locTotalDespesas = "TotalDespesas"
		Else
			locTotalDespesas = "TOTAL " + funCalculaIndice(True, 2)
		End If

	End Sub

End Module
