' Prints the verba lines of a report for one block of four months of a year, writing headings only
' when needed and adding up totals by category. ImprimeLinhaDeVerba matches the form's locVerbas
' list against the locValorVerbas array for one year and calculation type. It fills the shared
' glbColunas cells, hands them to supMontaImprimeLinhaDetalhe, and calls ImprimeTotaisMes once a
' type heading has gone out. Headings depend on form flags (glbSaltouPagina, locImprimeCabecalho,
' locImprimirCabecMes, locQuebrouCargo), and the heading helpers clear these so each heading
' appears once until a caller sets the flag again. Sums build up in form-level arrays that the
' caller owns and resets.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports GP.Comum
Imports VB = Microsoft.VisualBasic
Imports GP.DAO
Imports VBLibrary
Imports SULibrary

Partial Public Class frmEmissaoFichaFinanceira
	Inherits frmBase

	''' <summary>
	''' Prints every verba with a non-zero value in months parQuadro..parQuadro+3 for calculation
	''' type parTipoCalculo of year parAno. When parQuadro equals parQuadroTotal, this block also
	''' carries the yearly total held in slot 0 of the third dimension. Columns and running totals
	''' come from the same pass, so only verbas that pass the non-zero test are summed.
	''' </summary>
	Private Sub ImprimeLinhaDeVerba(ByVal locTabNiveisNome As String, ByVal parAno As Short, ByVal parQuadro As Short, ByVal parQuadroTotal As Short, ByVal parTipoCalculo As Short)
		Dim locIndice2 As Short
		Dim locImprimeTotais As Short
		Dim TmploTabNiveisNome As String
		Dim locNomeTipoCalculo As String
		TmploTabNiveisNome = ""
		locNomeTipoCalculo = ""
		Dim locTipoCalculo As Short

		' Only the iteration where locTipoCalculo equals parTipoCalculo does work; for example,
		' with an upper bound of 5 and parTipoCalculo 3, iterations 1, 2, 4 and 5 are skipped.
		For locTipoCalculo = 1 To VB6ArrayMethods.UBound6(locValorVerbas, 2)
			If locTipoCalculo = parTipoCalculo Then
				' Element (year, type, 0, 0) carries the "1" flag that marks the calculation type
				' as present for the year; without it nothing is printed or summed for the type.
				If locValorVerbas(parAno, locTipoCalculo, 0, 0).inTotal = "1" Then
					' Still -1 means the type heading has not been printed yet. It only becomes
					' False in analytic mode, when the first verba is printed, and that later
					' triggers the totals line.
					locImprimeTotais = -1
					' locIndice is the form-level last index of locVerbas, so every loaded verba
					' is checked against this block.
					For locIndice2 = 0 To locIndice
						' A verba is kept if any of the four months is non-zero, or if this is the
						' totals block and its yearly total is non-zero, even when all four months
						' are zero.
						If Not (locValorVerbas(parAno, locTipoCalculo, parQuadro, locIndice2).vlMensal = 0 And locValorVerbas(parAno, locTipoCalculo, parQuadro + 1, locIndice2).vlMensal = 0 And locValorVerbas(parAno, locTipoCalculo, parQuadro + 2, locIndice2).vlMensal = 0 And locValorVerbas(parAno, locTipoCalculo, parQuadro + 3, locIndice2).vlMensal = 0) OrElse _
							(parQuadro = parQuadroTotal AndAlso locValorVerbas(parAno, locTipoCalculo, 0, locIndice2).vlMensal <> 0) Then
							' Headings and columns are only built in analytic mode (non-zero
							' inAnalitico); synthetic mode only adds to the sums below.
							If dadosSelecaoFuncionario.inAnalitico <> 0 Then
								' A page break or a pending request for a new header brings back
								' the full heading, because the previous one is no longer on the
								' page.
								If glbSaltouPagina Or locImprimeCabecalho Then
									locImprimeCabecalho = False
									' In summary mode, the level-name string passed in stands in
									' for the cargo and lotação headings.
									If locImpressaoResumo = True Then
										TmploTabNiveisNome = locTabNiveisNome
										supImprimeLinha(TmploTabNiveisNome, "<N>")
										supImprimeLinha("", "")
									Else
										' Two blank lines separate this heading from earlier
										' output, but they are skipped right after a page break so
										' the new page does not start with spacing.
										If glbSaltouPagina = False Then
											supImprimeLinha("", "")
											supImprimeLinha("", "")
										End If
										' When output is split by cargo, the cargo line comes
										' first unless inSeqLotacaoCargo is set; in that case only
										' the lotação levels are printed.
										If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
											If dadosSelecaoFuncionario.inSeqLotacaoCargo <> 0 Then
												ImprimeNomeLotacoes(locNivelCabecalho)
											Else
												ImprimeNomeCargo(CShort(SnpRelatorio("cdCargo").Value), BuscaDescricao("Cargo", CStr(SnpRelatorio("cdCargo").Value), "cdCargo", "dsCargo", ""))
												ImprimeNomeLotacoes(locNivelCabecalho)
											End If
										Else
											ImprimeNomeLotacoes(locNivelCabecalho)
										End If
									End If
									If locImprimirCabecNome Then
										ImprimeCabecalhoNome()
									End If
									' CShort of the comparison passes -1 when this is the totals
									' block and 0 otherwise, so the month header knows whether to
									' add the total column.
									ImprimeCabecalhoMes(parAno, parQuadro, CShort(parQuadro = parQuadroTotal))
									locImprimirCabecMes = False
								Else
									' Without a full heading, a pending cargo change still prints
									' the cargo line, and ImprimeNomeCargo then clears
									' locQuebrouCargo.
									If locQuebrouCargo Then
										ImprimeNomeCargo(CShort(SnpRelatorio("cdCargo").Value), BuscaDescricao("Cargo", CStr(SnpRelatorio("cdCargo").Value), "cdCargo", "dsCargo", ""))
									End If
								End If
								' This catches a month header requested without a full heading; if
								' the block above already printed it, the flag is already False.
								If locImprimirCabecMes Then
									ImprimeCabecalhoMes(parAno, parQuadro, CShort(parQuadro = parQuadroTotal))
									locImprimirCabecMes = False
								End If
								If locImprimeTotais Then
									locImprimeTotais = False
									' The type name gets dashes added to 135 characters; for
									' example, a 15-character name gets 120 dashes, which draws a
									' rule under the heading.
									locNomeTipoCalculo = BuscaDescricao("TipoCalculo", CStr(locTipoCalculo), "cdTipoCalculo", "dsTipoCalculo", "")
									locNomeTipoCalculo = locNomeTipoCalculo & VB6Methods.String6(135 - VB6Methods.Len6(locNomeTipoCalculo), "-")
									supImprimeLinha(locNomeTipoCalculo, "")
								End If
								' The code is padded to four characters by the "@@@@" format, then
								' a dash and the first 17 characters of the description; for
								' example, code 12 "Salario Base" becomes "  12-Salario Base".
								glbColunas(1).dsTexto = VB6Methods.Format6(VB6Methods.Format6(locVerbas(locIndice2).cdVerba, "@@@@", 0, 0), "@@@@", 0, 0) & "-" & Mid(locVerbas(locIndice2).DsVerba.Value, 1, 17)
								glbColunas(2).dsTexto = " "
								glbColunas(3).dsTexto = " " & locVerbas(locIndice2).TpCategoria.Value
							End If
							' Classification uses category and adjustment flag together. A D verba
							' flagged C counts as a provento, while a P or V verba flagged D
							' counts as a desconto. The branches are tested in order, so the first
							' match wins.
							If (Trim(locVerbas(locIndice2).TpCategoria.Value) = "P" And (locVerbas(locIndice2).inRetificacao.Value = "B" Or locVerbas(locIndice2).inRetificacao.Value = "C")) _
								Or (Trim(locVerbas(locIndice2).TpCategoria.Value) = "D" And locVerbas(locIndice2).inRetificacao.Value = "C") Then
								locTotalProventos(1) = locTotalProventos(1) + locValorVerbas(parAno, locTipoCalculo, parQuadro, locIndice2).vlMensal
								locTotalProventos(2) = locTotalProventos(2) + locValorVerbas(parAno, locTipoCalculo, parQuadro + 1, locIndice2).vlMensal
								locTotalProventos(3) = locTotalProventos(3) + locValorVerbas(parAno, locTipoCalculo, parQuadro + 2, locIndice2).vlMensal
								locTotalProventos(4) = locTotalProventos(4) + locValorVerbas(parAno, locTipoCalculo, parQuadro + 3, locIndice2).vlMensal
							ElseIf (Trim(locVerbas(locIndice2).TpCategoria.Value) = "D" And (locVerbas(locIndice2).inRetificacao.Value = "B" Or locVerbas(locIndice2).inRetificacao.Value = "D")) _
									Or (Trim(locVerbas(locIndice2).TpCategoria.Value) = "V" And locVerbas(locIndice2).inRetificacao.Value = "D") _
									Or (Trim(locVerbas(locIndice2).TpCategoria.Value) = "P" And locVerbas(locIndice2).inRetificacao.Value = "D") Then
								locTotalDescontos(1) = locTotalDescontos(1) + locValorVerbas(parAno, locTipoCalculo, parQuadro, locIndice2).vlMensal
								locTotalDescontos(2) = locTotalDescontos(2) + locValorVerbas(parAno, locTipoCalculo, parQuadro + 1, locIndice2).vlMensal
								locTotalDescontos(3) = locTotalDescontos(3) + locValorVerbas(parAno, locTipoCalculo, parQuadro + 2, locIndice2).vlMensal
								locTotalDescontos(4) = locTotalDescontos(4) + locValorVerbas(parAno, locTipoCalculo, parQuadro + 3, locIndice2).vlMensal
							ElseIf Trim(locVerbas(locIndice2).TpCategoria.Value) = "V" Then
								locTotalVantagens(1) = locTotalVantagens(1) + locValorVerbas(parAno, locTipoCalculo, parQuadro, locIndice2).vlMensal
								locTotalVantagens(2) = locTotalVantagens(2) + locValorVerbas(parAno, locTipoCalculo, parQuadro + 1, locIndice2).vlMensal
								locTotalVantagens(3) = locTotalVantagens(3) + locValorVerbas(parAno, locTipoCalculo, parQuadro + 2, locIndice2).vlMensal
								locTotalVantagens(4) = locTotalVantagens(4) + locValorVerbas(parAno, locTipoCalculo, parQuadro + 3, locIndice2).vlMensal
							ElseIf Trim(locVerbas(locIndice2).TpCategoria.Value) = "F" Then
								locTotalFormadora(1) = locTotalFormadora(1) + locValorVerbas(parAno, locTipoCalculo, parQuadro, locIndice2).vlMensal
								locTotalFormadora(2) = locTotalFormadora(2) + locValorVerbas(parAno, locTipoCalculo, parQuadro + 1, locIndice2).vlMensal
								locTotalFormadora(3) = locTotalFormadora(3) + locValorVerbas(parAno, locTipoCalculo, parQuadro + 2, locIndice2).vlMensal
								locTotalFormadora(4) = locTotalFormadora(4) + locValorVerbas(parAno, locTipoCalculo, parQuadro + 3, locIndice2).vlMensal
							End If
							' Synthetic mode also adds into arrays indexed by the month itself
							' (parQuadro..parQuadro+3), so sums from different blocks build up
							' side by side instead of in the same four slots.
							If dadosSelecaoFuncionario.inAnalitico = 0 Then
								If (Trim(locVerbas(locIndice2).TpCategoria.Value) = "P" And (locVerbas(locIndice2).inRetificacao.Value = "B" Or locVerbas(locIndice2).inRetificacao.Value = "C")) _
									Or (Trim(locVerbas(locIndice2).TpCategoria.Value) = "D" And locVerbas(locIndice2).inRetificacao.Value = "C") Then
									locTotalProventos_Quadrimestre(parQuadro) = locTotalProventos_Quadrimestre(parQuadro) + locValorVerbas(parAno, locTipoCalculo, parQuadro, locIndice2).vlMensal
									locTotalProventos_Quadrimestre(parQuadro + 1) = locTotalProventos_Quadrimestre(parQuadro + 1) + locValorVerbas(parAno, locTipoCalculo, parQuadro + 1, locIndice2).vlMensal
									locTotalProventos_Quadrimestre(parQuadro + 2) = locTotalProventos_Quadrimestre(parQuadro + 2) + locValorVerbas(parAno, locTipoCalculo, parQuadro + 2, locIndice2).vlMensal
									locTotalProventos_Quadrimestre(parQuadro + 3) = locTotalProventos_Quadrimestre(parQuadro + 3) + locValorVerbas(parAno, locTipoCalculo, parQuadro + 3, locIndice2).vlMensal
								ElseIf (Trim(locVerbas(locIndice2).TpCategoria.Value) = "D" And (locVerbas(locIndice2).inRetificacao.Value = "B" Or locVerbas(locIndice2).inRetificacao.Value = "D")) _
										Or (Trim(locVerbas(locIndice2).TpCategoria.Value) = "V" And locVerbas(locIndice2).inRetificacao.Value = "D") _
										Or (Trim(locVerbas(locIndice2).TpCategoria.Value) = "P" And locVerbas(locIndice2).inRetificacao.Value = "D") Then
									locTotalDescontos_Quadrimestre(parQuadro) = locTotalDescontos_Quadrimestre(parQuadro) + locValorVerbas(parAno, locTipoCalculo, parQuadro, locIndice2).vlMensal
									locTotalDescontos_Quadrimestre(parQuadro + 1) = locTotalDescontos_Quadrimestre(parQuadro + 1) + locValorVerbas(parAno, locTipoCalculo, parQuadro + 1, locIndice2).vlMensal
									locTotalDescontos_Quadrimestre(parQuadro + 2) = locTotalDescontos_Quadrimestre(parQuadro + 2) + locValorVerbas(parAno, locTipoCalculo, parQuadro + 2, locIndice2).vlMensal
									locTotalDescontos_Quadrimestre(parQuadro + 3) = locTotalDescontos_Quadrimestre(parQuadro + 3) + locValorVerbas(parAno, locTipoCalculo, parQuadro + 3, locIndice2).vlMensal
								ElseIf Trim(locVerbas(locIndice2).TpCategoria.Value) = "V" Then
									locTotalVantagens_Quadrimestre(parQuadro) = locTotalVantagens_Quadrimestre(parQuadro) + locValorVerbas(parAno, locTipoCalculo, parQuadro, locIndice2).vlMensal
									locTotalVantagens_Quadrimestre(parQuadro + 1) = locTotalVantagens_Quadrimestre(parQuadro + 1) + locValorVerbas(parAno, locTipoCalculo, parQuadro + 1, locIndice2).vlMensal
									locTotalVantagens_Quadrimestre(parQuadro + 2) = locTotalVantagens_Quadrimestre(parQuadro + 2) + locValorVerbas(parAno, locTipoCalculo, parQuadro + 2, locIndice2).vlMensal
									locTotalVantagens_Quadrimestre(parQuadro + 3) = locTotalVantagens_Quadrimestre(parQuadro + 3) + locValorVerbas(parAno, locTipoCalculo, parQuadro + 3, locIndice2).vlMensal
								ElseIf Trim(locVerbas(locIndice2).TpCategoria.Value) = "F" Then
									locTotalFormadora_Quadrimestre(parQuadro) = locTotalFormadora_Quadrimestre(parQuadro) + locValorVerbas(parAno, locTipoCalculo, parQuadro, locIndice2).vlMensal
									locTotalFormadora_Quadrimestre(parQuadro + 1) = locTotalFormadora_Quadrimestre(parQuadro + 1) + locValorVerbas(parAno, locTipoCalculo, parQuadro + 1, locIndice2).vlMensal
									locTotalFormadora_Quadrimestre(parQuadro + 2) = locTotalFormadora_Quadrimestre(parQuadro + 2) + locValorVerbas(parAno, locTipoCalculo, parQuadro + 2, locIndice2).vlMensal
									locTotalFormadora_Quadrimestre(parQuadro + 3) = locTotalFormadora_Quadrimestre(parQuadro + 3) + locValorVerbas(parAno, locTipoCalculo, parQuadro + 3, locIndice2).vlMensal
								End If
								' glfMaiorQuadrimestre keeps the largest block start seen, so
								' callers know how far the month-indexed arrays were filled.
								If parQuadro > glfMaiorQuadrimestre Then
									glfMaiorQuadrimestre = parQuadro
								End If
							End If
							' Columns alternate between spacer, adjustment marker or complement,
							' and value for each month. The "(B)"-free marker in column 5 applies
							' to the whole row.
							If dadosSelecaoFuncionario.inAnalitico <> 0 Then
								glbColunas(4).dsTexto = " "
								' Flag B is the normal case and shows blank; any other flag is
								' shown in parentheses, for example "(C)".
								If locVerbas(locIndice2).inRetificacao.Value <> "B" Then
									glbColunas(5).dsTexto = "(" & locVerbas(locIndice2).inRetificacao.Value & ")"
								Else
									glbColunas(5).dsTexto = " "
								End If
								' A blank complement prints as a single space; a numeric one is
								' formatted like the values; anything else is printed trimmed as
								' text.
								If Trim(locValorVerbas(parAno, locTipoCalculo, parQuadro, locIndice2).vlComplemento) = "" Then
									glbColunas(6).dsTexto = " "
								Else
									If VB6Methods.IsNumeric6(locValorVerbas(parAno, locTipoCalculo, parQuadro, locIndice2).vlComplemento) Then
										glbColunas(6).dsTexto = VB6Methods.Format6(locValorVerbas(parAno, locTipoCalculo, parQuadro, locIndice2).vlComplemento, "0.00;0.00;#", 0, 0)
									Else
										glbColunas(6).dsTexto = Trim(locValorVerbas(parAno, locTipoCalculo, parQuadro, locIndice2).vlComplemento)
									End If
								End If
								glbColunas(7).dsTexto = " "
								' The three-section format prints zero as blank (the "#" section)
								' and negative values with no sign, using the same two-decimal
								' pattern.
								glbColunas(8).dsTexto = VB6Methods.Format6(locValorVerbas(parAno, locTipoCalculo, parQuadro, locIndice2).vlMensal, "0.00;0.00;#", 0, 0)
								glbColunas(9).dsTexto = " "
								If Trim(locValorVerbas(parAno, locTipoCalculo, parQuadro + 1, locIndice2).vlComplemento) = "" Then
									glbColunas(10).dsTexto = " "
								Else
									If VB6Methods.IsNumeric6(locValorVerbas(parAno, locTipoCalculo, parQuadro + 1, locIndice2).vlComplemento) Then
										glbColunas(10).dsTexto = VB6Methods.Format6(locValorVerbas(parAno, locTipoCalculo, parQuadro + 1, locIndice2).vlComplemento, "0.00;0.00;#", 0, 0)
									Else
										glbColunas(10).dsTexto = Trim(locValorVerbas(parAno, locTipoCalculo, parQuadro + 1, locIndice2).vlComplemento)
									End If
								End If
								glbColunas(11).dsTexto = " "
								glbColunas(12).dsTexto = VB6Methods.Format6(locValorVerbas(parAno, locTipoCalculo, parQuadro + 1, locIndice2).vlMensal, "0.00;0.00;#", 0, 0)
								glbColunas(13).dsTexto = " "
								If Trim(locValorVerbas(parAno, locTipoCalculo, parQuadro + 2, locIndice2).vlComplemento) = "" Then
									glbColunas(14).dsTexto = " "
								Else
									If VB6Methods.IsNumeric6(locValorVerbas(parAno, locTipoCalculo, parQuadro + 2, locIndice2).vlComplemento) Then
										glbColunas(14).dsTexto = VB6Methods.Format6(locValorVerbas(parAno, locTipoCalculo, parQuadro + 2, locIndice2).vlComplemento, "0.00;0.00;#", 0, 0)
									Else
										glbColunas(14).dsTexto = Trim(locValorVerbas(parAno, locTipoCalculo, parQuadro + 2, locIndice2).vlComplemento)
									End If
								End If
								glbColunas(15).dsTexto = " "
								glbColunas(16).dsTexto = VB6Methods.Format6(locValorVerbas(parAno, locTipoCalculo, parQuadro + 2, locIndice2).vlMensal, "0.00;0.00;#", 0, 0)
								glbColunas(17).dsTexto = " "
								If Trim(locValorVerbas(parAno, locTipoCalculo, parQuadro + 3, locIndice2).vlComplemento) = "" Then
									glbColunas(18).dsTexto = " "
								Else
									If VB6Methods.IsNumeric6(locValorVerbas(parAno, locTipoCalculo, parQuadro + 3, locIndice2).vlComplemento) Then
										glbColunas(18).dsTexto = VB6Methods.Format6(locValorVerbas(parAno, locTipoCalculo, parQuadro + 3, locIndice2).vlComplemento, "0.00;0.00;#", 0, 0)
									Else
										glbColunas(18).dsTexto = Trim(locValorVerbas(parAno, locTipoCalculo, parQuadro + 3, locIndice2).vlComplemento)
									End If
								End If
								glbColunas(19).dsTexto = " "
								glbColunas(20).dsTexto = VB6Methods.Format6(locValorVerbas(parAno, locTipoCalculo, parQuadro + 3, locIndice2).vlMensal, "0.00;0.00;#", 0, 0)
								' Columns 21 to 24 are only filled for the totals block. Otherwise
								' they keep whatever earlier code left in glbColunas.
								If parQuadro = parQuadroTotal Then
									glbColunas(21).dsTexto = " "
									glbColunas(22).dsTexto = " "
									glbColunas(23).dsTexto = " "
									glbColunas(24).dsTexto = VB6Methods.Format6(locValorVerbas(parAno, locTipoCalculo, 0, locIndice2).vlMensal, "0.00;0.00;#", 0, 0)
								End If
								' The detail line goes out only when inAnalitico is exactly -1;
								' other non-zero analytic values fill the columns but print
								' nothing here.
								If dadosSelecaoFuncionario.inAnalitico = -1 Then
									supMontaImprimeLinhaDetalhe()
								End If
							End If
						End If
					Next
					' Totals print only if at least one verba heading was printed for this type.
					' -1 asks ImprimeTotaisMes to include the yearly total column.
					If locImprimeTotais = 0 Then
						If parQuadro = parQuadroTotal Then
							ImprimeTotaisMes(-1)
						Else
							ImprimeTotaisMes(0)
						End If
					End If
				End If
			End If
		Next
	End Sub

	''' <summary>
	''' Prints the cargo heading as code, dash and description, followed by a blank line.
	''' </summary>
	Private Sub ImprimeNomeCargo(ByVal parcdCargo As Short, ByVal parDsCargo As String)

		' glbSQL is reused here only as a text buffer for the heading line.
		glbSQL = CStr(parcdCargo) & " - " & parDsCargo
		supImprimeLinha(glbSQL, "<N>")
		supImprimeLinha("", "")
		' Clearing the flag stops ImprimeLinhaDeVerba from repeating the cargo line on the next
		' verba.
		locQuebrouCargo = False
	End Sub

	''' <summary>
	''' Prints lotação levels 1..parNivel from locTabNiveis, each indented by its own Nivel value in
	''' spaces. It clears locImprimeCabecalho even when nothing is printed.
	''' </summary>
	Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
		' This local hides the form-level locIndice that ImprimeLinhaDeVerba uses as the last
		' verba index, so that value is left unchanged here.
		Dim locIndice As Short
		locImprimeCabecalho = False
		' A level count of zero prints no lines and no trailing blank line.
		If parNivel Then
			For locIndice = 1 To parNivel
				' For example, a level with Nivel 3 and name "Financeiro" prints as "
				' Financeiro".
				glbSQL = VB6Methods.String6(locTabNiveis(locIndice).Nivel, " ") & locTabNiveis(locIndice).nome
				supImprimeLinha(glbSQL, "<N>")
			Next
			supImprimeLinha("", "")
		End If
	End Sub
End Class
