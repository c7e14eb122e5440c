' Builds and prints a report of payroll accounting entries (débito/crédito) grouped by accounting
' local, economic category, record type and verba. It first aggregates ICMovimento rows for the
' selected month, calculation type and employees into a uniquely named temporary table, then reads
' that table back in print order. The main loop drives nested control breaks: a new accounting
' local prints the previous local's trailers and totals and then the new local's header. A new
' category prints a description, and a new verba loads its values through snpValores and prints
' them. Non-provision runs then continue into subImprimeRelatorio2 before the report is finalized.
Imports VBLibrary
Imports SULibrary
Partial Public Class frmDemonstrativoIntegracaoLocalContabil
	Inherits frmBase


	'=====================================================================================
	Private Sub subImprimeRelatorio()
		'=====================================================================================

		Dim snpTabela As DAORecordset = Nothing
		Dim locTipoCodigoContabil As New VB6FixedString(2)
		Dim locLocalContabilQuebra As Short = 0
		Dim locTipoRegistro As Short = 0
		Dim locTipoQuebra As Short = 1
		Dim locValorTotalDebito As Decimal
		Dim locValorTotalCreditoVerba As Decimal
		Dim locValorTotalLiquidoVerba As Decimal
		Dim locValorsRGPS, locValorsRPPS As Decimal
		Dim locCategoriaEconomica As String = ""
		Dim locCategoriaEconomicaQuebra As String = ""
		Dim locMascaraCategoria As String = ""
		Dim locMascaraCatRetencao As String = ""
		Dim locSelfVerba As Integer = 0
		Dim locTituloColuna As String = ""
		Dim locCatEcoRetencaoTmp As String = ""
		Dim locPrimeiraVerba As Boolean = False
		Dim locExistatotal_Local_Contabil As Boolean = False
		Dim locRetencaoMascaraCat As String

		' INICIA TOTALIZADORES.
		glfTotalD = 0
		glfTotalC = 0

		' AJUSTA O CODIGO PARA IMPRESSAO.
		glfNomeTabela = "TMP" + Format6(Timer6(), "000000")

		' Only the first ICTipo row is read, for the organogram mask and the economic-category
		' mask; both are reused for every header and category label.
		glbSQL = "SELECT top 1 dsMascaraOrganograma,dsMascaraCatEconomica FROM ICTipo"

		' Without a recordset argument, supCreateRecordset leaves the result in glbSnapShot, which
		' is read on the next lines; on failure the mouse pointer is restored before leaving, as
		' at every other exit.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SangReadOnly, glbPlataforma) Then
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
		locMascaraCategoria = glbSnapShot("dsMascaraOrganograma").Value
		locMascaraCatRetencao = glbSnapShot("dsMascaraCatEconomica").Value
		'Depois do group by, p/ pegar uma mascara de exibição, retirando o # da mascara de armazenamento(000.000.000.00#)
		locRetencaoMascaraCat = glbSnapShot("dsMascaraCatEconomica").Value
		Dim locIndice As Short
		Dim coluna_positinal As Object = 0
		' coluna_positinal is passed as an Object argument to the mask routine, and locIndice is
		' reused later as the loop counter over the selected lotações.
		locCatEcoRetencaoTmp = supTiraMascara(locRetencaoMascaraCat, coluna_positinal)
		' Turns every "#" into "0", so the stored mask becomes a literal category value used as a
		' placeholder; for example "00000000000#" becomes "000000000000".
		locCatEcoRetencaoTmp = Replace(locCatEcoRetencaoTmp, "#", 0)
		glbSnapShot.Close()

		' CRIA TABELA TEMPORARIA.
		Call subCriaTabelaTemp(1)

		' PREPARA LOCAL WORK DA FUNCIONARIO, CASO SEJA NECESSARIO.
		locTabelaWork = "Funcionario"
		' A separate work table replaces Funcionario when the selection ends in a month other than
		' the reference month or asks for cedência or função data.
		If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy") _
														Or dadosSelecaoFuncionario.inCedencia Or _
														dadosSelecaoFuncionario.inFuncao Then
			' The work table name gets a six-digit suffix from Timer6, the same scheme used for
			' the temporary report table.
			locTabelaWork = "workt" + Format6(Timer6(), "000000")
			Call subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
		End If

		' Primeira parte dos dados( Faixas :0,1,2,COM EXCEÇAO DA 3)

		glbSQL = "INSERT INTO  " + glfNomeTabela
		' Columns are inserted by position, so their order here must match the column order that
		' subCriaTabelaTemp(1) gives the temporary table.
		glbSQL = glbSQL & " SELECT cdLocalContabil"
		glbSQL = glbSQL & " ,cdCategoriaEconomica"
		glbSQL = glbSQL & " ,cdTipoDespesa"
		glbSQL = glbSQL & " ,cdVerba,"
		glbSQL = glbSQL & " cdVerbaRetencao,"
		glbSQL = glbSQL & " COALESCE(SUM(vlLotacao),0),"
		glbSQL = glbSQL & " tpNatureza,"
		glbSQL = glbSQL & " ICMovimento.cdMatricula,"
		glbSQL = glbSQL & " inRetificacao,"

		glbSQL = glbSQL & " cdCategoriaRetencao FROM ICMovimento"

		'INCLUIDO CONDICAO DE QTDE DE TABELAS

		glbSQL = glbSQL & " , Funcionario "
		' Only movements of the chosen exercise month/year, calculation type and calculation
		' sequence are aggregated.
		glbSQL = glbSQL & " WHERE nrMesExercicio = " & glfNrMesExercicio
		glbSQL = glbSQL & " AND nrAnoExercicio = " & glfNrAnoExercicio
		' Movements with cdTipoDespesa 2 are left out of the report entirely.
		glbSQL = glbSQL & " AND cdTipoDespesa NOT IN (2)"
		glbSQL = glbSQL & " AND tpCalculo =  " & glfTpCalculo
		' Val turns the combo text into a number; text that does not start with digits yields 0.
		glbSQL = glbSQL & " and sqHabilitacao = " & Val(cboSqCalculo.Text)

		glbSQL = glbSQL & " and Funcionario.cdMatricula = ICMovimento.cdMatricula "
		glbSQL = glbSQL & " and  Funcionario.sqContrato = ICMovimento.sqContrato "

		' With the provision option selected, only verbas configured in INSTALACAOPROVISAO as a
		' provision or reversal verba are kept; otherwise exactly those verbas are excluded.
		If optProvisao.Value = True Then
			glbSQL = glbSQL & " and Exists"
		Else
			glbSQL = glbSQL & " and not Exists"

		End If
		glbSQL = glbSQL & " (SELECT * FROM"
		glbSQL = glbSQL & " INSTALACAOPROVISAO"
		glbSQL = glbSQL & " WHERE cdVerbaProvFer = cdVerba Or"
		glbSQL = glbSQL & "   cdVerbaProvFerEncargos = cdVerba Or"
		glbSQL = glbSQL & "   cdVerbaProv13s = cdVerba Or"
		glbSQL = glbSQL & "   cdVerbaProv13sEncargos = cdVerba Or"


		glbSQL = glbSQL & "   cdVerbaReverFer = cdVerba Or"
		glbSQL = glbSQL & "   cdVerbaReverFerEncargos = cdVerba Or"
		glbSQL = glbSQL & "   cdVerbaRever13s = cdVerba Or"
		glbSQL = glbSQL & "   cdVerbaRever13sEncargos = cdVerba)"


		' Appends the employee selection criteria, written against locTabelaWork.
		glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

		If locTabelaWork <> "Funcionario" Then
			' When a work table was created, references to Funcionario in the finished SQL are
			' swapped for the work table.
			glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
		End If

		'INCLUIDO ADERENCIA AO ORGANOGRAMA

		If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "O" Then

			glbSQL = glbSQL & " AND  "
			' A value of -1 (VB True) inverts the organogram filter, keeping movements outside the
			' selected lotações.
			If dadosSelecaoFuncionario.inSelecionaExceto = -1 Then
				glbSQL = glbSQL & " NOT "
			End If
			glbSQL = glbSQL & "   ( ICMovimento.cdLocalContabil "
			glbSQL = glbSQL & " IN ( sELECT ICLotacaoOrganograma.CDLOCALCONTABIL FROM ICLotacaoOrganograma "

			' Builds the IN list of selected lotações; the first entry also opens the WHERE
			' clause, and later entries add only a comma.
			For locIndice = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoLotacao)

				If locIndice = 1 Then
					glbSQL = glbSQL & "   WHERE     ICLotacaoOrganograma.nrAnoExercicio = " & glfNrAnoExercicio
					glbSQL = glbSQL & " and ICLotacaoOrganograma.nrMesExercicio =" & glfNrMesExercicio
					glbSQL = glbSQL & "   and ICLotacaoOrganograma.CDLOTACAO IN ("
				Else
					glbSQL = glbSQL & " , "
				End If

				' Each lotação is trimmed and wrapped in double quotes, with embedded double
				' quotes doubled; for example A"B becomes "A""B".
				glbSQL = glbSQL & Chr(34) & Replace(Trim(dadosSelecaoFuncionario.SelecaoLotacao(locIndice)), Chr(34), Chr(34) & Chr(34)) & Chr(34)

			Next locIndice

			'Verifica a lotação do local contábil de verba.
			glbSQL = glbSQL & " ) ) "
			' A movement also passes when its verba's accounting local belongs to one of the
			' selected lotações in the same month and year, even if its own local does not.
			glbSQL = glbSQL & " OR cdLocalContabilVerba  "
			glbSQL = glbSQL & "                  in (Select DISTINCT cdLocalContabil   from ICLotacao"
			glbSQL = glbSQL & "                              Where nrAnoExercicio = " & glfNrAnoExercicio
			glbSQL = glbSQL & "                              and nrMesExercicio = " & glfNrMesExercicio
			glbSQL = glbSQL & "                              and cdlocalcontabil "
			glbSQL = glbSQL & " IN ( SELECT ICLotacaoOrganograma.CDLOCALCONTABIL FROM ICLotacaoOrganograma "
			For locIndice = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoLotacao)

				If locIndice = 1 Then
					glbSQL = glbSQL & "   WHERE     ICLotacaoOrganograma.nrAnoExercicio = " & glfNrAnoExercicio
					glbSQL = glbSQL & " and ICLotacaoOrganograma.nrMesExercicio =" & glfNrMesExercicio
					glbSQL = glbSQL & "   and ICLotacaoOrganograma.CDLOTACAO IN ("
				Else
					glbSQL = glbSQL & " , "
				End If

				glbSQL = glbSQL & Chr(34) & Replace(Trim(dadosSelecaoFuncionario.SelecaoLotacao(locIndice)), Chr(34), Chr(34) & Chr(34)) & Chr(34)

			Next locIndice
			' Closes the lotação list, both subqueries and the parenthesis opened before the first
			' cdLocalContabil test.
			glbSQL = glbSQL & " ) ) ) )"
		End If

		' vlLotacao is summed once per combination of these columns, so each employee keeps a
		' separate aggregated row per verba and correction flag.
		glbSQL = glbSQL & " GROUP by cdLocalContabil"
		glbSQL = glbSQL & " ,cdCategoriaEconomica"
		glbSQL = glbSQL & " ,cdCategoriaRetencao"
		glbSQL = glbSQL & " ,cdTipoDespesa"
		glbSQL = glbSQL & " ,cdVerba"
		glbSQL = glbSQL & " ,cdVerbaRetencao"
		glbSQL = glbSQL & " ,tpNatureza"
		glbSQL = glbSQL & " ,ICMovimento.cdMatricula"
		glbSQL = glbSQL & " ,inRetificacao"
		glbSQL = glbSQL & " ORDER BY cdLocalContabil"
		glbSQL = glbSQL & " ,cdCategoriaEconomica"
		glbSQL = glbSQL & " ,cdTipoDespesa"
		glbSQL = glbSQL & " ,cdVerba"

		' Runs the INSERT itself; the read-write mode lets the statement modify data.
		If Not supCreateRecordset(glbSQL, 0, _
		glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
		TipoRecordset.SangReadWrite, glbPlataforma) Then

			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
		' segunda parte dos dados
		glbSQL = "UPDATE  " + glfNomeTabela + " Set"
		' Rows of record type 3 are tagged with the all-nines category, which the print query
		' below filters out.
		glbSQL = glbSQL & " cdCategoriaEconomica = '999999999999'"
		glbSQL = glbSQL & " WHERE cdTiporegistro = 3"

		If Not supCreateRecordset(glbSQL, 0, _
		glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
		TipoRecordset.SangReadWrite, glbPlataforma) Then

			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If

		' CRIA RECORDSET PARA IMPRESSAO DO RELATORIO.
		glbSQL = "SELECT cdLocalContabil"
		glbSQL = glbSQL & " ,cdCategoriaEconomica"
		glbSQL = glbSQL & " ,cdTipoRegistro"
		glbSQL = glbSQL & " ,cdVerba"
		glbSQL = glbSQL & " ,cdVerbaRetencao"
		glbSQL = glbSQL & " ,vlLotacao"
		glbSQL = glbSQL & " ,cdMatricula"
		glbSQL = glbSQL & " ,inRetificacao"
		glbSQL = glbSQL & " ,cdCategoriaRetencao"
		' Correlated subquery: the first 13 characters of the level-7 lotação of the row's
		' accounting local, taken from the newest organogram of the period.
		glbSQL = glbSQL & " ,(SELECT substring(cdlotacao,1,13) FROM ICLotacaoOrganograma"
		glbSQL = glbSQL & "   WHERE cdLocalContabil =  " & glfNomeTabela & ".cdLocalContabil"
		glbSQL = glbSQL & "   AND nrMesExercicio = " & glfNrMesExercicio
		glbSQL = glbSQL & "   AND nrAnoExercicio = " & glfNrAnoExercicio

		glbSQL = glbSQL & "   AND nrNivel = 7"
		'ALTERADO PARA ORGANOGRAMA
		glbSQL = glbSQL & "   AND cdOrganograma = ( SELECT MAX(tab2.cdOrganograma)"
		glbSQL = glbSQL & " FROM ICLotacaoOrganograma tab2 "
		glbSQL = glbSQL & " WHERE tab2.nrMesExercicio = " & glfNrMesExercicio
		glbSQL = glbSQL & " AND tab2.nrAnoExercicio = " & glfNrAnoExercicio & ")) cdLotacao"

		glbSQL = glbSQL & " FROM  " + glfNomeTabela
		' Type-6 rows, the all-nines category and rows whose retention category equals the
		' placeholder are left out of the main listing.
		glbSQL = glbSQL & " Where cdTipoRegistro <> 6"
		glbSQL = glbSQL & " AND cdCategoriaEconomica <> '999999999999'"
		glbSQL = glbSQL & " AND cdCategoriaRetencao <> '" & locCatEcoRetencaoTmp & "'"
		' The category is sorted with the placeholder replaced by the retention category, which is
		' the same expression the loop uses to detect category breaks.
		glbSQL = glbSQL & " ORDER by cdLotacao, cdLocalContabil,Replace(cdCategoriaEconomica,'" & locCatEcoRetencaoTmp & "',cdCategoriaRetencao),cdTiporegistro,cdVerba"

		If Not supCreateRecordset(glbSQL, 0, _
		glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SangReadOnly, _
		glbPlataforma, snpTabela) Then

			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub

		End If
		' Checks whether the temporary table has any row at all; if it is empty, the user is
		' warned and nothing is printed.
		glbSQL = "SELECT TOP 1 * FROM  " + glfNomeTabela

		If Not supCreateRecordset(glbSQL, 0, _
		glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SangReadOnly, _
		glbPlataforma) Then

			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub

		ElseIf glbSnapShot.EOF Then

			supSMsgBox("Não existem dados para impressão.", vbExclamation)
			Exit Sub

		End If

		glbSnapShot.Close()
		' When the filters above removed every row but the table is not empty, the listing is
		' reopened with only the type-6 exclusion.
		If snpTabela.EOF Then

			snpTabela.Close()
			glbSQL = "SELECT * FROM  " + glfNomeTabela
			glbSQL = glbSQL & " Where cdTipoRegistro <> 6"

			If Not supCreateRecordset(glbSQL, 0, _
			glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SangReadOnly, _
			glbPlataforma, snpTabela) Then

				Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub

			End If
		End If
		' SEGUNDA PARTE DO LEIAUTE: DETALHE OU PARCIAL CRITICO SEGUNDO CODIGO CONTABIL.
		' INICIO DO RELATORIO.
		glfLinha = String6(132, " ")

		'----------------------------------------------------
		' INICIALIZA DADOS DO RELATORIO.
		'----------------------------------------------------
		If supInicializaRelatorio(117, "<@ " + glbNomeEmpresa + "@><@ Movimento: " + mskdtDe.Text + " - " + mskDtAte.Text + "@><@" + Format6(glbDtRef, "mm/yyyy") + "@><1/6>" + If(locTipoCodigoContabil.Value = "N", "<SR>", "")) Then

			' MONTA LINHA DE DETALHE.
			Call supMontaLinha(glfLinha, "Resumo por Lotação", 50, "D", 1)
			' Prints the report title line; the next line then places the correction flag, debit
			' and credit headings at columns 99, 101 and 118, which the detail lines use.
			Call supImprimeLinha(glfLinha)

			Call supMontaLinha(glfLinha, "R", 1, "D", 99)
			Call supMontaLinha(glfLinha, "Débito", 15, "D", 101)
			Call supMontaLinha(glfLinha, "Crédito", 15, "D", 118)

			Call supMontaLinha(glfLinha, "Tipo de Cálculo: " & cboTipoCalculo.Text, 50, "E", 1)
			Call supImprimeLinha(glfLinha)
			Call supImprimeLinha(glfLinha)

			'LE ESTRUTRURA DE LANCAMENTO PARA SABER O TAMANHO DA UNIDADE GESTORA
			locCdUnidadeGestora = ""
			' The size stays 0 when no 'Unidade Gestora' level is set up for the period.
			locTamanhoCampoUnidadeGestora = 0
			glbSQL = "select vlTamanhoCampo  from ICESTRUTURALANCAMENTO"
			glbSQL = glbSQL & " Where nrAnoExercicio =  " & glfNrAnoExercicio
			glbSQL = glbSQL & " and nrMesExercicio = " & glfNrMesExercicio
			glbSQL = glbSQL & " and dsnivelestruturalancamento = 'Unidade Gestora' "

			If Not supCreateRecordset(glbSQL, 0, _
			glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SangReadOnly, _
			glbPlataforma) Then

				Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub

			Else
				If Not glbSnapShot.EOF Then
					locTamanhoCampoUnidadeGestora = glbSnapShot("vlTamanhoCampo").Value
				End If
			End If

			' Control-break loop: locLocalContabilQuebra starts at 0 and locTipoQuebra at 1, so
			' the first row only opens a local, and totals start only after some detail has
			' printed.
			Do While Not snpTabela.EOF

				' Lets the form process pending events during long reports.
				DoEvents6()
				' The previous category is saved before the reset below, so the category total of
				' a closing local still prints with the right label.
				locCategoriaEconomicaQuebra = locCategoriaEconomica

				' A change of accounting local clears the current category, which forces the
				' category-total test below to fire for the local being closed.
				If locLocalContabilQuebra <> snpTabela("cdLocalContabil").Value Then
					locCategoriaEconomica = ""
				End If

				' Fires when the effective category changes (the placeholder is swapped for the
				' retention category) after at least one detail has printed, and never for the
				' all-nines category.
				If locCategoriaEconomica <> _
									(Replace(snpTabela("cdCategoriaEconomica").Value, locCatEcoRetencaoTmp, snpTabela("cdCategoriaRetencao").Value)) _
									AndAlso locCategoriaEconomica <> "999999999999" AndAlso locTipoQuebra <> 1 Then
					'Mudou a Categoria Economica (Totaliza)

					If locValorTotalCreditoVerba < 0 Then
						' Credit is made positive before netting; for example debit 1000 and
						' credit -300 give a net of 700, and the category credit column then shows
						' 700 + 300 = 1000.
						locValorTotalCreditoVerba = locValorTotalCreditoVerba * -1
					End If

					locValorTotalLiquidoVerba = locValorTotalDebito - locValorTotalCreditoVerba

					' Imprime Valor Total Liquido(6) por verba.
					Call supImprimeLinha(glfLinha)
					VerificaCabecalho()

					Call supMontaLinha(glfLinha, "6-Líquido", 15, "E", 3)
					Call supMontaLinha(glfLinha, funFormataValor(locValorTotalLiquidoVerba, 2), 15, "D", 118)
					' Imprime a Linha Separatória do Valor Total.
					Call supImprimeLinha(glfLinha)
					VerificaCabecalho()

					Call supMontaLinha(glfLinha, "------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------", 132, "E", 1)
					Call supImprimeLinha(glfLinha)
					VerificaCabecalho()

					' Imprime o Total por Categoria Economica.
					Call supMontaLinha(glfLinha, "Total da Categoria(" & supEditaMascara(locCategoriaEconomicaQuebra, locMascaraCatRetencao) & ") => ", 60, "E", 3)
					Call supMontaLinha(glfLinha, funFormataValor(locValorTotalDebito, 2), 15, "D", 101)
					Call supMontaLinha(glfLinha, funFormataValor(locValorTotalLiquidoVerba + locValorTotalCreditoVerba, 2), 15, "D", 118)

					Call supImprimeLinha(glfLinha)
					VerificaCabecalho()
					Call supImprimeLinha(glfLinha)
					VerificaCabecalho()
					If snpTabela("cdLocalContabil").Value = 37 Then
						locValorTotalLiquidoVerba = 0
					End If

					locValorTotalCreditoVerba = 0
					locValorTotalDebito = 0
					locValorTotalLiquidoVerba = 0

				End If

				' On a new local, the previous local's trailer is printed; its totals are printed
				' as well unless nothing was printed yet.
				If locLocalContabilQuebra <> snpTabela("cdLocalContabil").Value Then

					' The flag tells the category step below that the local just changed.
					locExistatotal_Local_Contabil = True
					locCategoriaEconomica = ""
					'funimprimeDispesa (Imprime Trailler de Despesa, Variacao e Total_Local_Contabil
					Call funImprimeDispesa3(locLocalContabilQuebra, locCatEcoRetencaoTmp, locValorTotalDebito, locValorTotalCreditoVerba)

					If locTipoQuebra <> 1 Then

						If optProvisao.Value = True Then

							'IMPRIME APENAS PROVISAO..
							Call subTotal_Local_Contabil_PROV(locLocalContabilQuebra)
						Else

							' POR ENQUANTO.
							Call funTotal_Local_Contabil(locLocalContabilQuebra)

						End If

					End If
					'Salva Qual Local Contabil o realatorio esta imprimindo corrente pois sera utilizado em outor relatorio
					locLocalContabilQuebra = snpTabela("cdLocalContabil").Value
					' The current local and mask are kept in form-level fields for use outside
					' this routine.
					glfcdContabil = locLocalContabilQuebra
					glfMascaraOrganograma = locMascaraCategoria
					'Chama Rotina que imprime cabeçalho do Local Contabil
					Call subImprimeLotacao(locLocalContabilQuebra, locMascaraCategoria)
				Else
					locExistatotal_Local_Contabil = False
				End If

				' The stored category is the raw cdCategoriaEconomica, while the comparison uses
				' the placeholder-replaced value.
				If locCategoriaEconomica <> _
					Replace(snpTabela("cdCategoriaEconomica").Value, locCatEcoRetencaoTmp, snpTabela("cdCategoriaRetencao").Value) Then

					' Rows whose effective category is the placeholder or all nines jump straight
					' to MoveNext and print nothing.
					If (Replace(snpTabela("cdCategoriaEconomica").Value, locCatEcoRetencaoTmp, snpTabela("cdCategoriaRetencao").Value)) = locCatEcoRetencaoTmp _
						 Or Replace(snpTabela("cdCategoriaEconomica").Value, locCatEcoRetencaoTmp, snpTabela("cdCategoriaRetencao").Value) = "999999999999" Then
						GoTo Proximo_Registro
					End If
					' Resetting the record type makes the next row print its record-type heading
					' even when the type matches the previous category's.
					locTipoRegistro = 0
					locCategoriaEconomica = snpTabela("cdCategoriaEconomica").Value

					' When the same category reappears right after a local change, the saved
					' category is cleared so the verba test below treats it as new.
					If locCategoriaEconomicaQuebra = locCategoriaEconomica And locExistatotal_Local_Contabil Then
						locCategoriaEconomicaQuebra = ""
					End If

					'funDescricaoCategoria (Imprime Descricao da Categoria Economica)
					Call subDescricaoCategoria(locCategoriaEconomica, locMascaraCatRetencao)

				End If

				' Rows with a blank record type print nothing beyond headers.
				If Trim(snpTabela("cdTipoRegistro").Value) <> "" Then

					' A new record type prints its heading and sets locPrimeiraVerba, so column
					' titles print before its first verba.
					If locTipoRegistro <> snpTabela("cdTipoRegistro").Value Then

						locTipoRegistro = snpTabela("cdTipoRegistro").Value
						' Flag que coloca o Tipo de Registro abrindo um novo Relatorio.
						locPrimeiraVerba = True
						Call subDescricaoTipoReg(locTipoRegistro)
					End If

					' Values are loaded when the verba changes, or when the same verba appears
					' under a different effective category.
					If locSelfVerba <> snpTabela("cdverba").Value Or (locSelfVerba = snpTabela("cdverba").Value And locCategoriaEconomicaQuebra <> Replace(snpTabela("cdCategoriaEconomica").Value, locCatEcoRetencaoTmp, snpTabela("cdCategoriaRetencao").Value)) Then

						locSelfVerba = snpTabela("cdverba").Value
						' The detail loop below reads snpValores after this call.
						Call subValoresVerba(locCategoriaEconomica, locLocalContabilQuebra, locTipoRegistro, locSelfVerba, locCatEcoRetencaoTmp)

						If locPrimeiraVerba Then

							locPrimeiraVerba = False

							' Column titles are validated only when values exist; otherwise the
							' previous title text is reused.
							If snpValores.EOF = False Then
								' VALIDACAO DAS COLUNAS
								locTituloColuna = funValidaColunas(snpValores)
							End If

							' IMPRIME TITULO DAS COLUNAS.
							Call subTitulos(locTituloColuna, locTipoRegistro)

						End If

						' Type 1 prints the verba line plus RPPS and RGPS lines, so it needs more
						' free lines before breaking the page than other types.
						If locTipoRegistro = 1 Then
							If glbLinhasRestantes <= 3 Then
								Call supNovaPagina()
								VerificaCabecalho()
							End If
						Else
							If glbLinhasRestantes <= 1 Then
								Call supNovaPagina()
								VerificaCabecalho()
							End If
						End If


						' MONTA LINHA DE DESCRICAO DA VERBA.
						Call supMontaLinha(glfLinha, CStr(locSelfVerba) + "-" + funDescricaoVerba(locSelfVerba), 129, "E", 3)
						Call supImprimeLinha(glfLinha)
						VerificaCabecalho()

						' Prints every value row of the verba and adds it to the category totals.
						Do While snpValores.EOF = False

							Call subPopulaValores()
							locValorsRPPS = 0
							locValorsRGPS = 0

							' The helper returns "RPPS|RGPS"; for example "120.5|80" splits into
							' RPPS 120.5 and RGPS 80, and these are converted to Decimal on
							' assignment.
							Dim locValruploRgpsRpps() As String = Split6(funImprime_RPPS_RGPS(locTipoRegistro, locSelfVerba, locCategoriaEconomica, locCatEcoRetencaoTmp, locLocalContabilQuebra, snpValores("cdFornecedor").Value, snpValores("inRetificacao").Value), "|")

							locValorsRPPS = locValruploRgpsRpps(0)
							locValorsRGPS = locValruploRgpsRpps(1)

							' For debit nature, a correction flag of "C" subtracts the amount,
							' while "D" and any other value add it; "D" and "C" are also printed
							' in column 99.
							If snpValores("tpNatureza").Value = "D" Then

								If snpValores("inRetificacao").Value = "D" Then
									Call supMontaLinha(glfLinha, snpValores("inRetificacao").Value, 1, "D", 99)
									locValorTotalDebito = locValorTotalDebito + snpValores("vlLotacao").Value
								ElseIf snpValores("inRetificacao").Value = "C" Then
									Call supMontaLinha(glfLinha, snpValores("inRetificacao").Value, 1, "D", 99)
									locValorTotalDebito = locValorTotalDebito - snpValores("vlLotacao").Value

								Else
									locValorTotalDebito = locValorTotalDebito + snpValores("vlLotacao").Value
								End If
								' Type 1 shows the RPPS/RGPS split in the debit column instead of
								' the amount.
								If locTipoRegistro = 1 Then
									'verifica se se existe mais de 2 linhas na pagina, se só tiver rgps e rpps, pula de linha
									If glbLinhasRestantes = 1 Then
										Call supNovaPagina()

									End If

									Call supMontaLinha(glfLinha, "RPPS:", 5, "E", 101)
									Call supMontaLinha(glfLinha, funFormataValor(locValorsRPPS, 2), 10, "D", 106)
									Call supImprimeLinha(glfLinha)
									VerificaCabecalho()
									Call supMontaLinha(glfLinha, "RGPS:", 5, "E", 101)
									Call supMontaLinha(glfLinha, funFormataValor(locValorsRGPS, 2), 10, "D", 106)
									Call supImprimeLinha(glfLinha)
									VerificaCabecalho()
								Else
									Call supMontaLinha(glfLinha, funFormataValor(snpValores("vlLotacao").Value, 2), 15, "D", 101)
									Call supImprimeLinha(glfLinha)
									VerificaCabecalho()
								End If

							ElseIf snpValores("tpNatureza").Value = "C" Then

								' For credit nature, every correction flag adds to the credit
								' total; only the printed marker differs.
								If snpValores("inRetificacao").Value = "D" Then
									Call supMontaLinha(glfLinha, snpValores("inRetificacao").Value, 1, "D", 99)
									locValorTotalCreditoVerba = locValorTotalCreditoVerba + snpValores("vlLotacao").Value
								ElseIf (snpValores("inRetificacao").Value = "C") Then

									Call supMontaLinha(glfLinha, snpValores("inRetificacao").Value, 1, "D", 99)
									locValorTotalCreditoVerba = locValorTotalCreditoVerba + snpValores("vlLotacao").Value
								Else
									locValorTotalCreditoVerba = locValorTotalCreditoVerba + snpValores("vlLotacao").Value
								End If

								' Same as the debit branch, but placed in the credit columns 118
								' and 123.
								If locTipoRegistro = 1 Then
									'verifica se se existe mais de 2 linhas na pagina, se só tiver rgps e rpps, pula de linha
									If glbLinhasRestantes = 1 Then
										Call supNovaPagina()

									End If

									Call supMontaLinha(glfLinha, "RPPS:", 5, "E", 118)
									Call supMontaLinha(glfLinha, funFormataValor(locValorsRPPS, 2), 10, "D", 123)
									Call supImprimeLinha(glfLinha)
									VerificaCabecalho()
									Call supMontaLinha(glfLinha, "RGPS:", 5, "E", 118)
									Call supMontaLinha(glfLinha, funFormataValor(locValorsRGPS, 2), 10, "D", 123)
									Call supImprimeLinha(glfLinha)
									VerificaCabecalho()
								Else
									Call supMontaLinha(glfLinha, funFormataValor(snpValores("vlLotacao").Value, 2), 15, "D", 118)
									Call supImprimeLinha(glfLinha)
									VerificaCabecalho()
								End If

							End If

							' Advances the value rows; the outer loop moves snpTabela separately
							' at Proximo_Registro.
							snpValores.MoveNext()

						Loop


					End If

					' After the first printed detail, later breaks print category and local
					' totals.
					locTipoQuebra = 2

				End If

' Target of the skip above; every row, printed or not, ends by advancing snpTabela.
Proximo_Registro:

				snpTabela.MoveNext()

			Loop


			' At the end, debit and the net are made positive instead of credit; for example debit
			' 200 and credit 500 give a net of -300, which prints as 300.
			If locValorTotalDebito < 0 Then
				locValorTotalDebito = locValorTotalDebito * -1
			End If

			locValorTotalLiquidoVerba = locValorTotalDebito - locValorTotalCreditoVerba
			If locValorTotalLiquidoVerba < 0 Then
				locValorTotalLiquidoVerba = locValorTotalLiquidoVerba * -1

			End If

			' The last category total prints only for non-provision runs and only once a category
			' has been reached.
			If optProvisao.Value = False Then
				If Trim(locCategoriaEconomica) <> "" Then

					' Imprime Valor Total Liquido(6) por verba.
					Call supImprimeLinha(glfLinha)
					VerificaCabecalho()

					Call supMontaLinha(glfLinha, "6-Líquido", 15, "E", 3)
					Call supMontaLinha(glfLinha, funFormataValor(locValorTotalLiquidoVerba, 2), 15, "D", 118)

					' Imprime a Linha Separatória do Valor Total.
					Call supImprimeLinha(glfLinha)
					VerificaCabecalho()

					Call supMontaLinha(glfLinha, "------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------", 132, "E", 1)
					Call supImprimeLinha(glfLinha)
					VerificaCabecalho()

					' Imprime o Total por Categoria Economica.
					Call supMontaLinha(glfLinha, "Total da Categoria(" & supEditaMascara(locCategoriaEconomica, locMascaraCatRetencao) & ") => ", 60, "E", 3)
					Call supMontaLinha(glfLinha, funFormataValor(locValorTotalDebito, 2), 15, "D", 101)
					Call supMontaLinha(glfLinha, funFormataValor(locValorTotalLiquidoVerba + locValorTotalCreditoVerba, 2), 15, "D", 118)
					Call supImprimeLinha(glfLinha)
					VerificaCabecalho()
					Call supImprimeLinha(glfLinha)
					VerificaCabecalho()

				End If
			End If


			' Trailer for the last accounting local, which no further break would close.
			Call funImprimeDispesa3(locLocalContabilQuebra, locCatEcoRetencaoTmp, locValorTotalDebito, locValorTotalCreditoVerba)
			locValorTotalDebito = glfTotalD
			locValorTotalCreditoVerba = glfTotalC

			locValorTotalCreditoVerba = 0
			locValorTotalDebito = 0
			locValorTotalLiquidoVerba = 0

			' Provision runs print only provision totals for the last local; other runs print the
			' full local totals.
			If optProvisao.Value = True Then
				Call subTotal_Local_Contabil_PROV(locLocalContabilQuebra)
			Else
				Call funTotal_Local_Contabil(locLocalContabilQuebra)
			End If

			' Provision runs end the report here and drop the temporary table; other runs start a
			' new page and continue with subImprimeRelatorio2.
			If optProvisao.Value = True Then

				Call supFinalizaRelatorio()
				Call subDestroiTabelaTemp()
				Exit Sub
			Else
				Call supNovaPagina()
				Call subDestroiTabelaTemp()
				Call subImprimeRelatorio2()

			End If

		End If

		' Reached after the second part, or directly when the report could not be initialized.
		Call supFinalizaRelatorio()

	End Sub


End Class
