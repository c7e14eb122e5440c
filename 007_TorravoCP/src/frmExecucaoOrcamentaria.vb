' Builds and prints a two-month budget execution summary grouped by function and program, adding
' the subprogram level when glbPortaria42 = 1. sbbButtonBar_Imprime checks the month fields and
' composes a UNION query over Despesa/SaldoDespesa and RelExecOrcFuncaoLRF. It opens that query as
' a read-only recordset and hands it to ImprimirRelatorio, which walks the ordered rows and prints
' detail lines, subtotals and a grand total. The loc* group keys and the shared line buffer
' locLinha link the print loop to ImprimeCabecalho, which reprints the current group headings
' after a page break. sbbButtonBar_Limpa sets the report number, titles and default months that
' the Configura and Gerahtml buttons depend on.
Option Strict Off
Option Explicit On

Imports VBLibrary.VB6Statements
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ConstantsExt
Imports SULibrary
Imports SUControls
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmExecucaoOrcamentaria

	''' <summary>
	''' Opened by sbbButtonBar_Imprime, read row by row (including one-row look-ahead) in
	''' ImprimirRelatorio and ImprimeCabecalho, then closed back in sbbButtonBar_Imprime.
	''' </summary>
	Private snpRelatorio As DAORecordset
	''' <summary>
	''' Function, program and subprogram keys of the group being printed. The loop compares them
	''' with the current row to detect group changes, and ImprimeCabecalho reads them to repeat the
	''' headings on a new page.
	''' </summary>
	Private loccdFuncao As Short
	Private loccdPrograma As Short
	Private loccdSubprograma As Short
	''' <summary>
	''' Loop index shared by the total-reset loops in ImprimirRelatorio.
	''' </summary>
	Private locContador As Short
	''' <summary>
	''' Set to True (-1 in a Short under Option Strict Off) by cmdGeraHTML_Click and back to False
	''' only in sbbButtonBar_Limpa. While nonzero, printing also writes a .REL file and converts it
	''' to HTML.
	''' </summary>
	Private locGeraHTML As Short
	''' <summary>
	''' Fixed-width line buffer filled by supMontaLinha and emitted by supImprimeLinha. Callers
	''' reset it to blanks after each printed line so old text does not leak into the next one.
	''' </summary>
	Private locLinha As String = ""
	''' <summary>
	''' Grand totals, indexed 1 to 7 in the same column order as the per-group locTotal in
	''' ImprimirRelatorio; index 0 is never used.
	''' </summary>
	Private locTotalGeral() As Decimal
	''' <summary>
	''' Report number (set to 292 in sbbButtonBar_Limpa). It selects the stored report configuration
	''' and names the .REL file.
	''' </summary>
	Private loccdRelatorio As Short
	Private locdsTitulo1 As String = ""
	Private locdsTitulo2 As String = ""

	<System.Diagnostics.DebuggerNonUserCode()>
	Public Sub New()
		InitializeComponents()
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		MyBase.ObjectIsInitializing = False
	End Sub

	''' <summary>
	''' Routes the button bar's custom events by name; any exception is shown as a translated error
	''' message instead of propagating.
	''' </summary>
	Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
		Try
			Select Case parEvento
				Case "Configura"
					cmdConfigura_Click()
				Case "Gerahtml"
					cmdGeraHTML_Click()
			End Select
		Catch except As Exception
			Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
		End Try
	End Sub
	''' <summary>
	''' Clears the report globals, then copies this form's report number and titles into them so the
	''' modal configuration form edits the settings for this report. Focus goes back to the initial
	''' month afterwards.
	''' </summary>
	Private Sub cmdConfigura_Click()

		Call supLimpaVariaveisRelatorio()

		glbcdRelatorio = loccdRelatorio
		glbdsTitulo1.Value = locdsTitulo1
		glbnrTitulo1 = 33
		glbdsTitulo2.Value = locdsTitulo2
		glbnrTitulo2 = 80

		Call supAbreFormModal(supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)(), "", True)

		Call supVoltaCampo(mskDtMesInicial)

	End Sub
	''' <summary>
	''' Runs the normal print path with the HTML flag raised; the flag stays raised for later prints
	''' until the form is cleared via sbbButtonBar_Limpa.
	''' </summary>
	Private Sub cmdGeraHTML_Click()
		locGeraHTML = True
		Call supVoltaCampo(sbbButtonBar)
		Call sbbButtonBar_Imprime()
	End Sub
	''' <summary>
	''' Does nothing unless both month fields are filled. The Imprime button stays disabled after
	''' printing until sbbButtonBar_Limpa re-enables it.
	''' </summary>
	Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

		DoEvents6()

		If supCampoPreenchido(mskDtMesInicial) And supCampoPreenchido(mskDtMesFinal) Then

			sbbButtonBar.ButtonEnabled("Imprime") = False

			glbFuncao = Me.Caption
			glbServico = "Relatório: meses " & mskDtMesInicial.Text & " a " & mskDtMesFinal.Text

			' Loads the stored configuration (margins, comments, footer flag, skip lines) that
			' ImprimirRelatorio and ImprimeComentarioFinal read later.
			ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(CStr(loccdRelatorio), glbDataBaseCPODBC)

			' With glbPortaria42 = 1 every part of the query (select list, FROM, join, filter,
			' GROUP BY, ORDER BY) also carries the subprogram. Both UNION branches must add it the
			' same way so their columns line up.
			If glbPortaria42 = 1 Then
				glbSQL = "SELECT Despesa.cdFuncao, Despesa.cdPrograma, Despesa.cdSubprograma, " &
						 "Sum(vlOrcado) AS Orcado, "
			Else
				glbSQL = "SELECT Despesa.cdFuncao, Despesa.cdPrograma, Sum(vlOrcado) AS Orcado, "
			End If

			' Updated appropriation is the original budget plus supplementary, special and
			' extraordinary credits minus reductions, e.g. 1000 + 200 + 50 + 0 - 100 = 1150.
			glbSQL = glbSQL & " Sum(vlOrcado + vlSuplementado + vlCreditoEspecial + " &
					 "vlCreditoExtraord - vlReducao) AS Atualizado, "

			' The two-month columns sum only movements whose month falls in the chosen range. With
			' months 3 and 4 the text becomes "between 3 and 4", and other months contribute 0.
			glbSQL = glbSQL & " Sum(iif(dtMesMovimento between " &
					 Val(mskDtMesInicial.Text) & " and " &
					 Val(mskDtMesFinal.Text) &
					 ",vlEmpenhado - vlAnulado,0)) AS EmpenhadoBim, "

			glbSQL = glbSQL & " Sum(vlEmpenhado - vlAnulado) AS EmpenhadoExerc, "

			glbSQL = glbSQL & " Sum(iif(dtMesMovimento between " &
					 Val(mskDtMesInicial.Text) & " and " &
					 Val(mskDtMesFinal.Text) &
					 ",vlLiquidado,0)) AS LiquidadoBim, "

			glbSQL = glbSQL & " Sum(vlLiquidado) AS LiquidadoExerc "

			glbSQL = glbSQL & " FROM Despesa, QueryFuncao, QueryPrograma, SaldoDespesa "

			If glbPortaria42 = 1 Then
				glbSQL = glbSQL & ", QuerySubprograma "
			End If

			glbSQL = glbSQL & " WHERE Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora " &
					 " AND Despesa.cdDespesa = SaldoDespesa.cdDespesa " &
					 " AND Despesa.cdFuncao = QueryFuncao.cdFuncao " &
					 " AND Despesa.cdPrograma = QueryPrograma.cdPrograma "

			If glbPortaria42 = 1 Then
				glbSQL = glbSQL & " AND Despesa.cdSubprograma = QuerySubprograma.cdSubprograma "
			End If

			glbSQL = glbSQL & " AND QueryFuncao.idPortaria42 = " & glbPortaria42
			glbSQL = glbSQL & " AND QueryPrograma.idPortaria42 = " & glbPortaria42
			If glbPortaria42 = 1 Then
				glbSQL = glbSQL & " AND QuerySubprograma.idPortaria42 = " & glbPortaria42
			End If

			' Caps all year-to-date sums at the final month, so months after the two-month period
			' are excluded from the exercise columns.
			glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(mskDtMesFinal.Text)

			glbSQL = glbSQL & " GROUP BY Despesa.cdFuncao, Despesa.cdPrograma "

			If glbPortaria42 = 1 Then
				glbSQL = glbSQL & ", Despesa.cdSubprograma "
			End If

			' Second source: RelExecOrcFuncaoLRF holds ready-made amounts (vlInicial,
			' vlAtualizado) instead of the component fields, but yields the same column order so
			' the UNION lines up.
			If glbPortaria42 = 1 Then
				glbSQL = glbSQL & " UNION SELECT RelExecOrcFuncaoLRF.cdFuncao, RelExecOrcFuncaoLRF.cdPrograma, RelExecOrcFuncaoLRF.cdSubprograma, " &
						 "Sum(vlInicial) AS Orcado, "
			Else
				glbSQL = glbSQL & " UNION SELECT RelExecOrcFuncaoLRF.cdFuncao, RelExecOrcFuncaoLRF.cdPrograma, Sum(vlInicial) AS Orcado, "
			End If

			glbSQL = glbSQL & " Sum(vlAtualizado) AS Atualizado, "

			glbSQL = glbSQL & " Sum(iif(dtMes between " &
					 Val(mskDtMesInicial.Text) & " and " &
					 Val(mskDtMesFinal.Text) &
					 ",vlEmpenhado,0)) AS EmpenhadoBim, "

			glbSQL = glbSQL & " Sum(vlEmpenhado) AS EmpenhadoExerc, "

			glbSQL = glbSQL & " Sum(iif(dtMes between " &
					 Val(mskDtMesInicial.Text) & " and " &
					 Val(mskDtMesFinal.Text) &
					 ",vlLiquidado,0)) AS LiquidadoBim, "

			glbSQL = glbSQL & " Sum(vlLiquidado) AS LiquidadoExerc "

			glbSQL = glbSQL & " FROM RelExecOrcFuncaoLRF, QueryFuncao, QueryPrograma "

			If glbPortaria42 = 1 Then
				glbSQL = glbSQL & ", QuerySubprograma "
			End If

			glbSQL = glbSQL & " WHERE dtMes <= " & Val(mskDtMesFinal.Text) & " " &
					 " AND RelExecOrcFuncaoLRF.cdFuncao = QueryFuncao.cdFuncao " &
					 " AND RelExecOrcFuncaoLRF.cdPrograma = QueryPrograma.cdPrograma "

			If glbPortaria42 = 1 Then
				glbSQL = glbSQL & " AND RelExecOrcFuncaoLRF.cdSubprograma = QuerySubprograma.cdSubprograma "
			End If

			glbSQL = glbSQL & " AND QueryFuncao.idPortaria42 = " & glbPortaria42
			glbSQL = glbSQL & " AND QueryPrograma.idPortaria42 = " & glbPortaria42
			If glbPortaria42 = 1 Then
				glbSQL = glbSQL & " AND QuerySubprograma.idPortaria42 = " & glbPortaria42
			End If

			glbSQL = glbSQL & " GROUP BY RelExecOrcFuncaoLRF.cdFuncao, RelExecOrcFuncaoLRF.cdPrograma "

			If glbPortaria42 = 1 Then
				glbSQL = glbSQL & ", RelExecOrcFuncaoLRF.cdSubprograma "
			End If

			' Rows must come out ordered by function, program and subprogram, because
			' ImprimirRelatorio finds group breaks and merges equal-key rows from the two branches
			' by comparing adjacent rows. Platform 3 uses unqualified column names here; other
			' platforms qualify them with Despesa.
			If glbPlataforma = 3 Then
				glbSQL = glbSQL & " ORDER BY cdFuncao, cdPrograma "
				If glbPortaria42 = 1 Then
					glbSQL = glbSQL & ", cdSubprograma"
				End If
			Else
				glbSQL = glbSQL & " ORDER BY Despesa.cdFuncao, Despesa.cdPrograma "
				If glbPortaria42 = 1 Then
					glbSQL = glbSQL & ", Despesa.cdSubprograma"
				End If
			End If

			' Printing runs only if the recordset opens. The form is cleared only after a
			' successful print.
			If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpRelatorio) = True Then
				Call ImprimirRelatorio()
				snpRelatorio.Close()
				Call supLimpaForm(Me)
			End If

		End If

	End Sub
	''' <summary>
	''' Defaults the period to the movement month and the month after it. December falls back to 11
	''' so the final month stays within 12, e.g. May gives 5 and 6 and December gives 11 and 12.
	''' </summary>
	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

		mskDtMesInicial.Text = CStr(If(Month(glbDtMovimento) = 12, 11, Month(glbDtMovimento)))

		mskDtMesFinal.Text = CStr(Val(mskDtMesInicial.Text) + 1)

		lblDsPeriodo.Caption = Trim(funMesExtenso(CShort(Val(mskDtMesInicial.Text)))) & "/" & Trim(funMesExtenso(CShort(Val(mskDtMesFinal.Text)))) & " de " & Year(glbDtMovimento)

		loccdRelatorio = 292
		locdsTitulo1 = "Resumo da Execução Orçamentária"
		locdsTitulo2 = "Artigo 52, Inciso II, alínea 'c' da LC. 101/00"
		locGeraHTML = False

		sbbButtonBar.ButtonEnabled("Imprime") = True

		Call supVoltaCampo(mskDtMesInicial)

	End Sub
	''' <summary>
	''' Marks the form so that its first Paint clears the fields once; Form_Paint consumes the
	''' marker so later repaints leave the fields alone.
	''' </summary>
	Private Sub Form_Load() Handles MyBase.Load

		Call subPoeHelpContexIdObjetos(Me)

		Call supTornaLabelTransparente(Me)

		Me.Icon = mdiPrincipal.Icon

		Me.Tag = "#LIMPAR#"

	End Sub
	Private Sub Form_Paint() Handles MyBase.Paint
		If Me.Tag = "#LIMPAR#" Then
			Me.Tag = ""
			Call supLimpaForm(Me)
			Me.KeyPreview = True
		End If
	End Sub

	''' <summary>
	''' Runs whenever a page break is detected. It prints the column headings and then, while rows
	''' remain, repeats the current function (and program when glbPortaria42 = 1) from the loc* keys
	''' so each page opens with its group context.
	''' </summary>
	Private Sub ImprimeCabecalho()
		Dim cabecalho1 As String = Space(148) & "Valores expressos em R$"
		Call supImprimeLinha(cabecalho1, "<N>")

		cabecalho1 = "Cód. Despesas                                        ---------- Dotação ----------         -------- Empenhada --------        -------- Liquidada --------           Saldo a"
		Call supImprimeLinha(cabecalho1, "<N>")

		If glbPortaria42 = 1 Then
			cabecalho1 = "     Funções/Programas/Subprogramas                      Inicial        Atualizada          Bimestre         Exercício          Bimestre        Exercício          Empenhar"
			Call supImprimeLinha(cabecalho1, "<N>")
		Else
			cabecalho1 = "     Funções/Subfunções                                  Inicial        Atualizada          Bimestre         Exercício          Bimestre        Exercício          Empenhar"
			Call supImprimeLinha(cabecalho1, "<N>")
		End If

		' 172-column blank buffer; in every print path here, numeric columns use "D" and text uses
		' "E" in supMontaLinha.
		locLinha = String6(168 + 4, " ")

		If Not snpRelatorio.EOF Then

			Call supMontaLinha(locLinha, Format6(loccdFuncao, "00"), 2, "D", 1)

			Call supMontaLinha(locLinha, Strings.Left(funBuscaFuncao(loccdFuncao, False), 40), 40, "E", 6)

			Call supImprimeLinha(locLinha, "<N>")

			locLinha = String6(168 + 4, " ")

			If glbPortaria42 = 1 Then

				Call supMontaLinha(locLinha, Format6(loccdPrograma, "00"), 2, "D", 3)

				Call supMontaLinha(locLinha, funBuscaPrograma(loccdPrograma, False, False), 40, "E", 7)

				Call supImprimeLinha(locLinha, "<N>")

				locLinha = String6(168 + 4, " ")

			End If

		End If

	End Sub
	''' <summary>
	''' Writes the table labels into locLinha, prints the same buffer twice with different flags,
	''' then resets it to a 132-column blank line.
	''' </summary>
	Private Sub ImprimeCabecalhoTabela()
		If glbPortaria42 = 1 Then
			Call supMontaLinha(locLinha, "Função/Programa/Subprograma", 27, "E", 2)
		Else
			Call supMontaLinha(locLinha, "Funções/Subfunções", 18, "E", 2)
		End If

		Call supMontaLinha(locLinha, "Mês", 3, "E", 40)
		Call supMontaLinha(locLinha, "Saldo Inicial", 19, "E", 40 + 14)
		Call supMontaLinha(locLinha, "Atualizado", 15, "E", 40 + 37)
		Call supMontaLinha(locLinha, "Empenhado", 10, "E", 40 + 58)
		Call supMontaLinha(locLinha, "Liquidado", 10, "E", 40 + 78)

		Call supImprimeLinha(locLinha, "<N>")

		Call supImprimeLinha(locLinha, "")

		locLinha = String6(130 + 2, " ")
	End Sub
	''' <summary>
	''' Prints the configured closing comments only when at least one of the three is non-blank,
	''' after NumeroLinhasSalto blank lines.
	''' </summary>
	Private Sub ImprimeComentarioFinal()

		Dim locLinhaIni As Short
		Dim locColuna As Short

		If Not (Trim(ConfiguracaoRelatorio.Comentario1) = "" And Trim(ConfiguracaoRelatorio.Comentario2) = "" And Trim(ConfiguracaoRelatorio.Comentario3) = "") Then

			For locLinhaIni = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
				Call supImprimeLinha(" ", "")
			Next locLinhaIni

			' Finds the longest right-trimmed comment to choose one shared starting column for all
			' three comments.
			locLinhaIni = Len6(RTrim(ConfiguracaoRelatorio.Comentario1))
			locLinhaIni = If(locLinhaIni > Len6(RTrim(ConfiguracaoRelatorio.Comentario2)), locLinhaIni, Len6(RTrim(ConfiguracaoRelatorio.Comentario2)))
			locLinhaIni = If(locLinhaIni > Len6(RTrim(ConfiguracaoRelatorio.Comentario3)), locLinhaIni, Len6(RTrim(ConfiguracaoRelatorio.Comentario3)))

			' Longer comments start further left, e.g. a longest length of 45 gives Int(2.25) = 2
			' and column 1 + 4 * 10 = 41; any length under 20 gives column 61.
			locColuna = 1 + (6 - Int(locLinhaIni / 20)) * 10

			' Sends a form feed (Chr 12) when the lines left on the page cannot hold the comments:
			' 3 lines when comments 2 and 3 are both set, otherwise 2 when comment 2 is set.
			If Trim(ConfiguracaoRelatorio.Comentario2) <> "" And Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
				If glbLinhasRestantes < 3 Then
					Call supImprimeLinha(VB6VariantMethods.Chr6(12), "")
				End If
			Else
				If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
					If glbLinhasRestantes < 2 Then
						Call supImprimeLinha(VB6VariantMethods.Chr6(12), "")
					End If
				End If
			End If

			If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then
				locLinha = String6(132, " ")
				' The column shifts right by the comment's count of leading spaces (RTrim length
				' minus Trim length), e.g. "  Nota" adds 2.
				Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario1), Len6(Trim(ConfiguracaoRelatorio.Comentario1)), "E", locColuna + Len6(RTrim(ConfiguracaoRelatorio.Comentario1)) - Len6(Trim(ConfiguracaoRelatorio.Comentario1)))
				Call supImprimeLinha(locLinha, "")
			End If

			If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
				locLinha = String6(132, " ")
				Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario2), Len6(Trim(ConfiguracaoRelatorio.Comentario2)), "E", locColuna + Len6(RTrim(ConfiguracaoRelatorio.Comentario2)) - Len6(Trim(ConfiguracaoRelatorio.Comentario2)))
				Call supImprimeLinha(locLinha, "")
			End If

			If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
				locLinha = String6(132, " ")
				Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario3), Len6(Trim(ConfiguracaoRelatorio.Comentario3)), "E", locColuna + Len6(RTrim(ConfiguracaoRelatorio.Comentario3)) - Len6(Trim(ConfiguracaoRelatorio.Comentario3)))
				Call supImprimeLinha(locLinha, "")
			End If

		End If

	End Sub
	''' <summary>
	''' Prepares the printer, starts the report, walks the ordered recordset merging rows with equal
	''' keys, prints detail lines with group subtotals and a final total, then finishes the report
	''' and, if requested, converts it to HTML.
	''' </summary>
	Private Sub ImprimirRelatorio()

		Dim locImpressaoCancelada As String = ""
		Dim locTotal() As Decimal
		Dim locOrcado As Decimal
		Dim locAtualizado As Decimal
		Dim locEmpenhadoBim As Decimal
		Dim locEmpenhadoExerc As Decimal
		Dim locLiquidadoBim As Decimal
		Dim locLiquidadoExerc As Decimal
		Dim locdsSubprograma As String
		Dim locImpressoraHTML As Short = 0

		VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

		locLinha = String6(168 + 4, " ")

		' Scale mode 1 measures the printer in twips. A width of 18000 or more is treated as an
		' HTML printer and skips the default-printer setup.
		Impressora.ScaleMode = 1

		If Impressora.ScaleWidth >= 18000 Then
			locImpressoraHTML = True

			'Só chama a Configuração da Impressora se NÃO for uma impressora HTML.

		ElseIf supNomeImpressoraPadrao(locImpressaoCancelada) Then
			If supGravaUnicoAtributoImpressora(locImpressaoCancelada, 1, 2) Then
				Impressora.EndDoc()
			Else
				Exit Sub
			End If
		Else
			Exit Sub
		End If

		If locGeraHTML Then
			' The HTML run writes to a file named from the report number, e.g. 292 gives
			' CP292000.REL.
			Call supParametrosConfiguracaoRelatorio("C", 0, "CP" & Format6(loccdRelatorio, "000") & "000.REL", -1, 0, 1)
		End If

		' The header string packs state, period and municipality, top and left margins from the
		' configuration, and adds <SR> when the footer is disabled ("N").
		If supInicializaRelatorio(loccdRelatorio, "<@ " & glbnmEstado & "@>" & "<@ " & lblDsPeriodo.Caption & "@>" & "<@ " & glbnmPrefeitura & "@>" & "<MS:" & Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00") & ">" & "<ME:" & Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00") & ">" & "<1/6>" & If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", ""), Nothing) Then

			' An empty result prints a single "no movement" line; comments and footer are still
			' printed below.
			If snpRelatorio.EOF Then
				locLinha = String6(168 + 4, " ")
				Call supMontaLinha(locLinha, "Não houve movimento no período", 30, "E", 50)
				Call supImprimeLinha(locLinha, "")
			Else

				' Columns 1 to 7: original, updated, committed in the period, committed in the
				' year, settled in the period, settled in the year, and balance left to commit.
				' locTotal holds the current group and locTotalGeral the whole report.
				ReDim locTotal(7)
				ReDim locTotalGeral(7)
				For locContador = 1 To 7
					locTotal(locContador) = 0
					locTotalGeral(locContador) = 0
				Next locContador

				locOrcado = 0
				locAtualizado = 0
				locEmpenhadoBim = 0
				locEmpenhadoExerc = 0
				locLiquidadoBim = 0
				locLiquidadoExerc = 0

				' Seeding the keys from the first row keeps the first iteration from printing an
				' empty subtotal.
				loccdFuncao = snpRelatorio("cdFuncao").Value
				loccdPrograma = snpRelatorio("cdPrograma").Value
				If glbPortaria42 = 1 Then
					loccdSubprograma = snpRelatorio("cdSubprograma").Value
				End If

				While Not snpRelatorio.EOF

					If glbRelatorioCancelado = True Then
						Exit While
					End If

					If glbSaltouPagina Then
						Call ImprimeCabecalho()
					End If

					' On a function change, the subtotal of the group just ended is printed.
					' locTotal is reset at both function and program changes, so it covers only
					' the rows since the last reset.
					If loccdFuncao <> snpRelatorio("cdFuncao").Value Then

						Call supMontaLinha(locLinha, "Subtotal", 8, "D", 6)
						Call supMontaLinha(locLinha, Format6(locTotal(1), "####,###,###,##0.00"), 17, "D", 40 + 8)
						Call supMontaLinha(locLinha, Format6(locTotal(2), "####,###,###,##0.00"), 17, "D", 40 + 26)
						Call supMontaLinha(locLinha, Format6(locTotal(3), "####,###,###,##0.00"), 17, "D", 40 + 44)
						Call supMontaLinha(locLinha, Format6(locTotal(4), "####,###,###,##0.00"), 17, "D", 40 + 62)
						Call supMontaLinha(locLinha, Format6(locTotal(5), "####,###,###,##0.00"), 17, "D", 40 + 80)
						Call supMontaLinha(locLinha, Format6(locTotal(6), "####,###,###,##0.00"), 17, "D", 40 + 97)
						Call supMontaLinha(locLinha, Format6(locTotal(7), "####,###,###,##0.00"), 17, "D", 40 + 115)
						Call supImprimeLinha(locLinha, "<N>")

						' The program key is updated here too, so the program-change check below
						' does not fire again for this same row.
						loccdFuncao = snpRelatorio("cdFuncao").Value
						loccdPrograma = snpRelatorio("cdPrograma").Value

						'Verifica se há 3 linhas disponíveis na página
						If glbLinhasRestantes < 4 Then
							Call supNovaPagina()
						Else
							If glbSaltouPagina Then
								Call ImprimeCabecalho()
							End If
							locLinha = String6(168 + 4, " ")
							Call supImprimeLinha(locLinha, "")
						End If

						' After a page break, ImprimeCabecalho has already printed the new
						' function heading from the updated keys, so it is not printed twice.
						If glbSaltouPagina Then
							Call ImprimeCabecalho()
						Else
							Call supMontaLinha(locLinha, Format6(snpRelatorio("cdFuncao").Value, "00"), 2, "D", 1)
							Call supMontaLinha(locLinha, Strings.Left(funBuscaFuncao(snpRelatorio("cdFuncao").Value, False), 40), 40, "E", 6)
							Call supImprimeLinha(locLinha, "<N>")
							locLinha = String6(168 + 4, " ")

							If glbSaltouPagina Then
								Call ImprimeCabecalho()
							End If

							If glbPortaria42 = 1 Then
								Call supMontaLinha(locLinha, Format6(snpRelatorio("cdPrograma").Value, "00"), 2, "D", 3)
								Call supMontaLinha(locLinha, funBuscaPrograma(snpRelatorio("cdPrograma").Value, False, False), 40, "E", 7)
								Call supImprimeLinha(locLinha, "<N>")

								locLinha = String6(168 + 4, " ")

								If glbSaltouPagina Then
									Call ImprimeCabecalho()
								End If

							End If
						End If

						For locContador = 1 To 7
							locTotal(locContador) = 0
						Next locContador

						If glbSaltouPagina Then
							Call ImprimeCabecalho()
						End If

					End If

					' With glbPortaria42 = 2 each detail row is labelled with a three-digit
					' program code; otherwise program changes get their own subtotal and heading.
					If glbPortaria42 = 2 Then
						Call supMontaLinha(locLinha, Format6(snpRelatorio("cdPrograma").Value, "000"), 3, "D", 1)
						Call supMontaLinha(locLinha, funBuscaPrograma(snpRelatorio("cdPrograma").Value, False, False), 40, "E", 6)
					Else
						If loccdPrograma <> snpRelatorio("cdPrograma").Value Then
							Call supMontaLinha(locLinha, "Subtotal", 8, "D", 6)
							Call supMontaLinha(locLinha, Format6(locTotal(1), "####,###,###,##0.00"), 17, "D", 40 + 8)
							Call supMontaLinha(locLinha, Format6(locTotal(2), "####,###,###,##0.00"), 17, "D", 40 + 26)
							Call supMontaLinha(locLinha, Format6(locTotal(3), "####,###,###,##0.00"), 17, "D", 40 + 44)
							Call supMontaLinha(locLinha, Format6(locTotal(4), "####,###,###,##0.00"), 17, "D", 40 + 62)
							Call supMontaLinha(locLinha, Format6(locTotal(5), "####,###,###,##0.00"), 17, "D", 40 + 80)
							Call supMontaLinha(locLinha, Format6(locTotal(6), "####,###,###,##0.00"), 17, "D", 40 + 97)
							Call supMontaLinha(locLinha, Format6(locTotal(7), "####,###,###,##0.00"), 17, "D", 40 + 115)

							Call supImprimeLinha(locLinha, "<N>")

							loccdPrograma = snpRelatorio("cdPrograma").Value

							'Verifica se há 3 linhas disponíveis na página
							If glbLinhasRestantes < 3 Then
								Call supNovaPagina()
							Else
								If glbSaltouPagina Then
									Call ImprimeCabecalho()
								End If
								locLinha = String6(168 + 4, " ")
								Call supImprimeLinha(locLinha, "")
							End If

							For locContador = 1 To 7
								locTotal(locContador) = 0
							Next locContador

							loccdSubprograma = snpRelatorio("cdSubprograma").Value

							If glbSaltouPagina Then
								Call ImprimeCabecalho()
							Else
								Call supMontaLinha(locLinha, Format6(snpRelatorio("cdPrograma").Value, "00"), 2, "D", 3)
								Call supMontaLinha(locLinha, funBuscaPrograma(snpRelatorio("cdPrograma").Value, False, False), 40, "E", 7)
								Call supImprimeLinha(locLinha, "<N>")
								locLinha = String6(168 + 4, " ")
							End If

							If glbSaltouPagina Then
								Call ImprimeCabecalho()
							End If

						End If
					End If

					' The subprogram code always goes on the detail row; its description is
					' written only when the lookup returns text.
					If glbPortaria42 = 1 Then
						Call supMontaLinha(locLinha, Format6(snpRelatorio("cdSubprograma").Value, "000"), 3, "D", 4)

						locdsSubprograma = funBuscaSubPrograma(CInt(snpRelatorio("cdSubprograma").Value), False, 0)
						If locdsSubprograma <> "" Then
							Call supMontaLinha(locLinha, locdsSubprograma, 40, "E", 8)
						End If
						loccdSubprograma = snpRelatorio("cdSubprograma").Value
					End If

					' Reads the current row, then peeks at the next one. A row with the same key
					' (usually the same group from the other UNION branch) is added in, e.g.
					' Orcado 500 + 300 prints 800. Otherwise MovePrevious steps back.
					locOrcado = snpRelatorio("Orcado").Value
					locAtualizado = snpRelatorio("Atualizado").Value
					locEmpenhadoBim = snpRelatorio("EmpenhadoBim").Value
					locEmpenhadoExerc = snpRelatorio("EmpenhadoExerc").Value
					locLiquidadoBim = snpRelatorio("LiquidadoBim").Value
					locLiquidadoExerc = snpRelatorio("LiquidadoExerc").Value

					snpRelatorio.MoveNext()
					If Not snpRelatorio.EOF Then
						If glbPortaria42 = 1 Then
							If loccdFuncao = snpRelatorio("cdFuncao").Value And loccdPrograma = snpRelatorio("cdPrograma").Value And loccdSubprograma = snpRelatorio("cdSubprograma").Value Then

								locOrcado = locOrcado + snpRelatorio("Orcado").Value
								locAtualizado = locAtualizado + snpRelatorio("Atualizado").Value
								locEmpenhadoBim = locEmpenhadoBim + snpRelatorio("EmpenhadoBim").Value
								locEmpenhadoExerc = locEmpenhadoExerc + snpRelatorio("EmpenhadoExerc").Value
								locLiquidadoBim = locLiquidadoBim + snpRelatorio("LiquidadoBim").Value
								locLiquidadoExerc = locLiquidadoExerc + snpRelatorio("LiquidadoExerc").Value

							Else
								snpRelatorio.MovePrevious()
							End If

						Else
							If loccdFuncao = snpRelatorio("cdFuncao").Value And loccdPrograma = snpRelatorio("cdPrograma").Value Then
								locOrcado = locOrcado + snpRelatorio("Orcado").Value
								locAtualizado = locAtualizado + snpRelatorio("Atualizado").Value
								locEmpenhadoBim = locEmpenhadoBim + snpRelatorio("EmpenhadoBim").Value
								locEmpenhadoExerc = locEmpenhadoExerc + snpRelatorio("EmpenhadoExerc").Value
								locLiquidadoBim = locLiquidadoBim + snpRelatorio("LiquidadoBim").Value
								locLiquidadoExerc = locLiquidadoExerc + snpRelatorio("LiquidadoExerc").Value
							Else
								snpRelatorio.MovePrevious()
							End If
						End If
					End If

					Call supMontaLinha(locLinha, Format6(locOrcado, "####,###,###,##0.00"), 17, "D", 40 + 8)
					Call supMontaLinha(locLinha, Format6(locAtualizado, "####,###,###,##0.00"), 17, "D", 40 + 26)
					Call supMontaLinha(locLinha, Format6(locEmpenhadoBim, "####,###,###,##0.00"), 17, "D", 40 + 44)
					Call supMontaLinha(locLinha, Format6(locEmpenhadoExerc, "####,###,###,##0.00"), 17, "D", 40 + 62)
					Call supMontaLinha(locLinha, Format6(locLiquidadoBim, "####,###,###,##0.00"), 17, "D", 40 + 80)
					Call supMontaLinha(locLinha, Format6(locLiquidadoExerc, "####,###,###,##0.00"), 17, "D", 40 + 97)
					' Balance left to commit is updated minus year-to-date committed, e.g. 1150 -
					' 900 = 250.
					Call supMontaLinha(locLinha, Format6(locAtualizado - locEmpenhadoExerc, "####,###,###,##0.00"), 17, "D", 40 + 115)

					locTotal(1) += locOrcado
					locTotalGeral(1) += locOrcado
					locTotal(2) += locAtualizado
					locTotalGeral(2) += locAtualizado
					locTotal(3) += locEmpenhadoBim
					locTotalGeral(3) += locEmpenhadoBim
					locTotal(4) += locEmpenhadoExerc
					locTotalGeral(4) += locEmpenhadoExerc
					locTotal(5) += locLiquidadoBim
					locTotalGeral(5) += locLiquidadoBim
					locTotal(6) += locLiquidadoExerc
					locTotalGeral(6) += locLiquidadoExerc
					locTotal(7) += locAtualizado - locEmpenhadoExerc
					locTotalGeral(7) += locAtualizado - locEmpenhadoExerc

					Call supImprimeLinha(locLinha, "")

					locLinha = String6(168 + 4, " ")

					' After a merge the cursor sits on the absorbed row and after a step back on
					' the current one, so this MoveNext always lands on the first unprinted row.
					' If the peek reached EOF, the loop ends.
					If Not snpRelatorio.EOF Then
						If glbSaltouPagina Then
							Call ImprimeCabecalho()
						End If
						snpRelatorio.MoveNext()
					End If

				End While

				' Closes the last group with its subtotal, then a blank line and the grand total,
				' checking for a page break between each.
				If glbSaltouPagina Then
					Call ImprimeCabecalho()
				End If

				Call supMontaLinha(locLinha, "Subtotal", 8, "D", 6)
				Call supMontaLinha(locLinha, Format6(locTotal(1), "####,###,###,##0.00"), 17, "D", 40 + 8)
				Call supMontaLinha(locLinha, Format6(locTotal(2), "####,###,###,##0.00"), 17, "D", 40 + 26)
				Call supMontaLinha(locLinha, Format6(locTotal(3), "####,###,###,##0.00"), 17, "D", 40 + 44)
				Call supMontaLinha(locLinha, Format6(locTotal(4), "####,###,###,##0.00"), 17, "D", 40 + 62)
				Call supMontaLinha(locLinha, Format6(locTotal(5), "####,###,###,##0.00"), 17, "D", 40 + 80)
				Call supMontaLinha(locLinha, Format6(locTotal(6), "####,###,###,##0.00"), 17, "D", 40 + 97)
				Call supMontaLinha(locLinha, Format6(locTotal(7), "####,###,###,##0.00"), 17, "D", 40 + 115)
				Call supImprimeLinha(locLinha, "<N>")

				If glbSaltouPagina Then
					Call ImprimeCabecalho()
				End If

				locLinha = String6(168 + 4, " ")

				Call supImprimeLinha(locLinha, "")

				If glbSaltouPagina Then
					Call ImprimeCabecalho()
				End If

				locLinha = String6(168 + 4, " ")
				Call supMontaLinha(locLinha, "Total", 5, "E", 6)
				Call supMontaLinha(locLinha, Format6(locTotalGeral(1), "####,###,###,##0.00"), 17, "D", 40 + 8)
				Call supMontaLinha(locLinha, Format6(locTotalGeral(2), "####,###,###,##0.00"), 17, "D", 40 + 26)
				Call supMontaLinha(locLinha, Format6(locTotalGeral(3), "####,###,###,##0.00"), 17, "D", 40 + 44)
				Call supMontaLinha(locLinha, Format6(locTotalGeral(4), "####,###,###,##0.00"), 17, "D", 40 + 62)
				Call supMontaLinha(locLinha, Format6(locTotalGeral(5), "####,###,###,##0.00"), 17, "D", 40 + 80)
				Call supMontaLinha(locLinha, Format6(locTotalGeral(6), "####,###,###,##0.00"), 17, "D", 40 + 97)
				Call supMontaLinha(locLinha, Format6(locTotalGeral(7), "####,###,###,##0.00"), 17, "D", 40 + 115)

				Call supImprimeLinha(locLinha, "<N>")
				locLinha = String6(168 + 4, " ")

			End If

			' Comments, footer and report finalization run for both the empty and the non-empty
			' result.
			Call ImprimeComentarioFinal()

			Call ImprimeRodapeRelatorioRel()

			Call supFinalizaRelatorio(Nothing)

			' A cancelled report skips the HTML conversion; a non-empty returned name is shown as
			' the generated file.
			If locGeraHTML And Not glbRelatorioCancelado Then
				glbSQL = supConverteFormatoRELparaHTML("", 0, 0, 0, 0, "")
				If glbSQL <> "" Then
					Call supSMsgBox("Arquivo: " & glbSQL & " foi gerado com sucesso!", vbInformation)
				End If
			End If
		End If

		' For a real printer, attribute 1 is set back to 1 after printing.
		If locImpressoraHTML = 0 Then
			If supGravaUnicoAtributoImpressora(locImpressaoCancelada, 1, 1) Then
				Impressora.EndDoc()
			Else
				Exit Sub
			End If
		End If

		VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

	End Sub
	''' <summary>
	''' The final month must be 1 to 12 and exactly the initial month plus one (initial 3 requires
	''' final 4); otherwise focus returns to the field. The period label is refreshed only on
	''' success.
	''' </summary>
	Private Sub mskdtMesFinal_Leave() Handles mskDtMesFinal.Leave

		If supValidaCampo(mskDtMesFinal) Then
			If supCampoPreenchido(mskDtMesFinal) Then
				If Val(mskDtMesFinal.Text) < 1 Or Val(mskDtMesFinal.Text) > 12 Then
					Call supSMsgBox("M0001 - Mês Inválido!", vbInformation)
					Call supVoltaCampo(mskDtMesFinal)
				Else
					If Val(mskDtMesFinal.Text) <> Val(mskDtMesInicial.Text) + 1 Then
						Call supSMsgBox("M0001 - Mês Final não fecha bimestre com o Mês Inicial!", vbInformation)
						Call supVoltaCampo(mskDtMesFinal)
					Else
						lblDsPeriodo.Caption = Trim(funMesExtenso(CShort(Val(mskDtMesInicial.Text)))) & "/" & Trim(funMesExtenso(CShort(Val(mskDtMesFinal.Text)))) & " de " & Year(glbDtMovimento)
					End If
				End If
			End If
		End If

	End Sub

	''' <summary>
	''' The initial month is limited to 1 to 11 so the following month still fits in the year.
	''' </summary>
	Private Sub mskdtMesInicial_Leave() Handles mskDtMesInicial.Leave

		If supValidaCampo(mskDtMesInicial) Then
			If supCampoPreenchido(mskDtMesInicial) Then
				If Val(mskDtMesInicial.Text) < 1 Or Val(mskDtMesInicial.Text) > 11 Then
					Call supSMsgBox("M0001 - Mês Inválido!", vbInformation)
					Call supVoltaCampo(mskDtMesInicial)
				Else
					lblDsPeriodo.Caption = Trim(funMesExtenso(CShort(Val(mskDtMesInicial.Text)))) & "/" & Trim(funMesExtenso(CShort(Val(mskDtMesFinal.Text)))) & " de " & Year(glbDtMovimento)
				End If
			End If
		End If

	End Sub
	''' <summary>
	''' Steps the final month down, never below 1, and drags the initial month down with it so the
	''' initial month never ends above the final; the two-month rule is checked only on leaving the
	''' field.
	''' </summary>
	Private Sub SpnDtMesFinal_DownClick() Handles SpndtMesFinal.DownClick

		If Val(mskDtMesFinal.Text) > 12 Then
			mskDtMesFinal.Text = "12"
		Else
			If Val(mskDtMesFinal.Text) > 1 Then
				mskDtMesFinal.Text = CStr(Val(mskDtMesFinal.Text) - 1)
				If Val(mskDtMesFinal.Text) < Val(mskDtMesInicial.Text) Then
					mskDtMesInicial.Text = mskDtMesFinal.Text
				End If
			End If
		End If

		lblDsPeriodo.Caption = Trim(funMesExtenso(CShort(Val(mskDtMesInicial.Text)))) & "/" & Trim(funMesExtenso(CShort(Val(mskDtMesFinal.Text)))) & " de " & Year(glbDtMovimento)

	End Sub
	''' <summary>
	''' Steps the final month up to at most 12 and keeps the initial month from exceeding it.
	''' </summary>
	Private Sub SpnDtMesFinal_UpClick() Handles SpndtMesFinal.UpClick
		If Val(mskDtMesFinal.Text) < 12 Then
			mskDtMesFinal.Text = CStr(Val(mskDtMesFinal.Text) + 1)
			If Val(mskDtMesFinal.Text) < Val(mskDtMesInicial.Text) Then
				mskDtMesInicial.Text = mskDtMesFinal.Text
			End If
		End If
		If Val(mskDtMesFinal.Text) > 12 Then
			mskDtMesFinal.Text = "12"
		End If
		lblDsPeriodo.Caption = Trim(funMesExtenso(CShort(Val(mskDtMesInicial.Text)))) & "/" & Trim(funMesExtenso(CShort(Val(mskDtMesFinal.Text)))) & " de " & Year(glbDtMovimento)
	End Sub
	''' <summary>
	''' Steps the initial month down to at least 1; the final month follows only if the initial
	''' would exceed it.
	''' </summary>
	Private Sub SpndtMesInicial_DownClick() Handles SpndtMesInicial.DownClick

		If Val(mskDtMesInicial.Text) > 12 Then
			mskDtMesInicial.Text = "12"
		Else
			If Val(mskDtMesInicial.Text) > 1 Then
				mskDtMesInicial.Text = CStr(Val(mskDtMesInicial.Text) - 1)
				If Val(mskDtMesInicial.Text) > Val(mskDtMesFinal.Text) Then
					mskDtMesFinal.Text = mskDtMesInicial.Text
				End If
			End If
		End If

		lblDsPeriodo.Caption = Trim(funMesExtenso(CShort(Val(mskDtMesInicial.Text)))) & "/" & Trim(funMesExtenso(CShort(Val(mskDtMesFinal.Text)))) & " de " & Year(glbDtMovimento)

	End Sub
	''' <summary>
	''' Steps the initial month up to at most 12 and pushes the final month up when they would
	''' cross; the 1-to-11 limit is enforced only on leaving the field.
	''' </summary>
	Private Sub SpndtMesInicial_UpClick() Handles SpndtMesInicial.UpClick

		If Val(mskDtMesInicial.Text) < 12 Then
			mskDtMesInicial.Text = CStr(Val(mskDtMesInicial.Text) + 1)
			If Val(mskDtMesInicial.Text) > Val(mskDtMesFinal.Text) Then
				mskDtMesFinal.Text = mskDtMesInicial.Text
			End If
		End If

		If Val(mskDtMesInicial.Text) > 12 Then
			mskDtMesInicial.Text = "12"
		End If

		lblDsPeriodo.Caption = Trim(funMesExtenso(CShort(Val(mskDtMesInicial.Text)))) & "/" & Trim(funMesExtenso(CShort(Val(mskDtMesFinal.Text)))) & " de " & Year(glbDtMovimento)

	End Sub

End Class
