' Drives a net-pay listing screen. It sets the employee-selection parameters and reference month,
' and it enables the blocked-credit option only when blocked-credit history exists. It also checks
' payment dates against the Liquido table and prints page, agency, bank and organisational-level
' totals. The print routines share state: the remaining-line count glbLinhasRestantes, the
' page-jump flag glbSaltouPagina, and the loc* accumulators and flags, which use -1 for true and 0
' for false. Each totals routine calls Controle_Cabecalho around its output so page totals, form
' feeds and column headings fall in the right place. Queries are built in glbSQL and read through
' glbSnapShot, which the caller closes.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrLiquidoPagar
	Inherits SULibrary.SUControlador

	Public WithEvents fraCreditoBloqueado As SUControls.ISUFrame
	Public WithEvents cboSqTotalizacao As SUControls.ISUComboBox
	Public WithEvents CheckImpTipoContaCorrente As SUControls.ISUCheckBox
	''' <summary>
	''' Resets the filter controls to their defaults and puts focus back on the calculation-type
	''' combo.
	''' </summary>
	Sub sbbButtonBar_Limpa()
		Try
			Call InicializaObjetos()
			Call supVoltaCampo(cboTpCalculo)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	Private Sub cmdSeleciona_Click()
		Try
			' The selection dialog shows situation, dismissed-employee, assignment and function
			' options, but not a from/to date range.
			dadosSelecaoFuncionario.inMostraSituacaoFuncional.Value = "S"
			dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
			dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
			dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
			dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
			dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
			dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
			
			GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

			' The reference month follows the dialog's end date, and locData becomes the first day
			' of that month, e.g. 03/2024 gives "01/03/2024".
			mskdtRef.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
			locData = "01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
			
			' Looks for any blocked-credit record in the chosen competence month. The date literal
			' is reformatted month-first inside # delimiters.
			glbSQL = "SELECT TOP 1 cdmatricula FROM HistoricocreditoBloqueado WHERE "
			glbSQL = glbSQL & "  HistoricoCreditoBloqueado.DtCompetencia  = #" & VB6Methods.Format6(locData, "MM/DD/yyyy", 0, 0) & "#"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub
			' Both controls are disabled first, so they end up enabled only when at least one
			' blocked record exists for the new month.
			fraCreditoBloqueado.Enabled = False
			chkIgnoraBloqueado.Enabled = False
			If Not (glbSnapShot.EOF) Then
				fraCreditoBloqueado.Enabled = True
				chkIgnoraBloqueado.Enabled = True
			End If
			glbSnapShot.Close()
			
			' A Payment From date left over from another month is dropped. Comparing "yyyy/mm"
			' forms ignores the day, so 15/03 still matches 01/03.
			If VB6Methods.IsDate6(mskDataPagamentoDe.Text) Then
				If VB6Methods.CDate6(VB6Methods.Format6(locData, "yyyy/mm", 0, 0)) <> VB6Methods.CDate6(VB6Methods.Format6(mskDataPagamentoDe.Text, "yyyy/mm", 0, 0)) Then
					mskDataPagamentoDe.Clear()
					mskDataPagamentoAte.Clear()
					Call supVoltaCampo(mskDataPagamentoDe)
				End If
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	Private Sub Controle_Cabecalho()
		'***************************************************************
		'Verifica se nível de totalização estourou a página. Se estourou
		'chama função que imprime o cabeçalho da página e imprime as quebras
		'de nível.
		'****************************************************************************
		Dim varLinhaAtual As String
		Dim varLinha As String = ""
		Try
			' Writes the page total when fewer than five lines remain beyond the header depth, a
			' page total is pending and at least one employee was counted. It then clears the page
			' accumulators.
			If ((glbLinhasRestantes < (locNivelCabecalho + 5)) And locImprimeTotalPagina And locTotalFuncP > 0) Then
				varLinhaAtual = ""
				Call supImprimeLinha(varLinhaAtual, "")
				varLinha = Space(132)
				Call supMontaLinha(varLinha, Left("Total da Página " & VB6Methods.String6(30, "."), 30), 30, "E", 72)
				Call supMontaLinha(varLinha, "(" & VB6Methods.Format6(locTotalFuncP, "##,##0", 0, 0) & ")", 8, "D", 102)
				Call supMontaLinha(varLinha, VB6Methods.Format6(funFormataValor(locTotalPagina, 2), "###,###,##0.00", 0, 0), 14, "D", 119)
				Call supImprimeLinha(varLinha, "")
				locTotalPagina = 0
				locTotalFuncP = 0
				locImprimeTotalPagina = 0
			End If
			' Form feeds (Chr 12) are only forced when the page has not just been changed. The
			' first condition needs six free lines when a bank or agency heading is due; otherwise
			' three are enough.
			If Not glbSaltouPagina Then
				If (locImprimeCabecalho And (locImprimeCabecalhoBanco Or locImprimeCabecalhoAgencia)) And glbLinhasRestantes < (locNivelCabecalho + 6) Then
					varLinhaAtual = VB6VariantMethods.Chr6(12S)
					Call supImprimeLinha(varLinhaAtual, "")
				End If
				If (locImprimeCabecalho And (glbLinhasRestantes < (locNivelCabecalho + 3))) Then
					varLinhaAtual = VB6VariantMethods.Chr6(12S)
					Call supImprimeLinha(varLinhaAtual, "")
				End If
			End If
			' After a page jump, the column heading block is drawn between two 132-character
			' dashed rules. Its columns match the positions the total lines use, such as 102 for
			' the count and 119 for the value.
			If glbSaltouPagina Then
				varLinhaAtual = VB6Methods.String6(132, "-")
				Call supImprimeLinha(varLinhaAtual, "")
				varLinha = Space(132)
				Call supMontaLinha(varLinha, "Nome", 4, "E", 1)
				Call supMontaLinha(varLinha, "Número CPF", 14, "D", 42)
				Call supMontaLinha(varLinha, "Matrícula", 9, "E", 61)
				Call supMontaLinha(varLinha, "Banco", 5, "E", 76)
				Call supMontaLinha(varLinha, "Agência dv", 10, "E", 84)
				Call supMontaLinha(varLinha, "Conta Corrente", 15, "D", 97)
				Call supMontaLinha(varLinha, "Tipo", 4, "D", 114)
				Call supMontaLinha(varLinha, "Valor Líquido", 14, "D", 119)
				Call supImprimeLinha(varLinha, "")
				varLinhaAtual = VB6Methods.String6(132, "-")
				Call supImprimeLinha(varLinhaAtual, "")
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	Sub Form_Load()
		Try
			' Clears the screen fields before the selection defaults are set below.
			Call ajustaPropriedadesPadrao(Me.Form)
			Call InicializaObjetos()
			' Situation selection is hidden while this screen is open, and Form_Unload sets it
			' back to "S". All four situation slots are pre-selected with -1.
			dadosSelecaoFuncionario.inMostraSituacaoFuncional.Value = "N"
			dadosSelecaoFuncionario.inSituacaoFuncional(1) = -1
			dadosSelecaoFuncionario.inSituacaoFuncional(2) = -1
			dadosSelecaoFuncionario.inSituacaoFuncional(3) = -1
			dadosSelecaoFuncionario.inSituacaoFuncional(4) = -1
			dadosSelecaoFuncionario.dsLiquido = "0,1,2"
			
			dadosSelecaoFuncionario.dtDe = glbDtRef
			dadosSelecaoFuncionario.dtAte = glbDtRef
			' An empty end date falls back to glbDtRef converted through CDate6. Either way,
			' locData is the first day of the reference month.
			If dadosSelecaoFuncionario.dtAte <> "" Then
				mskdtRef.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
				locData = "01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
			Else
				mskdtRef.Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mm/yyyy", 0, 0)
				locData = "01/" & VB6Methods.Format6(mskdtRef.FormattedText, "mm/yyyy", 0, 0)
			End If
			
			Dim iIndice As Short
			' iIndice is filled by the loader with the entry to preselect. The sequence combo is
			' then loaded for the chosen calculation type and month.
			Call cboTpCalculoCarregarTabela(cboTpCalculo, locTpCalculo, iIndice, False)
			cboTpCalculo.ListIndex = iIndice
			
			Call cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, mskdtRef.Text)
			dadosSelecaoFuncionario.inOrganogramaQuebra = -1
			CheckImpTipoContaCorrente.Value = 1
			fraCreditoBloqueado.Enabled = False
			chkIgnoraBloqueado.Enabled = False
			' Unlike cmdSeleciona_Click, this check has no competence filter, so any
			' blocked-credit row at all enables the option.
			glbSQL = "SELECT TOP 1 cdmatricula FROM HistoricocreditoBloqueado "
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub
			If Not (glbSnapShot.EOF) Then
				fraCreditoBloqueado.Enabled = True
				chkIgnoraBloqueado.Enabled = True
			End If
			glbSnapShot.Close()
			locinPermiteFeriasRetroativa = BuscaDescricao("Empresa", CStr(glbCdEmpresa), "cdEmpresa", "inPermiteFeriasRetroativa", "")
			' Sets the order of the total lines; the first choice, page total then grand total, is
			' the default.
			cboSqTotalizacao.AddItem("Total Página/Total Geral", -1)
			cboSqTotalizacao.AddItem("Total Geral/Total Página", -1)
			cboSqTotalizacao.ListIndex = 0
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	Sub Form_Unload(ByRef Cancel As Short)
		'**************************************************************
		'Libera objetos da memória
		'**************************************************************
		On Error Resume Next
		Call TabelaTempDestroi()
		dadosSelecaoFuncionario.inMostraSituacaoFuncional.Value = "S"
		If (glbChamadoIGcetil) Then
			modRotinas.SendKeys("%{F4}", False)
		End If
		dadosSelecaoFuncionario.inOrganogramaQuebra = 0
		' snpbloqueado is closed only when the blocked-credit frame is enabled.
		If (fraCreditoBloqueado.Enabled) Then
			snpbloqueado.Close()
		End If
	End Sub

	Private Sub ImprimeNomeCargo(ByVal parCdCargo As Short, ByVal parDsCargo As String)
		'***************************************************************
		'Imprime o código e o nome do cargo.
		'****************************************************************************
		
		glbSQL = CStr(parCdCargo) & " - " & parDsCargo
		Call supImprimeLinha(glbSQL, "<N>")
		Dim varLinhaAtual As String = ""
		Call supImprimeLinha(varLinhaAtual, "")
		locQuebrouCargo = 0
	End Sub
	Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
		'***************************************************************
		'Este trecho é utilizado quando não consegue imprimir todo o
		'cabeçalho e é quebra de página, ou seja, imprime as quebras
		'de lotações.
		'****************************************************************************
		Dim Contador As Short
		' Reprints the lotação names for levels 1 to parNivel. Each name is indented by its level
		' number in spaces, so level 3 gets three leading spaces.
		For Contador = 1 To parNivel
			glbSQL = VB6Methods.String6(locTabNiveis(Contador).Nivel, " ") & locTabNiveis(Contador).nome
			Call supImprimeLinha(glbSQL, "<N>")
		Next 
		Dim varLinhaAtual As String = ""
		Call supImprimeLinha(varLinhaAtual, "")
	End Sub
	Private Sub Imprimir_Totais_por_Agencia()
		'***************************************************************
		'Quebra por Agência: É impresso a ficha para cada agência
		'****************************************************************************
		Dim varLinha As String
		Dim varLinhaAtual As String
		varLinha = ""
		
		' Runs only when grouping by agency is ticked and the agency count is non-zero.
		If chkInAgencia.Value AndAlso locQtdTotalAgencia Then
			Call Controle_Cabecalho()
			' Needs a current snpBanco row, because the agency number is read from it. If the
			' agency differs, an agency heading is flagged. The total itself is printed on every
			' call that gets this far.
			If Not snpBanco.EOF Then
				If locNrAgencia <> snpBanco("NrAgencia").Value Then
					locImprimeCabecalhoAgencia = -1
				End If
				If (locImprimeTotalPagina) Then
					varLinhaAtual = ""
					Call supImprimeLinha(varLinhaAtual, "")
				End If
				varLinha = Space(132)
				Call supMontaLinha(varLinha, Left("Total da agência " & VB6Methods.String6(38, "."), 38), 38, "E", 2)
				Call supMontaLinha(varLinha, "(" & VB6Methods.Format6(locQtdTotalAgencia, "##,##0", 0, 0) & ")", 8, "D", 102)
				Call supMontaLinha(varLinha, VB6Methods.Format6(funFormataValor(locVlrTotalAgencia, 2), "###,###,##0.00", 0, 0), 14, "D", 119)
				Call supImprimeLinha(varLinha, "")
				varLinhaAtual = ""
				Call supImprimeLinha(varLinhaAtual, "")
				' With a page break per agency, a form feed follows and the page totals restart at
				' zero.
				If chkQuebraPaginaAgencia.Value = 1 Then
					varLinhaAtual = VB6VariantMethods.Chr6(12S)
					Call supImprimeLinha(varLinhaAtual, "")
					locTotalPagina = 0
					locTotalFuncP = 0
				End If
				' Stores the new agency and zeroes its totals before the next group starts adding
				' up.
				locNrAgencia = snpBanco("NrAgencia").Value
				locVlrTotalAgencia = 0
				locQtdTotalAgencia = 0
				Call Controle_Cabecalho()
			End If
		End If
	End Sub
	Private Sub Imprimir_Totais_por_Banco()
		'***************************************************************
		'Quebra por Banco/Agência: É impresso a ficha para cada banco
		'****************************************************************************
		Dim varLinha As String
		Dim varLinhaAtual As String
		
		varLinha = ""
		
		' Agency totals come first, so an open agency's line is written before the bank line.
		Call Imprimir_Totais_por_Agencia()
		If locQtdTotalBanco Then
			Call Controle_Cabecalho()
			varLinha = Space(132)
			' At the end of snpBanco, the jump skips the code below, which reads the bank and
			' agency from the current row.
			If snpBanco.EOF Then GoTo SaiImpTotalBanco
			If locNrBanco <> snpBanco("NrBanco").Value Then
				' When the page breaks per bank, the pending page total is printed here so it
				' stays on the bank's page.
				If (chkQuebraPaginaBanco.Value = 1 And locImprimeTotalPagina And locTotalFuncP > 0) Then
					varLinhaAtual = ""
					Call supImprimeLinha(varLinhaAtual, "")
					varLinha = Space(132)
					Call supMontaLinha(varLinha, Left("Total da Página " & VB6Methods.String6(30, "."), 30), 30, "E", 72)
					Call supMontaLinha(varLinha, "(" & VB6Methods.Format6(locTotalFuncP, "##,##0", 0, 0) & ")", 8, "D", 102)
					Call supMontaLinha(varLinha, VB6Methods.Format6(funFormataValor(locTotalPagina, 2), "###,###,##0.00", 0, 0), 14, "D", 119)
					Call supImprimeLinha(varLinha, "")
					locTotalPagina = 0
					locTotalFuncP = 0
					locImprimeTotalPagina = 0
				End If
				
				Call supMontaLinha(varLinha, Left("Total do banco " & VB6Methods.String6(38, "."), 38), 38, "E", 2)
				Call supMontaLinha(varLinha, "(" & VB6Methods.Format6(locQtdTotalBanco, "##,##0", 0, 0) & ")", 8, "D", 102)
				Call supMontaLinha(varLinha, VB6Methods.Format6(funFormataValor(locVlrTotalBanco, 2), "###,###,##0.00", 0, 0), 14, "D", 119)
				Call supImprimeLinha(varLinha, "")
				varLinhaAtual = ""
				Call supImprimeLinha(varLinhaAtual, "")
				locVlrTotalBanco = 0
				locQtdTotalBanco = 0
				' Flags a bank heading for the next group. The page totals are reset only when a
				' form feed is written.
				locImprimeCabecalhoBanco = -1
				If chkQuebraPaginaBanco.Value = 1 Then
					varLinhaAtual = VB6VariantMethods.Chr6(12S)
					Call supImprimeLinha(varLinhaAtual, "")
					locTotalPagina = 0
					locTotalFuncP = 0
				End If
				If locImprimeTotalPagina Then
					varLinhaAtual = ""
					Call supImprimeLinha(varLinhaAtual, "")
				End If
			End If
		End If
		' Records the bank and agency of the current row; later calls compare against these
		' values.
		locNrBanco = snpBanco("NrBanco").Value
		locNrAgencia = snpBanco("NrAgencia").Value
		Call Controle_Cabecalho()
SaiImpTotalBanco: 
	End Sub
	Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)
		'***************************************************************
		'Imprime o total para cada nível quebrado
		'****************************************************************************
		Dim varLinha As String
		Dim varLinhaAtual As String
		varLinha = ""
		' Nothing is printed for levels deeper than the chosen totalisation level or for levels
		' with no records. For example, level 2 with nrNivelTotalizacao = 1 is skipped.
		If Nivel > dadosSelecaoFuncionario.nrNivelTotalizacao Then
			GoTo NAOIMPRIMIRNV
		End If
		If locTabNiveis(Nivel).reglidos = 0 Then
			GoTo NAOIMPRIMIRNV
		End If
		' A break at or above the page-jump level asks for a new page, unless a page jump has just
		' happened.
		If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not glbSaltouPagina Then
			locSaltarDePagina = -1
		End If
		locImprimeCabecalho = -1
		Call Controle_Cabecalho()
		If locImprimeTotal Then
			varLinhaAtual = ""
			Call supImprimeLinha(varLinhaAtual, "")
			locImprimeTotal = 0
		End If
		varLinha = Space(132)
		' The label is cut to 30 characters but placed in a 38-character field at column 72. The
		' record count goes in brackets at column 102 and the value at column 119.
		Call supMontaLinha(varLinha, Left("Total " & locTabNiveis(Nivel).nome & " " & VB6Methods.String6(30, "."), 30), 38, "E", 72)
		Call supMontaLinha(varLinha, "(" & VB6Methods.Format6(locTabNiveis(Nivel).reglidos, "##,##0", 0, 0) & ")", 8, "D", 102)
		Call supMontaLinha(varLinha, VB6Methods.Format6(funFormataValor(locTabNiveis(Nivel).ValAtu, 2), "###,###,##0.00", 0, 0), 14, "D", 119)
		Call supImprimeLinha(varLinha, "")
		locImprimeCabecalho = -1
		Call Controle_Cabecalho()
NAOIMPRIMIRNV: 
	End Sub
	''' <summary>
	''' Restores the filter defaults. Only account type 000 and payment option 002 are ticked, and
	''' the bank and agency options are off, with agency and both page-break options disabled.
	''' </summary>
	Private Sub InicializaObjetos()
		mskDataPagamentoDe.Clear()
		mskDataPagamentoAte.Clear()
		msknrBanco.Clear()
		msknrAgencia.Clear()
		CheckImpTipoContaCorrente.Value = 1
		msknrAgencia.Enabled = False
		chkinBanco.Value = 0
		chkinContaCorrente_000.Value = 1
		chkinContaCorrente_001.Value = 0
		chkinContaCorrente_002.Value = 0
		chkinPagamento_000.Value = 0
		chkinPagamento_001.Value = 0
		chkinPagamento_002.Value = 1
		chkQuebraPaginaBanco.Enabled = False
		chkQuebraPaginaAgencia.Enabled = False
		chkInAgencia.Enabled = False
		chkInAgencia.Value = 0
		chkIgnoraBloqueado.Value = 0
	End Sub
	Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)
		'**************************************************************
		'Inicia valores do array de totalização
		'**************************************************************
		If ZeraNivel Then
			locTabNiveis(Nivel).Nivel = 0
			locTabNiveis(Nivel).cdLotacao = ""
			locTabNiveis(Nivel).nome = ""
		Else
			locTabNiveis(Nivel).Nivel = Nivel
			locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
			locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, LocMascara) & "-" & snpControleQuebra("nmLotacao").Value
		End If
		locTabNiveis(Nivel).ValAtu = 0
		locTabNiveis(Nivel).reglidos = 0
	End Sub

	Sub mskDataPagamentoAte_Leave()
		Try
			' DoEvents lets focus settle first, so ActiveControl6 shows where the user went.
			' Moving to cmdDataLiquidoAte skips validation.
			VB6Methods.DoEvents6()
			If (Me.Form.ActiveControl6 Is cmdDataLiquidoAte) Then
				Exit Sub
			End If
			If Not supValidaCampo(mskDataPagamentoAte) Then
				Exit Sub
			End If
			If Not supCampoPreenchido(mskDataPagamentoAte) Then
				Exit Sub
			End If
			If Not ValidaData_Suplementar(mskDataPagamentoAte, "", True) Then
				Exit Sub
			End If
			If mskDataPagamentoAte.Text = "" Then
				Call supSMsgBox("Data de Pagamento Até inválida.", vbInformation)
				Call supVoltaCampo(mskDataPagamentoAte)
				Exit Sub
			End If
			If Not VB6Methods.IsDate6(mskDataPagamentoAte.Text) Then
				Call supSMsgBox("Data de Pagamento Até inválida.", vbInformation)
				Call supVoltaCampo(mskDataPagamentoAte)
				Exit Sub
			End If
			' The order check runs only when both fields hold valid dates.
			If VB6Methods.IsDate6(mskDataPagamentoAte.Text) And VB6Methods.IsDate6(mskDataPagamentoDe.Text) Then
				If VB6Methods.CDate6(mskDataPagamentoAte.Text) < VB6Methods.CDate6(mskDataPagamentoDe.Text) Then
					Call supSMsgBox("Data de Pagamento Até menor que Data de Pagamento De.", vbInformation)
					Call supVoltaCampo(mskDataPagamentoAte)
					Exit Sub
				End If
			End If
			' Dates before 01/02/1753, read day first, are rejected.
			If VB6Methods.CDate6(mskDataPagamentoAte.Text) < VB6Methods.CDate6(VB6Methods.Format6("01/02/1753", "DD/MM/YYYY", 0, 0)) Then
				Call supSMsgBox("Data inválida.", vbInformation)
				Call supVoltaCampo(mskDataPagamentoAte)
				Exit Sub
			End If
			
			' The payment date must exist in Liquido for the competence month and calculation
			' type. The query string is left ending in " AND " so the next condition can be
			' appended.
			glbSQL = "SELECT DISTINCT dtPagamento FROM Liquido "
			glbSQL = glbSQL & " WHERE dtCompetencia = #" & VB6Methods.Format6("01/" & mskdtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & " AND "
			' When the company allows retroactive vacations and the type is 3, the query matches
			' payment month and year instead of competence. For 03/2024, that means payments dated
			' in March 2024.
			If locinPermiteFeriasRetroativa And (locTpCalculo = 3) Then
				glbSQL = "Select DISTINCT dtPagamento FROM Liquido "
				glbSQL = glbSQL & " WHERE month(dtPagamento) =" & Month(CDate(mskdtRef.FormattedText))
				glbSQL = glbSQL & " AND YEAR(dtPagamento) =" & Year(CDate(mskdtRef.FormattedText))
				glbSQL = glbSQL & " AND "
			End If
			glbSQL = glbSQL & " tpCalculo = " & locTpCalculo
			' Calculation types 8, 9 and 10 also filter on the numeric prefix of the sequence
			' combo's text, which Val reads.
			If (locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10) And Not Trim(cboSqCalculo.Text) = "" Then
				glbSQL = glbSQL & " AND sqHabilitacao = " & Val(cboSqCalculo.Text)
			End If
			glbSQL = glbSQL & " AND dtPagamento = #" & VB6Methods.Format6(mskDataPagamentoAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
			
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub
			' An empty result means no net pay was recorded for that payment date under these
			' filters. The recordset is closed on both branches.
			If glbSnapShot.EOF Then
				Call supSMsgBox("Data de Pagamento Até não cadastrada.", vbInformation)
				Call supVoltaCampo(mskDataPagamentoAte)
				glbSnapShot.Close()
				Exit Sub
			Else
				glbSnapShot.Close()
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
End Class
