' Writes parts of a spreadsheet report through the subXLS helper routines, all placed by the
' shared row cursor locLinhaXLS and sized with locFonteXLS. ImprimeComentarioFinal adds up to
' three footer comment lines after a configurable number of blank rows. subCabecalhoDespesa draws
' a three-row expense table header; its title, its column codes and its extra columns 10-11 depend
' on its arguments, glfnrMesFinal and glfidTipoPlanilha. Each routine writes at the current row
' and calls subXLSPulaLinha with the cursor once a row is done, so callers invoke them in the
' order the sheet is filled. The header leaves the cursor on the row after its third line.
Partial Public Module modAnexo12Receitas

	''' <summary>
	''' Prints the footer comments at the current row, using the module-level flags and texts
	''' locidImprimeRodape, locnrSaltoLinhas and locdsComentario1 to 3.
	''' </summary>
	Private Sub ImprimeComentarioFinal()
		Dim loccont As Short


		'VERIFICA SE DEVE IMPRIMIR O RODAPÉ.
		If locidImprimeRodape <> "N" Then

			' Trim also turns Nothing into an empty string, so unset comments count as blank. When
			' all three are blank the routine returns before skipping any rows, so no empty gap is
			' left at the end of the sheet.
			If Trim(locdsComentario1) = "" And
			   Trim(locdsComentario2) = "" And
			   Trim(locdsComentario3) = "" Then
				Exit Sub
			End If

			' Leaves locnrSaltoLinhas blank rows before the comments; with zero or a negative
			' value the loop body never runs and the comments start at the current row.
			For loccont = 1 To locnrSaltoLinhas
				subXLSPulaLinha(1, locLinhaXLS)
			Next
			' Each comment is handled on its own, so a blank one takes no row. For example, with
			' only comments 1 and 3 filled, comment 3 goes on the row right after comment 1.
			If Trim(locdsComentario1) <> "" Then
				subXLSImprimeCelula(locdsComentario1, locLinhaXLS, 1, "E", 8)
				' Merging columns 1 to 7 lets a long comment spread across the table width instead
				' of being cut at column 1's width.
				subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
				subXLSPulaLinha(1, locLinhaXLS)
			End If
			If Trim(locdsComentario2) <> "" Then
				subXLSImprimeCelula(locdsComentario2, locLinhaXLS, 1, "E", 8)
				subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
				subXLSPulaLinha(1, locLinhaXLS)
			End If
			If Trim(locdsComentario3) <> "" Then
				subXLSImprimeCelula(locdsComentario3, locLinhaXLS, 1, "E", 8)
				subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
				subXLSPulaLinha(1, locLinhaXLS)
			End If

		End If
	End Sub

	''' <summary>
	''' Draws the header at locLinhaXLS. Row 1 holds the title and the group captions, row 2 the
	''' sub-captions, and row 3 the letter codes of the columns. pardsLinha picks the title, and
	''' pardsLinha2 is the label in the left block of rows 2 and 3.
	''' </summary>
	Private Sub subCabecalhoDespesa(
	  Optional ByVal pardsLinha As String = "DESPESAS COM SAÚDE",
	  Optional ByVal pardsLinha2 As String = ""
	)

		' Only the long "não computadas" title is changed, by splitting it into two lines with
		' vbNewLine. Any other title, the default included, is printed exactly as passed.
		If pardsLinha <> "DESPESAS COM SAÚDE" Then
			If pardsLinha = "DESPESAS COM SAÚDE NÃO COMPUTADAS PARA FINS DE APURAÇÃO DO PERCENTUAL MÍNIMO" Then
				subXLSImprimeCelula("DESPESAS COM SAÚDE NÃO COMPUTADAS PARA FINS DE APURAÇÃO" & vbNewLine & "DO PERCENTUAL MÍNIMO",
				  locLinhaXLS, 1, "C", locFonteXLS, XL_ESTILO.XL_ESTILO_TITULO_TABELA, , , XL_CORES.xlCinzaClaro, "C")
			Else
				subXLSImprimeCelula(pardsLinha, locLinhaXLS, 1, "C", locFonteXLS, XL_ESTILO.XL_ESTILO_TITULO_TABELA, , , XL_CORES.xlCinzaClaro, "C")
			End If
		Else
			subXLSImprimeCelula(pardsLinha, locLinhaXLS, 1, "C", locFonteXLS, XL_ESTILO.XL_ESTILO_TITULO_TABELA, , , XL_CORES.xlCinzaClaro, "C")
		End If
		' For the long title the merge runs three rows deep, from locLinhaXLS to locLinhaXLS + 2
		' in columns 1 to 3, so it fills the title block beside all three header rows.
		If pardsLinha = "DESPESAS COM SAÚDE NÃO COMPUTADAS PARA FINS DE APURAÇÃO DO PERCENTUAL MÍNIMO" Then
			subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 2, 3)
		End If
		subXLSAjustaLinha(locLinhaXLS, 27)
		subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)

		'REGISTRO DO EXERCÍCIO ATUAL
		subXLSImprimeCelula("DOTAÇÃO", locLinhaXLS, 4, "C", locFonteXLS, XL_ESTILO.XL_ESTILO_CAB_CHAVE_FINO_ACOR, , , XL_CORES.xlCinzaClaro)
		subXLSImprimeCelula("DOTAÇÃO", locLinhaXLS, 5, "C", locFonteXLS, XL_ESTILO.XL_ESTILO_CAB_CHAVE_FINO_ACOR, , , XL_CORES.xlCinzaClaro)
		subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 3, XL_BORDAEXTERNA.XL_BORDA_SUPERIOR + XL_BORDAEXTERNA.XL_BORDA_INFERIOR)
		subXLSPoeBordas(locLinhaXLS, 4, locLinhaXLS, 4, XL_BORDAEXTERNA.XL_BORDA_SUPERIOR + XL_BORDAEXTERNA.XL_BORDA_INFERIOR)
		subXLSImprimeCelula("DESPESAS EMPENHADAS", locLinhaXLS, 6, "C", locFonteXLS, XL_ESTILO.XL_ESTILO_CAB_CHAVE_FINO_ACOR, , , XL_CORES.xlCinzaClaro, "C")
		subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
		subXLSImprimeCelula("DESPESAS LIQUIDADAS", locLinhaXLS, 8, "C", locFonteXLS, XL_ESTILO.XL_ESTILO_CAB_CHAVE_FINO_ACOR, , , XL_CORES.xlCinzaClaro, "C")
		subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
		subXLSPoeBordas(locLinhaXLS, 6, locLinhaXLS, 9, XL_BORDAEXTERNA.XL_BORDA_TODAS)
		subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, XL_BORDAEXTERNA.XL_BORDA_INFERIOR)
		subXLSPoeBordas(locLinhaXLS, 5, locLinhaXLS, 5, XL_BORDAEXTERNA.XL_BORDA_SUPERIOR + XL_BORDAEXTERNA.XL_BORDA_INFERIOR)
		subXLSPoeBordas(locLinhaXLS, 7, locLinhaXLS, 7, XL_BORDAEXTERNA.XL_BORDA_SUPERIOR + XL_BORDAEXTERNA.XL_BORDA_INFERIOR)
		' Val turns the month text into a number, so "12" gives 12 and a blank value gives 0. Only
		' month 12 adds the header of columns 10 and 11. With "6" the header ends at column 9.
		If Val(glfnrMesFinal) = 12 Then
			subXLSImprimeCelula("Inscritas em Restos", locLinhaXLS, 11, "C", locFonteXLS, XL_ESTILO.XL_ESTILO_CAB_CHAVE_FINO_ACOR, , , XL_CORES.xlCinzaClaro, "C")
			subXLSAgrupaCelulas(locLinhaXLS, 10, locLinhaXLS, 11)
			subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 11, XL_BORDAEXTERNA.XL_BORDA_INFERIOR)
			subXLSPoeBordas(locLinhaXLS, 9, locLinhaXLS, 9, XL_BORDAEXTERNA.XL_BORDA_SUPERIOR + XL_BORDAEXTERNA.XL_BORDA_INFERIOR)
		End If

		subXLSPulaLinha(1, locLinhaXLS)

		' A blank pardsLinha2 leaves the cell empty, but columns 1 to 3 of this row and the next
		' are still merged, so the left block stays the same shape.
		If pardsLinha2 <> "" Then
			subXLSImprimeCelula(pardsLinha2, locLinhaXLS, 1, "C", locFonteXLS, , , , XL_CORES.xlCinzaClaro, "S")
		End If
		subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 1, 3)
		subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 3, XL_BORDAEXTERNA.XL_BORDA_SUPERIOR + XL_BORDAEXTERNA.XL_BORDA_INFERIOR)

		subXLSImprimeCelula("INICIAL", locLinhaXLS, 4, "C", locFonteXLS, XL_ESTILO.XL_ESTILO_CAB_CHAVE_FINO_ACOR, , , XL_CORES.xlCinzaClaro)
		subXLSPoeBordas(locLinhaXLS, 4, locLinhaXLS, 4, XL_BORDAEXTERNA.XL_BORDA_SUPERIOR + XL_BORDAEXTERNA.XL_BORDA_INFERIOR)
		subXLSImprimeCelula("ATUALIZADA", locLinhaXLS, 5, "C", locFonteXLS, XL_ESTILO.XL_ESTILO_CAB_CHAVE_FINO_ACOR, , , XL_CORES.xlCinzaClaro)
		subXLSPoeBordas(locLinhaXLS, 5, locLinhaXLS, 5, XL_BORDAEXTERNA.XL_BORDA_SUPERIOR + XL_BORDAEXTERNA.XL_BORDA_INFERIOR)
		subXLSImprimeCelula("Até o Bimestre", locLinhaXLS, 6, "C", locFonteXLS, XL_ESTILO.XL_ESTILO_CAB_CHAVE_FINO_ACOR, , , XL_CORES.xlCinzaClaro)
		subXLSPoeBordas(locLinhaXLS, 6, locLinhaXLS, 6, XL_BORDAEXTERNA.XL_BORDA_SUPERIOR + XL_BORDAEXTERNA.XL_BORDA_INFERIOR)
		subXLSImprimeCelula("%", locLinhaXLS, 7, "C", locFonteXLS, XL_ESTILO.XL_ESTILO_CAB_CHAVE_FINO_ACOR, , , XL_CORES.xlCinzaClaro)
		subXLSPoeBordas(locLinhaXLS, 7, locLinhaXLS, 7, XL_BORDAEXTERNA.XL_BORDA_SUPERIOR + XL_BORDAEXTERNA.XL_BORDA_INFERIOR)
		subXLSImprimeCelula("Até o Bimestre", locLinhaXLS, 8, "C", locFonteXLS, XL_ESTILO.XL_ESTILO_CAB_CHAVE_FINO_ACOR, , , XL_CORES.xlCinzaClaro)
		subXLSPoeBordas(locLinhaXLS, 8, locLinhaXLS, 8, XL_BORDAEXTERNA.XL_BORDA_SUPERIOR + XL_BORDAEXTERNA.XL_BORDA_INFERIOR)
		subXLSImprimeCelula("%", locLinhaXLS, 9, "C", locFonteXLS, XL_ESTILO.XL_ESTILO_CAB_CHAVE_FINO_ACOR, , , XL_CORES.xlCinzaClaro)

		' The second line of the December caption, merged over columns 10 and 11 like the first
		' one.
		If Val(glfnrMesFinal) = 12 Then
			subXLSImprimeCelula("a Pagar não", locLinhaXLS, 11, "C", locFonteXLS, XL_ESTILO.XL_ESTILO_CAB_CHAVE_FINO_ACOR, , , XL_CORES.xlCinzaClaro, "C")
			subXLSAgrupaCelulas(locLinhaXLS, 10, locLinhaXLS, 11)
			subXLSPoeBordas(locLinhaXLS, 9, locLinhaXLS, 9, XL_BORDAEXTERNA.XL_BORDA_SUPERIOR + XL_BORDAEXTERNA.XL_BORDA_INFERIOR)
		End If

		subXLSPulaLinha(1, locLinhaXLS)

		' Row 3 letter codes follow one of three layouts: (h)/(i) for the long title, (l)/(m) when
		' pardsLinha2 is exactly "(Por Subfunção)", and (e)/(f)/(g) otherwise. The long-title test
		' comes first, so it wins even if pardsLinha2 is "(Por Subfunção)" too.
		If pardsLinha = "DESPESAS COM SAÚDE NÃO COMPUTADAS PARA FINS DE APURAÇÃO DO PERCENTUAL MÍNIMO" Then
			subXLSImprimeCelula(" ", locLinhaXLS, 4, "C", locFonteXLS, XL_ESTILO.XL_ESTILO_CAB_CHAVE_FINO_ACOR, , , XL_CORES.xlCinzaClaro)
			subXLSImprimeCelula(" ", locLinhaXLS, 5, "C", locFonteXLS, XL_ESTILO.XL_ESTILO_CAB_CHAVE_FINO_ACOR, , , XL_CORES.xlCinzaClaro)
			' Letter codes here use locFonteXLS - 1, one size smaller than the captions above.
			subXLSImprimeCelula("(h)", locLinhaXLS, 6, "C", locFonteXLS - 1, XL_ESTILO.XL_ESTILO_CAB_CHAVE_FINO_ACOR, , , XL_CORES.xlCinzaClaro)
			subXLSImprimeCelula("(h/IV f) x 100", locLinhaXLS, 7, "C", locFonteXLS - 1, XL_ESTILO.XL_ESTILO_CAB_CHAVE_FINO_ACOR, , , XL_CORES.xlCinzaClaro)
			subXLSImprimeCelula("(i)", locLinhaXLS, 8, "C", locFonteXLS - 1, XL_ESTILO.XL_ESTILO_CAB_CHAVE_FINO_ACOR, , , XL_CORES.xlCinzaClaro)
			subXLSPoeBordas(locLinhaXLS, 8, locLinhaXLS, 8, XL_BORDAEXTERNA.XL_BORDA_SUPERIOR + XL_BORDAEXTERNA.XL_BORDA_INFERIOR)
			subXLSImprimeCelula("(i/IV g) x 100", locLinhaXLS, 9, "C", locFonteXLS - 1, XL_ESTILO.XL_ESTILO_CAB_CHAVE_FINO_ACOR, , , XL_CORES.xlCinzaClaro)

			If Val(glfnrMesFinal) = 12 Then
				' funNumeroSobrescrito(7) adds a superscript 7 to "Processados". In this layout
				' and in the subfunction one the text goes in column 10, while the default layout
				' puts it in column 11. In every case columns 10 and 11 are merged afterwards.
				subXLSImprimeCelula("Processados" & funNumeroSobrescrito(7),
					locLinhaXLS, 10, "C", locFonteXLS - 1, XL_ESTILO.XL_ESTILO_CAB_CHAVE_FINO_ACOR, , , XL_CORES.xlCinzaClaro)
				subXLSAgrupaCelulas(locLinhaXLS, 10, locLinhaXLS, 11)
				subXLSPoeBordas(locLinhaXLS, 9, locLinhaXLS, 9, XL_BORDAEXTERNA.XL_BORDA_SUPERIOR + XL_BORDAEXTERNA.XL_BORDA_INFERIOR)
				subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 11, XL_BORDAEXTERNA.XL_BORDA_TODAS)
			End If
		ElseIf pardsLinha2 = "(Por Subfunção)" Then
			subXLSImprimeCelula(" ", locLinhaXLS, 4, "C", locFonteXLS, XL_ESTILO.XL_ESTILO_CAB_CHAVE_FINO_ACOR, , , XL_CORES.xlCinzaClaro)
			subXLSImprimeCelula(" ", locLinhaXLS, 5, "C", locFonteXLS, XL_ESTILO.XL_ESTILO_CAB_CHAVE_FINO_ACOR, , , XL_CORES.xlCinzaClaro)
			subXLSImprimeCelula("(l)", locLinhaXLS, 6, "C", locFonteXLS - 1, XL_ESTILO.XL_ESTILO_CAB_CHAVE_FINO_ACOR, , , XL_CORES.xlCinzaClaro)
			' The two branches differ only in the spacing of the formula text: TRIBUTAVEIS gets
			' spaces around "x 100", and every other sheet type gets the tighter "x100".
			If glfidTipoPlanilha = TRIBUTAVEIS Then
				subXLSImprimeCelula("(l/ Total l) x 100", locLinhaXLS, 7, "C", locFonteXLS - 1, XL_ESTILO.XL_ESTILO_CAB_CHAVE_FINO_ACOR, , , XL_CORES.xlCinzaClaro)
			Else
				subXLSImprimeCelula("(l/ Total l)x100", locLinhaXLS, 7, "C", locFonteXLS - 1, XL_ESTILO.XL_ESTILO_CAB_CHAVE_FINO_ACOR, , , XL_CORES.xlCinzaClaro)
			End If
			subXLSImprimeCelula("(m)", locLinhaXLS, 8, "C", locFonteXLS - 1, XL_ESTILO.XL_ESTILO_CAB_CHAVE_FINO_ACOR, , , XL_CORES.xlCinzaClaro)
			subXLSPoeBordas(locLinhaXLS, 8, locLinhaXLS, 8, XL_BORDAEXTERNA.XL_BORDA_SUPERIOR + XL_BORDAEXTERNA.XL_BORDA_INFERIOR)
			If glfidTipoPlanilha = TRIBUTAVEIS Then
				subXLSImprimeCelula("(m/Total m) x 100", locLinhaXLS, 9, "C", locFonteXLS - 1, XL_ESTILO.XL_ESTILO_CAB_CHAVE_FINO_ACOR, , , XL_CORES.xlCinzaClaro)
			Else
				subXLSImprimeCelula("(m/Total m)x100", locLinhaXLS, 9, "C", locFonteXLS - 1, XL_ESTILO.XL_ESTILO_CAB_CHAVE_FINO_ACOR, , , XL_CORES.xlCinzaClaro)
			End If

			If Val(glfnrMesFinal) = 12 Then
				subXLSImprimeCelula("Processados" & funNumeroSobrescrito(7),
					locLinhaXLS, 10, "C", locFonteXLS - 1, XL_ESTILO.XL_ESTILO_CAB_CHAVE_FINO_ACOR, , , XL_CORES.xlCinzaClaro)
				subXLSAgrupaCelulas(locLinhaXLS, 10, locLinhaXLS, 11)
				subXLSPoeBordas(locLinhaXLS, 9, locLinhaXLS, 9, XL_BORDAEXTERNA.XL_BORDA_SUPERIOR + XL_BORDAEXTERNA.XL_BORDA_INFERIOR)
				subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 11, XL_BORDAEXTERNA.XL_BORDA_TODAS)
			End If
		Else
			' Default layout: column 5 takes (e), and columns 7 and 9 show f and g as percentages
			' of e.
			subXLSImprimeCelula(" ", locLinhaXLS, 4, "C", locFonteXLS, XL_ESTILO.XL_ESTILO_CAB_CHAVE_FINO_ACOR, , , XL_CORES.xlCinzaClaro)
			subXLSImprimeCelula("(e)", locLinhaXLS, 5, "C", locFonteXLS, XL_ESTILO.XL_ESTILO_CAB_CHAVE_FINO_ACOR, , , XL_CORES.xlCinzaClaro)
			subXLSImprimeCelula("(f)", locLinhaXLS, 6, "C", locFonteXLS, XL_ESTILO.XL_ESTILO_CAB_CHAVE_FINO_ACOR, , , XL_CORES.xlCinzaClaro)
			subXLSImprimeCelula("(f/e) x 100", locLinhaXLS, 7, "C", locFonteXLS - 1, XL_ESTILO.XL_ESTILO_CAB_CHAVE_FINO_ACOR, , , XL_CORES.xlCinzaClaro)
			subXLSImprimeCelula("(g)", locLinhaXLS, 8, "C", locFonteXLS - 1, XL_ESTILO.XL_ESTILO_CAB_CHAVE_FINO_ACOR, , , XL_CORES.xlCinzaClaro)
			subXLSImprimeCelula("(g/e) x 100", locLinhaXLS, 9, "C", locFonteXLS - 1, XL_ESTILO.XL_ESTILO_CAB_CHAVE_FINO_ACOR, , , XL_CORES.xlCinzaClaro)
			If Val(glfnrMesFinal) = 12 Then
				subXLSImprimeCelula("Processados" & funNumeroSobrescrito(7),
					 locLinhaXLS, 11, "C", locFonteXLS, XL_ESTILO.XL_ESTILO_CAB_CHAVE_FINO_ACOR, , , XL_CORES.xlCinzaClaro, "C")
				subXLSAgrupaCelulas(locLinhaXLS, 10, locLinhaXLS, 11)
				subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 11, XL_BORDAEXTERNA.XL_BORDA_TODAS)
				subXLSPoeBordas(locLinhaXLS, 9, locLinhaXLS, 9, XL_BORDAEXTERNA.XL_BORDA_SUPERIOR + XL_BORDAEXTERNA.XL_BORDA_INFERIOR)
			End If
		End If

		' Borders for row 3 follow. The all-borders call over columns 1 to 9 comes last, so its
		' edges are drawn after the top and bottom borders of each column. Columns 10 and 11 are
		' bordered only in the December branches above.
		subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 3, XL_BORDAEXTERNA.XL_BORDA_SUPERIOR + XL_BORDAEXTERNA.XL_BORDA_INFERIOR)
		subXLSPoeBordas(locLinhaXLS, 4, locLinhaXLS, 4, XL_BORDAEXTERNA.XL_BORDA_SUPERIOR + XL_BORDAEXTERNA.XL_BORDA_INFERIOR)
		subXLSPoeBordas(locLinhaXLS, 5, locLinhaXLS, 5, XL_BORDAEXTERNA.XL_BORDA_SUPERIOR + XL_BORDAEXTERNA.XL_BORDA_INFERIOR)
		subXLSPoeBordas(locLinhaXLS, 6, locLinhaXLS, 6, XL_BORDAEXTERNA.XL_BORDA_SUPERIOR + XL_BORDAEXTERNA.XL_BORDA_INFERIOR)
		subXLSPoeBordas(locLinhaXLS, 7, locLinhaXLS, 7, XL_BORDAEXTERNA.XL_BORDA_SUPERIOR + XL_BORDAEXTERNA.XL_BORDA_INFERIOR)
		subXLSPoeBordas(locLinhaXLS, 8, locLinhaXLS, 8, XL_BORDAEXTERNA.XL_BORDA_SUPERIOR + XL_BORDAEXTERNA.XL_BORDA_INFERIOR)
		subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, XL_BORDAEXTERNA.XL_BORDA_TODAS)
		' Moves the cursor past the header, so the caller's first data row starts just below row
		' 3.
		subXLSPulaLinha(1, locLinhaXLS)
	End Sub
End Module
