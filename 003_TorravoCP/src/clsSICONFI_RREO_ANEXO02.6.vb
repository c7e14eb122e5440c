' Writes part of an Excel expense report by function and program, where non-intra-budget and
' intra-budget expenses are printed as separate blocks and then combined into a grand total.
' ImprimeRelatorioXLS2015 fixes the order. It prints the header, the non-intra rows, the intra
' title and total, the combined total, an optional intra block on a new page, and then the closing
' layout. Every cell goes through the subXLS helpers at the shared row glfLinXLS. The global
' period fields (glfDtMesFinal, glbDtMovimento) decide whether a 13th column appears. Amounts are
' divided by glfMilhares and formatted with glfMascara.
Imports Torravo.Utils.Comum
Imports Torravo
Imports SULibrary.Pront
Imports VBLibrary
Imports SULibrary.modSUEXCEL
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class clsSICONFI_RREO_ANEXO02

	''' <summary>
	''' Writes the intra-budget section title in column 1 of the current row. The wording depends on
	''' glfGeracaoRelatorio, and the font size is 10 when glfChkMilharesValue is -1 and 8 otherwise.
	''' </summary>
	Private Sub imprimirTituloDespesaIntraOrcamentaria()
		Dim lsTexto As String = ""

		If glfGeracaoRelatorio Then
			lsTexto = "DESPESAS INTRAORÇAMENTÁRIAS (II)"
		Else
			lsTexto = "DESPESAS (INTRA-ORÇAMENTÁRIAS) (II)"
		End If

		subXLSImprimeCelula(lsTexto, glfLinXLS, 1, "E", CShort(IIf(glfChkMilharesValue = -1, 10, 8)), 0, "", 0, 0, "", 0, "", False, 0)
	End Sub

	''' <summary>
	''' Closes the sheet. It skips a row, writes the optional additional information or the final
	''' comment, sets the column widths and applies the page setup.
	''' </summary>
	Private Sub imprimirCabecalhoFinal()

		subXLSPulaLinha(1, glfLinXLS)

		If glfGeracaoRelatorio = True Then
			' The period runs from the first day of glfDtMesInicial to the last day of
			' glfDtMesFinal in glbExercicio. For example, months 11 and 12 of 2015 give 01/11/2015
			' through 31/12/2015. The final comment is printed only when this call returns False.
			If Not fugImprimeInformacaoAdicionalRelatorio(glfCdUG, glfCdRelatorio, enuTipoSaidaRelatorio.tsr_Excel, VB6Methods.CDate6("01" & "/" & glfDtMesInicial & "/" & glbExercicio), fugRetornaUltimoDiaMes(CDate("01" & "/" & glfDtMesFinal & "/" & glbExercicio)), glfLinXLS, 11, Nothing, 0, 1, False, 0, 0, #12/30/1899#) Then
				Call ImprimeComentarioFinalXLS()
			End If
		End If

		Dim lnColuna As Short

		'UPGRADE_WARNING: Couldn't resolve default property of object glbDtMovimento. Click for more: 'ms-help://MS.VSCC.11.0/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		For lnColuna = 1 To CShort(IIf(Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12, 13, 12))
			' The column count is 13 when the movement year is 2007 or later and the final month
			' is 12, and 12 otherwise. Column 2 gets width 28 with 12 columns and 23 with 13
			' columns. Column 1 gets width 1, and the remaining columns get 0.
			If lnColuna = 1 Then
				subXLSAjustaColuna(lnColuna, 1)
				'UPGRADE_WARNING: Couldn't resolve default property of object glbDtMovimento. Click for more: 'ms-help://MS.VSCC.11.0/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			ElseIf lnColuna = 2 And CShort(IIf(Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12, 13, 12)) = 12 Then
				subXLSAjustaColuna(lnColuna, 28)
				'UPGRADE_WARNING: Couldn't resolve default property of object glbDtMovimento. Click for more: 'ms-help://MS.VSCC.11.0/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			ElseIf lnColuna = 2 And CShort(IIf(Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12, 13, 12)) = 13 Then
				subXLSAjustaColuna(lnColuna, 23)
			Else
				subXLSAjustaColuna(lnColuna, 0)
			End If
		Next

		' The last page-setup argument is 90 for a final month of 12 and 95 for any other month.
		If glfDtMesFinal = 12 Then
			Call subXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, _
							glbnrOrientacao, 90)
		Else
			Call subXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, _
							glbnrOrientacao, 95)
		End If

	End Sub
	''' <summary>
	''' The order matters because each step writes at glfLinXLS and later steps continue from where
	''' earlier ones stopped. The intra total line comes before the combined total (III), the
	''' detailed intra block follows on its own page, and finalizing must come last.
	''' </summary>
	Private Sub ImprimeRelatorioXLS2015()


		Call imprimirCabecalho()
		Call imprimirPrimeiraLinha_DespesaExcetoIntra()
		Call imprimirFuncaoSubfuncao_DespesaExcetoIntra()

		Call imprimirTituloDespesaIntraOrcamentaria()

		Call imprimirLinhaTotal_DespesaIntraOrcamentaria(False)
		Call imiprirLinhaTotal_quadroDespesaExcetoIntra()

		Call Imprimir_Quadro_DespesaIntraOrcamentaria()

		Call imprimirCabecalhoFinal()
		Call subXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)
	End Sub

	''' <summary>
	''' The intra block is printed only when at least one of the four intra totals is positive. For
	''' example, if all four are zero, no page is added and both recordsets stay open. When the
	''' block is printed, the recordsets are closed first and the block starts on a new page.
	''' </summary>
	Private Sub Imprimir_Quadro_DespesaIntraOrcamentaria()
		If glfVlOrcadoIniIntra > 0 Or glfVlOrcadoAnoIntra > 0 Or glfVlEmpenhadoAnoIntra > 0 Or glfVlLiquidadoAnoIntra > 0 Then
			Call snfDespesa.Close()
			Call snfDespesaCorrecao.Close()
			Call subXLSNovaPagina(glfLinXLS)
			Call ImprimeDespesaIntra2015()
		End If
	End Sub
	''' <summary>
	''' Builds the combined total row (III). Each amount is the sum of that column over both the
	''' non-intra and the intra containers.
	''' </summary>
	Private Sub imiprirLinhaTotal_quadroDespesaExcetoIntra()
		Dim lcVlOrcadoInicial As Decimal
		Dim lcVlOrcadoAno As Decimal
		Dim lcVlEmpenhadoBim As Decimal
		Dim lcVlEmpenhadoAno As Decimal
		Dim lcVlLiquidadoBim As Decimal
		Dim lcVlLiquidadoAno As Decimal
		Dim lcVlNaoProcessado As Decimal

		' For example, an annual budget of 1,000,000 non-intra plus 200,000 intra gives
		' lcVlOrcadoAno = 1,200,000. If the year-to-date commitments are 900,000 plus 150,000, the
		' balance in column 8 is 150,000 divided by glfMilhares.
		lcVlOrcadoInicial = Container_DespesaExcetoIntra.FieldByName("vlOrcadoInicial").Sum + Container_DespesaSomenteIntra.Fields("vlOrcadoInicial").Sum
		lcVlOrcadoAno = Container_DespesaExcetoIntra.FieldByName("VlOrcadoAno").Sum + Container_DespesaSomenteIntra.Fields("VlOrcadoAno").Sum
		lcVlEmpenhadoBim = Container_DespesaExcetoIntra.FieldByName("vlEmpenhadoBim").Sum + Container_DespesaSomenteIntra.Fields("vlEmpenhadoBim").Sum
		lcVlEmpenhadoAno = Container_DespesaExcetoIntra.FieldByName("vlEmpenhadoAno").Sum + Container_DespesaSomenteIntra.Fields("vlEmpenhadoAno").Sum
		lcVlLiquidadoBim = Container_DespesaExcetoIntra.FieldByName("vlLiquidadoBim").Sum + Container_DespesaSomenteIntra.Fields("vlLiquidadoBim").Sum
		lcVlLiquidadoAno = Container_DespesaExcetoIntra.FieldByName("vlLiquidadoAno").Sum + Container_DespesaSomenteIntra.Fields("vlLiquidadoAno").Sum
		' lcVlNaoProcessado stays 0 outside a final month of 12, and column 13 is written only in
		' that case.
		If Val(glfDtMesFinal) = 12 Then
			lcVlNaoProcessado = Container_DespesaExcetoIntra.FieldByName("vlNaoProcessado").Sum + Container_DespesaSomenteIntra.FieldByName("vlNaoProcessado").Sum
		End If

		' The label is written in column 1 and merged across columns 1 and 2, so the amounts start
		' at column 3.
		Call subXLSImprimeCelula("TOTAL (III)=(I+II)", glfLinXLS, 1, "E", 8, 1, "", 0, 15, "", 0, "", False, 0)
		Call subXLSAgrupaCelulas(glfLinXLS, 1, glfLinXLS, 2, 0, False)
		Call subXLSImprimeCelula(lcVlOrcadoInicial / glfMilhares, glfLinXLS, 3, "D", 8, 1, "", 0, 15, "", 99, glfMascara.Value, False, 0)
		Call subXLSImprimeCelula(lcVlOrcadoAno / glfMilhares, glfLinXLS, 4, "D", 8, 1, "", 0, 15, "", 99, glfMascara.Value, False, 0)
		Call subXLSImprimeCelula(lcVlEmpenhadoBim / glfMilhares, glfLinXLS, 5, "D", 8, 1, "", 0, 15, "", 99, glfMascara.Value, False, 0)
		Call subXLSImprimeCelula(lcVlEmpenhadoAno / glfMilhares, glfLinXLS, 6, "D", 8, 1, "", 0, 15, "", 99, glfMascara.Value, False, 0)
		' The percentage columns 7 and 11 are written as the fixed text "100,00" rather than
		' computed.
		Call subXLSImprimeCelula("100,00", glfLinXLS, 7, "D", 8, 1, "", 0, 15, "", 0, "", False, 0)
		Call subXLSImprimeCelula((lcVlOrcadoAno - lcVlEmpenhadoAno) / glfMilhares, glfLinXLS, 8, "D", 8, 1, "", 0, 15, "", 99, glfMascara.Value, False, 0)
		Call subXLSImprimeCelula(lcVlLiquidadoBim / glfMilhares, glfLinXLS, 9, "D", 8, 1, "", 0, 15, "", 99, glfMascara.Value, False, 0)
		' Column 10 takes the global glfTotalGeralLiquidadoAno, while the balance in column 12
		' uses the locally summed lcVlLiquidadoAno.
		Call subXLSImprimeCelula(glfTotalGeralLiquidadoAno / glfMilhares, glfLinXLS, 10, "D", 8, 1, "", 0, 15, "", 99, glfMascara.Value, False, 0)
		Call subXLSImprimeCelula("100,00", glfLinXLS, 11, "D", 8, 1, "", 0, 15, "", 0, "", False, 0)
		Call subXLSImprimeCelula((lcVlOrcadoAno - lcVlLiquidadoAno) / glfMilhares, glfLinXLS, 12, "D", 8, 1, "", 0, 15, "", 99, glfMascara.Value, False, 0)
		If Val(glfDtMesFinal) = 12 Then
			Call subXLSImprimeCelula(lcVlNaoProcessado / glfMilhares, glfLinXLS, 13, "D", 8, 1, "", 0, 15, "", 99, glfMascara.Value, False, 0)
		End If

		'UPGRADE_WARNING: Couldn't resolve default property of object glbDtMovimento. Click for more: 'ms-help://MS.VSCC.11.0/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		Call subXLSPoeBordas(glfLinXLS, 1, glfLinXLS, CShort(IIf(Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12, 13, 12)), 12, 0, 0, 1, 0, 0, 0, 0)
		' Moves glfLinXLS to the next row so the following block does not overwrite the total.
		Call subXLSPulaLinha(1, glfLinXLS)
	End Sub
	''' <summary>
	''' Resets to zero the global amount accumulators, their R-suffixed counterparts and the
	''' percentage fields.
	''' </summary>
	Private Sub ZerarVariaveisGlobais()
		glfVlOrcadoIni = 0 ''inicializa o valor
		glfVlOrcadoAno = 0 ''inicializa o valor
		glfVlEmpenhadoBim = 0 ''inicializa o valor
		glfVlEmpenhadoAno = 0 ''inicializa o valor
		glfVlLiquidadoBim = 0 ''inicializa o valor
		glfVlLiquidadoAno = 0 ''inicializa o valor

		glfVlCalculo = 0 'inicializa o valor
		glfVlNaoProcessado = 0
		glfVlNaoProcessadoR = 0

		glfVlOrcadoIniR = 0
		glfVlOrcadoAnoR = 0
		glfVlEmpenhadoBimR = 0
		glfVlEmpenhadoAnoR = 0
		glfVlLiquidadoBimR = 0
		glfVlLiquidadoAnoR = 0

		glfPercentualEmpenhado = 0
		glfPercentualLiquidado = 0
		glfPercen = 0
	End Sub

	''' <summary>
	''' Prints one intra-budget row for the function and program of the container's current record.
	''' </summary>
	Private Sub ImprimeProgramaXLS2015_SomenteIntra()
		Dim NomePrograma As String = ""

		' Each amount is summed over every intra record that matches the current cdFuncao and
		' cdPrograma. The codes are concatenated unquoted, so the filter expects numeric values.
		' For example, codes 4 and 12 give "cdFuncao = 4 AND cdPrograma =  12".
		Dim lcVlOrcadoInicial As Decimal = Container_DespesaSomenteIntra.SumWhere("vlOrcadoInicial", "cdFuncao = " & Container_DespesaSomenteIntra.Fields("cdFuncao").Value & " AND cdPrograma =  " & Container_DespesaSomenteIntra.Fields("cdPrograma").Value)

		Dim lcVlOrcadoAno As Decimal = Container_DespesaSomenteIntra.SumWhere("VlOrcadoAno", "cdFuncao = " & Container_DespesaSomenteIntra.Fields("cdFuncao").Value & " AND cdPrograma =  " & Container_DespesaSomenteIntra.Fields("cdPrograma").Value)

		Dim lcVlEmpenhadoBim As Decimal
		Dim lcVlEmpenhadoAno As Decimal = Container_DespesaSomenteIntra.SumWhere("vlEmpenhadoAno", "cdFuncao = " & Container_DespesaSomenteIntra.Fields("cdFuncao").Value & " AND cdPrograma =  " & Container_DespesaSomenteIntra.Fields("cdPrograma").Value)
		lcVlEmpenhadoBim = Container_DespesaSomenteIntra.SumWhere("vlEmpenhadoBim", "cdFuncao = " & Container_DespesaSomenteIntra.Fields("cdFuncao").Value & " AND cdPrograma =  " & Container_DespesaSomenteIntra.Fields("cdPrograma").Value)

		Dim lcVlLiquidadoAno As Decimal = Container_DespesaSomenteIntra.SumWhere("vlLiquidadoAno", "cdFuncao = " & Container_DespesaSomenteIntra.Fields("cdFuncao").Value & " AND cdPrograma =  " & Container_DespesaSomenteIntra.Fields("cdPrograma").Value)
		Dim lcVlLiquidadoBim As Decimal = Container_DespesaSomenteIntra.SumWhere("vlLiquidadoBim", "cdFuncao = " & Container_DespesaSomenteIntra.Fields("cdFuncao").Value & " AND cdPrograma =  " & Container_DespesaSomenteIntra.Fields("cdPrograma").Value)

		Dim lcVlNaoProcessado As Decimal = 0
		' The unprocessed amount is summed only when the final month is 12 and stays 0 otherwise.
		If Val(glfDtMesFinal) = 12 Then
			lcVlNaoProcessado = Container_DespesaSomenteIntra.SumWhere("vlNaoProcessado", "cdFuncao = " & Container_DespesaSomenteIntra.Fields("cdFuncao").Value & " AND cdPrograma =  " & Container_DespesaSomenteIntra.Fields("cdPrograma").Value)
		End If

		' When glfGeracaoRelatorio is set, the label is the program name returned by
		' FunBuscaProgramaAnexo2. Otherwise it is the zero-padded codes, so function 4 and program
		' 12 give "04.012".
		If glfGeracaoRelatorio Then
			NomePrograma = FunBuscaProgramaAnexo2(Container_DespesaSomenteIntra.Fields("cdPrograma").Value)
		Else
			NomePrograma = VB6Methods.Format6(Container_DespesaSomenteIntra.Fields("cdFuncao").Value, "00", 0, 0) & "." & VB6Methods.Format6(Container_DespesaSomenteIntra.Fields("cdPrograma").Value, "000", 0, 0)
		End If

		Call subXLSImprimeCelula(NomePrograma, glfLinXLS, 2, "E", CShort(IIf(glfChkMilharesValue = -1, 10, 8)), 0, "", 0, 0, "", 0, "", False, 0)
		Call subXLSImprimeCelula(lcVlOrcadoInicial / glfMilhares, glfLinXLS, 3, "D", 8, 0, "", 0, 0, "", 99, glfMascara.Value, False, 0)
		Call subXLSImprimeCelula(lcVlOrcadoAno / glfMilhares, glfLinXLS, 4, "D", 8, 0, "", 0, 0, "", 99, glfMascara.Value, False, 0)
		Call subXLSImprimeCelula(lcVlEmpenhadoBim / glfMilhares, glfLinXLS, 5, "D", 8, 0, "", 0, 0, "", 99, glfMascara.Value, False, 0)
		Call subXLSImprimeCelula(lcVlEmpenhadoAno / glfMilhares, glfLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, glfMascara.Value, False, 0)

		Dim vlPercentual As Decimal = 0


		' The percentage is taken from the record's stored percentualEmpenhadoAno and is not
		' recomputed here. It is forced to 0 when the global committed total is zero.
		If glfTotalGeralEmpenhadoAno <> 0 Then
			vlPercentual = CDec(Container_DespesaSomenteIntra.Fields("percentualEmpenhadoAno").Value)

		End If

		Call subXLSImprimeCelula(vlPercentual, glfLinXLS, 7, "D", 8, 0, "", 0, 0, "", 99, "###0.00", False, 0)

		Call subXLSImprimeCelula((lcVlOrcadoAno - lcVlEmpenhadoAno) / glfMilhares, glfLinXLS, 8, "D", 8, 0, "", 0, 0, "", 99, glfMascara.Value, False, 0)

		Call subXLSImprimeCelula(lcVlLiquidadoBim / glfMilhares, glfLinXLS, 9, "D", 8, 0, "", 0, 0, "", 99, glfMascara.Value, False, 0)
		Call subXLSImprimeCelula(lcVlLiquidadoAno / glfMilhares, glfLinXLS, 10, "D", 8, 0, "", 0, 0, "", 99, glfMascara.Value, False, 0)

		Dim vlPercentualLiquidado As Decimal = 0

		' Uses the same rule for the liquidated percentage: the stored value is shown only when
		' glfTotalGeralLiquidadoAno is nonzero.
		If glfTotalGeralLiquidadoAno <> 0 Then
			vlPercentualLiquidado = CDec(Container_DespesaSomenteIntra.Fields("percentualLiquidadoAno").Value)

		End If

		Call subXLSImprimeCelula(vlPercentualLiquidado, glfLinXLS, 11, "D", 8, 0, "", 0, 0, "", 99, "###0.00", False, 0)

		Call subXLSImprimeCelula((lcVlOrcadoAno - lcVlLiquidadoAno) / glfMilhares, glfLinXLS, 12, "D", 8, 0, "", 0, 0, "", 99, glfMascara.Value, False, 0)
		' Column 13 subtracts the global glfVlNaoProcessadoR from the row's sum. For example,
		' 50,000 minus 10,000 prints 40,000 divided by glfMilhares.
		If Val(glfDtMesFinal) = 12 Then
			Call subXLSImprimeCelula((lcVlNaoProcessado - glfVlNaoProcessadoR) / glfMilhares, glfLinXLS, 13, "D", 8, 0, "", 0, 0, "", 99, glfMascara.Value, False, 0)
		End If

		'UPGRADE_WARNING: Couldn't resolve default property of object glbDtMovimento. Click for more: 'ms-help://MS.VSCC.11.0/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		Call subXLSPoeBordas(glfLinXLS, 2, glfLinXLS, CShort(IIf(Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12, 13, 12)), 0, 0, 0, 1, 0, 0, 0, 0)
		' The borders just applied start at column 2, unlike the total row, which starts at column
		' 1. The row counter then advances so the next program row goes below this one.
		Call subXLSPulaLinha(1, glfLinXLS)
	End Sub

End Class
