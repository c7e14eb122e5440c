' Builds parts of a fiscal management report: the restos a pagar block, the closing comment lines
' and the period caption, plus several totals queried from the movement database. All output goes
' through small wrappers. When glfGeracaoRelatorio is true they forward to the spreadsheet
' helpers; otherwise each cell's content is stored into one of three containers chosen by
' glfQuadroXLS, and moving to the next line only increments the row counter. The current row is
' passed ByRef or kept in locLinhaXLS, so each printing routine continues where the previous one
' stopped. Filters come from globals such as glfDtMesFinal, glfOpcaoListar and glbExercicio.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clsSICONFI_RGF_ANEXO06
	'-----------------------------------------------------------------------------
	'Variaveis Globais
	'Opções de geração do relatório passadas para rotina por pârametro

	Public Sub subImprimeRestosAPagar(ByRef parLinha As Integer, ByVal parMesFinal As Short, ByVal parEhPoderExecutivo As Boolean, ByVal parEhPoderLegislativo As Boolean)
		' Reads the unpaid-commitment amount and the net cash availability, then prints a titled
		' block: a header row and a "Valor Total" row, starting one line below parLinha. On
		' return, parLinha points past the printed rows.
		Dim lscmd As String
		Dim lcOrgaoCamara As CP.clsOrgaoCamaraExercicio
		Dim lrsDados As DAORecordset
		Dim lvlEmpenhado As Decimal
		Dim lvlDisponibilidade As Decimal
		Dim larsOrgao As clsContainer
		Dim lclsAnexo5 As New clsSICONFI_RGF_ANEXO05
		Dim larsDadosAnexo5 As New clsContainer
		Dim lcdOrgao As Short

		lscmd = ""

		lcOrgaoCamara = New CP.clsOrgaoCamaraExercicio

		' Takes cdOrgao from the first record only; if the container is empty, lcdOrgao stays 0.
		larsOrgao = lcOrgaoCamara.ObterOrgaoCamara(glbExercicio)
		larsOrgao.MoveFirst()
		If Not larsOrgao.EOF Then
			lcdOrgao = larsOrgao.FieldByName("cdOrgao").AsInteger
		End If

		lscmd = "SELECT cdUnidadeGestora FROM UnidadeGestora WHERE idTipoInstituicao = 2"
		' The first matching unit code is kept in locUGCamara and passed to whichever data path
		' runs below.
		locUGCamara = supValorSQL(lscmd, 512, glbDatabaseMvtoODBC, "cdUnidadeGestora", 1)

		' From 2018 the figures come from the Anexo 5 generator, which fills larsDadosAnexo5;
		' earlier years run a direct SQL query. The two paths read differently named columns. The
		' pair of comparisons on glfOpcaoListar becomes two Boolean arguments, so a value of 0 or
		' 1 makes exactly one of them True.
		If glbExercicio >= 2018 Then
			lclsAnexo5.GerarRelatorio(Str6(glfDtMesFinal), "Anexo 6 Demonstrativo Simplificado do Relatório de Gestão Fiscal",
									  glfOpcaoListar = 0, glfOpcaoListar = 1, enuTipoRelatorio.DemonstrativoSimplificadoGestaoFiscalAnexo6,
									  locUGCamara, larsDadosAnexo5)
			lvlDisponibilidade = CDec(larsDadosAnexo5.FieldByName("vlDisponibilidadeCaixaLiquida").AsCurrency)
			lvlEmpenhado = CDec(larsDadosAnexo5.FieldByName("vlEmpenhadoLiquidadoAtual").AsCurrency)
		Else
			lscmd = fugMontaSqlDisponibilidade2011(Str6(glfDtMesFinal), 0, glfOpcaoListar = 0, glfOpcaoListar = 1,
												   False, False,
												   enuTipoRelatorio.RelatorioGestaoFiscalLCP,
												   0,
												   locUGCamara,
												   glfOpcaoModoGeracao = 1)
			' If the query fails, the mouse pointer is restored and the routine leaves before any
			' cell is written, so parLinha is unchanged.
			If Not supConsultaSQL(lscmd, 0, glbDatabaseMvtoODBC, lrsDados) Then
				VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If
			' An empty result leaves both amounts at zero, and the block is still printed.
			If Not lrsDados.EOF Then
				lvlEmpenhado = lrsDados.Item("EMPENHADONAOLIQUIDADOATUAL").Value
				lvlDisponibilidade = lrsDados.Item("DisponibilidadeCaixaLiquidaAntesInscricao").Value
			End If
			lrsDados.Close()
		End If

		supXLSAjustaColuna(1, 55)
		supXLSAjustaColuna(2, 18)
		supXLSAjustaColuna(3, 18)

		Call subXLSPulaLinha(1, parLinha)
		Call subXLSImprimeCelula("RESTOS A PAGAR", parLinha, 1, "C",, XL_NEGRITO,,, GRAY_25, "C",,, True)

		' The captions switch in 2019, while the data source switches in 2018, so 2018 shows Anexo
		' 5 figures under the older captions.
		If glbExercicio >= 2019 Then
			Call subXLSImprimeCelula("RESTOS A PAGAR EMPENHADOS E NÃO LIQUIDADOS DO EXERCÍCIO", parLinha, 2, "C",, XL_NEGRITO,,, GRAY_25, "C",,, True)
			Call subXLSImprimeCelula("DISPONIBILIDADE DE CAIXA LÍQUIDA (APÓS A INSCRIÇÃO EM RESTOS A PAGAR NÃO PROCESSADOS DO EXERCÍCIO)", parLinha, 3, "C",, XL_NEGRITO,,, GRAY_25, "C",,, True)
		Else
			Call subXLSImprimeCelula("INSCRIÇÃO EM RESTOS A PAGAR NÃO PROCESSADOS DO EXERCÍCIO", parLinha, 2, "C",, XL_NEGRITO,,, GRAY_25, "C",,, True)
			Call subXLSImprimeCelula("DISPONIBILIDADE DE CAIXA LÍQUIDA (ANTES DA INSCRIÇÃO EM RESTOS A PAGAR NÃO PROCESSADOS DO EXERCÍCIO)", parLinha, 3, "C",, XL_NEGRITO,,, GRAY_25, "C",,, True)
		End If
		supXLSPoeBordas(parLinha, 1, locLinhaXLS, 3)

		Call subXLSPulaLinha(1, parLinha)
		Call subXLSImprimeCelula("Valor Total", parLinha, 1, "E",,,,,, "C",,, True,, "130")
		supXLSPoeBordas(parLinha, 1, parLinha, 3)

		' Amounts are scaled by locValor; for example, 1500000 with locValor 1000 prints as 1500.
		' locValor must be nonzero, because Decimal division by zero raises an exception.
		Call subXLSImprimeCelula(lvlEmpenhado / locValor, parLinha, 2, "D",,,,,, "C", locMascaraXLS,, True)
		Call subXLSImprimeCelula(lvlDisponibilidade / locValor, parLinha, 3, "D",,,,,, "C", locMascaraXLS,, True)
		Call subXLSPulaLinha(1, parLinha)
	End Sub

	Private Sub ImprimeComentarioFinal()
		' Runs only when glfIdImprimeRodape is not "N" and at least one of the three comments is
		' non-blank. It then skips glfNrSaltoLinhas lines and prints each non-blank comment in
		' font size 8, merged across columns 1 to 6. Blank comments leave no empty row.
		Dim lb As Short

		If (glfIdImprimeRodape <> "N") Then
			If Not (Trim(glfDsComentario1) = "" And
				Trim(glfDsComentario2) = "" And
				Trim(glfDsComentario3) = "") Then
				For lb = 1 To glfNrSaltoLinhas
					Call subXLSPulaLinha(1, locLinhaXLS)
				Next
				If Trim(glfDsComentario1) <> "" Then
					Call subXLSImprimeCelula((glfDsComentario1), locLinhaXLS, 1, "E", 8)
					Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 6)
					Call subXLSPulaLinha(1, locLinhaXLS)
				End If
				If Trim(glfDsComentario2) <> "" Then
					Call subXLSImprimeCelula((glfDsComentario2), locLinhaXLS, 1, "E", 8)
					Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 6)
					Call subXLSPulaLinha(1, locLinhaXLS)
				End If
				If Trim(glfDsComentario3) <> "" Then
					Call subXLSImprimeCelula((glfDsComentario3), locLinhaXLS, 1, "E", 8)
					Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 6)
					Call subXLSPulaLinha(1, locLinhaXLS)
				End If
			End If
		End If
	End Sub


	Public Function funRetornaValorNaoProcessado() As Decimal

		' Sums vlapagarnaoprocessado from QuerySaldoDespesa for expense rows linked to
		' RelLRFDespesaPessoal entries of idTipo 2. A row is linked either by its primary code or
		' by a positive secondary code, and only months up to glfDtMesFinal count.
		Dim lcSQL As String
		Dim lsValor As Decimal
		Dim lrRs As DAORecordset
		lcSQL = " SELECT Sum(vlapagarnaoprocessado) As VlNaoProcessado " &
				"   FROM QuerySaldoDespesa SaldoDespesa" &
				"  WHERE EXISTS " &
				" (SELECT 1 FROM RelLRFDespesaPessoal " &
				"   WHERE idTipo = 2 "
		' The power filter applies only when glbTipoInstituicao is not 2. glfOpcaoListar 1 keeps
		' idPoder 1, 0 excludes it, and any other value adds no filter.
		If glbTipoInstituicao <> 2 Then
			If glfOpcaoListar = 1 Then
				lcSQL = lcSQL & " AND idPoder = 1 "
			ElseIf glfOpcaoListar = 0 Then
				lcSQL = lcSQL & " AND idPoder <> 1 "
			End If
		End If
		lcSQL = lcSQL &
				"    AND ((Saldodespesa.cddespesa = rellrfdespesapessoal.cdreduzido) OR" &
				"         (SaldoDespesa.cdDespesaSecundaria = rellrfdespesapessoal.cdreduzido AND cdDespesaSecundaria > 0))" &
				" ) " &
				"    AND Month(SaldoDespesa.dtMovimento) <= " & Val(glfDtMesFinal)


		If supCreateRecordset(lcSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TIPORECORDSET_ESTATICO, glbPlataforma, lrRs) = True Then
			' A NULL sum, meaning no matching rows, becomes 0. If the recordset cannot be created,
			' the function returns the Decimal default of 0.
			lsValor = If(IsNull(lrRs.Item("vlNaoProcessado").Value), 0, lrRs.Item("vlNaoProcessado").Value)
			lrRs.Close()
		End If

		Return lsValor

	End Function
	'Retorna o valor referente as operações de crédito lançadas no exercício. Se parLinhaOperacoesCredito for True
	'retornará o valor das operações de crédito em vereadores e e na administração pública. Caso contrário a função retorna
	'os demais lançamentos de TTD efetuados na administração pública
	Private Function funCalculaValorOperacao(ByVal parLinhaOperacoesCredito As Boolean) As Decimal
		Dim lcSQL As String
		Dim lrRs As DAORecordset
		Dim lvlMovimento As Decimal
		lvlMovimento = 0

		' The query text is built in the shared glbSQL, overwriting its previous content. Type 465
		' counts positive and type 464 negative; for example, 1000 of type 465 and 300 of type 464
		' give 700.
		glbSQL = "SELECT SUM(CASE WHEN Movimento.cdTipoMovimento = 465 then Movimento.vlMovimento ELSE Movimento.vlMovimento * -1 END)  As Valor"
		glbSQL = glbSQL & " FROM RelLRFGestaoFiscalLCP, Movimento, RelLRFDividaConsol"
		' The broader level list also contains 14 and 15, so the False case includes the True
		' case's levels.
		If parLinhaOperacoesCredito Then
			glbSQL = glbSQL & " WHERE RelLRFDividaConsol.idNivel IN (14,15)"
		Else
			glbSQL = glbSQL & " WHERE RelLRFDividaConsol.idNivel IN (2,11,12,13,14,15,16,21,22)"
		End If
		glbSQL = glbSQL & " AND RelLRFDividaConsol.idTipo = 1"
		glbSQL = glbSQL & " AND RelLRFDividaConsol.idPoder = 1"
		glbSQL = glbSQL & " AND RelLRFDividaConsol.cdContaContabil = Movimento.cdContaContabil"
		glbSQL = glbSQL & " AND Movimento.idLancamento = RelLRFGestaoFiscalLCP.idLancamento"
		' Only movements of glbDtMovimento's year, up to month glfDtMesFinal, are summed.
		glbSQL = glbSQL & " AND Month(Movimento.dtMovimento) <= " & Val(glfDtMesFinal)
		glbSQL = glbSQL & " AND Year(Movimento.dtMovimento) = " & Year(glbDtMovimento)
		glbSQL = glbSQL & " AND Movimento.cdTipoMovimento IN (464,465)"
		glbSQL = glbSQL & " AND Movimento.cdHistoricoSistema IN (464,465,466, 467)"
		If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TIPORECORDSET_ESTATICO, glbPlataforma, lrRs) = True Then
			If Not lrRs.EOF Then
				' No row or a NULL sum leaves the result at 0.
				lvlMovimento = If(IsNull(lrRs.Item("Valor").Value), 0, lrRs.Item("Valor").Value)
			End If
			lrRs.Close()
		End If
		funCalculaValorOperacao = lvlMovimento
	End Function

	Private Sub subPreencheDescricaoData()
		' The caption is cleared first, so any month combination not matched below leaves it
		' empty.
		glfdsMesExtenso = ""

		If (Val(glfDtMesFinal) = 0) Or (Val(glfDtMesInicial) = 0) Then
			Exit Sub
		End If

		' A span of 3 months names a quadrimester ending in month 4, 8 or 12; for example, 5 to 8
		' gives "2º Quadrimestre de " plus the year. A span of 5 names a semester ending in 6 or
		' 12. Any other span, including 1 to 12, leaves the caption empty.
		If Val(glfDtMesFinal) - Val(glfDtMesInicial) = 3 Then

			If Val(glfDtMesFinal) = 4 Then
				glfdsMesExtenso = "1º Quadrimestre de " & Year(glbDtMovimento)
			ElseIf Val(glfDtMesFinal) = 8 Then
				glfdsMesExtenso = "2º Quadrimestre de " & Year(glbDtMovimento)
			ElseIf Val(glfDtMesFinal) = 12 Then
				glfdsMesExtenso = "3º Quadrimestre de " & Year(glbDtMovimento)
			Else
				Exit Sub
			End If

		ElseIf Val(glfDtMesFinal) - Val(glfDtMesInicial) = 5 Then

			If Val(glfDtMesFinal) = 6 Then
				glfdsMesExtenso = "1º Semestre de " & Year(glbDtMovimento)
			ElseIf Val(glfDtMesFinal) = 12 Then
				glfdsMesExtenso = "2º Semestre de " & Year(glbDtMovimento)
			Else
				Exit Sub
			End If

		End If

	End Sub

	Private Sub subXLSImprimeCelula(parConteudo As Object, parLinha As Integer, parColuna As Short, Optional parAlinhamento As String = "", Optional parTamFonte As Short = 0, Optional parEstiloFonte As XL_ESTILO = XL_NORMAL, Optional parNomeFonte As String = "", Optional parCorFonte As enuIndiceCores = Automatic, Optional parCorFundo As enuIndiceCores = Automatic, Optional parAlinhaVertical As String = "", Optional parFormato As XL_FORMATO = XL_GERAL, Optional parFormatoPersonalizado As String = "", Optional parRetornoAutomatico As Boolean = False, Optional parRecuo As Short = 0, Optional paridRegistro As String = "")
		' In report mode the formatting is forwarded and paridRegistro is dropped. In data mode
		' the formatting is dropped and the content plus paridRegistro go to the container.
		If glfGeracaoRelatorio Then
			Call supXLSImprimeCelula(parConteudo, parLinha, parColuna, parAlinhamento, parTamFonte, parEstiloFonte, parNomeFonte, parCorFonte, parCorFundo, parAlinhaVertical, parFormato, parFormatoPersonalizado, parRetornoAutomatico, parRecuo)
		Else
			Call subInsereContainer(glfQuadroXLS, parConteudo, parLinha, parColuna, paridRegistro)
		End If

	End Sub

	Private Sub subXLSAgrupaCelulas(parLinhaInicial As Integer, parColunaInicial As Short, parLinhaFinal As Integer, parColunaFinal As Short, Optional parOrientacao As Short = 0, Optional parAutoAjustarAltura As Boolean = False)
		' In data mode merging has no equivalent, so nothing happens.
		If glfGeracaoRelatorio Then
			Call supXLSAgrupaCelulas(parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal, parOrientacao, parAutoAjustarAltura)
		End If
	End Sub

	Private Sub subXLSPulaLinha(parIncremento As Short, ByRef parLinha As Integer)
		' In data mode only the counter advances, which keeps row numbers the same in both modes.
		If glfGeracaoRelatorio Then
			Call supXLSPulaLinha(parIncremento, parLinha)
		Else
			parLinha = parLinha + parIncremento
		End If
	End Sub


	Public Sub subXLSNovaPagina(parLinha As Integer)
		' Only acts in report mode.
		If glfGeracaoRelatorio Then
			Call subXLSNovaPagina(parLinha)
		End If
	End Sub


	Private Sub subInsereContainer(parQuadroXML As Short, parConteudo As Object, parLinha As Integer, parColuna As Short, paridRegistro As String)

		' Column 1 inserts a new record with dsLinha and the row id: field 3 for quadro 1, field 4
		' for quadros 2 and 3. Every other column writes into the current record at the field
		' whose index equals the column, and non-numeric content is stored as 0. Each row must
		' therefore start with column 1; for example, a header row's text in columns 2 and 3 is
		' stored as 0. Quadro values other than 1 to 3 are ignored.
		Select Case parQuadroXML

			Case 1
				If parColuna = 1 Then
					glfReceitasCorrentes.Insert()
					glfReceitasCorrentes.FieldByName("dsLinha").AsString = CStr(parConteudo)
					glfReceitasCorrentes.Field(3).AsString = paridRegistro
				Else
					If Not IsNumeric6(parConteudo) Then
						glfReceitasCorrentes.Field(parColuna).AsCurrency = 0
					Else
						glfReceitasCorrentes.Field(parColuna).AsCurrency = parConteudo
					End If
				End If
			Case 2
				If parColuna = 1 Then
					glfResumoLimites.Insert()
					glfResumoLimites.FieldByName("dsLinha").AsString = CStr(parConteudo)
					glfResumoLimites.Field(4).AsString = paridRegistro
				Else
					If Not IsNumeric6(parConteudo) Then
						glfResumoLimites.Field(parColuna).AsCurrency = 0
					Else
						glfResumoLimites.Field(parColuna).AsCurrency = parConteudo
					End If
				End If
			Case 3
				If parColuna = 1 Then
					glfRestoAPagar.Insert()
					glfRestoAPagar.FieldByName("dsLinha").AsString = CStr(parConteudo)
					glfRestoAPagar.Field(4).AsString = paridRegistro
				Else
					If Not IsNumeric6(parConteudo) Then
						glfRestoAPagar.Field(parColuna).AsCurrency = 0
					Else
						glfRestoAPagar.Field(parColuna).AsCurrency = parConteudo
					End If
				End If
		End Select
	End Sub

	Private Function FunRetornaPercentual(parConta As Integer) As Decimal
		' Reads pcIndice for idPoder 1 and the given account, with parConta formatted directly
		' into the SQL text.
		Return CDec(supValorSQL(String.Format("SELECT pcIndice FROM RelLRFGestaoFiscalIndice WHERE idPoder = 1 AND cdConta = {0}", parConta), 512, glbDatabaseMvtoODBC, "pcIndice", 0))
	End Function

End Class
