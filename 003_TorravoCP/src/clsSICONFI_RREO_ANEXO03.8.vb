' Builds the spreadsheet rows of revenue values by month for this annex, and can also store the
' same values as records instead of writing a sheet. MontaLinhaXLS walks the snfReceita recordset
' for one level key, adds up vlArrecadada per month, writes one column per month and accumulates
' the glfTotalReceita and glfVlOutros totals. ImprimeTotalOutrosXLS later writes the glfVlOutros
' row. Every subXLS wrapper calls modSUEXCEL only when glfGeracaoRelatorio is True. Otherwise,
' cell writes go through subInsereContainer into glfReceitas or glfDeducoes, and only the row
' counter is advanced.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System
Imports SULibrary.modSUEXCEL
Imports SULibrary
Imports SULibrary.clsDAO
Imports VBLibrary
Partial Public Class clsSICONFI_RREO_ANEXO03

	
		
	''' <summary>
	''' Expects glfNivel, glfMes and glfAno to be set by the caller, and snfReceita to be ordered by
	''' level and then by period. It leaves the cursor on the last record it handled, because it
	''' steps back before leaving on a level change or at end of file.
	''' </summary>
	Private Sub MontaLinhaXLS()
		' Indices 1 to 14 hold one "other" total per month slot (glfControle); index 0 is unused,
		' so the loop below starts at 1.
		ReDim glfVlOutros(14)
		
		For glfContador = 1 To 14
			glfVlOutros(glfContador) = 0
		Next 
		
		' glfContador counts the columns on the current printed row, glfControle counts month
		' slots for the whole line, and glfPosicao is the sheet column, starting at 4 because
		' column 3 holds the label.
		glfContador = 1
		glfControle = 1
		glfTotalLinha = 0
		glfPosicao = 4
		glfVlCalculo = 0
		
		
		
		While Not snfReceita.EOF
			
			' The key is a string concatenation, so Nivel1 = 1 and Nivel2 = 7 give "17". Records
			' of other levels are passed over by the MoveNext below.
			If glfNivel = snfReceita("Nivel1").Value & snfReceita("Nivel2").Value Then
				If glfChkMilharesValue <> 1
					If glfGeracaoRelatorio = True Then
						' The wrap to a second row happens only when a real sheet is being
						' written, so in container mode all months stay in one record. After six
						' values, the row in columns 3 to 11 gets its borders and printing
						' restarts at column 4.
						If glfContador = 7 Then
							subXLSPulaLinha(1, glfLinhaXLS)
							subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 11, , , , 1, -4138)
							glfContador = 1
							glfPosicao = 4
						End If
					End If
				End If
				
				' Records that share the expected month and year are summed. The first record of a
				' later period flushes the sum and moves the expected period on by one month.
				If snfReceita("dtMes").Value = glfMes And snfReceita("dtAno").Value = glfAno Then
					glfVlCalculo = glfVlCalculo + snfReceita("vlArrecadada").Value
					
				Else
					' The printed value is divided by glfMilhares, while the totals below keep the
					' undivided sum.
					subXLSImprimeCelula(glfVlCalculo / glfMilhares, glfLinhaXLS, glfPosicao, "D", 8, , , , , , glfMascaraXLS)
					glfPosicao = glfPosicao + 1
					
					glfTotalLinha = glfTotalLinha + glfVlCalculo
					' Only records with Nivel2 = 0 count toward the per-slot totals, and slot 13
					' collects the sum of all slots.
					If snfReceita("Nivel2").Value = 0 Then
						glfTotalReceita(glfControle) = glfTotalReceita(glfControle) + glfVlCalculo
						glfTotalReceita(13) = glfTotalReceita(13) + glfVlCalculo
					End If
					' And binds tighter than Or, so this reads as (1,1) or (1,7). These are the
					' two levels whose values feed the "other" row printed by
					' ImprimeTotalOutrosXLS.
					If snfReceita("Nivel1").Value = 1 And snfReceita("Nivel2").Value = 1 Or snfReceita("Nivel1").Value = 1 And snfReceita("Nivel2").Value = 7 Then
						glfVlOutros(glfControle) = glfVlOutros(glfControle) + glfVlCalculo
					End If
					
					glfVlCalculo = 0
					glfContador = glfContador + 1
					glfControle = glfControle + 1
					
					' Rolls the calendar forward, for example month 12 of one year becomes month 1
					' of the next.
					If glfMes = 12 Then
						glfMes = 1
						glfAno = glfAno + 1
					Else
						glfMes = glfMes + 1
					End If
					
					' Steps back so the MoveNext below returns to the same record, which is then
					' tested against the new expected month. A month with no records is therefore
					' printed as 0 before that record is summed.
					snfReceita.MovePrevious()
				End If
			End If
			' Looks ahead one record to find out whether the current level ends here.
			snfReceita.MoveNext()
			If Not snfReceita.EOF Then
				' A different key means the current level is finished. The cursor goes back to its
				' last record, and the amount still held in glfVlCalculo is added to the totals,
				' because it was never flushed by a change of period.
				If glfNivel <> snfReceita("Nivel1").Value & snfReceita("Nivel2").Value Then
					snfReceita.MovePrevious()
					' The glfControle < 12 guard leaves a line that already filled all its month
					' slots out of the pending addition.
					If snfReceita("Nivel2").Value = 0 And glfControle < 12 Then
						glfTotalReceita(glfControle) = glfTotalReceita(glfControle) + glfVlCalculo
						glfTotalReceita(13) = glfTotalReceita(13) + glfVlCalculo
					End If
					' CompletaLinhaXLS runs only when fewer than 12 slots were used. With 12 or
					' more the loop just ends.
					If glfControle < 12 Then
						If snfReceita("Nivel1").Value = 1 And snfReceita("Nivel2").Value = 1 Or snfReceita("Nivel1").Value = 1 And snfReceita("Nivel2").Value = 7 Then
							glfVlOutros(glfControle) = glfVlOutros(glfControle) + glfVlCalculo
						End If
						CompletaLinhaXLS()
						Exit While
					Else
						Exit While
					End If
				End If
				
			Else
				' At end of file the pending sum goes into glfVlOutros for the current slot,
				' without the level test used above.
				If glfControle < 12 Then
					glfVlOutros(glfControle) = glfVlOutros(glfControle) + glfVlCalculo
					CompletaLinhaXLS()
				End If
				' Leaves the cursor on the last record instead of at EOF.
				snfReceita.MovePrevious()
				Exit While
			End If
			
		End While
	End Sub
	
	''' <summary>
	''' The label depends on the level of the current record. If it is neither (1,1) nor (1,7), no
	''' label is written, and in container mode no record is inserted for the values that follow.
	''' </summary>
	Private Sub ImprimeTotalOutrosXLS()
		
		If snfReceita("Nivel1").Value = 1 And snfReceita("Nivel2").Value = 1 Then
			If glfGeracaoRelatorio = True Then
				subXLSImprimeCelula("Outras Receitas Tributárias", glfLinhaXLS, 3, "E", 6)
			Else
				' In container mode a numeric code is stored instead of the text and becomes the
				' "chave" of the new record.
				subXLSImprimeCelula("50", glfLinhaXLS, 3, "E", 6)
			End If
			
		ElseIf snfReceita("Nivel1").Value = 1 And snfReceita("Nivel2").Value = 7 Then 
			If glfGeracaoRelatorio = True Then
				subXLSImprimeCelula("Outras Transferências Correntes", glfLinhaXLS, 3, "E", 6)
			Else
				subXLSImprimeCelula("130", glfLinhaXLS, 3, "E", 6)
			End If
		End If
		
		' Container mode always takes this single-row path, so the 14 values land in columns 4 to
		' 17, which are container fields 3 to 16.
		If glfChkMilharesValue = 1 Or glfGeracaoRelatorio = False Then
			subXLSImprimeCelula(glfVlOutros(1) / glfMilhares, glfLinhaXLS, 4, "D", 8, , , , , , glfMascaraXLS)
			subXLSImprimeCelula(glfVlOutros(2) / glfMilhares, glfLinhaXLS, 5, "D", 8, , , , , , glfMascaraXLS)
			subXLSImprimeCelula(glfVlOutros(3) / glfMilhares, glfLinhaXLS, 6, "D", 8, , , , , , glfMascaraXLS)
			subXLSImprimeCelula(glfVlOutros(4) / glfMilhares, glfLinhaXLS, 7, "D", 8, , , , , , glfMascaraXLS)
			subXLSImprimeCelula(glfVlOutros(5) / glfMilhares, glfLinhaXLS, 8, "D", 8, , , , , , glfMascaraXLS)
			subXLSImprimeCelula(glfVlOutros(6) / glfMilhares, glfLinhaXLS, 9, "D", 8, , , , , , glfMascaraXLS)
			subXLSImprimeCelula(glfVlOutros(7) / glfMilhares, glfLinhaXLS, 10, "D", 8, , , , , , glfMascaraXLS)
			subXLSImprimeCelula(glfVlOutros(8) / glfMilhares, glfLinhaXLS, 11, "D", 8, , , , , , glfMascaraXLS)
			subXLSImprimeCelula(glfVlOutros(9) / glfMilhares, glfLinhaXLS, 12, "D", 8, , , , , , glfMascaraXLS)
			subXLSImprimeCelula(glfVlOutros(10) / glfMilhares, glfLinhaXLS, 13, "D", 8, , , , , , glfMascaraXLS)
			subXLSImprimeCelula(glfVlOutros(11) / glfMilhares, glfLinhaXLS, 14, "D", 8, , , , , , glfMascaraXLS)
			subXLSImprimeCelula(glfVlOutros(12) / glfMilhares, glfLinhaXLS, 15, "D", 8, , , , , , glfMascaraXLS)
			subXLSImprimeCelula(glfVlOutros(13) / glfMilhares, glfLinhaXLS, 16, "D", 8, , , , , , glfMascaraXLS)
			subXLSImprimeCelula(glfVlOutros(14) / glfMilhares, glfLinhaXLS, 17, "D", 8, , , , , , glfMascaraXLS)
			
			subXLSPulaLinha(1, glfLinhaXLS)
			subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 17, , , , 1, -4138)
			
		Else
			' Split layout for report generation: six values in columns 4 to 9, then eight in
			' columns 4 to 11 on the next row. The two rows get their borders together in columns
			' 3 to 11.
			subXLSImprimeCelula(glfVlOutros(1) / glfMilhares, glfLinhaXLS, 4, "D", 8, , , , , , glfMascaraXLS)
			subXLSImprimeCelula(glfVlOutros(2) / glfMilhares, glfLinhaXLS, 5, "D", 8, , , , , , glfMascaraXLS)
			subXLSImprimeCelula(glfVlOutros(3) / glfMilhares, glfLinhaXLS, 6, "D", 8, , , , , , glfMascaraXLS)
			subXLSImprimeCelula(glfVlOutros(4) / glfMilhares, glfLinhaXLS, 7, "D", 8, , , , , , glfMascaraXLS)
			subXLSImprimeCelula(glfVlOutros(5) / glfMilhares, glfLinhaXLS, 8, "D", 8, , , , , , glfMascaraXLS)
			subXLSImprimeCelula(glfVlOutros(6) / glfMilhares, glfLinhaXLS, 9, "D", 8, , , , , , glfMascaraXLS)
			subXLSPulaLinha(1, glfLinhaXLS)
			subXLSImprimeCelula(glfVlOutros(7) / glfMilhares, glfLinhaXLS, 4, "D", 8, , , , , , glfMascaraXLS)
			subXLSImprimeCelula(glfVlOutros(8) / glfMilhares, glfLinhaXLS, 5, "D", 8, , , , , , glfMascaraXLS)
			subXLSImprimeCelula(glfVlOutros(9) / glfMilhares, glfLinhaXLS, 6, "D", 8, , , , , , glfMascaraXLS)
			subXLSImprimeCelula(glfVlOutros(10) / glfMilhares, glfLinhaXLS, 7, "D", 8, , , , , , glfMascaraXLS)
			subXLSImprimeCelula(glfVlOutros(11) / glfMilhares, glfLinhaXLS, 8, "D", 8, , , , , , glfMascaraXLS)
			subXLSImprimeCelula(glfVlOutros(12) / glfMilhares, glfLinhaXLS, 9, "D", 8, , , , , , glfMascaraXLS)
			subXLSImprimeCelula(glfVlOutros(13) / glfMilhares, glfLinhaXLS, 10, "D", 8, , , , , , glfMascaraXLS)
			subXLSImprimeCelula(glfVlOutros(14) / glfMilhares, glfLinhaXLS, 11, "D", 8, , , , , , glfMascaraXLS)
			
			subXLSPulaLinha(1, glfLinhaXLS)
			
			subXLSPoeBordas(glfLinhaXLS - 2, 3, glfLinhaXLS - 1, 11, , , , 1, -4138)
		End If
	End Sub
	
	''' <summary>
	''' parLinha is ByRef so that the caller's row counter also advances when no sheet is being
	''' written, which keeps row numbers consistent in both modes.
	''' </summary>
	Private Sub subXLSPulaLinha(ByVal parIncremento As Short, ByRef parLinha As Integer)
		
		If glfGeracaoRelatorio = True Then
			modSUEXCEL.supXLSPulaLinha(parIncremento, parLinha)
		Else
			parLinha = parLinha + parIncremento
		End If
	End Sub
	
	''' <summary>
	''' All formatting arguments are dropped in container mode, and only the content and the column
	''' reach subInsereContainer.
	''' </summary>
	Private Sub subXLSImprimeCelula(ByVal parConteudo As Object, ByVal parLinha As Integer, ByVal parColuna As Short, Optional ByVal parAlinhamento As String = "", Optional ByVal parTamFonte As Short = 0, Optional ByVal parEstiloFonte As XL_ESTILO = 0, Optional ByVal parNomeFonte As String = "", Optional ByVal parCorFonte As enuIndiceCores = 0, Optional ByVal parCorFundo As enuIndiceCores = 0, Optional ByVal parAlinhaVertical As String = "", Optional ByVal parFormato As XL_FORMATO = 0, Optional ByVal parFormatoPersonalizado As String = "", Optional ByVal parRetornoAutomatico As Boolean = False, Optional ByVal parRecuo As Short = 0)
		
		If glfGeracaoRelatorio = True Then
			modSUEXCEL.supXLSImprimeCelula(parConteudo, parLinha, parColuna, parAlinhamento, parTamFonte, parEstiloFonte, parNomeFonte, parCorFonte, parCorFundo, parAlinhaVertical, parFormato, parFormatoPersonalizado, parRetornoAutomatico, parRecuo)
		Else
			' Without a sheet the row number is not needed, because the container tracks its
			' current record.
			Call subInsereContainer(parConteudo, parColuna)
		End If
		
	End Sub
	
	''' <summary>
	''' This and the wrappers below do nothing when no sheet is being generated, since layout has no
	''' meaning for the containers.
	''' </summary>
	Private Sub subXLSAjustaLinha(ByVal parLinha As Integer, Optional ByVal parAltura As Double = 0)
		If glfGeracaoRelatorio = True Then
			modSUEXCEL.supXLSAjustaLinha(parLinha, parAltura)
		End If
	End Sub
	
	Private Sub subXLSAgrupaCelulas(ByVal parLinhaInicial As Integer, ByVal parColunaInicial As Short, ByVal parLinhaFinal As Integer, ByVal parColunaFinal As Short, Optional ByVal parOrientacao As Short = 0, Optional ByVal parAutoAjustarAltura As Boolean = False)
		If glfGeracaoRelatorio = True Then
			modSUEXCEL.supXLSAgrupaCelulas(parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal, parOrientacao, parAutoAjustarAltura)
		End If
	End Sub
	
	Private Sub subXLSPoeBordas(ByVal parLinhaInicial As Integer, ByVal parColunaInicial As Short, ByVal parLinhaFinal As Integer, ByVal parColunaFinal As Short, Optional ByVal parBeirada As XL_BORDAEXTERNA = 0, Optional ByVal parEspessura As Short = 0, Optional ByVal parEstiloBorda As Short = 0, Optional ByVal parInterna As XL_BORDAINTERNA = 0, Optional ByVal parEspessuraInterna As Short = 0, Optional ByVal parEstiloBordaInterna As Short = 0, Optional ByVal parCorBorda As enuIndiceCores = 0, Optional ByVal parCorBordaInterna As enuIndiceCores = 0)
		If glfGeracaoRelatorio = True Then
			modSUEXCEL.supXLSPoeBordas(parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal, parBeirada, parEspessura, parEstiloBorda, parInterna, parEspessuraInterna, parEstiloBordaInterna, parCorBorda, parCorBordaInterna)
		End If
	End Sub
	
	Private Overloads Sub supXLSAjustaPaginaUnica(Optional ByVal parOrientacao As Short = 0)
		If glfGeracaoRelatorio = True Then
			modSUEXCEL.supXLSAjustaPaginaUnica(parOrientacao)
		End If
	End Sub
	
	Private Sub subXLSNovaPagina(ByRef parLinha As Integer)
		If glfGeracaoRelatorio = True Then
			modSUEXCEL.supXLSNovaPagina(parLinha)
		End If
	End Sub
	
	Private Sub subXLSAjustaColuna(ByVal parColuna As Short, Optional ByVal parLargura As Double = 0)
		If glfGeracaoRelatorio = True Then
			modSUEXCEL.supXLSAjustaColuna(parColuna, parLargura)
		End If
	End Sub
	
	Private Sub subXLSAjustaPagina(Optional ByVal parMargemEsquerda As Double = 0, Optional ByVal parMargemDireita As Double = 0, Optional ByVal parMargemSuperior As Double = 0, Optional ByVal parMargemInferior As Double = 0, Optional ByVal parMargemCabecSuperior As Double = 0, Optional ByVal parMargemCabecInferior As Double = 0, Optional ByVal parOrientacao As Short = 0, Optional ByVal parReduzTamanho As Short = 0)
		If glfGeracaoRelatorio = True Then
			modSUEXCEL.supXLSAjustaPagina(parMargemEsquerda, parMargemDireita, parMargemSuperior, parMargemInferior, parMargemCabecSuperior, parMargemCabecInferior, parOrientacao, parReduzTamanho)
		End If
	End Sub
	
	Private Sub subXLSFinalizaRelatorio(Optional ByVal parQuebraPagina As String = "", Optional ByVal parTitulo As String = "", Optional ByVal parNomeCliente As String = "", Optional ByVal parCentralizarPagina As Boolean = False, Optional ByVal parImprimirCabecalho As Boolean = True)
		If glfGeracaoRelatorio = True Then
			modSUEXCEL.supXLSFinalizaRelatorio(parQuebraPagina, parTitulo, parNomeCliente, parCentralizarPagina, parImprimirCabecalho)
		End If
	End Sub
	
	Public Sub subXLSPintaCelulas(ByVal parLinhaInicial As Integer, ByVal parColunaInicial As Short, ByVal parLinhaFinal As Integer, ByVal parColunaFinal As Short, Optional ByVal parCorFundo As enuIndiceCores = 0, Optional ByVal parSombreamento As Short = 0)
		If glfGeracaoRelatorio = True Then
			modSUEXCEL.supXLSPintaCelulas(parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal, parCorFundo, parSombreamento)
		End If
	End Sub
	
	''' <summary>
	''' A value at column 3 or lower must be written first for each row, because that call inserts
	''' the record that the later numeric columns fill in. Any glfQuadroXLS other than 1 or 2 is
	''' ignored.
	''' </summary>
	Private Sub subInsereContainer(ByVal parConteudo As Object, ByVal parColuna As Short)
		Select Case glfQuadroXLS
			Case 1
				' Inserts the new record and uses the label text as its "chave".
				If parColuna <= 3 Then
					glfReceitas.Insert()
					glfReceitas.FieldByName("chave").AsString = parConteudo
				Else
					' Columns map to field indices by subtracting one, so column 4 fills field 3.
					' Non-numeric content is stored as 0.
					If NOT VB6Methods.IsNumeric6(parConteudo) Then
						glfReceitas.Field(parColuna - 1).AsCurrency = 0
					Else
						glfReceitas.Field(parColuna - 1).AsCurrency = parConteudo
					End If
				End If
			' Same rules as case 1, but the target is glfDeducoes.
			Case 2
				If parColuna <= 3 Then
					glfDeducoes.Insert()
					glfDeducoes.FieldByName("chave").AsString = parConteudo
				Else
					If NOT VB6Methods.IsNumeric6(parConteudo) Then
						glfDeducoes.Field(parColuna - 1).AsCurrency = 0
					Else
						glfDeducoes.Field(parColuna - 1).AsCurrency = parConteudo
					End If
				End If
		End Select
	End Sub
	
	''' <summary>
	''' Clears the given container and defines its layout: two fields of type code 5 followed by
	''' four value fields of type code 2, in this order.
	''' </summary>
	Private Sub subInicializaContainerDivergenciaRCL(ByVal parclsDivergenciasRCL As clsContainer)
		parclsDivergenciasRCL.DeleteFields()
		parclsDivergenciasRCL.AddField("TipoDado", 5)
		parclsDivergenciasRCL.AddField("TipoAnexo", 5)
		parclsDivergenciasRCL.AddField("Valor1", 2)
		parclsDivergenciasRCL.AddField("Valor2", 2)
		parclsDivergenciasRCL.AddField("Valor3", 2)
		parclsDivergenciasRCL.AddField("Valor4", 2)
	End Sub
End Class
