' Builds the 2012 Balanço Orçamentário as an Excel-type report through the subXLS helpers, writing
' every cell at the shared row cursor locLinhaXLS. It resets the module-level accumulators and
' writes the title and header rows. It then walks snpRelatorio and hands each row to a revenue
' routine, which adds to the locvl* totals. Totals, deductions, optional received financial
' transfers, the revenue summary and the expense section follow in that fixed order, because each
' one writes below the rows before it. Column widths, additional information, notes and page setup
' are applied last, and then the report is finalized.
Option Strict Off
Option Explicit On

Imports Torravo.FM
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports Torravo.Utils
Imports Torravo.Dominio
Imports Torravo.CP.Dominio
Imports Torravo.CP.Aplicacao
Imports SULibrary
Imports Torravo.Aplicacao
Imports Torravo.Dados
Imports ExportadorStimulsoft
Imports VBLibrary

Partial Module modAnexo12
	
	
	
	
	Private Sub ImprimeRelatorio2012()
		
		Dim rtfcabec_Renamed As String
		Dim locCategoriaAnterior As Short
		
		' A value of -1 means no revenue category has been recorded; ImprimeDeducaoSTN is called
		' later only if something has changed it.
		locCatReceita = - 1
		locImprimiuDeducao = False
		locSubArrecadado = 0
		locSubPrevisto = 0
		' Every printed amount is divided by locValor and formatted with the mask in locMascara.
		' With glfMilhares on, 2,500,000 prints as 2500 and mask "1" is used; otherwise it prints
		' unscaled with mask "3".
		locMascara = CStr(3)
		locValor = 1
		If glfMilhares Then
			locValor = 1000
			locMascara = CStr(1)
		End If
		glfPeriodo = fugRetornaDescricaoPeriodo(CDate6(glfDataInicial), CDate6(glfDataFinal))
		
		'Mostra Ampulheta indicando que está processando
		VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		' Page layout tags for the output, with glfPaginaInicial as the first page number and a
		' right-hand header carrying page, date and time placeholders.
		rtfcabec_Renamed = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><REPETE:05><PGINICIAL=" & glfPaginaInicial & ">"
		rtfcabec_Renamed = rtfcabec_Renamed & "<CABECALHODIREITO=Página: <@PaginaAtual@>" & Chr(13) & "<@Data@> <@Hora@>>"
		
		' When a container is in use, publishing the signers and initializing the sheet are both
		' skipped. If either call fails, the pointer is reset and nothing is written.
		If Not glfUtilizaContainer Then
			If Not FugPublicarAssinantesRelatorio(103, CShort(glfCdUG), enuTipoSaidaRelatorio.enuExcel, rtfcabec_Renamed) Then
				VisualBasic6_Support.Screen6.MousePointer = 0
				Exit Sub
			End If
			
			If Not supXLSInicializaRelatorio(103, rtfcabec_Renamed, True) Then
				VisualBasic6_Support.Screen6.MousePointer = 0
				Exit Sub
			End If
		End If
		
		' ESTADO E TITULO DO RELATÓRIO
		locLinhaXLS = 2
		
		subXLSImprimeCelula(glbnmEstado, locLinhaXLS, 1, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)
		subXLSImprimeCelula("Balanço Orçamentário", locLinhaXLS, 3, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)
		subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 6, 0, False)
		
		' Without percentage columns, columns 2-3, 4-5 and 6-7 are merged so each value heading
		' spans two columns; with percentages, columns 3, 5 and 7 stay separate to hold the %
		' figures. The same pattern repeats on later rows.
		If glfPercentual = False Then
			subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3, 0, False)
			subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 5, 0, False)
			subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7, 0, False)
		End If
		
		' Nothing else advances locLinhaXLS between rows, so the code relies on this call to move
		' the cursor down.
		subXLSPulaLinha(1,locLinhaXLS)
		
		' NOME DO CLIENTE E PERIODO RELATADO
		subXLSImprimeCelula(glbGenericas.NomeCliente, locLinhaXLS, 1, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)
		subXLSImprimeCelula(glfPeriodo, locLinhaXLS, 3, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)
		subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 6, 0, False)
		
		If glfPercentual = False Then
			subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3, 0, False)
			subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 5, 0, False)
			subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7, 0, False)
		End If
		
		subXLSPulaLinha(1,locLinhaXLS)
		
		' This blank spacer row still gets the same merges, keeping the grid uniform.
		If glfPercentual = False Then
			subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3, 0, False)
			subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 5, 0, False)
			subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7, 0, False)
		End If
		
		subXLSPulaLinha(1,locLinhaXLS)
		
		'UG
		subXLSImprimeCelula("Unidade Gestora: " & clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, locLinhaXLS, 1, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
		subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 6, 0, False)
		
		If glfMilhares = True Then
			subXLSImprimeCelula("R$ Milhares", locLinhaXLS, 7, "D", 0, 0, "", 0, 0, "", 0, "", False, 0)
		End If
		
		subXLSPulaLinha(1,locLinhaXLS)
		
		subXLSImprimeCelula("Previsão/Fixação", locLinhaXLS, 2, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
		subXLSImprimeCelula("Execução", locLinhaXLS, 4, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
		subXLSImprimeCelula("Diferenças", locLinhaXLS, 6, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
		
		If glfPercentual = True Then
			subXLSImprimeCelula("%", locLinhaXLS, 7, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
		Else
			subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3, 0, False)
			subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 5, 0, False)
			subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7, 0, False)
		End If
		
		subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, 7, 2, 0, 1, 2, 0, 0, 0)
		subXLSPintaCelulas(locLinhaXLS, 1, locLinhaXLS, 7, 15, 0)
		subXLSPulaLinha(1,locLinhaXLS)
		
		' RECEITAS
		subXLSImprimeCelula("Receitas", locLinhaXLS, 1, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)
		subXLSImprimeCelula("(a)", locLinhaXLS, 2, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
		subXLSImprimeCelula("(b)", locLinhaXLS, 4, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
		subXLSImprimeCelula("(c)", locLinhaXLS, 6, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
		If glfPercentual = True Then
			subXLSImprimeCelula("%", locLinhaXLS, 3, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
			subXLSImprimeCelula("%", locLinhaXLS, 5, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
			' Heading for the variation column, which shows execution as a percentage of forecast
			' minus 100.
			subXLSImprimeCelula("(b*100/a)-100)", locLinhaXLS, 7, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
		Else
			subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3, 0, False)
			subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 5, 0, False)
			subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7, 0, False)
		End If
		subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, 11, 2, 0, 1, 2, 0, 0, 0)
		subXLSPintaCelulas(locLinhaXLS, 1, locLinhaXLS, 7, 15, 0)
		subXLSPulaLinha(1,locLinhaXLS)
		
		' Runs before any recordset row is read.
		TotalizaPrevisaoExecucao()
		
		' Guards against an empty recordset before reading the first row's level-1 category.
		If Not snpRelatorio.EOF Then
			locCategoriaAnterior = snpRelatorio("cdCategoriaNivel1").Value
		End If
		
		Do While Not snpRelatorio.EOF 'Próxima categoria
			' The level is the first zero among levels 2 to 8. For example, level2=1, level3=4 and
			' level4=0 gives glfNivelImpressao 2 (Espécie), and a row with every level non-zero
			' gives 7.
			If snpRelatorio("cdCategoriaNivel2").Value = 0 Then 'Categoria
				glfNivelImpressao = 0
			ElseIf snpRelatorio("cdCategoriaNivel3").Value = 0 Then 'Origem
				glfNivelImpressao = 1
			ElseIf snpRelatorio("cdCategoriaNivel4").Value = 0 Then 'Espécie
				glfNivelImpressao = 2
			ElseIf snpRelatorio("cdCategoriaNivel5").Value = 0 Then 'Rubrica
				glfNivelImpressao = 3
			ElseIf snpRelatorio("cdCategoriaNivel6").Value = 0 Then 'Alínea
				glfNivelImpressao = 4
			ElseIf snpRelatorio("cdCategoriaNivel7").Value = 0 Then 'Subalínea
				glfNivelImpressao = 5
			ElseIf snpRelatorio("cdCategoriaNivel8").Value = 0 Then 'Detalhamento
				glfNivelImpressao = 6
			Else
				glfNivelImpressao = 7
			End If
			
			' UG codes below 9000, or glfFormaApresentarIntra = 1, dispatch on Tipo 1-4, which
			' splits intra-budget revenue apart. Otherwise dispatch is on the level-1 category, 1
			' for current and 2 for capital. A row matching no case prints nothing but is still
			' skipped past.
			If CDbl(glfCdUG) < 9000 Or glfFormaApresentarIntra = 1 Then

				locCategoria = snpRelatorio("cdCategoriaNivel2").Value
				
				If snpRelatorio("Tipo").Value = 1 Then
					
					ReceitaCorrente()
					
				ElseIf snpRelatorio("Tipo").Value = 2 Then
					
					ReceitaCorrenteIntra()
					
				ElseIf snpRelatorio("Tipo").Value = 3 Then
					
					ReceitaCapital()
					
				ElseIf snpRelatorio("Tipo").Value = 4 Then
					
					ReceitaCapitalIntra()
					
				End If
				
				' Advancing on every path keeps the loop from repeating the same row forever.
				snpRelatorio.MoveNext()
				
			Else
				
				' Break Loop
				If glbRelatorioCancelado Then
					Exit Do
				End If
				
				locCategoria = snpRelatorio("cdCategoriaNivel2").Value
				
				If snpRelatorio("cdCategoriaNivel1").Value = 1 Then
					ReceitaCorrente()
				ElseIf snpRelatorio("cdCategoriaNivel1").Value = 2 Then
					ReceitaCapital()
				End If
				
				snpRelatorio.MoveNext()
				
			End If
			
		Loop 

		' In STN deduction mode, the revenue subtotal is folded into the grand and sub totals.
		' Then locvlPrevisto/locvlArrecadado are zeroed so that whatever ImprimeDeducaoSTN leaves
		' in them can be measured as the deduction amount.
		If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
            ' The revenue total line is written only when both forecast and collected amounts are
            ' non-zero.
            If locvlPrevisto <> 0 And locvlArrecadado <> 0 Then
                subXLSImprimeCelula("   Total.......", locLinhaXLS, 1, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)

                TotalReceita()
            End If
            locvlTotalPrevisto = locvlTotalPrevisto + locvlPrevisto
            locvlTotalArrecadado = locvlTotalArrecadado + locvlArrecadado

            locSubArrecadado = locSubArrecadado + locvlArrecadado
            locSubPrevisto = locSubPrevisto + locvlPrevisto

            locvlPrevisto = 0
            locvlArrecadado = 0

            If locCatReceita <> -1 Then
                ImprimeDeducaoSTN(locCatReceita)
            End If

            ' If a deduction was accumulated, its total line is printed and it is taken off the
            ' grand totals. The locvl* values then become the subtotal minus the deduction. For
            ' example, a subtotal forecast of 1000 with a deduction of 100 leaves locvlPrevisto at
            ' 900.
            If locvlPrevisto <> 0 Or locvlArrecadado <> 0 Then
                subXLSImprimeCelula("   Total.......", locLinhaXLS, 1, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)

                TotalReceita()

                locvlTotalPrevisto = locvlTotalPrevisto - locvlPrevisto
                locvlTotalArrecadado = locvlTotalArrecadado - locvlArrecadado

                locvlArrecadado = locSubArrecadado - locvlArrecadado
                locvlPrevisto = locSubPrevisto - locvlPrevisto

                locSubArrecadado = 0
                locSubPrevisto = 0

            End If
        Else
            ' locImprimiuDeducao starts False in this method, so deductions are printed here
            ' unless something set the flag during the loop; a single total line follows.
            If Not locImprimiuDeducao Then
                ImprimeDeducao()
            End If

            locvlTotalPrevisto = locvlTotalPrevisto + locvlPrevisto
            locvlTotalArrecadado = locvlTotalArrecadado + locvlArrecadado

            subXLSImprimeCelula("   Total.......", locLinhaXLS, 1, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)

            TotalReceita()
        End If
		
		'Recebimento de Transferências Financerias
		If glfTransferencias = True Then
			' Sums credits minus debits on balances whose account is in subject group 5 or 42 and
			' whose counterpart account is in group 1, 2 or 13, within the report period. COALESCE
			' makes the result 0 when no rows match.
			locVlCalculo = 0
			
			glbSQL = ""
			glbSQL = glbSQL & "SELECT COALESCE(SUM(SCC.vlCreditoLiquido - SCC.vlDebitoLiquido), 0) AS vlTransferenciaFinanceiraRecebida"
			glbSQL = glbSQL & "  FROM DATAVIEW_SALDO_CONTA_CONTABIL SCC"
			glbSQL = glbSQL & "  JOIN DATAVIEW_CONTA_CONTABIL CC ON CC.cdContaContabil = SCC.cdContaContabil"
			glbSQL = glbSQL & " WHERE EXISTS (SELECT TOP 1 1"
			glbSQL = glbSQL & "                 FROM DATAVIEW_GRUPO_ASSUNTO GA"
			glbSQL = glbSQL & "                WHERE GA.cdContaContabil = CC.cdContaContabil"
			glbSQL = glbSQL & "                  AND GA.cdGrupoAssunto IN (" & 5 & "," & 42 & "))"
			glbSQL = glbSQL & "   AND EXISTS (SELECT TOP 1 1"
			glbSQL = glbSQL & "                 FROM DATAVIEW_GRUPO_ASSUNTO GA"
			glbSQL = glbSQL & "                WHERE GA.cdContaContabil = SCC.cdContrapartida"
			glbSQL = glbSQL & "                  AND GA.cdGrupoAssunto IN (1,2,13))"
			glbSQL = glbSQL & "   AND SCC.dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal)
			
			' A consolidated group applies no UG filter. Otherwise balances must belong to the
			' group, and the account must be linked to the group or be linked to 9999 while
			' created by glbCdUgCriacao.
			If clsGrupoUnidadeGestora.Consolidado Then
			Else
				glbSQL = glbSQL & " AND SCC.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
				glbSQL = glbSQL & " AND (CC.cdUGVinculada IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
				glbSQL = glbSQL & " OR (CC.cdUGVinculada = 9999"
				glbSQL = glbSQL & " AND CC.cdUnidadeGestora = " & Val(glbCdUgCriacao) & "))"
			End If
			
			' If the query cannot be opened, the method returns here and the summary, expense and
			' finalization steps do not run.
			If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma) Then
				Exit Sub
			End If
			
			locVlCalculo = glbSnapShot("vlTransferenciaFinanceiraRecebida").Value
			
			glbSnapShot.Close()
			
			subXLSImprimeCelula("  Transferências Financeiras Recebidas", locLinhaXLS, 1, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)
			
			' Transfers have no forecast, so they add only to executed revenue and the difference
			' is their negative. For example, 50,000 shows 50,000 under Execução and -50,000 under
			' Diferenças, each divided by locValor.
			locvlTotalArrecadado = locvlTotalArrecadado + locVlCalculo
			subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "D", locMascara, "", False, 0)
			locvlDiferenca = locVlCalculo * -1
			subXLSImprimeCelula(locvlDiferenca / locValor, locLinhaXLS, 6, "D", locFonteXLS, 0, "", 0, 0, "D", locMascara, "", False, 0)
			
			If glfPercentual = True Then
				' The Val check avoids dividing by zero. For example, 50,000 out of a total
				' execution of 1,000,000 prints "5.00"; the variation column is fixed at 0.
				If Val(locvlTotExecucao) <> 0 And locVlCalculo <> 0 Then
					subXLSImprimeCelula(Format6(locVlCalculo / locvlTotExecucao * 100, "##0.00", 0, 0), locLinhaXLS, 5, "D", 0, 0, "", 0, 0, "", 0, "", False, 0)
				Else
					subXLSImprimeCelula(0, locLinhaXLS, 5, "D", 0, 0, "", 0, 0, "", locMascara, "", False, 0)
				End If
				subXLSImprimeCelula(0, locLinhaXLS, 7, "D", 0, 0, "", 0, 0, "", locMascara, "", False, 0)
			Else
				subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3, 0, False)
				subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 5, 0, False)
				subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7, 0, False)
			End If
			
			' Borders cover this row and the one below it.
			subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS+1, 7, 3, 2, 0, 1, 2, 0, 0, 0)
			subXLSPulaLinha(1,locLinhaXLS)
			
			If glfPercentual = False Then
				subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3, 0, False)
				subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 5, 0, False)
				subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7, 0, False)
			End If
			
			subXLSPulaLinha(1,locLinhaXLS)
			
		End If
		
		' The revenue summary and then the expense section continue writing from the current
		' locLinhaXLS.
		ResumoReceita()
		
		Despesa()
		
		' The For loop reuses locLinhaXLS as a column index from 1 to 7, so the row cursor is
		' saved here and restored after the loop.
		locLinhaSalva = locLinhaXLS
		
		For locLinhaXLS = 1 To 7
			If locLinhaXLS = 1 Then
				' Column 1 holds descriptions and gets width 46; value columns 2, 4 and 6 get 15.
				subXLSAjustaColuna(CShort(locLinhaXLS), 46)
			ElseIf locLinhaXLS = 2 Or locLinhaXLS = 4 Or locLinhaXLS = 6 Then 
				subXLSAjustaColuna(CShort(locLinhaXLS), 15)
			Else
				subXLSAjustaColuna(CShort(locLinhaXLS), 0) '  ajuste automático
			End If
		Next 
		
		locLinhaXLS = locLinhaSalva
		
		' The period runs from the first day of the initial month to the last day of the final
		' month, both in year glbExercicio. Notes and the final comment are printed only when this
		' call returns False.
		If Not fugImprimeInformacaoAdicionalRelatorio(CShort(glfCdUG), 103, enuTipoSaidaRelatorio.enuExcel, CDate6("01/" & VB.Month(CDate(glfDataInicial)) & "/" & glbExercicio), fugRetornaUltimoDiaMes(CDate("01/" & VB.Month(CDate(glfDataFinal)) & "/" & glbExercicio)), locLinhaXLS, 7, Nothing, 0, 1, False, 0, 0, #12/30/1899#) Then 
			
			subImprimeNotasExplicativas(1, 7)
			
			ImprimeComentarioFinal()
			
		End If
		
		' Applies the global margins and orientation before the sheet is finalized with the
		' page-break setting.
		subXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 110)
		
		subXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)
		
		VisualBasic6_Support.Screen6.MousePointer = 0
		
	End Sub
	
End Module
