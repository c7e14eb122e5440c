' Prints the closing totals block for one break level of a payroll statement. Each fixed
' 132-column line is assembled with supMontaLinha and then written by ImprimeLinhaDetalhe. The
' level's data comes from shared fields: locTabNiveis holds the head counts, and the Classifica*
' routines refill locTotNivel, locTotNivelF or locTotNivel13Salario with two-column
' provento/desconto rows. The locLiquidoNivel* arrays carry the per-level net sums. Sections run
' in a fixed order: active employees, an optional per-verba head count read from the work table,
' formadora rows and fund accumulation, then optional afastados, demitidos and conselho tutelar
' sections, and finally a combined total. Labels and GoTo jumps route between the sections, and
' the locFTotal* accumulators are zeroed or summed along the way for subGeraTotalizacaoBases and
' subAcumulaTotaisGeraisTipoFundo.
Imports GP
Imports SUControls
Imports GARMETIX.eSocial.Model.Enums
Imports GARMETIX.GP.Utils
Imports VBLibrary

Partial Public Class clrDemonstrativoFolha
	Inherits SULibrary.SUControlador
	
	''' <summary>
	''' Nivel indexes locTabNiveis, the locLiquidoNivel* arrays and the third dimension of
	''' locHistoricoDatasNivel, so it must lie within their bounds. Level 0 gets no ' Total
	''' &lt;nome&gt;' title line and takes the Else branch at the fund stage. Any failed recordset
	''' call ends the routine at once, so the sections after that point are not printed.
	''' </summary>
	Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)
		
		' TrocaCabec1, 2 and 3 record that the afastados, demitidos and conselho tutelar sections
		' printed a header; the combined total and the Demit checks read them. They are Shorts
		' tested with bitwise Not, so they must hold only 0 or True (-1). Not -1 gives 0, but a
		' stored 1 would give -2 and still test as true.
		Dim TrocaCabec1 As Short
		Dim TrocaCabec2 As Short
		Dim TrocaCabec3 As Short
		Dim Contador1, Contador4 As Short
		' Four-character flags that make the group label (campo2 or campo8) of a formadora listing
		' print only beside its first provento row and first desconto row. They are cleared before
		' each listing.
		Dim ItemSelectProv As New VB6FixedString(4)
		Dim ItemSelectDesc As New VB6FixedString(4)
		' Counts how often the 'VANT' marker was placed in the per-verba head count, so that the
		' marker is written once, beside the first V-type verba.
		Dim ImpressaoFolha As Short
		' Vantagens and Descontos grow into comma lists of verba codes already printed in the
		' per-verba head count. They are seeded with '0' so the NOT IN clause built from them is
		' never empty. After codes 10 and 25 a list reads '0,10,25'.
		Dim Vantagens As String
		Dim Descontos As String
		' P_Qt to P_Qt4 sum the four net figures (valor1 to valor4) of the active group plus each
		' separated group whose section printed. They feed the combined total line.
		Dim P_Qt, P_Qt2, P_Qt3, P_Qt4 As Double
		
		' Holds 0 until the 'Situação' heading is written, then True, so the heading appears only
		' above the first listed situation.
		Dim ContadorFuncDeb As Short
		' Set when demitidos verbas have already been fed into the break accumulators. The
		' demitidos-only block near the end checks it so those verbas are not added a second time.
		Dim AcumulaDemitidos As Short
		' Set after subAcumulaTotaisGeraisTipoFundo has run in this call, so the active, demitidos
		' and tutelar paths each skip it once it has been done.
		Dim FUNDO_COMPETENCIA_ZERO As Short
		' Recordset reused for every per-verba COUNT query in the head-count section.
		Dim objTMPVerbaNivelA As DAORecordset
		
		'UPGRADE_WARNING: (2064) Criada a variável sÓ para verificar se foi impresso os totais por verba para os demitidos nesse nível
		Dim Demit As Boolean
		
		' Returns without printing in three cases. First, lower totals are switched on, Nivel is
		' numbered below nrNivelTotalizacao, and the level is not 'Geral'. Second, Nivel is deeper
		' than nrNivelTotalizacao. Third, the level counted nobody in reglidos, qtde1, qtde2 or
		' qtde3. With nrNivelTotalizacao 2, level 3 always returns here, whatever the checkboxes.
		If (chkImprimeTotaisInferior.Value = 1 And Nivel < dadosSelecaoFuncionario.nrNivelTotalizacao And locTabNiveis(Nivel).nome <> "Geral") Or Nivel > dadosSelecaoFuncionario.nrNivelTotalizacao Or (locTabNiveis(Nivel).reglidos = 0 And locTabNiveis(Nivel).qtde1 = 0 And locTabNiveis(Nivel).qtde2 = 0 And locTabNiveis(Nivel).qtde3 = 0) Then Exit Sub
		
		' Requests a page break when nrNivel of the control-break recordset is not greater than
		' nrNivelSaltoPagina and glbSaltouPagina shows the page was not already broken.
		If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not SULibrary.modSUPRINT.glbSaltouPagina Then
			locSaltarDePagina = True
		End If
		'Imprime Cabeçalho
		locImprimeCabecalho = True
		' A pending blank line from earlier output is written once, and the flag is cleared so the
		' next call does not repeat it.
		If locImprimeTotal Then
			Call ImprimeLinhaDetalhe("", "")
			locImprimeTotal = False
		End If
		
		' Character 12 is the form feed, so with this option the totals start on a new page; the
		' routine ends with the same test.
		If dadosSelecaoFuncionario.inOpcaoNovaPagina Then
			Call ImprimeLinhaDetalhe(VB6VariantMethods.Chr6(CShort(12)), "")
		End If
		
		' The 'Geral' total always starts on a fresh page. The form feed is skipped only when the
		' shared line counter reads 2. glbSaltouPagina is raised so the page-break test above sees
		' that the page was already broken.
		If locTabNiveis(Nivel).nome = "Geral" Then
			If SULibrary.modSUPRINT.glbNumeroLinha <> 2 Then
				Call ImprimeLinhaDetalhe(VB6VariantMethods.Chr6(CShort(12)), "")
			End If
			SULibrary.modSUPRINT.glbSaltouPagina = True
		End If
		' The output buffer is 132 columns wide. Values placed below at column 118 with width 14
		' reach its right edge.
		locLinha = Space(132)
		
		If Nivel > 0 Then
			' Level title: ' Total ' plus the level name, cut to 130 characters and placed from
			' column 2.
			Call SULibrary.modSUPRINT.supMontaLinha(locLinha, Strings.Left(" Total " & locTabNiveis(Nivel).nome, 130), 130, "E", 2)
			Call ImprimeLinhaDetalhe(locLinha, "")
		End If
		
		' The head-count line is assembled only when the level has regular employees or conselho
		' tutelar members. The title is cut to 38 characters, so ' Total Ativos ' (14 characters)
		' is followed by 24 dots and ' Total Geral ' (13) by 25 dots.
		If locTabNiveis(Nivel).reglidos > 0 Or locTabNiveis(Nivel).qtde3 > 0 Then 
			
			If chkSepararDemitidos.Value = 1 Or chkSepararAfastados.Value = 1 Then 
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, Strings.Left(" Total Ativos " & VB6Methods.String6(38, "."), 38), 38, "E", 2)
			Else
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, Strings.Left(" Total Geral " & VB6Methods.String6(38, "."), 38), 38, "E", 2)
			End If
			' The count normally shows reglidos. With conselho tutelar on and a calculation type
			' other than 6, it becomes reglidos + qtde3 - (qtde1 + qtde2). For example, 50 read, 4
			' tutelar, 3 demitidos and 2 afastados print '(49 funcionários)'.
			If chkConsiderarConselhoTutelar.Value <> 1 Or locTpCalculo <> 6 Then
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, Strings.Left("(" & VB6Methods.Format6(locTabNiveis(Nivel).reglidos, "###,##0", 0, 0) & " funcionários)", 21), 21, "E", 45)
			Else
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, Strings.Left("(" & VB6Methods.Format6(locTabNiveis(Nivel).reglidos + locTabNiveis(Nivel).qtde3 - (locTabNiveis(Nivel).qtde1 + locTabNiveis(Nivel).qtde2), "###,##0", 0, 0) & " funcionários)", 21), 21, "E", 45)
			End If
		End If
		
		' In the synthetic layout (inAnalitico = 0) the line prints only for levels within
		' nrNivelTotalizacao. The analytic layout always prints it and also resets Demit. A
		' further unconditional print follows.
		If dadosSelecaoFuncionario.inAnalitico = 0 Then
			If dadosSelecaoFuncionario.nrNivelTotalizacao >= Nivel Then
				Call ImprimeLinhaDetalhe(locLinha, "")
			End If
		Else
			Demit = False
			Call ImprimeLinhaDetalhe(locLinha, "")
		End If
		
		Call ImprimeLinhaDetalhe(locLinha, "")
		ContadorFuncDeb = False
		' Lists each situation entry of this level whose campo1 converts to a positive number,
		' walking both dimensions of locHistoricoDatasNivel from index 0. Fields: campo2 at column
		' 1 (width 20), campo3 at 22 (width 2), campo4 at 25 (width 20), and the quantity campo1
		' at 46 (width 4, 'D' flag).
		For Contador1 = 0 To VB6ArrayMethods.UBound6(locHistoricoDatasNivel, 1)
			For Contador4 = 0 To VB6ArrayMethods.UBound6(locHistoricoDatasNivel, 2)
				If Val(locHistoricoDatasNivel(Contador1, Contador4, Nivel).campo1) > 0 Then
					If ContadorFuncDeb = 0 Then
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, "Situação", 20, "E", 1)
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, "Quant.", 6, "E", 44)
						Call ImprimeLinhaDetalhe(locLinha, "<N>")
						ContadorFuncDeb = True
					End If
					
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locHistoricoDatasNivel(Contador1, Contador4, Nivel).campo2, 20, "E", 1)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locHistoricoDatasNivel(Contador1, Contador4, Nivel).campo3, 2, "E", 22)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locHistoricoDatasNivel(Contador1, Contador4, Nivel).campo4, 20, "E", 25)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locHistoricoDatasNivel(Contador1, Contador4, Nivel).campo1, 4, "D", 46)
					
					Call ImprimeLinhaDetalhe(locLinha, "")
				End If
			Next 
		Next 
		
		Contador4 = 0
		
		' Refills locTotNivel for this level. Everything down to the active net summary reads that
		' array, so this call must come before the header test.
		Call ClassificaArrayVerbaNivel(Nivel)
		
		' When verba rows exist, a two-column header is printed, with the 'Compl.' caption if the
		' complement column is on; six spaces otherwise keep the widths. With no rows, control
		' jumps to TEM_INATIVOS, except in one case: a synthetic layout where the level holds only
		' demitidos (reglidos = 0, qtde1 > 0). That case falls through, and the listing loop then
		' runs zero times.
		If VB6ArrayMethods.UBound6(locTotNivel, 1) > 0 Then
			If chkListarComplemento.Value = 1 Then
				SULibrary.modSULIB.glbItemSelect = "Compl."
			Else
				SULibrary.modSULIB.glbItemSelect = "      "
			End If
			Call SULibrary.modSUPRINT.supMontaLinha(locLinha, "     Cód. R Descrição                     " & SULibrary.modSULIB.glbItemSelect & "       " & LocTipoValor, 65, "E", 1)
			Call SULibrary.modSUPRINT.supMontaLinha(locLinha, "    Cód. R Descrição                      " & SULibrary.modSULIB.glbItemSelect & "       " & LocTipoValor, 65, "E", 68)
			Call ImprimeLinhaDetalhe(locLinha, "<N>")
		Else
			If dadosSelecaoFuncionario.inAnalitico <> 0 Or locTabNiveis(Nivel).reglidos <> 0 Or locTabNiveis(Nivel).qtde1 <= 0 Then
				GoTo TEM_INATIVOS
			End If
		End If
		
		Contador4 = 0
		' Each locTotNivel row carries a provento (campo1 to campo6) in the left half and a
		' desconto (campo7 to campo12) in the right half. A half is filled only when its value
		' field, campo4 or campo10, is non-blank. Listing starts at index 1.
		For Contador1 = 1 To VB6ArrayMethods.UBound6(locTotNivel, 1)
			If Trim(locTotNivel(Contador1).campo4) <> "" Then
				
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel(Contador1).campo2, 4, "E", 1)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel(Contador1).campo1, 4, "D", 6)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel(Contador1).campo5, 1, "D", 11)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel(Contador1).campo3, 22, "E", 13)
				If chkListarComplemento.Value = 1 Then
					
					' The complement column is 14 wide. When the separator-formatted value would
					' exceed it, the raw value is printed with '0.00' instead. For example,
					' 12345678901.5 gives '12,345,678,901.50' (17 characters), so '12345678901.50'
					' (14) is used.
					If VB6Methods.IsNumeric6(locTotNivel(Contador1).campo6) Then
						If VB6Methods.Len6(VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(Contador1).campo6), 2), "#,###,##0.00", 0, 0)) > 14 Then
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(locTotNivel(Contador1).campo6, "0.00", 0, 0), 14, "D", 36)
						Else
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(Contador1).campo6), 2), "#,###,##0.00", 0, 0), 14, "D", 36)
						End If
					End If
				End If
				' Amounts print as magnitudes: a negative campo4 is multiplied by -1 before
				' formatting, so -150.5 is passed on as 150.5.
				If Val(locTotNivel(Contador1).campo4) < 0 Then
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(Contador1).campo4) * -1, 2), "#,###,##0.00", 0, 0), 13, "D", 53)
				Else
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(Contador1).campo4), 2), "#,###,##0.00", 0, 0), 13, "D", 53)
				End If
			End If
			If Mid(locTotNivel(Contador1).campo8, 1, 1) = "FORM" Then
				Call ImprimeLinhaDetalhe(locLinha, "")
				Exit For
			End If
			If Trim(locTotNivel(Contador1).campo10) <> "" Then
				
				' Desconto half: group code at column 67, verba code at 72, campo11 at 77,
				' description at 79 (width 22), complement at 103 (width 14) and value at 120
				' (width 13).
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel(Contador1).campo8, 4, "E", 67)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel(Contador1).campo7, 4, "D", 72)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel(Contador1).campo11, 1, "D", 77)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel(Contador1).campo9, 22, "E", 79)
				If chkListarComplemento.Value = 1 Then
					If VB6Methods.IsNumeric6(locTotNivel(Contador1).campo12) Then
						If VB6Methods.Len6(VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(Contador1).campo12), 2), "#,###,##0.00", 0, 0)) > 14 Then
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(locTotNivel(Contador1).campo12, "0.00", 0, 0), 14, "D", 103)
						Else
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(Contador1).campo12), 2), "#,###,##0.00", 0, 0), 14, "D", 103)
						End If
					End If
				End If
				If CDbl(locTotNivel(Contador1).campo10) < 0 Then
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(Contador1).campo10) * -1, 2), "#,###,##0.00", 0, 0), 13, "D", 120)
				Else
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(Contador1).campo10), 2), "#,###,##0.00", 0, 0), 13, "D", 120)
				End If
			End If
			' The buffer is printed once for every row of the array.
			Call ImprimeLinhaDetalhe(locLinha, "")
		Next Contador1
		
		' Net summary line. Without conselho tutelar, or with calculation type 9, it shows the
		' level's own four sums. Otherwise each figure adds the tutelar sum of the same slot, so
		' proventos of 1000 plus 200 print as 1,200.00. Nothing is assembled when every tested
		' value, Valor(1) included, is zero.
		If chkConsiderarConselhoTutelar.Value = 0 Or locTpCalculo = 9 Then
			If locLiquidoNivel(Nivel).valor1 <> 0 Or locLiquidoNivel(Nivel).valor2 <> 0 Or locLiquidoNivel(Nivel).valor3 <> 0 Or locLiquidoNivel(Nivel).valor4 <> 0 Or locLiquidoNivel(Nivel).Valor(1) <> 0 Then
				
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, "PROVENTOS:", 10, "D", 1)
				' Fields: PROVENTOS value at column 12, VANTAGENS at 49, DESCONTOS at 81 and
				' LÍQUIDO at 118, each 14 wide.
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoNivel(Nivel).valor1, 2), "#,###,##0.00", 0, 0), 14, "D", 12)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, " VANTAGENS:", 11, "D", 37)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoNivel(Nivel).valor2, 2), "#,###,##0.00", 0, 0), 14, "D", 49)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, " DESCONTOS:", 11, "D", 70)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoNivel(Nivel).valor3, 2), "#,###,##0.00", 0, 0), 14, "D", 81)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, "LÍQUIDO:", 8, "D", 106)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoNivel(Nivel).valor4, 2), "#,###,##0.00", 0, 0), 14, "D", 118)
			End If
		Else
			If locLiquidoNivel(Nivel).valor1 <> 0 Or locLiquidoNivel(Nivel).valor2 <> 0 Or locLiquidoNivel(Nivel).valor3 <> 0 Or locLiquidoNivel(Nivel).valor4 <> 0 Or locLiquidoNivel(Nivel).Valor(1) <> 0 Or locLiquidoNivelCT(Nivel).valor1 <> 0 Or locLiquidoNivelCT(Nivel).valor2 <> 0 Or locLiquidoNivelCT(Nivel).valor3 <> 0 Or locLiquidoNivelCT(Nivel).valor4 <> 0 Or locLiquidoNivelCT(Nivel).Valor(1) <> 0 Then 
				
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, "PROVENTOS:", 10, "D", 1)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoNivel(Nivel).valor1 + locLiquidoNivelCT(Nivel).valor1, 2), "#,###,##0.00", 0, 0), 14, "D", 12)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, " VANTAGENS:", 11, "D", 37)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoNivel(Nivel).valor2 + locLiquidoNivelCT(Nivel).valor2, 2), "#,###,##0.00", 0, 0), 14, "D", 49)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, " DESCONTOS:", 11, "D", 70)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoNivel(Nivel).valor3 + locLiquidoNivelCT(Nivel).valor3, 2), "#,###,##0.00", 0, 0), 14, "D", 81)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, "LÍQUIDO:", 8, "D", 106)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoNivel(Nivel).valor4 + locLiquidoNivelCT(Nivel).valor4, 2), "#,###,##0.00", 0, 0), 14, "D", 118)
			End If
		End If
		' The synthetic layout prints the summary for levels within the totalization depth. The
		' analytic layout prints it only when a summed figure is non-zero; its non-tutelar test
		' does not look at Valor(1).
		If dadosSelecaoFuncionario.inAnalitico = 0 Then
			If dadosSelecaoFuncionario.nrNivelTotalizacao >= Nivel Then
				Call ImprimeLinhaDetalhe(locLinha, "<N>")
			End If
		Else
			If chkConsiderarConselhoTutelar.Value = 0 Then
				If locLiquidoNivel(Nivel).valor1 <> 0 Or locLiquidoNivel(Nivel).valor2 <> 0 Or locLiquidoNivel(Nivel).valor3 <> 0 Or locLiquidoNivel(Nivel).valor4 <> 0 Then 
					Call ImprimeLinhaDetalhe(locLinha, "<N>")
				End If
			Else
				If locLiquidoNivel(Nivel).valor1 <> 0 Or locLiquidoNivel(Nivel).valor2 <> 0 Or locLiquidoNivel(Nivel).valor3 <> 0 Or locLiquidoNivel(Nivel).valor4 <> 0 Or locLiquidoNivelCT(Nivel).valor1 <> 0 Or locLiquidoNivelCT(Nivel).valor2 <> 0 Or locLiquidoNivelCT(Nivel).valor3 <> 0 Or locLiquidoNivelCT(Nivel).valor4 <> 0 Or locLiquidoNivelCT(Nivel).Valor(1) <> 0 Then 
					Call ImprimeLinhaDetalhe(locLinha, "<N>")
				End If
			End If
		End If
		
		' Optional head count per verba, printed on a new page. Each pass of the outer loop over
		' the distinct verbas of locNomeTabela2 prints one line. That line pairs the next unlisted
		' P/V verba with the next unlisted D verba, so there are enough passes for the longer
		' column. Once one side runs out, its half stays empty.
		If chkTotalFuncVerbas.Value = 1 Then
			Vantagens = "0"
			Descontos = "0"
			ImpressaoFolha = 0
			Call ImprimeLinhaDetalhe(VB6VariantMethods.Chr6(CShort(12)), "")
			Call ImprimeLinhaDetalhe(locLinha, "")
			Call ImprimeLinhaDetalhe(locLinha, "")
			Call SULibrary.modSUPRINT.supMontaLinha(locLinha, Strings.Left(" Total de Funcionários por Verba/Provento                                 Total de Funcionários por Verba/Desconto", 120), 120, "E", 2)
			Call ImprimeLinhaDetalhe(locLinha, "")
			Call SULibrary.modSUPRINT.supMontaLinha(locLinha, "     Cód. R Descrição                      Quant. de Funcionários         Cód. R Descrição                 Quant. de Funcionários", 132, "E", 1)
			
			Call ImprimeLinhaDetalhe(locLinha, "")
			
			Call ImprimeLinhaDetalhe(locLinha, "")
			SULibrary.modSULIB.glbSQL = "SELECT distinct cdVerba, dsVerba "
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " FROM " & locNomeTabela2
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " ORDER BY cdVerba"
			' If the work table cannot be opened, the routine returns here, before the afastados,
			' demitidos and base sections.
			If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modComum.glbDatabaseWork, modComum.glbDataBaseWorkODBC, SULibrary.TipoRecordset.supRDOOpenDynamic, SULibrary.modSUSQL.glbPlataforma, modComum.snpWork) Then Exit Sub
			Do While Not modComum.snpWork.EOF
				' Picks the first provento or vantagem not yet in Vantagens; ordering by tpVerba
				' puts every P code before any V code.
				SULibrary.modSULIB.glbSQL = "SELECT distinct cdVerba, dsVerba, tpVerba "
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " FROM " & locNomeTabela2
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " Where tpVerba in('P', 'V')"
				
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And cdVerba not in(" & Vantagens & ")"
				
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " ORDER BY tpVerba, cdVerba"
				If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modComum.glbDatabaseWork, modComum.glbDataBaseWorkODBC, SULibrary.TipoRecordset.supRDOOpenDynamic, SULibrary.modSUSQL.glbPlataforma, snpVerba) Then Exit Sub
				If Not snpVerba.EOF Then
					' 'VANT' goes in the group column beside the first V verba only, marking where
					' the vantagens start in the list.
					If snpVerba("TpVerba").Value = "V" And ImpressaoFolha = 0 Then
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, "VANT", 4, "E", 1)
						ImpressaoFolha = ImpressaoFolha + 1
						
					End If
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, snpVerba("cdVerba").Value, 4, "D", 6)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, snpVerba("DsVerba").Value, 25, "E", 13)
					
					' Counts the cdMatricula rows of the verba. Above level 0, only rows still
					' flagged inPrint = 'N' are counted, and then every row of that verba is
					' flagged 'S'. A later call at a level above 0 therefore counts only rows not
					' yet flagged; level 0 counts all rows. The count is zero-padded to four
					' digits, so 7 prints as '0007'.
					SULibrary.modSULIB.glbSQL = "SELECT COUNT(cdMatricula) as TOTAL "
					SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "FROM " & locNomeTabela2
					SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " WHERE "
					
					SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " cdVerba =" & snpVerba("cdVerba").Value
					If Nivel > 0 Then
						SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and inPrint = 'N'"
					End If
					If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modComum.glbDatabaseWork, modComum.glbDataBaseWorkODBC, SULibrary.TipoRecordset.supRDOOpenDynamic, SULibrary.modSUSQL.glbPlataforma, objTMPVerbaNivelA) Then Exit Sub
					
					If Not objTMPVerbaNivelA.EOF Then
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(objTMPVerbaNivelA("Total").Value, "0000", 0, 0), 5, "D", 52)
						SULibrary.modSULIB.glbSQL = "UPDATE " & locNomeTabela2 & " SET "
						SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " inPrint = 'S'"
						SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " WHERE "
						
						SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " cdVerba =" & snpVerba("cdVerba").Value
						
						If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modComum.glbDatabaseWork, modComum.glbDataBaseWorkODBC, SULibrary.TipoRecordset.supRDOUpdate, SULibrary.modSUSQL.glbPlataforma) Then Exit Sub
					End If
					' The code joins the exclusion list even when no count row came back, so the
					' next pass moves on to the following verba.
					Vantagens = Vantagens & "," & snpVerba("cdVerba").Value
					objTMPVerbaNivelA.Close()
					
				End If
				
				' Desconto side, with the same steps: code at column 75, description at 82 (width
				' 25) and count at 115.
				SULibrary.modSULIB.glbSQL = "SELECT distinct cdVerba, dsVerba "
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " FROM " & locNomeTabela2
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " Where tpVerba = 'D'"
				
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And cdVerba not in(" & Descontos & ")"
				
				
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " ORDER BY cdVerba"
				If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modComum.glbDatabaseWork, modComum.glbDataBaseWorkODBC, SULibrary.TipoRecordset.supRDOOpenDynamic, SULibrary.modSUSQL.glbPlataforma, snpVerba) Then Exit Sub
				If Not snpVerba.EOF Then
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, snpVerba("cdVerba").Value, 4, "D", 75)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, snpVerba("DsVerba").Value, 25, "E", 82)
					
					SULibrary.modSULIB.glbSQL = "SELECT COUNT(cdMatricula) as TOTAL "
					SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "FROM " & locNomeTabela2
					SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " WHERE "
					
					SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " cdVerba =" & snpVerba("cdVerba").Value
					If Nivel > 0 Then
						SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and inPrint = 'N'"
					End If
					If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modComum.glbDatabaseWork, modComum.glbDataBaseWorkODBC, SULibrary.TipoRecordset.supRDOOpenDynamic, SULibrary.modSUSQL.glbPlataforma, objTMPVerbaNivelA) Then Exit Sub
					
					
					If Not objTMPVerbaNivelA.EOF Then
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(objTMPVerbaNivelA("Total").Value, "0000", 0, 0), 5, "D", 115)
						SULibrary.modSULIB.glbSQL = "UPDATE " & locNomeTabela2 & " SET "
						SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " inPrint = 'S'"
						SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " WHERE "
						
						SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " cdVerba =" & snpVerba("cdVerba").Value
						If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modComum.glbDatabaseWork, modComum.glbDataBaseWorkODBC, SULibrary.TipoRecordset.supRDOUpdate, SULibrary.modSUSQL.glbPlataforma) Then Exit Sub
					End If
					
					Descontos = Descontos & "," & snpVerba("cdVerba").Value
				End If
				' A line is printed only when one of the two sides placed something in the buffer.
				If Trim(locLinha) <> "" Then
					Call ImprimeLinhaDetalhe(locLinha, "")
				End If
				' Advancing snpWork only bounds the number of passes; its rows are never read.
				modComum.snpWork.MoveNext()
			Loop 
			
			snpVerba.Close()
			modComum.snpWork.Close()
		End If
		
		If Contador4 > 0 Then
			If dadosSelecaoFuncionario.inAnalitico = 0 Then
				If dadosSelecaoFuncionario.nrNivelTotalizacao >= Nivel Then
					Call ImprimeLinhaDetalhe(locLinha, "")
				End If
			Else
				Call ImprimeLinhaDetalhe(locLinha, "")
			End If
		End If
		
		ItemSelectProv.Value = ""
		
		ItemSelectDesc.Value = ""
		
		
		' Formadora rows from locTotNivelF. The widths differ from the main listing: on the left,
		' complement 16 at column 34 and value 15 at 51; on the right, 16 at 101 and 15 at 118. An
		' oversize value falls back to '0.00' formatting, but a negative one is flipped without
		' that length check. The value prints as returned by funFormataValor, without the
		' thousands mask.
		If chkFormadora.Value = 1 Then
			Call ImprimeLinhaDetalhe(locLinha, "")
			Contador4 = 0
			For Contador1 = 1 To VB6ArrayMethods.UBound6(locTotNivelF, 1)
				If Trim(locTotNivelF(Contador1).campo4) <> "" Then
					
					If Trim(ItemSelectProv.Value) = "" Then
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo2, 4, "E", 1)
						ItemSelectProv.Value = "F"
					End If
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo1, 4, "D", 6)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo5, 1, "D", 10)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, Mid(locTotNivelF(Contador1).campo3, 1, 20), 22, "E", 13)
					If VB6Methods.IsNumeric6(locTotNivelF(Contador1).campo6) Then
						If VB6Methods.Len6(VB6Methods.Format6(funFormataValor(CDbl(locTotNivelF(Contador1).campo6), 2), "#,###,##0.00", 0, 0)) > 16 Then
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(locTotNivelF(Contador1).campo6, "0.00", 0, 0), 16, "D", 34)
						Else
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivelF(Contador1).campo6), 2), "#,###,##0.00", 0, 0), 16, "D", 34)
						End If
					End If
					If Val(locTotNivelF(Contador1).campo4) < 0 Then
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(Contador1).campo4) * -1, 2), 15, "D", 51)
					Else
						If VB6Methods.Len6(funFormataValor(CDbl(locTotNivelF(Contador1).campo4), 2)) > 15 Then
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(locTotNivelF(Contador1).campo4, "0.00", 0, 0), 15, "D", 51)
						Else
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(Contador1).campo4), 2), 15, "D", 51)
						End If
					End If
				End If
				If Trim(locTotNivelF(Contador1).campo10) <> "" Then
					If Trim(ItemSelectDesc.Value) = "" Then
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo8, 4, "E", 67)
						ItemSelectDesc.Value = "F"
					End If
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo7, 4, "D", 72)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo11, 1, "E", 77)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, Mid(locTotNivelF(Contador1).campo9, 1, 22), 22, "E", 79)
					If VB6Methods.IsNumeric6(locTotNivelF(Contador1).campo12) Then
						If VB6Methods.Len6(VB6Methods.Format6(funFormataValor(CDbl(locTotNivelF(Contador1).campo12), 2), "#,###,##0.00", 0, 0)) > 16 Then
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(locTotNivelF(Contador1).campo12, "0.00", 0, 0), 16, "D", 101)
						Else
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivelF(Contador1).campo12), 2), "#,###,##0.00", 0, 0), 16, "D", 101)
						End If
					End If
					
					If CDbl(locTotNivelF(Contador1).campo10) < 0 Then
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(Contador1).campo10) * -1, 2), 15, "D", 118)
					Else
						If VB6Methods.Len6(funFormataValor(CDbl(locTotNivelF(Contador1).campo10), 2)) > 15 Then
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(locTotNivelF(Contador1).campo10, "0.00", 0, 0), 15, "D", 118)
						Else
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(Contador1).campo10), 2), 15, "D", 118)
						End If
					End If
				End If
				Call ImprimeLinhaDetalhe(locLinha, "")
			Next Contador1
		End If
		' From level 1 upward, subAcumulaVerbasPorFundoPrevidencia runs first. Then every
		' non-blank provento and desconto of locTotNivelF is passed to the break accumulator with
		' its code (Val of campo1 or campo7) and its amount.
		If Nivel > 0 Then
			
			Call subAcumulaVerbasPorFundoPrevidencia()
			
			Contador4 = 0
			For Contador1 = 1 To VB6ArrayMethods.UBound6(locTotNivelF, 1)
				If Trim(locTotNivelF(Contador1).campo4) <> "" Then
					
					AcumulaVerbasFormadorasQuebra(Val(locTotNivelF(Contador1).campo1), Nivel, CDbl(funFormataValor(CDbl(locTotNivelF(Contador1).campo4), 2)))
				End If
				
				If Trim(locTotNivelF(Contador1).campo10) <> "" Then
					AcumulaVerbasFormadorasQuebra(Val(locTotNivelF(Contador1).campo7), Nivel, CDbl(funFormataValor(CDbl(locTotNivelF(Contador1).campo10), 2)))
				End If
				
			Next Contador1
			
			' Separating demitidos adds this level's LocVerbasNivelD verbas through the general
			' accumulator and sets AcumulaDemitidos. Their 'C'-flagged formadora entries go to the
			' demitidos accumulator in only two cases: no lotação is selected under a filter
			' option other than 'O', or option 'O' is on and Nivel equals glfnrMaiorNivelLotacao.
			If chkSepararDemitidos.Value = 1 Then
				AcumulaDemitidos = True
				
				For Contador1 = 1 To VB6ArrayMethods.UBound6(LocVerbasNivelD, 1)
					
					AcumulaVerbasFormadorasQuebra(LocVerbasNivelD(Contador1, Nivel).cdverba, Nivel, CDbl(funFormataValor(LocVerbasNivelD(Contador1, Nivel).vlVerba, 2)))
				Next Contador1
				
				If (dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "O" And VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1) = 0) Or (dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "O" And Nivel = glfnrMaiorNivelLotacao) Then
					' The loop below reads locTotNivelF right after ClassificaArrayVerbaNivelD, so
					' that call must come first.
					Call ClassificaArrayVerbaNivelD(Nivel)
					For Contador1 = 1 To VB6ArrayMethods.UBound6(locTotNivelF, 1)
						If Trim(locTotNivelF(Contador1).campo4) <> "" And Trim(locTotNivelF(Contador1).campo5) = "C" Then 'Verifica coluna Proventos
							
							AcumulaVerbasFormadorasQuebraD(Val(locTotNivelF(Contador1).campo1), Nivel, CDbl(funFormataValor(CDbl(locTotNivelF(Contador1).campo4), 2)))
						End If
						
						If Trim(locTotNivelF(Contador1).campo10) <> "" And Trim(locTotNivelF(Contador1).campo11) = "C" Then 'Verifica coluna Descontos
							AcumulaVerbasFormadorasQuebraD(Val(locTotNivelF(Contador1).campo7), Nivel, CDbl(funFormataValor(CDbl(locTotNivelF(Contador1).campo10), 2)))
						End If
					Next Contador1
				End If
			End If
			
			' For calculation type 9, bases are totalled only when VerificaCalculoFechado(0, 9)
			' holds or glbDtRef differs from day 01 of the month typed in mskdtRef. A synthetic
			' demitidos-only level (no regular employees, some demitidos) sets Demit instead. That
			' defers subGeraTotalizacaoBases to the end of the routine.
			If locTpCalculo = 9 Then
				If VerificaCalculoFechado(0, 9) Or modComum.glbDtRef <> "01/" & VB6Methods.Format6(mskdtRef.FormattedText, "MM/YYYY", 0, 0) Then
					If chkSepararDemitidos.Value = 1 And dadosSelecaoFuncionario.inAnalitico = 0 And locTabNiveis(Nivel).reglidos = 0 And locTabNiveis(Nivel).qtde1 > 0 Then
						Demit = True
					Else
						Call subGeraTotalizacaoBases(locTabNiveis(Nivel).cdLotacao, Nivel)
					End If
					Call ImprimeLinhaDetalhe(locLinha, "")
				End If
			Else
				' Type 6 totals its bases when locImprimeBases13 is set or the same date test
				' shows a difference.
				If locTpCalculo = 6 And (locImprimeBases13 Or modComum.glbDtRef <> "01/" & VB6Methods.Format6(mskdtRef.FormattedText, "MM/YYYY", 0, 0)) Then
					Call subGeraTotalizacaoBases(locTabNiveis(Nivel).cdLotacao, Nivel)
					Call ImprimeLinhaDetalhe(locLinha, "")
				End If
				
			End If
		Else
			' At level 0 the same type and date tests decide whether the accumulators below are
			' rebuilt. When they fail, control skips to NAO_TEM_INATIVOS with the running totals
			' untouched.
			If locTpCalculo = 9 Then
				If VerificaCalculoFechado(0, 9) Or modComum.glbDtRef <> "01/" & VB6Methods.Format6(mskdtRef.FormattedText, "MM/YYYY", 0, 0) Then
					
				Else
					GoTo NAO_TEM_INATIVOS
					
				End If
			Else
				If locTpCalculo = 6 And (locImprimeBases13 Or modComum.glbDtRef <> "01/" & VB6Methods.Format6(mskdtRef.FormattedText, "MM/YYYY", 0, 0)) Then
					
				Else
					GoTo NAO_TEM_INATIVOS
					
				End If
			End If
' Reached by falling through from level 0, or by the jump taken when a level has no active verba
' rows. The locFTotal* accumulators are zeroed first and then rebuilt, so figures from a previous
' level do not carry into this one.
TEM_INATIVOS: 
			locFTotalBaseINSS = 0
			locFTotalEmpresaINSS = 0
			locFTotalSATINSS = 0
			locFTotalTerceirosINSS = 0
			locFTotalSeguradoINSS = 0
			locFTotalBaseINSS13 = 0
			locFTotalEmpresaINSS13 = 0
			locFTotalSATINSS13 = 0
			locFTotalTerceirosINSS13 = 0
			locFTotalSeguradoINSS13 = 0
			locFTotalBaseFGTS = 0
			locFTotalDepositoFGTS = 0
			locFTotalDepositoFGTSTmp = 0
			locFTotalDepositoFGTSTmp13 = 0
			locFTotalBaseFGTS13 = 0
			locFTotalDepositoFGTS13 = 0
			locFDepositoFGTS13 = 0
			locFBaseFGTS13 = 0
			locFDepositoFGTS = 0
			locFTotalBASEIRRF = 0
			locFTotalValorIRRF = 0
			locFTotalBASEIRRFFerias = 0
			locFTotalValorIRRFFerias = 0
			locFTotalBaseIRRF13 = 0
			locFTotalValorIRRF13 = 0
			locFTotalParcelaAnual13 = 0
			
			' Re-accumulates the formadora amounts as the level-above-0 branch does. It then adds
			' afastados verbas, demitidos verbas (through the D accumulator) and tutelar verbas
			' when tutelar is on and the type is not 6.
			Call subAcumulaVerbasPorFundoPrevidencia()
			
			Contador4 = 0
			For Contador1 = 1 To VB6ArrayMethods.UBound6(locTotNivelF, 1)
				
				If Trim(locTotNivelF(Contador1).campo4) <> "" Then
					AcumulaVerbasFormadorasQuebra(Val(locTotNivelF(Contador1).campo1), Nivel, CDbl(funFormataValor(CDbl(locTotNivelF(Contador1).campo4), 2)))
				End If
				If Trim(locTotNivelF(Contador1).campo10) <> "" Then
					AcumulaVerbasFormadorasQuebra(Val(locTotNivelF(Contador1).campo7), Nivel, CDbl(funFormataValor(CDbl(locTotNivelF(Contador1).campo10), 2)))
				End If
			Next Contador1
			
			If chkSepararAfastados.Value = 1 Then
				For Contador1 = 1 To VB6ArrayMethods.UBound6(LocVerbasNivelA, 1)
					AcumulaVerbasFormadorasQuebra(LocVerbasNivelA(Contador1, Nivel).cdverba, Nivel, CDbl(funFormataValor(LocVerbasNivelA(Contador1, Nivel).vlVerba, 2)))
				Next Contador1
			End If
			
			If chkSepararDemitidos.Value = 1 Then
				AcumulaDemitidos = True
				For Contador1 = 1 To VB6ArrayMethods.UBound6(LocVerbasNivelD, 1)
					
					AcumulaVerbasFormadorasQuebraD(LocVerbasNivelD(Contador1, Nivel).cdverba, Nivel, CDbl(funFormataValor(LocVerbasNivelD(Contador1, Nivel).vlVerba, 2)))
				Next Contador1
			End If
			
			If chkConsiderarConselhoTutelar.Value = 1 And locTpCalculo <> 6 Then
				For Contador1 = 1 To VB6ArrayMethods.UBound6(LocVerbasNivelCT, 1)
					
					' Only positive tutelar amounts are accumulated; zero and negative entries are
					' skipped.
					If LocVerbasNivelCT(Contador1, Nivel).vlVerba > 0 Then
						AcumulaVerbasFormadorasQuebraConselTutelar(LocVerbasNivelCT(Contador1, Nivel).cdverba, Nivel, CDbl(funFormataValor(LocVerbasNivelCT(Contador1, Nivel).vlVerba, 2)))
					End If
				Next Contador1
			End If
			
			' Without a demitidos split, the per-fund figures are added into the locFTotal* totals
			' here and subAcumulaTotaisGeraisTipoFundo runs. FUNDO_COMPETENCIA_ZERO then stops the
			' demitidos and tutelar paths from calling it again. With the split, the demitidos
			' block at f3_FTOTAL makes the same additions instead.
			If chkSepararDemitidos.Value <> 1 Then
				locFTotalBaseINSS = locFTotalBaseINSS + locFBaseINSS
				locFTotalEmpresaINSS = locFTotalEmpresaINSS + locFEmpresaINSS
				locFTotalSATINSS = locFTotalSATINSS + locFSATINSS
				locFTotalTerceirosINSS = locFTotalTerceirosINSS + locFTerceirosINSS
				locFTotalSeguradoINSS = locFTotalSeguradoINSS + locFSeguradoINSS
				locFTotalBaseINSS13 = locFTotalBaseINSS13 + locFBaseINSS13
				locFTotalEmpresaINSS13 = locFTotalEmpresaINSS13 + locFEmpresaINSS13
				locFTotalSATINSS13 = locFTotalSATINSS13 + locFSATINSS13
				locFTotalTerceirosINSS13 = locFTotalTerceirosINSS13 + locFTerceirosINSS13
				locFTotalSeguradoINSS13 = locFTotalSeguradoINSS13 + locFSeguradoINSS13
				locFTotalBaseFGTS = locFTotalBaseFGTS + locFBaseFGTS
				locFTotalDepositoFGTS = locFTotalDepositoFGTS + locFDepositoFGTS
				locFTotalDepositoFGTSTmp = locFTotalDepositoFGTSTmp + locFDepositoFGTSTmp
				locFTotalDepositoFGTSTmp13 = locFTotalDepositoFGTSTmp13 + locFDepositoFGTSTmp13
				locFTotalBaseFGTS13 = locFTotalBaseFGTS13 + locFBaseFGTS13
				locFTotalDepositoFGTS13 = locFTotalDepositoFGTS13 + locFDepositoFGTS13
				locFTotalBASEIRRF = locFTotalBASEIRRF + locFBASEIRRF
				locFTotalValorIRRF = locFTotalValorIRRF + locFValorIRRF
				locFTotalBASEIRRFFerias = locFTotalBASEIRRFFerias + locFBASEIRRFFerias
				locFTotalValorIRRFFerias = locFTotalValorIRRFFerias + locFValorIRRFFerias
				locFTotalBaseIRRF13 = locFTotalBaseIRRF13 + locFBaseIRRF13
				locFTotalValorIRRF13 = locFTotalValorIRRF13 + locFValorIRRF13
				
				Call subAcumulaTotaisGeraisTipoFundo()
				
				FUNDO_COMPETENCIA_ZERO = True
				
			End If
			' locFTotalParcelaAnual13 is cleared when demitidos are not split; the tutelar block
			' later adds locFParcelaAnual13 to it.
			If chkSepararDemitidos.Value <> 1 Then
				locFTotalParcelaAnual13 = 0
			End If
		End If
NAO_TEM_INATIVOS: 
		
		' Afastados section. ClassificaArrayVerbaNivelA refills locTotNivel with this level's
		' afastados rows. The header, with the qtde2 count, prints only when rows exist, and
		' TrocaCabec1 then marks the section for the combined total. ' Total Afastados ' is 17
		' characters, so 21 dots fill the 38-character field.
		If chkSepararAfastados.Value = 1 Then 
			
			Contador4 = 0
			Call ClassificaArrayVerbaNivelA(Nivel)
			' Unless locLinha is exactly one space, it is reset to 132 spaces and printed as a
			' blank separator.
			If locLinha <> " " Then
				locLinha = Space(132)
				Call ImprimeLinhaDetalhe(locLinha, "")
			End If
			If VB6ArrayMethods.UBound6(locTotNivel, 1) > 0 Then
				TrocaCabec1 = True
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, Strings.Left(" Total Afastados " & VB6Methods.String6(38, "."), 38), 38, "E", 2)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, Strings.Left("(" & VB6Methods.Format6(locTabNiveis(Nivel).qtde2, "###,##0", 0, 0) & " funcionários)", 21), 21, "E", 45)
				Call ImprimeLinhaDetalhe(locLinha, "<N>")
				If chkListarComplemento.Value = 1 Then
					SULibrary.modSULIB.glbItemSelect = "Compl."
				Else
					SULibrary.modSULIB.glbItemSelect = "      "
				End If
				If locLinha <> " " Then
					locLinha = Space(132)
					Call ImprimeLinhaDetalhe(locLinha, "")
				End If
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, "     Cód. R Descrição                     " & SULibrary.modSULIB.glbItemSelect & "       " & LocTipoValor, 65, "E", 1)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, "    Cód. R Descrição                      " & SULibrary.modSULIB.glbItemSelect & "       " & LocTipoValor, 65, "E", 68)
				Call ImprimeLinhaDetalhe(locLinha, "<N>")
			End If
			
			Contador4 = 0
			For Contador1 = 1 To VB6ArrayMethods.UBound6(locTotNivel, 1)
				If Trim(locTotNivel(Contador1).campo4) <> "" Then
					
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel(Contador1).campo2, 4, "E", 1)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel(Contador1).campo1, 4, "D", 6)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel(Contador1).campo5, 1, "D", 11)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel(Contador1).campo3, 22, "E", 13)
					If chkListarComplemento.Value = 1 Then
						If VB6Methods.IsNumeric6(locTotNivel(Contador1).campo6) Then
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(Contador1).campo6), 2), "#,###,##0.00", 0, 0), 14, "D", 36)
						End If
					End If
					If Val(locTotNivel(Contador1).campo4) < 0 Then
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(Contador1).campo4) * -1, 2), "#,###,##0.00", 0, 0), 13, "D", 53)
					Else
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(Contador1).campo4), 2), "#,###,##0.00", 0, 0), 13, "D", 53)
					End If
				End If
				If Mid(locTotNivel(Contador1).campo8, 1, 1) = "FORM" Then
					Call ImprimeLinhaDetalhe(locLinha, "")
					Exit For
				End If
				If Trim(locTotNivel(Contador1).campo10) <> "" Then
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel(Contador1).campo8, 4, "E", 67)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel(Contador1).campo7, 4, "D", 72)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel(Contador1).campo11, 1, "D", 77)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel(Contador1).campo9, 22, "E", 79)
					If chkListarComplemento.Value = 1 Then
						If VB6Methods.IsNumeric6(locTotNivel(Contador1).campo12) Then
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(Contador1).campo12), 2), "#,###,##0.00", 0, 0), 14, "D", 103)
						End If
					End If
					If CDbl(locTotNivel(Contador1).campo10) < 0 Then
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(Contador1).campo10) * -1, 2), "#,###,##0.00", 0, 0), 13, "D", 120)
					Else
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(Contador1).campo10), 2), "#,###,##0.00", 0, 0), 13, "D", 120)
					End If
				End If
				Call ImprimeLinhaDetalhe(locLinha, "")
			Next Contador1
			' The afastados summary is assembled only when rows exist and a net value is non-zero.
			' DESCONTOS sits at column 72 here, where the active summary uses 70.
			If VB6ArrayMethods.UBound6(locTotNivel, 1) <> 0 Then 
				If locLiquidoNivelA(Nivel).valor1 <> 0 Or locLiquidoNivelA(Nivel).valor2 <> 0 Or locLiquidoNivelA(Nivel).valor3 <> 0 Or locLiquidoNivelA(Nivel).valor4 <> 0 Or locLiquidoNivelA(Nivel).Valor(1) <> 0 Then
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, "PROVENTOS:", 10, "D", 1)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoNivelA(Nivel).valor1, 2), "#,###,##0.00", 0, 0), 14, "D", 12)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, " VANTAGENS:", 11, "D", 37)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoNivelA(Nivel).valor2, 2), "#,###,##0.00", 0, 0), 14, "D", 49)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, " DESCONTOS:", 11, "D", 72)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoNivelA(Nivel).valor3, 2), "#,###,##0.00", 0, 0), 14, "D", 81)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, "LÍQUIDO:", 8, "D", 106)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoNivelA(Nivel).valor4, 2), "#,###,##0.00", 0, 0), 14, "D", 118)
				End If
				If dadosSelecaoFuncionario.inAnalitico = 0 Then
					If dadosSelecaoFuncionario.nrNivelTotalizacao >= Nivel Then
						Call ImprimeLinhaDetalhe(locLinha, "<N>")
					End If
				Else
					If locLiquidoNivelA(Nivel).valor1 <> 0 Or locLiquidoNivelA(Nivel).valor2 <> 0 Or locLiquidoNivelA(Nivel).valor3 <> 0 Or locLiquidoNivelA(Nivel).valor4 <> 0 Then 
						Call ImprimeLinhaDetalhe(locLinha, "<N>")
					End If
				End If
				If Contador4 > 0 Then
					If dadosSelecaoFuncionario.inAnalitico = 0 Then
						If dadosSelecaoFuncionario.nrNivelTotalizacao >= Nivel Then
							Call ImprimeLinhaDetalhe(locLinha, "")
						End If
					Else
						Call ImprimeLinhaDetalhe(locLinha, "")
					End If
				End If
				ItemSelectProv.Value = ""
				
				ItemSelectDesc.Value = ""
				
				' The formadora listing is repeated for the afastados group, with 13-wide value
				' fields at columns 53 and 120 and no oversize fallback.
				If chkFormadora.Value = 1 Then
					Call ImprimeLinhaDetalhe(locLinha, "")
					Contador4 = 0
					For Contador1 = 1 To VB6ArrayMethods.UBound6(locTotNivelF, 1)
						If Trim(locTotNivelF(Contador1).campo4) <> "" Then
							
							If Trim(ItemSelectProv.Value) = "" Then
								Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo2, 4, "E", 1)
								ItemSelectProv.Value = "F"
							End If
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo1, 4, "D", 6)
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo5, 1, "D", 10)
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo3, 22, "E", 13)
							If VB6Methods.IsNumeric6(locTotNivelF(Contador1).campo6) Then
								Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivelF(Contador1).campo6), 2), "#,###,##0.00", 0, 0), 14, "D", 36)
							End If
							If Val(locTotNivelF(Contador1).campo4) < 0 Then
								Call SULibrary.modSUPRINT.supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(Contador1).campo4) * -1, 2), 13, "D", 53)
							Else
								Call SULibrary.modSUPRINT.supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(Contador1).campo4), 2), 13, "D", 53)
							End If
						End If
						If Trim(locTotNivelF(Contador1).campo10) <> "" Then
							If Trim(ItemSelectDesc.Value) = "" Then
								Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo8, 4, "E", 67)
								ItemSelectDesc.Value = "F"
							End If
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo7, 4, "D", 72)
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo11, 1, "E", 77)
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo9, 22, "E", 79)
							If VB6Methods.IsNumeric6(locTotNivelF(Contador1).campo12) Then
								Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivelF(Contador1).campo12), 2), "#,###,##0.00", 0, 0), 14, "D", 103)
							End If
							If CDbl(locTotNivelF(Contador1).campo10) < 0 Then
								Call SULibrary.modSUPRINT.supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(Contador1).campo10) * -1, 2), 13, "D", 120)
							Else
								Call SULibrary.modSUPRINT.supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(Contador1).campo10), 2), 13, "D", 120)
							End If
						End If
						Call ImprimeLinhaDetalhe(locLinha, "")
					Next Contador1
				End If
			End If
		End If
		
		' Routing without a demitidos split: with tutelar on and a type other than 6, go to the
		' tutelar block. Otherwise, return if afastados are not split either, or go straight to
		' the combined total. With the split, control falls into the demitidos block.
		If chkSepararDemitidos.Value <> 1 Then
			If (chkConsiderarConselhoTutelar.Value = 1 And locTpCalculo <> 6) Then GoTo Sep_Demit 'Vai para calculo de consiconselho tutelar
			
			If chkSepararAfastados.Value <> 1 Then
				Exit Sub
			End If
			GoTo Total_Geral_Nivel
		End If
' Demitidos section. ClassificaArrayVerbaNivelD refills the arrays, the header carries the qtde1
' count and sets TrocaCabec2, and 'C'-flagged formadora amounts go to the demitidos accumulator.
f3_FTOTAL: 
		
		Contador4 = 0
		
		Call ClassificaArrayVerbaNivelD(Nivel)
		
		If VB6ArrayMethods.UBound6(locTotNivel, 1) > 0 Then
			
			TrocaCabec2 = True
			
			Call SULibrary.modSUPRINT.supMontaLinha(locLinha, Strings.Left(" Total Demitidos " & VB6Methods.String6(38, "."), 38), 38, "E", 2)
			Call SULibrary.modSUPRINT.supMontaLinha(locLinha, Strings.Left("(" & VB6Methods.Format6(locTabNiveis(Nivel).qtde1, "###,##0", 0, 0) & " funcionários)", 21), 21, "E", 45)
			Call ImprimeLinhaDetalhe(locLinha, "<N>")
			If chkListarComplemento.Value = 1 Then
				SULibrary.modSULIB.glbItemSelect = "Compl."
			Else
				SULibrary.modSULIB.glbItemSelect = "      "
			End If
			
			Call SULibrary.modSUPRINT.supMontaLinha(locLinha, "     Cód. R Descrição                     " & SULibrary.modSULIB.glbItemSelect & "       " & LocTipoValor, 65, "E", 1)
			Call SULibrary.modSUPRINT.supMontaLinha(locLinha, "    Cód. R Descrição                      " & SULibrary.modSULIB.glbItemSelect & "       " & LocTipoValor, 65, "E", 68)
			Call ImprimeLinhaDetalhe(locLinha, "<N>")
		End If
		
		Contador4 = 0
		For Contador1 = 1 To VB6ArrayMethods.UBound6(locTotNivelF, 1)
			If Trim(locTotNivelF(Contador1).campo4) <> "" And Trim(locTotNivelF(Contador1).campo5) = "C" Then 'Verifica coluna Proventos
				
				AcumulaVerbasFormadorasQuebraD(Val(locTotNivelF(Contador1).campo1), Nivel, CDbl(funFormataValor(CDbl(locTotNivelF(Contador1).campo4), 2)))
			End If
			
			If Trim(locTotNivelF(Contador1).campo10) <> "" And Trim(locTotNivelF(Contador1).campo11) = "C" Then 'Verifica coluna Descontos
				AcumulaVerbasFormadorasQuebraD(Val(locTotNivelF(Contador1).campo7), Nivel, CDbl(funFormataValor(CDbl(locTotNivelF(Contador1).campo10), 2)))
			End If
		Next Contador1
		
		' Here the per-fund figures are always added into the totals. This block is reached only
		' when demitidos are split, and the active path adds them only without the split, so the
		' additions happen once per call.
		locFTotalBaseINSS = locFTotalBaseINSS + locFBaseINSS
		locFTotalEmpresaINSS = locFTotalEmpresaINSS + locFEmpresaINSS
		locFTotalSATINSS = locFTotalSATINSS + locFSATINSS
		locFTotalTerceirosINSS = locFTotalTerceirosINSS + locFTerceirosINSS
		locFTotalSeguradoINSS = locFTotalSeguradoINSS + locFSeguradoINSS
		locFTotalBaseINSS13 = locFTotalBaseINSS13 + locFBaseINSS13
		locFTotalEmpresaINSS13 = locFTotalEmpresaINSS13 + locFEmpresaINSS13
		locFTotalSATINSS13 = locFTotalSATINSS13 + locFSATINSS13
		locFTotalTerceirosINSS13 = locFTotalTerceirosINSS13 + locFTerceirosINSS13
		locFTotalSeguradoINSS13 = locFTotalSeguradoINSS13 + locFSeguradoINSS13
		locFTotalBaseFGTS = locFTotalBaseFGTS + locFBaseFGTS
		locFTotalDepositoFGTS = locFTotalDepositoFGTS + locFDepositoFGTS
		locFTotalDepositoFGTSTmp = locFTotalDepositoFGTSTmp + locFDepositoFGTSTmp
		locFTotalBaseFGTS13 = locFTotalBaseFGTS13 + locFBaseFGTS13
		locFTotalDepositoFGTS13 = locFTotalDepositoFGTS13 + locFDepositoFGTS13
		locFTotalDepositoFGTSTmp13 = locFTotalDepositoFGTSTmp13 + locFDepositoFGTSTmp13
		locFTotalBASEIRRF = locFTotalBASEIRRF + locFBASEIRRF
		locFTotalValorIRRF = locFTotalValorIRRF + locFValorIRRF
		locFTotalBASEIRRFFerias = locFTotalBASEIRRFFerias + locFBASEIRRFFerias
		locFTotalValorIRRFFerias = locFTotalValorIRRFFerias + locFValorIRRFFerias
		locFTotalBaseIRRF13 = locFTotalBaseIRRF13 + locFBaseIRRF13
		locFTotalValorIRRF13 = locFTotalValorIRRF13 + locFValorIRRF13
		
		' The fund totals routine runs only if the active path has not already run it in this
		' call.
		If Not FUNDO_COMPETENCIA_ZERO Then
			Call subAcumulaTotaisGeraisTipoFundo()
			
			FUNDO_COMPETENCIA_ZERO = True
		End If
		Contador4 = 0
		For Contador1 = 1 To VB6ArrayMethods.UBound6(locTotNivel, 1)
			
			If Trim(locTotNivel(Contador1).campo4) <> "" Then
				
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel(Contador1).campo2, 4, "E", 1)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel(Contador1).campo1, 4, "D", 6)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel(Contador1).campo5, 1, "D", 11)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel(Contador1).campo3, 22, "E", 13)
				If chkListarComplemento.Value = 1 Then
					If VB6Methods.IsNumeric6(locTotNivel(Contador1).campo6) Then
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(Contador1).campo6), 2), "#,###,##0.00", 0, 0), 14, "D", 36)
					End If
				End If
				If Val(locTotNivel(Contador1).campo4) < 0 Then
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(Contador1).campo4) * -1, 2), "#,###,##0.00", 0, 0), 13, "D", 53)
				Else
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(Contador1).campo4), 2), "#,###,##0.00", 0, 0), 13, "D", 53)
				End If
			End If
			If Mid(locTotNivel(Contador1).campo8, 1, 1) = "FORM" Then
				Call ImprimeLinhaDetalhe(locLinha, "")
				Exit For
			End If
			If Trim(locTotNivel(Contador1).campo10) <> "" Then
				
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel(Contador1).campo8, 4, "E", 67)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel(Contador1).campo7, 4, "D", 72)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel(Contador1).campo11, 1, "D", 77)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel(Contador1).campo9, 22, "E", 79)
				If chkListarComplemento.Value = 1 Then
					If VB6Methods.IsNumeric6(locTotNivel(Contador1).campo12) Then
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(Contador1).campo12), 2), "#,###,##0.00", 0, 0), 14, "D", 103)
					End If
				End If
				If CDbl(locTotNivel(Contador1).campo10) < 0 Then
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(Contador1).campo10) * -1, 2), "#,###,##0.00", 0, 0), 13, "D", 120)
				Else
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(Contador1).campo10), 2), "#,###,##0.00", 0, 0), 13, "D", 120)
				End If
			End If
			Call ImprimeLinhaDetalhe(locLinha, "")
		Next Contador1
		
		' Demitidos net summary, at the same column positions as the afastados one.
		If locLiquidoNivelD(Nivel).valor1 <> 0 Or locLiquidoNivelD(Nivel).valor2 <> 0 Or locLiquidoNivelD(Nivel).valor3 <> 0 Or locLiquidoNivelD(Nivel).valor4 <> 0 Or locLiquidoNivelD(Nivel).Valor(1) <> 0 Then
			Call SULibrary.modSUPRINT.supMontaLinha(locLinha, "PROVENTOS:", 10, "D", 1)
			Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoNivelD(Nivel).valor1, 2), "#,###,##0.00", 0, 0), 14, "D", 12)
			Call SULibrary.modSUPRINT.supMontaLinha(locLinha, " VANTAGENS:", 11, "D", 37)
			Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoNivelD(Nivel).valor2, 2), "#,###,##0.00", 0, 0), 14, "D", 49)
			Call SULibrary.modSUPRINT.supMontaLinha(locLinha, " DESCONTOS:", 11, "D", 72)
			Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoNivelD(Nivel).valor3, 2), "#,###,##0.00", 0, 0), 14, "D", 81)
			Call SULibrary.modSUPRINT.supMontaLinha(locLinha, "LÍQUIDO:", 8, "D", 106)
			Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoNivelD(Nivel).valor4, 2), "#,###,##0.00", 0, 0), 14, "D", 118)
		End If
		
		If dadosSelecaoFuncionario.inAnalitico = 0 Then
			If dadosSelecaoFuncionario.nrNivelTotalizacao >= Nivel Then
				Call ImprimeLinhaDetalhe(locLinha, "<N>")
			End If
		Else
			If locLiquidoNivelD(Nivel).valor1 <> 0 Or locLiquidoNivelD(Nivel).valor2 <> 0 Or locLiquidoNivelD(Nivel).valor3 <> 0 Or locLiquidoNivelD(Nivel).valor4 <> 0 Then 
				Call ImprimeLinhaDetalhe(locLinha, "<N>")
			End If
		End If
		If Contador4 > 0 Then
			If dadosSelecaoFuncionario.inAnalitico = 0 Then
				If dadosSelecaoFuncionario.nrNivelTotalizacao >= Nivel Then
					Call ImprimeLinhaDetalhe(locLinha, "")
				End If
			Else
				Call ImprimeLinhaDetalhe(locLinha, "")
			End If
		End If
		ItemSelectProv.Value = ""
		
		ItemSelectDesc.Value = ""
		
		' Formadora listing for the demitidos group, laid out like the afastados listing.
		If chkFormadora.Value = 1 Then
			Call ImprimeLinhaDetalhe(locLinha, "")
			Contador4 = 0
			For Contador1 = 1 To VB6ArrayMethods.UBound6(locTotNivelF, 1)
				If Trim(locTotNivelF(Contador1).campo4) <> "" Then
					
					If Trim(ItemSelectProv.Value) = "" Then
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo2, 4, "E", 1)
						ItemSelectProv.Value = "F"
					End If
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo1, 4, "D", 6)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo5, 1, "D", 10)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo3, 22, "E", 13)
					If VB6Methods.IsNumeric6(locTotNivelF(Contador1).campo6) Then
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivelF(Contador1).campo6), 2), "#,###,##0.00", 0, 0), 14, "D", 36)
					End If
					If Val(locTotNivelF(Contador1).campo4) < 0 Then
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(Contador1).campo4) * -1, 2), 13, "D", 53)
					Else
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(Contador1).campo4), 2), 13, "D", 53)
					End If
				End If
				If Trim(locTotNivelF(Contador1).campo10) <> "" Then
					If Trim(ItemSelectDesc.Value) = "" Then
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo8, 4, "E", 67)
						ItemSelectDesc.Value = "F"
					End If
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo7, 4, "D", 72)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo11, 1, "E", 77)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo9, 22, "E", 79)
					If VB6Methods.IsNumeric6(locTotNivelF(Contador1).campo12) Then
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivelF(Contador1).campo12), 2), "#,###,##0.00", 0, 0), 14, "D", 103)
					End If
					If CDbl(locTotNivelF(Contador1).campo10) < 0 Then
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(Contador1).campo10) * -1, 2), 13, "D", 120)
					Else
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(Contador1).campo10), 2), 13, "D", 120)
					End If
				End If
				Call ImprimeLinhaDetalhe(locLinha, "")
			Next Contador1
		End If
' Reached from the demitidos block, or by the jump for tutelar without demitidos; a non-blank
' buffer is emptied first. Without tutelar, the routine returns unless afastados or demitidos were
' split, in which case it continues to the combined total.
Sep_Demit: 
		If Trim(locLinha) <> "" Then
			locLinha = ""
		End If
		
		If chkConsiderarConselhoTutelar.Value <> 1 Then
			If (chkSepararAfastados.Value <> 1 And chkSepararDemitidos.Value <> 1) Then Exit Sub
		Else
			' Conselho tutelar section. ClassificaArrayVerbaNivelConsTutelar fills
			' locTotNivel13Salario, and a row of 132 dashes separates the section. The header,
			' shown only when rows exist, sets TrocaCabec3 and carries the qtde3 count.
			Contador4 = 0
			Call ClassificaArrayVerbaNivelConsTutelar(Nivel)
			'Imprime Linha
			locLinha = VB6Methods.String6(132, "-")
			Call ImprimeLinhaDetalhe(locLinha, "")
			If VB6ArrayMethods.UBound6(locTotNivel13Salario, 1) > 0 Then
				TrocaCabec3 = True
				' The title ' Total 13º Salário Conselheiro Tutelar ' is exactly 39 characters, so
				' the cut to 39 drops all the dots.
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, Strings.Left(" Total 13º Salário Conselheiro Tutelar " & VB6Methods.String6(29, "."), 39), 39, "E", 2)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, Strings.Left("(" & VB6Methods.Format6(locTabNiveis(Nivel).qtde3, "###,##0", 0, 0) & " funcionários)", 21), 21, "E", 45)
				Call ImprimeLinhaDetalhe(locLinha, "<N>")
				If chkListarComplemento.Value = 1 Then
					SULibrary.modSULIB.glbItemSelect = "Compl."
				Else
					SULibrary.modSULIB.glbItemSelect = "      "
				End If
				Call ImprimeLinhaDetalhe(locLinha, "")
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, "     Cód. R Descrição                     " & SULibrary.modSULIB.glbItemSelect & "       " & LocTipoValor, 65, "E", 1)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, "    Cód. R Descrição                      " & SULibrary.modSULIB.glbItemSelect & "       " & LocTipoValor, 65, "E", 68)
				Call ImprimeLinhaDetalhe(locLinha, "<N>")
			End If
			
			Contador4 = 0
			' 'C'-flagged amounts of the tutelar rows feed the tutelar accumulator before anything
			' is printed.
			For Contador1 = 1 To VB6ArrayMethods.UBound6(locTotNivel13Salario, 1)
				
				If Trim(locTotNivel13Salario(Contador1).campo4) <> "" And Trim(locTotNivel13Salario(Contador1).campo5) = "C" Then 'Verifica coluna Proventos
					AcumulaVerbasFormadorasQuebraConselTutelar(Val(locTotNivel13Salario(Contador1).campo1), Nivel, CDbl(funFormataValor(CDbl(locTotNivel13Salario(Contador1).campo4), 2)))
				End If
				If Trim(locTotNivel13Salario(Contador1).campo10) <> "" And Trim(locTotNivel13Salario(Contador1).campo11) = "C" Then 'Verifica coluna Descontos
					AcumulaVerbasFormadorasQuebraConselTutelar(Val(locTotNivel13Salario(Contador1).campo7), Nivel, CDbl(funFormataValor(CDbl(locTotNivel13Salario(Contador1).campo10), 2)))
				End If
			Next Contador1
			'Imprimir Parcela Anual
			locFTotalParcelaAnual13 = locFTotalParcelaAnual13 + locFParcelaAnual13
			'Fim Parcela Anual
			If Not TrocaCabec1 And Not TrocaCabec2 And TrocaCabec3 AndAlso Not FUNDO_COMPETENCIA_ZERO Then
				Call subAcumulaTotaisGeraisTipoFundo()
				
				FUNDO_COMPETENCIA_ZERO = True
			End If
			Contador4 = 0
			' Rows whose trimmed group code is 'FORM' are left out of either half. A line is
			' printed only when the buffer still holds text after trimming.
			For Contador1 = 1 To VB6ArrayMethods.UBound6(locTotNivel13Salario, 1)
				If Trim(locTotNivel13Salario(Contador1).campo2) <> "FORM" And Trim(locTotNivel13Salario(Contador1).campo4) <> "" Then
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel13Salario(Contador1).campo2, 4, "E", 1)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel13Salario(Contador1).campo1, 4, "D", 6)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel13Salario(Contador1).campo5, 1, "D", 11)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel13Salario(Contador1).campo3, 22, "E", 13)
					If chkListarComplemento.Value = 1 Then
						If VB6Methods.IsNumeric6(locTotNivel13Salario(Contador1).campo6) Then
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel13Salario(Contador1).campo6), 2), "#,###,##0.00", 0, 0), 14, "D", 36)
						End If
					End If
					If Val(locTotNivel13Salario(Contador1).campo4) < 0 Then
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel13Salario(Contador1).campo4) * -1, 2), "#,###,##0.00", 0, 0), 13, "D", 53)
					Else
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel13Salario(Contador1).campo4), 2), "#,###,##0.00", 0, 0), 13, "D", 53)
					End If
				End If
				If Mid(locTotNivel13Salario(Contador1).campo8, 1, 1) = "FORM" Then
					Call ImprimeLinhaDetalhe(locLinha, "")
					Exit For
				End If
				If Trim(locTotNivel13Salario(Contador1).campo8) <> "FORM" And Trim(locTotNivel13Salario(Contador1).campo10) <> "" Then
				
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel13Salario(Contador1).campo8, 4, "E", 67)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel13Salario(Contador1).campo7, 4, "D", 72)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel13Salario(Contador1).campo11, 1, "D", 77)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel13Salario(Contador1).campo9, 22, "E", 79)
					If chkListarComplemento.Value = 1 Then
						If VB6Methods.IsNumeric6(locTotNivel13Salario(Contador1).campo12) Then
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel13Salario(Contador1).campo12), 2), "#,###,##0.00", 0, 0), 14, "D", 103)
						End If
					End If
					If CDbl(locTotNivel13Salario(Contador1).campo10) < 0 Then
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel13Salario(Contador1).campo10) * -1, 2), "#,###,##0.00", 0, 0), 13, "D", 120)
					Else
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel13Salario(Contador1).campo10), 2), "#,###,##0.00", 0, 0), 13, "D", 120)
					End If
				End If
				If Trim(locLinha) <> "" Then
					Call ImprimeLinhaDetalhe(locLinha, "")
				End If
			Next Contador1
			
			' Tutelar net summary, assembled only when one of its five figures is non-zero.
			If locLiquidoNivelCT(Nivel).valor1 <> 0 Or locLiquidoNivelCT(Nivel).valor2 <> 0 Or locLiquidoNivelCT(Nivel).valor3 <> 0 Or locLiquidoNivelCT(Nivel).valor4 <> 0 Or locLiquidoNivelCT(Nivel).Valor(1) <> 0 Then
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, "PROVENTOS:", 10, "D", 1)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoNivelCT(Nivel).valor1, 2), "#,###,##0.00", 0, 0), 14, "D", 12)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, " VANTAGENS:", 11, "D", 37)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoNivelCT(Nivel).valor2, 2), "#,###,##0.00", 0, 0), 14, "D", 49)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, " DESCONTOS:", 11, "D", 72)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoNivelCT(Nivel).valor3, 2), "#,###,##0.00", 0, 0), 14, "D", 81)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, "LÍQUIDO:", 8, "D", 106)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoNivelCT(Nivel).valor4, 2), "#,###,##0.00", 0, 0), 14, "D", 118)
			End If
			
			If dadosSelecaoFuncionario.inAnalitico = 0 Then
				If dadosSelecaoFuncionario.nrNivelTotalizacao >= Nivel Then
					Call ImprimeLinhaDetalhe(locLinha, "<N>")
				End If
			Else
				If locLiquidoNivelCT(Nivel).valor1 <> 0 Or locLiquidoNivelCT(Nivel).valor2 <> 0 Or locLiquidoNivelCT(Nivel).valor3 <> 0 Or locLiquidoNivelCT(Nivel).valor4 <> 0 Then 
					Call ImprimeLinhaDetalhe(locLinha, "<N>")
				End If
			End If
			If Contador4 > 0 Then
				If dadosSelecaoFuncionario.inAnalitico = 0 Then
					If dadosSelecaoFuncionario.nrNivelTotalizacao >= Nivel Then
						Call ImprimeLinhaDetalhe(locLinha, "")
					End If
				Else
					Call ImprimeLinhaDetalhe(locLinha, "")
				End If
			End If
			ItemSelectProv.Value = ""
			
			ItemSelectDesc.Value = ""
			
			' Formadora listing for the tutelar group, laid out like the afastados listing.
			If chkFormadora.Value = 1 Then
				Call ImprimeLinhaDetalhe(locLinha, "")
				Contador4 = 0
				For Contador1 = 1 To VB6ArrayMethods.UBound6(locTotNivelF, 1)
					If Trim(locTotNivelF(Contador1).campo4) <> "" Then
						
						If Trim(ItemSelectProv.Value) = "" Then
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo2, 4, "E", 1)
							ItemSelectProv.Value = "F"
						End If
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo1, 4, "D", 6)
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo5, 1, "D", 10)
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo3, 22, "E", 13)
						If VB6Methods.IsNumeric6(locTotNivelF(Contador1).campo6) Then
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivelF(Contador1).campo6), 2), "#,###,##0.00", 0, 0), 14, "D", 36)
						End If
						If Val(locTotNivelF(Contador1).campo4) < 0 Then
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(Contador1).campo4) * -1, 2), 13, "D", 53)
						Else
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(Contador1).campo4), 2), 13, "D", 53)
						End If
					End If
					If Trim(locTotNivelF(Contador1).campo10) <> "" Then
						If Trim(ItemSelectDesc.Value) = "" Then
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo8, 4, "E", 67)
							ItemSelectDesc.Value = "F"
						End If
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo7, 4, "D", 72)
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo11, 1, "E", 77)
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo9, 22, "E", 79)
						If VB6Methods.IsNumeric6(locTotNivelF(Contador1).campo12) Then
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivelF(Contador1).campo12), 2), "#,###,##0.00", 0, 0), 14, "D", 103)
						End If
						If CDbl(locTotNivelF(Contador1).campo10) < 0 Then
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(Contador1).campo10) * -1, 2), 13, "D", 120)
						Else
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(Contador1).campo10), 2), 13, "D", 120)
						End If
					End If
					Call ImprimeLinhaDetalhe(locLinha, "")
				Next Contador1
			End If
		End If
' Combined total, reached when at least one separated section printed. And binds tighter than Or,
' so each checkbox pairs with its own TrocaCabec flag, and the tutelar pair also needs a type
' other than 6. AcumulaTotalNivelGeral runs before ClassificaArrayVerbaNivel refills locTotNivel,
' which the listing below reads.
Total_Geral_Nivel: 
		
		If chkSepararAfastados.Value = 1 And TrocaCabec1 = True Or chkSepararDemitidos.Value = 1 And TrocaCabec2 = True Or chkConsiderarConselhoTutelar.Value = 1 And TrocaCabec3 = True And locTpCalculo <> 6 Then
			
			Call AcumulaTotalNivelGeral(Nivel)
			
			Contador4 = 0
			Call ClassificaArrayVerbaNivel(Nivel)
			' With tutelar on, a blank line separates the tutelar block from the combined title.
			If chkConsiderarConselhoTutelar.Value = 1 Then
				Call ImprimeLinhaDetalhe("", "") 'imprime linha em branco
			End If
			Call SULibrary.modSUPRINT.supMontaLinha(locLinha, Strings.Left(" Total Geral " & VB6Methods.String6(38, "."), 38), 38, "E", 2)
			' The combined head count is reglidos + qtde1 + qtde2 and leaves out qtde3. For
			' example, 40 read, 3 demitidos and 2 afastados print '(45 funcionários)'.
			Call SULibrary.modSUPRINT.supMontaLinha(locLinha, Strings.Left("(" & VB6Methods.Format6(locTabNiveis(Nivel).reglidos + locTabNiveis(Nivel).qtde1 + locTabNiveis(Nivel).qtde2, "###,##0", 0, 0) & " funcionários)", 21), 21, "E", 45)
			Call ImprimeLinhaDetalhe(locLinha, "")
			' The buffer is emptied and printed as a spacer, then rebuilt as 132 spaces for the
			' column header.
			locLinha = ""
			
			Call ImprimeLinhaDetalhe(locLinha, "")
			
			If chkListarComplemento.Value = 1 Then
				SULibrary.modSULIB.glbItemSelect = "Compl."
			Else
				SULibrary.modSULIB.glbItemSelect = "      "
			End If
			locLinha = Space(132)
			Call SULibrary.modSUPRINT.supMontaLinha(locLinha, "     Cód. R Descrição                     " & SULibrary.modSULIB.glbItemSelect & "       " & LocTipoValor, 65, "E", 1)
			Call SULibrary.modSUPRINT.supMontaLinha(locLinha, "    Cód. R Descrição                      " & SULibrary.modSULIB.glbItemSelect & "       " & LocTipoValor, 65, "E", 68)
			Call ImprimeLinhaDetalhe(locLinha, "<N>")
			
			Contador4 = 0
			For Contador1 = 1 To VB6ArrayMethods.UBound6(locTotNivel, 1)
				If Trim(locTotNivel(Contador1).campo4) <> "" Then
					
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel(Contador1).campo2, 4, "E", 1)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel(Contador1).campo1, 4, "D", 6)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel(Contador1).campo5, 1, "D", 11)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel(Contador1).campo3, 22, "E", 13)
					If chkListarComplemento.Value = 1 Then
						If VB6Methods.IsNumeric6(locTotNivel(Contador1).campo6) Then
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(Contador1).campo6), 2), "#,###,##0.00", 0, 0), 14, "D", 36)
						End If
					End If
					If Val(locTotNivel(Contador1).campo4) < 0 Then
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(Contador1).campo4) * -1, 2), "#,###,##0.00", 0, 0), 13, "D", 53)
					Else
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(Contador1).campo4), 2), "#,###,##0.00", 0, 0), 13, "D", 53)
					End If
				End If
				If Mid(locTotNivel(Contador1).campo8, 1, 1) = "FORM" Then
					Call ImprimeLinhaDetalhe(locLinha, "")
					Exit For
				End If
				If Trim(locTotNivel(Contador1).campo10) <> "" Then
					
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel(Contador1).campo8, 4, "E", 67)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel(Contador1).campo7, 4, "D", 72)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel(Contador1).campo11, 1, "D", 77)
					Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivel(Contador1).campo9, 22, "E", 79)
					If chkListarComplemento.Value = 1 Then
						If VB6Methods.IsNumeric6(locTotNivel(Contador1).campo12) Then
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(Contador1).campo12), 2), "#,###,##0.00", 0, 0), 14, "D", 103)
						End If
					End If
					If CDbl(locTotNivel(Contador1).campo10) < 0 Then
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(Contador1).campo10) * -1, 2), "#,###,##0.00", 0, 0), 13, "D", 120)
					Else
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(Contador1).campo10), 2), "#,###,##0.00", 0, 0), 13, "D", 120)
					End If
				End If
				Call ImprimeLinhaDetalhe(locLinha, "")
			Next Contador1
			
			' The combined net figures start from the active sums and add each group whose section
			' printed. For example, proventos of 1000 active, 300 demitidos and 200 afastados give
			' 1,500.00.
			P_Qt = locLiquidoNivel(Nivel).valor1
			P_Qt2 = locLiquidoNivel(Nivel).valor2
			P_Qt3 = locLiquidoNivel(Nivel).valor3
			P_Qt4 = locLiquidoNivel(Nivel).valor4
			
			If chkSepararDemitidos.Value = 1 And TrocaCabec2 = True Then
				P_Qt = P_Qt + locLiquidoNivelD(Nivel).valor1
				P_Qt2 = P_Qt2 + locLiquidoNivelD(Nivel).valor2
				P_Qt3 = P_Qt3 + locLiquidoNivelD(Nivel).valor3
				P_Qt4 = P_Qt4 + locLiquidoNivelD(Nivel).valor4
			End If
			If chkSepararAfastados.Value = 1 And TrocaCabec1 = True Then
				P_Qt = P_Qt + locLiquidoNivelA(Nivel).valor1
				P_Qt2 = P_Qt2 + locLiquidoNivelA(Nivel).valor2
				P_Qt3 = P_Qt3 + locLiquidoNivelA(Nivel).valor3
				P_Qt4 = P_Qt4 + locLiquidoNivelA(Nivel).valor4
			End If
			If chkConsiderarConselhoTutelar.Value = 1 And TrocaCabec3 = True And locTpCalculo <> 6 Then
				P_Qt = P_Qt + locLiquidoNivelCT(Nivel).valor1
				P_Qt2 = P_Qt2 + locLiquidoNivelCT(Nivel).valor2
				P_Qt3 = P_Qt3 + locLiquidoNivelCT(Nivel).valor3
				P_Qt4 = P_Qt4 + locLiquidoNivelCT(Nivel).valor4
			End If
			
			If (chkSepararDemitidos.Value = 1 And TrocaCabec2 = True Or chkSepararAfastados.Value = 1 And TrocaCabec1 = True Or chkConsiderarConselhoTutelar.Value = 1 And TrocaCabec3 = True And locTpCalculo <> 6) Then
				
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, "PROVENTOS:", 10, "D", 1)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(P_Qt, 2), "#,###,##0.00", 0, 0), 14, "D", 12)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, " VANTAGENS:", 11, "D", 37)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(P_Qt2, 2), "#,###,##0.00", 0, 0), 14, "D", 49)
				
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, " DESCONTOS:", 11, "D", 72)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(P_Qt3, 2), "#,###,##0.00", 0, 0), 14, "D", 81)
				
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, "LÍQUIDO:", 8, "D", 106)
				Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(P_Qt4, 2), "#,###,##0.00", 0, 0), 14, "D", 118)
			End If
			' In the analytic layout the combined line prints only when an active-group figure is
			' non-zero, whatever the other groups hold.
			If dadosSelecaoFuncionario.inAnalitico = 0 Then
				If dadosSelecaoFuncionario.nrNivelTotalizacao >= Nivel Then
					Call ImprimeLinhaDetalhe(locLinha, "<N>")
				End If
			Else
				If locLiquidoNivel(Nivel).valor1 <> 0 Or locLiquidoNivel(Nivel).valor2 <> 0 Or locLiquidoNivel(Nivel).valor3 <> 0 Or locLiquidoNivel(Nivel).valor4 <> 0 Then 
					Call ImprimeLinhaDetalhe(locLinha, "<N>")
				End If
			End If
			
			ItemSelectProv.Value = ""
			
			ItemSelectDesc.Value = ""
			
			' Formadora listing for the combined total. The buffer is reset to 132 spaces and
			' printed as a separator first.
			If chkFormadora.Value = 1 Then
				Call ImprimeLinhaDetalhe(locLinha, "")
				Contador4 = 0
				locLinha = Space(132)
				Call ImprimeLinhaDetalhe(locLinha, "")
				For Contador1 = 1 To VB6ArrayMethods.UBound6(locTotNivelF, 1)
					If Trim(locTotNivelF(Contador1).campo4) <> "" Then
						
						If Trim(ItemSelectProv.Value) = "" Then
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo2, 4, "E", 1)
							ItemSelectProv.Value = "F"
						End If
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo1, 4, "D", 6)
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo5, 1, "D", 10)
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo3, 22, "E", 13)
						If VB6Methods.IsNumeric6(locTotNivelF(Contador1).campo6) Then
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivelF(Contador1).campo6), 2), "#,###,##0.00", 0, 0), 14, "D", 36)
						End If
						If Val(locTotNivelF(Contador1).campo4) < 0 Then
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(Contador1).campo4) * -1, 2), 13, "D", 53)
						Else
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(Contador1).campo4), 2), 13, "D", 53)
						End If
					End If
					If Trim(locTotNivelF(Contador1).campo10) <> "" Then
						If Trim(ItemSelectDesc.Value) = "" Then
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo8, 4, "E", 67)
							ItemSelectDesc.Value = "F"
						End If
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo7, 4, "D", 72)
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo11, 1, "E", 77)
						Call SULibrary.modSUPRINT.supMontaLinha(locLinha, locTotNivelF(Contador1).campo9, 22, "E", 79)
						If VB6Methods.IsNumeric6(locTotNivelF(Contador1).campo12) Then
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivelF(Contador1).campo12), 2), "#,###,##0.00", 0, 0), 14, "D", 103)
						End If
						If CDbl(locTotNivelF(Contador1).campo10) < 0 Then
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(Contador1).campo10) * -1, 2), 13, "D", 120)
						Else
							Call SULibrary.modSUPRINT.supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(Contador1).campo10), 2), 13, "D", 120)
						End If
					End If
					Call ImprimeLinhaDetalhe(locLinha, "")
				Next Contador1
			End If
		End If
		
		' A demitidos-only level (no regular employees, no afastados, some demitidos) whose
		' demitidos were not yet accumulated is handled here. Its FGTS bases are cleared, its
		' LocVerbasNivelD verbas go through the general accumulator, and Demit is set so the bases
		' are totalled below.
		If Not AcumulaDemitidos And locTabNiveis(Nivel).reglidos = 0 And locTabNiveis(Nivel).qtde1 > 0 And locTabNiveis(Nivel).qtde2 = 0 And TrocaCabec2 = True And chkSepararDemitidos.Value = 1 And dadosSelecaoFuncionario.inAnalitico = True Then
			If chkSepararDemitidos.Value = 1 Then
				locFBaseFGTS = 0
				locFBaseFGTS13 = 0
				
				For Contador1 = 1 To VB6ArrayMethods.UBound6(LocVerbasNivelD, 1)
					
					AcumulaVerbasFormadorasQuebra(LocVerbasNivelD(Contador1, Nivel).cdverba, Nivel, CDbl(funFormataValor(LocVerbasNivelD(Contador1, Nivel).vlVerba, 2)))
				Next Contador1
			End If
			Demit = True
		End If
		' Tutelar counterpart of the previous block, for a level with the same head-count pattern
		' whose tutelar section printed. The FGTS bases are cleared and Demit is set the same way.
		If (locTabNiveis(Nivel).reglidos = 0) And (locTabNiveis(Nivel).qtde1 > 0) And (locTabNiveis(Nivel).qtde2 = 0) And (TrocaCabec3 = True) And (chkConsiderarConselhoTutelar.Value = 1) And (locTpCalculo <> 6) And (dadosSelecaoFuncionario.inAnalitico = True) Then
			If chkConsiderarConselhoTutelar.Value = 1 Then
				locFBaseFGTS = 0
				locFBaseFGTS13 = 0
				
				For Contador1 = 1 To VB6ArrayMethods.UBound6(LocVerbasNivelD, 1)
					
					AcumulaVerbasFormadorasQuebra(LocVerbasNivelCT(Contador1, Nivel).cdverba, Nivel, CDbl(funFormataValor(LocVerbasNivelD(Contador1, Nivel).vlVerba, 2)))
				Next Contador1
			End If
			Demit = True
		End If
		
		' subGeraTotalizacaoBases runs for the level's lotação with the accumulated figures. Then
		' every total and per-fund accumulator listed is zeroed and Demit cleared, so nothing
		' carries into the next level.
		If Demit Then
			
			Call subGeraTotalizacaoBases(locTabNiveis(Nivel).cdLotacao, Nivel)
			
			locFTotalBaseINSS = 0
			locFTotalEmpresaINSS = 0
			locFTotalSATINSS = 0
			locFTotalTerceirosINSS = 0
			locFTotalSeguradoINSS = 0
			locFTotalBaseINSS13 = 0
			locFTotalEmpresaINSS13 = 0
			locFTotalSATINSS13 = 0
			locFTotalTerceirosINSS13 = 0
			locFTotalSeguradoINSS13 = 0
			locFTotalBaseFGTS = 0
			locFTotalDepositoFGTS = 0
			locFTotalDepositoFGTSTmp = 0
			locFTotalDepositoFGTSTmp13 = 0
			locFTotalBaseFGTS13 = 0
			locFTotalDepositoFGTS13 = 0
			locFDepositoFGTS13 = 0
			locFBaseFGTS13 = 0
			locFDepositoFGTS = 0
			locFTotalBASEIRRF = 0
			locFTotalValorIRRF = 0
			locFTotalBASEIRRFFerias = 0
			locFTotalValorIRRFFerias = 0
			locFTotalBaseIRRF13 = 0
			locFTotalValorIRRF13 = 0
			locFTotalParcelaAnual13 = 0
			Demit = False
			
		End If
		
		' Closing blank line, under the same synthetic/analytic rule as the section lines.
		If dadosSelecaoFuncionario.inAnalitico = 0 Then
			If dadosSelecaoFuncionario.nrNivelTotalizacao >= Nivel Then
				Call ImprimeLinhaDetalhe(locLinha, "")
			End If
		Else
			Call ImprimeLinhaDetalhe(locLinha, "")
		End If
		
		If dadosSelecaoFuncionario.inOpcaoNovaPagina Then
			Call ImprimeLinhaDetalhe(VB6VariantMethods.Chr6(CShort(12)), "")
		End If
	End Sub
End Class
