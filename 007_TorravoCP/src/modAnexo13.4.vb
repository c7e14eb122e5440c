' Writes the financial balance statement (Balanço Financeiro) for one management unit into a
' spreadsheet through the supXLS/subXLS helpers, using rows already computed in a clsContainer.
' The routine reads the report configuration, builds the page header string, initialises the
' workbook and picks one of three column layouts. It then writes paired sections with inflows on
' the left and outflows on the right: budget revenue and expense, financial transfers,
' extra-budget flows and balances. A grand total, an optional deduction table, a note, extra
' information or footer comments follow, then page setup. The container cursor is rewound with
' MoveFirst before each pass, and shared row counters carry the layout between sections.
Option Explicit On

Imports Microsoft.VisualBasic

Imports VBLibrary
Imports SULibrary
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.PL
Imports GARMETIX.Financeira.CP
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio

Partial Public Module modAnexo13

#Region "Impressao XLS"

	'Imprime BALANCO FINANCEIRO
	Public Sub sugImprimeXLSBalancoFinanceiro(parCdRelatorio As Short,
											  ByRef parNrPaginaInicial As Integer,
											  parMesInicial As Date,
											  parMesFinal As Date,
											  pardsUnidadegestora As String,
											  parAgrupaDespesa As enuAgrupaDespesa,
											  parBalanco As Boolean,
											  parUsaMilhares As Boolean,
											  parUsaColunaExercAnt As Boolean,
											  parListarQuadro02 As Boolean,
											  parCdUG As Short,
											  parContainerDadosBalanco As clsContainer,
											  Optional parModeloAnexo As enumModeloAnexo13 = enumModeloAnexo13.enuModeloPCASP,
                                              Optional parTipoGeracao As enuAnexosTipoGeracao = enuAnexosTipoGeracao.eGeracaoTela)

		Dim pliCabecalho As String = ""

		' pliLinhaFinal holds the first detail row of the section being drawn, where both halves
		' start. pliLinhaFinal2 holds the row where the left half ended, so the right half can be
		' compared with it afterwards.
		Dim pliLinhaFinal As Short
		Dim pliLinhaFinal2 As Short
		Dim loSubGrupo As Short

		Dim pliPeriodoGeral As String = ""
		Dim pliReconRelatorio As VBLibrary.DAORecordset = Nothing

		Dim pliCdRelatorio As Short
		Dim pliUsaQuebraPagina As Short

		Dim pldsComentario1 As String = ""
		Dim pldsComentario2 As String = ""
		Dim pldsComentario3 As String = ""

		Dim pliIdRodape As Boolean
		Dim pliNumeroLinhas As Short
		Dim pliEspacosMargemEsquerda As Short

		Dim pliLinhaInicial As Integer
		Dim pliLinha As Integer

		Dim pliColunaEspAtual As Short
		' Despite its name this is the divisor applied to every amount: 1 for full values, 1000
		' when parUsaMilhares asks for thousands.
		Dim vlNegativo As Short
		Dim pliTamanhoPapel As String = ""
		Dim pliFormatoMilhar As String = ""

		' These four totals are filled by sugTotalAnexo13 near the end and printed on the TOTAL
		' row: the Grupo pair goes to the left half, the QdDeducao pair to the right half.
		Dim pliTotalAgrGrupoAtual As Decimal
		Dim pliTotalAgrGrupoAnterior As Decimal
		Dim pliTotalAgrQdDeducaoAtual As Decimal
		Dim pliTotalAgrQdDeducaoAnt As Decimal

		'colunas dos ingressos
		Dim pliColunaES1 As Short
		' Column numbers for the left (ingressos) half; a value of 0 marks a column the chosen
		' layout does not have, and that column is then used only when parUsaColunaExercAnt is
		' True.
		Dim pliColunaDivisao1 As Short
		Dim pliColunaAtual1 As Short
		Dim pliColunaAnterior1 As Short
		'colunas dos dispêndios
		Dim pliColunaES As Short
		Dim pliColunaDivisao2 As Short
		Dim pliColunaAtual As Short
		Dim pliColunaAnterior As Short

		Dim pliColunaTotal1 As Short
		Dim pliColunaTotal2 As Short
		Dim pliColunaTitulo As Short
		Dim pliColunaUF As Short

		Dim plidsexercicio As String = ""
		Dim plivldtInicial As Date
		Dim plivldtFinal As Date
		Dim pliExercicioCompleto As Boolean
		Dim pliImprimirQuadro02 As Boolean
		' Stays 0 unless parListarQuadro02 is True; the final merge only reads it in that case, so
		' it never reaches supXLSAgrupaCelulas as 0.
		Dim loColunaQDDeducao As Short = 0
		Dim pliFonte As String = ""
		Dim pliPulaLinha As Short
		Dim pliNomePlanilha As String = ""

		Try

			'inicializa variáveis
			pliCdRelatorio = parCdRelatorio
			' Filled from nrLinhasSalto below and used at the end as the number of blank rows
			' written before the footer comments.
			pliUsaQuebraPagina = 0

			pldsComentario1 = ""
			pldsComentario2 = ""
			pldsComentario3 = ""

			' Global flag left False for the title and column header rows; later sections set it
			' True while writing bold section totals and False for their detail rows.
			glfPreencheFundo = False
			' parNrPaginaInicial is ByRef, so a caller passing 0 gets 1 back; the header below
			' also uses this value to decide whether to print the total page count.
			If (parNrPaginaInicial = 0) Then parNrPaginaInicial = 1

			' The period counts as a full exercise only when it runs from 01/01 to 31/12 of
			' glbExercicio; for example 01/01 to 30/06 of the same year is partial and gets a
			' period description instead.
			pliExercicioCompleto = (parMesInicial = CDate6("01/01/" & glbExercicio) And parMesFinal = CDate6("31/12/" & glbExercicio))

			' The full-year label uses the year of glbDtMovimento, while the full-year test above
			' uses glbExercicio.
			If pliExercicioCompleto Then
				pliPeriodoGeral = "Exercício de " & Year(VariaveisGlobais.glbDtMovimento)
			Else
				pliPeriodoGeral = fugRetornaDescricaoPeriodo(parMesInicial, parMesFinal)
			End If


			' Reads the layout configuration for this report code: skip lines, three comment
			' lines, footer flag and margins.
			glbSQL = "SELECT * FROM ConfiguracaoRelatorio "
			glbSQL = glbSQL & "WHERE cdRelatorio = " & CStr(pliCdRelatorio)

			' The same query runs against a different database and ODBC pair depending on
			' SISTEMA_ENTRADA; on failure the mouse pointer is reset and the report is abandoned.
			If SISTEMA_ENTRADA = "IAcetil " Then
				If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.ForwardOnly, glbPlataforma, pliReconRelatorio) Then
					Screen6.MousePointer = 0
					Exit Sub
				End If
			Else
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ForwardOnly, glbPlataforma, pliReconRelatorio) Then
                    Screen6.MousePointer = 0
                    Exit Sub
                End If
			End If

			' When no configuration row exists, the defaults set above remain: no skip lines and
			' empty comments, which later suppresses the footer.
			If Not pliReconRelatorio.EOF Then
				pliUsaQuebraPagina = CShort(pliReconRelatorio!nrLinhasSalto.Value)

				pldsComentario1 = CStr(pliReconRelatorio!dsComentario1.Value)
				pldsComentario2 = CStr(pliReconRelatorio!dsComentario2.Value)
				pldsComentario3 = CStr(pliReconRelatorio!dsComentario3.Value)
				pliIdRodape = (pliReconRelatorio!idRodape.Value = 1)
				' Null margin values fall back to 0; the two comment fields and nrLinhasSalto are
				' converted without a null check.
				pliNumeroLinhas = If(IsNull(pliReconRelatorio!nrLinhasMargemSuperior.Value), 0, pliReconRelatorio!nrLinhasMargemSuperior.Value)
				pliEspacosMargemEsquerda = If(IsNull(pliReconRelatorio!nrEspacosMargemEsquerda.Value), 0, pliReconRelatorio!nrEspacosMargemEsquerda.Value)
			End If

			' Closed right after reading, before any spreadsheet work starts.
			pliReconRelatorio.Close()

			plivldtInicial = parMesInicial
			plivldtFinal = parMesFinal

			'orientação da página: paisagem quando há mais colunas
			plidsexercicio = "1"
			' Either extra column set (previous year or the deduction table) switches the
			' orientation tag from 1 to 2, giving room for six or eight columns.
			If parUsaColunaExercAnt = True Or parListarQuadro02 = True Then
				plidsexercicio = "2"
			End If

			pliCabecalho = ""
			' For PDF generation an extra tag is placed ahead of the orientation tag inside the
			' header string.
			If parTipoGeracao = enuAnexosTipoGeracao.eGeracaoPDF Then
				pliCabecalho = "<Direto=3>"
			End If

			' The header string is a chain of angle-bracket tags read by the spreadsheet layer;
			' the starting page number goes into PGINICIAL so numbering can continue from a
			' previous report.
			pliCabecalho = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00>" & pliCabecalho & "<ORIENT:" & plidsexercicio & "><REPETE:03><PGINICIAL=" & Val(parNrPaginaInicial) & ">"""

			' When numbering continues from an earlier page, the "de <@PaginaFinal@>" part is left
			' out, so only the current page is shown.
			If parNrPaginaInicial > 1 Then
				pliCabecalho = pliCabecalho & "<CABECALHODIREITO=Página: <@PaginaAtual@>>"
			Else
				pliCabecalho = pliCabecalho & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>>"
			End If

			pliCabecalho = pliCabecalho & "<RODAPEESQUERDO=GARMETIX CP - Contabilidade Pública>"

			pliCabecalho = pliCabecalho & "<RODAPEDIREITO=Emitido em:<@Data@> <@Hora@>>"

			' fugPublicaTB returns the header string extended with the exercise, the period dates
			' as text and the management unit; the result replaces pliCabecalho.
			pliCabecalho = fugPublicaTB(
										pliCabecalho,
										CShort(glbExercicio),
										4,
										6,
										12,
										CStr(plivldtInicial),
										CStr(plivldtFinal),
										parCdUG
			)


            ' Signatories are added to the header for Excel output; a False result aborts the
            ' report after resetting the mouse pointer.
            If Not fugPublicarAssinantesRelatorio(pliCdRelatorio, parCdUG, enuTipoSaidaRelatorio.enuExcel, pliCabecalho) Then
                Screen6.MousePointer = 0
                Exit Sub
            End If

			' The workbook is created only after the header string is complete, since the header
			' is passed in here.
			If Not supXLSInicializaRelatorio(pliCdRelatorio, pliCabecalho, False) Then
				Screen6.MousePointer = 0
				Exit Sub
			End If

            ' With the flag False, the deduction table is written on the same sheet below the
            ' statement. When True, the sheet name is taken from glbNomeDoArquivo after the last
            ' backslash, dropping the last four characters if a dot is present:
            ' "C:\rel\Balanco.xls" gives "Balanco".
            pliImprimirQuadro02 = False
			If pliImprimirQuadro02 Then
				pliNomePlanilha = Mid(glbNomeDoArquivo, InStrRev(glbNomeDoArquivo, "\", -1, vbBinaryCompare) + 1)
				If InStr(pliNomePlanilha, ".", vbBinaryCompare) > 0 Then pliNomePlanilha = Left(pliNomePlanilha, Len6(pliNomePlanilha) - 4)
				Call supXLSSelecionaPlanilha(pliNomePlanilha)
			End If

			' Column 3 holds the title and UF in the default four-column layout; the two wider
			' layouts override it.
			pliColunaTitulo = 3
			pliColunaUF = 3

            ' Eight-column layout: left half uses text 1, divider 2, current 3, previous 4; right
            ' half uses text 5, divider 6, current 7, previous 8. pliColunaTotal1/pliColunaES
            ' (4/5) mark the border between the halves.
            If parUsaColunaExercAnt Then
                supXLSAjustaColuna(1, 27)
                supXLSAjustaColuna(3, 13)
                supXLSAjustaColuna(4, 13)
                supXLSAjustaColuna(5, 27)
                supXLSAjustaColuna(7, 13)
                supXLSAjustaColuna(8, 13)

                pliColunaES1 = 1
                pliColunaDivisao1 = 2
                pliColunaAtual1 = 3
                pliColunaAnterior1 = 4

                pliColunaES = 5
                pliColunaDivisao2 = 6
                pliColunaAtual = 7
                pliColunaAnterior = 8
                pliColunaTotal2 = 8
                pliColunaTotal1 = 4
                pliColunaTitulo = 5
                pliColunaUF = 5
            ElseIf parListarQuadro02 Then
                ' Six-column layout for the deduction table option: text 1, current 3 on the left,
                ' text 4, current 6 on the right; columns 2 and 5 are merged into the text cells
                ' of the header row.
                supXLSAjustaColuna(1, 36)
                supXLSAjustaColuna(2, 13)
                supXLSAjustaColuna(3, 13)
                supXLSAjustaColuna(4, 36)
                supXLSAjustaColuna(5, 13)
                supXLSAjustaColuna(6, 13)

                pliColunaES1 = 1
                pliColunaDivisao1 = 2
                pliColunaAtual1 = 3
                pliColunaAnterior1 = 0

                pliColunaES = 4
                pliColunaDivisao2 = 5
                pliColunaAtual = 6
                pliColunaAnterior = 0
                pliColunaTotal2 = 6
                pliColunaTotal1 = 3
                pliColunaTitulo = 4
                pliColunaUF = 4
            Else
                ' Four-column layout: text and value side by side for each half. The divider
                ' column equals the text column here, so the divider borders fall between columns
                ' 1-2 and 3-4.
                supXLSAjustaColuna(1, 31)
                supXLSAjustaColuna(2, 14)
                supXLSAjustaColuna(3, 33)
                supXLSAjustaColuna(4, 14)

                pliColunaES1 = 1
                pliColunaDivisao1 = 1
                pliColunaAtual1 = 2
                pliColunaAnterior1 = 0

                pliColunaES = 3
                pliColunaDivisao2 = 3
                pliColunaAtual = 4
                pliColunaAnterior = 0
                pliColunaTotal2 = 4
                pliColunaTotal1 = 2
            End If


			' Row counter for the whole statement; every supXLSPulaLinha call in this routine
			' advances the row variable it is given, and all later positioning depends on that.
			pliLinhaInicial = 1
			pliColunaEspAtual = 6

			pliFonte = "Arial"

			vlNegativo = 1

			pliTamanhoPapel = CStr(99)

			' Four-section Excel format: positive, negative in parentheses, zero, text.
			pliFormatoMilhar = "_( ###,###,###,##0.00_);_( (###,###,###,##0.00)_);_(0.00_);_(@_)"

			' In thousands mode amounts are divided by 1000 and shown without decimals, so
			' 1,234,567.89 becomes 1234.56789 and displays as 1,235.
			If parUsaMilhares Then
				vlNegativo = 1000
				pliFormatoMilhar = "_( ###,###,###,##0_);_( (###,###,###,##0)_);_(0_);_(@_)"
			End If

			' Municipality and UF share the first row; columns 1-2 are merged so the long
			' municipality text does not spill into the value column.
			Call supXLSAgrupaCelulas(pliLinhaInicial, 1, pliLinhaInicial, 2)

			Call subXLSImprimeCelula(
									"Município: " & UCase(glbnmCidadePrefeitura), pliLinhaInicial, 1, "E", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte
									)

			Call subXLSImprimeCelula(
									"UF: " & UCase(glbnmEstado), pliLinhaInicial, pliColunaUF, "E", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte
									)
			Call supXLSPulaLinha(1, pliLinhaInicial)
			Call supXLSAgrupaCelulas(pliLinhaInicial, 1, pliLinhaInicial, 2)

			Call subXLSImprimeCelula(
									"Período: " & pliPeriodoGeral, pliLinhaInicial, 1, "E", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte
									)

			Call subXLSImprimeCelula(
									"Balanço Financeiro", pliLinhaInicial, pliColunaTitulo, "E", 8, XL_ESTILO.eEstilo_Negrito, pliFonte
									)
			Call supXLSPulaLinha(1, pliLinhaInicial)

			Call subXLSImprimeCelula(
									"Unidade Gestora: " & Format6(parCdUG, "0000", 0, 0) & " - " & pardsUnidadegestora, pliLinhaInicial, 1, "E", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte
									)

			Call supXLSAgrupaCelulas(pliLinhaInicial, 1, pliLinhaInicial, 2)

			' The thousands notice goes in the last column of the right half, whichever layout is
			' active.
			If parUsaMilhares Then
				Call subXLSImprimeCelula(
										"R$ Milhares", pliLinhaInicial, pliColunaTotal2, "D"
										)
			End If


			' Two rows are skipped so one blank row separates the title block from the column
			' headers.
			Call supXLSPulaLinha(2, pliLinhaInicial)


			' Column headers follow the chosen layout; each variant writes a group row (INGRESSOS
			' / DISPÊNDIOS) and an ESPECIFICAÇÃO row, both shaded and bordered.
			If parUsaColunaExercAnt Then
				'INGRESSOS
				Call subXLSImprimeCelula(
										"INGRESSOS", pliLinhaInicial, 1, "C", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte
										)
				Call supXLSAgrupaCelulas(pliLinhaInicial, 1, pliLinhaInicial, 4)

				'DISPÊNDIOS
				Call subXLSImprimeCelula(
										"DISPÊNDIOS", pliLinhaInicial, 5, "C", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte
										)
				Call supXLSAgrupaCelulas(pliLinhaInicial, 5, pliLinhaInicial, 8)

				' The second call draws a vertical line between columns 4 and 5, which separates
				' the two halves of the header row.
				supXLSPoeBordas(pliLinhaInicial, 1, pliLinhaInicial, 8, XL_BORDAEXTERNA.eBorda_RetanguloInterno, -4138)
				supXLSPoeBordas(pliLinhaInicial, 4, pliLinhaInicial, 5, XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, -4138)
				supXLSPintaCelulas(pliLinhaInicial, 1, pliLinhaInicial, 8, enuIndiceCores.Cor_Cinza_20, 0)

				Call supXLSPulaLinha(1, pliLinhaInicial)

				Call subXLSImprimeCelula(
										"ESPECIFICAÇÃO", pliLinhaInicial, 1, "C", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte
										)

				Call subXLSImprimeCelula(
										"Exercício Atual", pliLinhaInicial, 3, "C", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte
										)

				Call subXLSImprimeCelula(
										"Exercício Anterior", pliLinhaInicial, 4, "C", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte
										)

				Call subXLSImprimeCelula(
										"ESPECIFICAÇÃO", pliLinhaInicial, 5, "C", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte
										)

				Call subXLSImprimeCelula(
										"Exercício Atual", pliLinhaInicial, 7, "C", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte
										)

				Call subXLSImprimeCelula(
										"Exercício Anterior", pliLinhaInicial, 8, "C", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte
										)

                supXLSPoeBordas(pliLinhaInicial, 2, pliLinhaInicial, 3, XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, -4138)
                supXLSPoeBordas(pliLinhaInicial, 4, pliLinhaInicial, 5, XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, -4138)
                supXLSPoeBordas(pliLinhaInicial, 6, pliLinhaInicial, 7, XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, -4138)
                supXLSPoeBordas(pliLinhaInicial, 1, pliLinhaInicial, 8, XL_BORDAEXTERNA.eBorda_RetanguloInterno, -4138)
                supXLSPintaCelulas(pliLinhaInicial, 1, pliLinhaInicial, 8, enuIndiceCores.Cor_Cinza_20, 0)

                Call supXLSPulaLinha(1, pliLinhaInicial)

            ElseIf parListarQuadro02 = True Then
                'INGRESSOS
                Call subXLSImprimeCelula(
                                        "INGRESSOS", pliLinhaInicial, 1, "C", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte
                                        )
                ' In this layout the text of each half spans two columns, so the second header row
                ' below merges 1-2 and 4-5 as well.
                Call supXLSAgrupaCelulas(pliLinhaInicial, 1, pliLinhaInicial, 3)

                'DISPÊNDIOS
                Call subXLSImprimeCelula(
                                        "DISPÊNDIOS", pliLinhaInicial, 4, "C", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte
                                        )
                Call supXLSAgrupaCelulas(pliLinhaInicial, 4, pliLinhaInicial, 6)


                'Principal
                supXLSPoeBordas(pliLinhaInicial, 1, pliLinhaInicial, 6, XL_BORDAEXTERNA.eBorda_RetanguloInterno, -4138)
                supXLSPoeBordas(pliLinhaInicial, 3, pliLinhaInicial, 4, XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, -4138)

                'preenche fundo do cabeçalho
                supXLSPintaCelulas(pliLinhaInicial, 1, pliLinhaInicial, 6, enuIndiceCores.Cor_Cinza_20, 0)

                Call supXLSPulaLinha(1, pliLinhaInicial)

                Call subXLSImprimeCelula("ESPECIFICAÇÃO", pliLinhaInicial, 1, "C", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte)
                Call supXLSAgrupaCelulas(pliLinhaInicial, 1, pliLinhaInicial, 2)

                Call subXLSImprimeCelula("Exercício Atual", pliLinhaInicial, 3, "C", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte)

                Call subXLSImprimeCelula("ESPECIFICAÇÃO", pliLinhaInicial, 4, "C", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte)

                Call supXLSAgrupaCelulas(pliLinhaInicial, 4, pliLinhaInicial, 5)

                Call subXLSImprimeCelula("Exercício Atual", pliLinhaInicial, 6, "C", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte)

                supXLSPoeBordas(pliLinhaInicial, 1, pliLinhaInicial, 6, XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, -4138)
                supXLSPoeBordas(pliLinhaInicial, 1, pliLinhaInicial, 6, XL_BORDAEXTERNA.eBorda_RetanguloInterno, -4138)
                supXLSPintaCelulas(pliLinhaInicial, 1, pliLinhaInicial, 6, enuIndiceCores.Cor_Cinza_20, 0)

                Call supXLSPulaLinha(1, pliLinhaInicial)
            Else

                'As 4 colunas
                'INGRESSOS
                Call subXLSImprimeCelula("INGRESSOS", pliLinhaInicial, 1, "C", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte)
                ' The inner vertical line between columns 2 and 3 separates the two halves of the
                ' four-column header.
                Call supXLSAgrupaCelulas(pliLinhaInicial, 1, pliLinhaInicial, 2)

                'DISPÊNDIOS
                Call subXLSImprimeCelula("DISPÊNDIOS", pliLinhaInicial, 3, "C", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte)
                Call supXLSAgrupaCelulas(pliLinhaInicial, 3, pliLinhaInicial, 4)


                'Principal
                supXLSPoeBordas(pliLinhaInicial, 1, pliLinhaInicial, 4, XL_BORDAEXTERNA.eBorda_RetanguloInterno, -4138)
                supXLSPoeBordas(pliLinhaInicial, 2, pliLinhaInicial, 3, XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, _
                               XL_BORDAINTERNA.eBorda_Vertical, -4138)

                'preenche fundo do cabeçalho
                supXLSPintaCelulas(pliLinhaInicial, 1, pliLinhaInicial, 4, enuIndiceCores.Cor_Cinza_20, 0)

                Call supXLSPulaLinha(1, pliLinhaInicial)

                Call subXLSImprimeCelula("ESPECIFICAÇÃO", pliLinhaInicial, 1, "C", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte)

                Call subXLSImprimeCelula("Exercício Atual", pliLinhaInicial, 2, "C", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte)

                Call subXLSImprimeCelula("ESPECIFICAÇÃO", pliLinhaInicial, 3, "C", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte)

                Call subXLSImprimeCelula("Exercício Atual", pliLinhaInicial, 4, "C", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte)

                supXLSPoeBordas(pliLinhaInicial, 1, pliLinhaInicial, 4, XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, -4138)
                supXLSPoeBordas(pliLinhaInicial, 1, pliLinhaInicial, 4, XL_BORDAEXTERNA.eBorda_RetanguloInterno, -4138)

                supXLSPintaCelulas(pliLinhaInicial, 1, pliLinhaInicial, 4, enuIndiceCores.Cor_Cinza_20, 0)
                Call supXLSPulaLinha(1, pliLinhaInicial)

            End If

			'==========RECEITA
			glfPreencheFundo = True

			' Left section header row; its amount is the total record for group 1, subgroup 445,
			' printed on the same row in bold.
			Call subXLSImprimeCelula(
									"RECEITA ORÇAMENTÁRIA", pliLinhaInicial, pliColunaES1, "E", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte
									)

			' The amounts read next come from whatever record this call leaves current in the
			' container, so it must run right before each FieldByName read.
			Call sugPosicionaTotalGrupoBalancoFinan(1, 445, parContainerDadosBalanco)

			' Every amount in the statement is divided by vlNegativo and written with
			' pliFormatoMilhar, so units mode and thousands mode share this code.
			Call subXLSImprimeCelula(
									parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency / vlNegativo, pliLinhaInicial, pliColunaAtual1, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
									)

			If parUsaColunaExercAnt Then
				Call subXLSImprimeCelula(
										parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency / vlNegativo, pliLinhaInicial, pliColunaAnterior1, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
										)
			End If

			'==========DESPESA
			Call subXLSImprimeCelula(
									"DESPESA ORÇAMENTÁRIA", pliLinhaInicial, pliColunaES, "E", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte
									)
			Call sugPosicionaTotalGrupoBalancoFinan(5, 480, parContainerDadosBalanco)
			Call subXLSImprimeCelula(
									parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency / vlNegativo, pliLinhaInicial, pliColunaAtual, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
									)
			If parUsaColunaExercAnt Then
				Call subXLSImprimeCelula(
										parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency / vlNegativo, pliLinhaInicial, pliColunaAnterior, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
										)
			End If

			' These three calls draw the vertical lines between the halves and between text and
			' value on each side; the same trio repeats on every row so the grid stays continuous.
			supXLSPoeBordas(pliLinhaInicial, pliColunaTotal1, pliLinhaInicial, pliColunaES, XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)
			supXLSPoeBordas(pliLinhaInicial, pliColunaDivisao1, pliLinhaInicial, (pliColunaDivisao1 + 1), XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)
			supXLSPoeBordas(pliLinhaInicial, pliColunaDivisao2, pliLinhaInicial, (pliColunaDivisao2 + 1), XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)

			Call supXLSPulaLinha(1, pliLinhaInicial)

			supXLSPoeBordas(pliLinhaInicial, pliColunaTotal1, pliLinhaInicial, pliColunaES, XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)
			supXLSPoeBordas(pliLinhaInicial, pliColunaDivisao1, pliLinhaInicial, (pliColunaDivisao1 + 1), XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)
			supXLSPoeBordas(pliLinhaInicial, pliColunaDivisao2, pliLinhaInicial, (pliColunaDivisao2 + 1), XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)

			Call supXLSPulaLinha(1, pliLinhaInicial)
			' Both the receipts and expense detail lists start at this row.
			pliLinhaFinal = pliLinhaInicial

			'-------------------------------

			parContainerDadosBalanco.MoveFirst()

			' Reads the subgroup of the first record so the first receipts row does not count as a
			' subgroup change.
			loSubGrupo = CShort(parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger)

			' Detail rows are written without the header fill.
			glfPreencheFundo = False


			' Walks the whole container and keeps receipts detail only: group 1, excluding the 445
			' total already printed in the header row.
			While Not parContainerDadosBalanco.EOF

				'INGRESSOS
				If ((parContainerDadosBalanco.FieldByName("cdGrupo").AsInteger = 1) And (parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger <> 445)) Then

					' On a change of subgroup into one of the listed codes, left-side borders are
					' drawn on the current row, unless expenses are grouped by destination.
					If (loSubGrupo <> parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger) Then

						loSubGrupo = CShort(parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger)

						' With AgrupaDestinacao these borders are not drawn at a subgroup change;
						' loSubGrupo is still updated in both cases.
						If (((loSubGrupo = 210) Or (loSubGrupo = 300) Or (loSubGrupo = 310) Or (loSubGrupo = 395) Or (loSubGrupo = 500) Or (loSubGrupo = 510) Or (loSubGrupo = 400)) And (parAgrupaDespesa <> enuAgrupaDespesa.AgrupaDestinacao)) Then

							supXLSPoeBordas(pliLinhaInicial, pliColunaTotal1, pliLinhaInicial, pliColunaES, XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)
							supXLSPoeBordas(pliLinhaInicial, pliColunaDivisao1, pliLinhaInicial, (pliColunaDivisao1 + 1), XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)

						End If

					End If

					' TipoLinha 4 or more prints bold with a two-space indent; lower types print
					' normal with four spaces; the text gets funImprimeTipoAnx13's suffix and is
					' uppercased.
					If CShort(parContainerDadosBalanco.FieldByName("TipoLinha").AsInteger) >= 4 Then
						Call subXLSImprimeCelula(
												"  " & UCase(parContainerDadosBalanco.FieldByName("Texto").AsString & funImprimeTipoAnx13(parContainerDadosBalanco)), pliLinhaInicial, pliColunaES1, "E", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte
												)
					Else
						Call subXLSImprimeCelula(
												"    " & UCase(parContainerDadosBalanco.FieldByName("Texto").AsString & funImprimeTipoAnx13(parContainerDadosBalanco)), pliLinhaInicial, pliColunaES1, "E", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte
												)
					End If

					' Amounts are printed for TipoLinha above 1, and also for the listed subgroups
					' whatever their TipoLinha; other rows show text only.
					If (parContainerDadosBalanco.FieldByName("TipoLinha").AsInteger > 1) Or (parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 200) Or (parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 300) Or (parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 210) Or (parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 310) Or (parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 500) Or (parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 395) Or (parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 510) Or (parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 400) Then
						Call subXLSImprimeCelula(
												parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency / vlNegativo, pliLinhaInicial, pliColunaAtual1, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, "", , , , pliTamanhoPapel, pliFormatoMilhar
												)
						If parUsaColunaExercAnt Then
							Call subXLSImprimeCelula(parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency / vlNegativo, pliLinhaInicial, pliColunaAnterior1, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
													)
						End If
					End If

					supXLSPoeBordas(pliLinhaInicial, pliColunaTotal1, pliLinhaInicial, pliColunaES, XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)
					supXLSPoeBordas(pliLinhaInicial, pliColunaDivisao1, pliLinhaInicial, (pliColunaDivisao1 + 1), XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)

					' Each receipts record that passes the filter uses one row.
					Call supXLSPulaLinha(1, pliLinhaInicial)

				End If

				' MoveNext runs for every record, filtered or not, so the loop always reaches EOF.
				parContainerDadosBalanco.MoveNext()

			End While

			' Closes the left-side grid on the row after the last receipt.
			supXLSPoeBordas(pliLinhaInicial, pliColunaTotal1, pliLinhaInicial, pliColunaES, XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)

			supXLSPoeBordas(pliLinhaInicial, pliColunaDivisao1, pliLinhaInicial, (pliColunaDivisao1 + 1), XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)


			' Remembers where the receipts list ended, so the longer of the two halves decides
			' where the next section begins.
			pliLinhaFinal2 = pliLinhaInicial

			'DISPÊNDIOS ao lado dos ingressos
			pliLinhaInicial = pliLinhaFinal
			parContainerDadosBalanco.MoveFirst()
			' Jumps to the first group 5 record so loSubGrupo starts from an expense subgroup; the
			' loop still filters by group, so records after the expense block are skipped.
			parContainerDadosBalanco.Locate("CdGrupo", CShort(5))

			loSubGrupo = CShort(parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger)
			While Not parContainerDadosBalanco.EOF

				'-----------------DESPESA
				If ((parContainerDadosBalanco.FieldByName("cdGrupo").AsInteger = 5) And (parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger <> 480)) Then

					' Unlike the receipts loop, any subgroup change draws right-side borders here,
					' again skipped under AgrupaDestinacao.
					If (loSubGrupo <> parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger) And (parAgrupaDespesa <> enuAgrupaDespesa.AgrupaDestinacao) Then

						loSubGrupo = CShort(parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger)

						supXLSPoeBordas(pliLinhaInicial, pliColunaTotal1, pliLinhaInicial, pliColunaES, XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)
						supXLSPoeBordas(pliLinhaInicial, pliColunaDivisao2, pliLinhaInicial, (pliColunaDivisao2 + 1), XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)
					End If

					If CShort(parContainerDadosBalanco.FieldByName("TipoLinha").AsInteger) >= 4 Then
						Call subXLSImprimeCelula(
												"  " & UCase(parContainerDadosBalanco.FieldByName("Texto").AsString & funImprimeTipoAnx13(parContainerDadosBalanco)), pliLinhaInicial, pliColunaES, "E", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte
												)
					Else
						Call subXLSImprimeCelula(
												"    " & UCase(parContainerDadosBalanco.FieldByName("Texto").AsString & funImprimeTipoAnx13(parContainerDadosBalanco)), pliLinhaInicial, pliColunaES, "E", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte
												)
					End If

					' Expense amounts print for TipoLinha above 1 or for subgroups 460 and 470.
					If (parContainerDadosBalanco.FieldByName("TipoLinha").AsInteger > 1) Or _
														   (parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 460) Or (parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 470) Then


						Call subXLSImprimeCelula(
												parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency / vlNegativo, pliLinhaInicial, pliColunaAtual, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte, , , , _
												pliTamanhoPapel, pliFormatoMilhar
												)
						If parUsaColunaExercAnt Then

							Call subXLSImprimeCelula(
														parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency / vlNegativo, pliLinhaInicial, pliColunaAnterior, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte, , , , _
														pliTamanhoPapel, pliFormatoMilhar
														)

						End If
					End If

					supXLSPoeBordas(pliLinhaInicial, pliColunaTotal1, pliLinhaInicial, pliColunaES, XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, _
								   XL_BORDAINTERNA.eBorda_Vertical, 2)
					supXLSPoeBordas(pliLinhaInicial, pliColunaDivisao2, pliLinhaInicial, (pliColunaDivisao2 + 1), XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, _
								   XL_BORDAINTERNA.eBorda_Vertical, 2)
					Call supXLSPulaLinha(1, pliLinhaInicial)

				End If

				parContainerDadosBalanco.MoveNext()

			End While

			' The next section starts below the longer half: receipts ending at row 20 and
			' expenses at row 15 give row 20.
			If pliLinhaInicial < pliLinhaFinal2 Then pliLinhaInicial = pliLinhaFinal2

			' Extends the right-half vertical lines from the first detail row down to the chosen
			' row, covering the gap under the shorter list.
			Call supXLSPoeBordas(pliLinhaFinal, pliColunaTotal1, pliLinhaInicial, pliColunaES, XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)
			Call supXLSPoeBordas(pliLinhaFinal, pliColunaDivisao2, pliLinhaInicial, (pliColunaDivisao2 + 1), XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)


			'==========TRANSFERÊNCIAS
			glfPreencheFundo = True

			' Transfers use the same side-by-side pattern: bold totals on one row, then received
			' on the left (group 10) and granted on the right (group 20).
			Call subXLSImprimeCelula(
									"TRANSFERÊNCIAS FINANCEIRAS RECEBIDAS", pliLinhaInicial, pliColunaES1, "E", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte
									)

			' Group 10 subgroup 5 holds the received total; the detail loop below excludes that
			' subgroup so it is not repeated.
			Call sugPosicionaTotalGrupoBalancoFinan(10, 5, parContainerDadosBalanco)

			Call subXLSImprimeCelula(
									parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency / vlNegativo, pliLinhaInicial, pliColunaAtual1, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
									)
			If parUsaColunaExercAnt Then
				Call subXLSImprimeCelula(
										parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency / vlNegativo, pliLinhaInicial, pliColunaAnterior1, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
										)
			End If

			Call subXLSImprimeCelula(
									"TRANSFERÊNCIAS FINANCEIRAS CONCEDIDAS", pliLinhaInicial, pliColunaES, "E", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte
									)

			Call sugPosicionaTotalGrupoBalancoFinan(20, 10, parContainerDadosBalanco)

			Call subXLSImprimeCelula(
									parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency / vlNegativo, pliLinhaInicial, pliColunaAtual, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
									)

			If parUsaColunaExercAnt Then
				Call subXLSImprimeCelula(
										parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency / vlNegativo, pliLinhaInicial, pliColunaAnterior, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
										)
			End If

			' A top and bottom border marks the section total row across the full table width.
			Call supXLSPoeBordas(pliLinhaInicial, 1, pliLinhaInicial, pliColunaTotal2, XL_BORDAEXTERNA.eBorda_CimaBaixo, 2)

			supXLSPoeBordas(pliLinhaInicial, pliColunaTotal1, pliLinhaInicial, pliColunaES, XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)
			supXLSPoeBordas(pliLinhaInicial, pliColunaDivisao1, pliLinhaInicial, (pliColunaDivisao1 + 1), XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)
			supXLSPoeBordas(pliLinhaInicial, pliColunaDivisao2, pliLinhaInicial, (pliColunaDivisao2 + 1), XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)

			Call supXLSPulaLinha(1, pliLinhaInicial)
			supXLSPoeBordas(pliLinhaInicial, pliColunaTotal1, pliLinhaInicial, pliColunaES, XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)
			supXLSPoeBordas(pliLinhaInicial, pliColunaDivisao1, pliLinhaInicial, (pliColunaDivisao1 + 1), XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)
			supXLSPoeBordas(pliLinhaInicial, pliColunaDivisao2, pliLinhaInicial, (pliColunaDivisao2 + 1), XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)

			Call supXLSPulaLinha(1, pliLinhaInicial)

			' Both transfer lists start at this row, one blank bordered row below the total.
			pliLinhaFinal = pliLinhaInicial

			parContainerDadosBalanco.MoveFirst()

			glfPreencheFundo = False

			While Not parContainerDadosBalanco.EOF

				' Transfers received detail: group 10 without its total subgroup 5.
				If ((parContainerDadosBalanco.FieldByName("cdGrupo").AsInteger = 10) And (parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger <> 5)) Then
					' supXLSAjustaLinha is given 20 for each transfer row before the text is
					' written.
					supXLSAjustaLinha(pliLinhaInicial, 20)

					' With the previous-year layout the text is merged across columns 1-2, the
					' text and divider columns of the left half.
					If parUsaColunaExercAnt = True Then
						Call supXLSAgrupaCelulas(pliLinhaInicial, 1, pliLinhaInicial, 2)
					End If

					Call subXLSImprimeCelula(
											"  " & UCase(parContainerDadosBalanco.FieldByName("Texto").AsString), pliLinhaInicial, pliColunaES1, "E", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte, , , "S", , , True
											)


					If (parContainerDadosBalanco.FieldByName("TipoLinha").AsInteger > 1) Then

						Call subXLSImprimeCelula(
												parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency / vlNegativo, pliLinhaInicial, pliColunaAtual1, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
												)
						If parUsaColunaExercAnt Then
							Call subXLSImprimeCelula(
													parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency / vlNegativo, pliLinhaInicial, pliColunaAnterior1, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
													)
						End If
					End If

					supXLSPoeBordas(pliLinhaInicial, pliColunaTotal1, pliLinhaInicial, pliColunaES, XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)
					supXLSPoeBordas(pliLinhaInicial, pliColunaDivisao1, pliLinhaInicial, (pliColunaDivisao1 + 1), XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)

					Call supXLSPulaLinha(1, pliLinhaInicial)

				End If
				parContainerDadosBalanco.MoveNext()
			End While

			' Left half end is saved and the right half restarts at the shared first row.
			pliLinhaFinal2 = pliLinhaInicial

			pliLinhaInicial = pliLinhaFinal
			parContainerDadosBalanco.MoveFirst()


			While Not parContainerDadosBalanco.EOF

				If ((parContainerDadosBalanco.FieldByName("cdGrupo").AsInteger = 20) And (parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger <> 10)) Then

					supXLSAjustaLinha(pliLinhaInicial, 20)

					If parUsaColunaExercAnt Then
						Call supXLSAgrupaCelulas(pliLinhaInicial, 5, pliLinhaInicial, 6)
					End If

					Call subXLSImprimeCelula(
											"  " & UCase(parContainerDadosBalanco.FieldByName("Texto").AsString), pliLinhaInicial, pliColunaES, "E", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte, , , "S", , , True
											)

					If (parContainerDadosBalanco.FieldByName("TipoLinha").AsInteger > 1) Then

						Call subXLSImprimeCelula(
												parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency / vlNegativo, pliLinhaInicial, pliColunaAtual, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
												)
						If parUsaColunaExercAnt Then
							Call subXLSImprimeCelula(
													parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency / vlNegativo, pliLinhaInicial, pliColunaAnterior, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
													)
						End If
					End If

					supXLSPoeBordas(pliLinhaInicial, pliColunaTotal1, pliLinhaInicial, pliColunaES, XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)
					supXLSPoeBordas(pliLinhaInicial, pliColunaDivisao2, pliLinhaInicial, (pliColunaDivisao2 + 1), XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)

					Call supXLSPulaLinha(1, pliLinhaInicial)
				End If
				parContainerDadosBalanco.MoveNext()
			End While

			' Same rule as before: the section continues below whichever list is longer.
			If pliLinhaInicial < pliLinhaFinal2 Then pliLinhaInicial = pliLinhaFinal2

			' One blank row is added before the extra-budget header, and the borders below are
			' drawn down to that row.
			Call supXLSPulaLinha(1, pliLinhaInicial)
			Call supXLSPoeBordas(pliLinhaFinal, pliColunaTotal1, pliLinhaInicial, pliColunaES, XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)
			Call supXLSPoeBordas(pliLinhaFinal, pliColunaDivisao1, pliLinhaInicial, (pliColunaDivisao1 + 1), XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)
			Call supXLSPoeBordas(pliLinhaFinal, pliColunaDivisao2, pliLinhaInicial, (pliColunaDivisao2 + 1), XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)

			'==========EXTRAORÇAMENTÁRIOS
			glfPreencheFundo = True

			Call subXLSImprimeCelula(
									"RECEBIMENTOS EXTRAORÇAMENTÁRIOS", pliLinhaInicial, pliColunaES1, "E", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte
									)

			' Group 30 subgroup 30 and group 65 subgroup 65 hold the extra-budget totals; the
			' detail loops skip those same subgroups.
			Call sugPosicionaTotalGrupoBalancoFinan(30, 30, parContainerDadosBalanco)

			Call subXLSImprimeCelula(
									parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency / vlNegativo, pliLinhaInicial, pliColunaAtual1, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
									)
			If parUsaColunaExercAnt Then
				Call subXLSImprimeCelula(
										parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency / vlNegativo, pliLinhaInicial, pliColunaAnterior1, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
										)
			End If

			Call subXLSImprimeCelula(
									"PAGAMENTOS EXTRAORÇAMENTÁRIOS", pliLinhaInicial, pliColunaES, "E", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte
									)

			' The payments total is read on the same row as the receipts total, so both halves
			' share one header row.
			Call sugPosicionaTotalGrupoBalancoFinan(65, 65, parContainerDadosBalanco)

			Call subXLSImprimeCelula(
									parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency / vlNegativo, pliLinhaInicial, pliColunaAtual, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
									)
			If parUsaColunaExercAnt Then
				Call subXLSImprimeCelula(
										parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency / vlNegativo, pliLinhaInicial, pliColunaAnterior, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
										)
			End If

			Call supXLSPoeBordas(pliLinhaInicial, 1, pliLinhaInicial, pliColunaTotal2, XL_BORDAEXTERNA.eBorda_CimaBaixo, 2)
			supXLSPoeBordas(pliLinhaInicial, pliColunaTotal1, pliLinhaInicial, pliColunaES, XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)
			supXLSPoeBordas(pliLinhaInicial, pliColunaDivisao1, pliLinhaInicial, (pliColunaDivisao1 + 1), XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)
			supXLSPoeBordas(pliLinhaInicial, pliColunaDivisao2, pliLinhaInicial, (pliColunaDivisao2 + 1), XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)

			Call supXLSPulaLinha(1, pliLinhaInicial)
			supXLSPoeBordas(pliLinhaInicial, pliColunaTotal1, pliLinhaInicial, pliColunaES, XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)
			supXLSPoeBordas(pliLinhaInicial, pliColunaDivisao1, pliLinhaInicial, (pliColunaDivisao1 + 1), XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)
			supXLSPoeBordas(pliLinhaInicial, pliColunaDivisao2, pliLinhaInicial, (pliColunaDivisao2 + 1), XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)

			Call supXLSPulaLinha(1, pliLinhaInicial)

			pliLinhaFinal = pliLinhaInicial

			parContainerDadosBalanco.MoveFirst()

			glfPreencheFundo = False

			While Not parContainerDadosBalanco.EOF

				If ((parContainerDadosBalanco.FieldByName("cdGrupo").AsInteger = 30) And (parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger <> 30)) Then

					Call subXLSImprimeCelula(
											"  " & UCase(parContainerDadosBalanco.FieldByName("Texto").AsString), pliLinhaInicial, pliColunaES1, "E", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte
											)

					' Values print only when TipoLinha is above 1 and the text is not empty;
					' records with empty text still use a row on this side.
					If (parContainerDadosBalanco.FieldByName("TipoLinha").AsInteger > 1) And (Len6(parContainerDadosBalanco.FieldByName("Texto").AsString) > 0) Then

						Call subXLSImprimeCelula(
												parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency / vlNegativo, pliLinhaInicial, pliColunaAtual1, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
												)
						If parUsaColunaExercAnt Then
							Call subXLSImprimeCelula(
													parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency / vlNegativo, pliLinhaInicial, pliColunaAnterior1, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
													)
						End If
					End If

					supXLSPoeBordas(pliLinhaInicial, pliColunaTotal1, pliLinhaInicial, pliColunaES, XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)
					supXLSPoeBordas(pliLinhaInicial, pliColunaDivisao1, pliLinhaInicial, (pliColunaDivisao1 + 1), XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)

					Call supXLSPulaLinha(1, pliLinhaInicial)

				End If
				parContainerDadosBalanco.MoveNext()
			End While

			supXLSPoeBordas(pliLinhaInicial, pliColunaTotal1, pliLinhaInicial, pliColunaES, XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)
			supXLSPoeBordas(pliLinhaInicial, pliColunaDivisao1, pliLinhaInicial, (pliColunaDivisao1 + 1), XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)
			' The right-side divider is drawn from the first detail row down to where the left
			' list ended.
			supXLSPoeBordas(pliLinhaFinal, pliColunaDivisao2, pliLinhaInicial, (pliColunaDivisao2 + 1), XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)

			pliLinhaFinal2 = pliLinhaInicial

			' For the TCEES model the payments list starts one row higher, on the blank row under
			' the header: with pliLinhaFinal at 42 it begins at 41.
			If parModeloAnexo = enumModeloAnexo13.enuModeloTCEES Then
				pliLinhaInicial = pliLinhaFinal - 1
			Else
				pliLinhaInicial = pliLinhaFinal
			End If
			parContainerDadosBalanco.MoveFirst()

			While Not parContainerDadosBalanco.EOF

				If ((parContainerDadosBalanco.FieldByName("cdGrupo").AsInteger = 65) And (parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger <> 65)) Then

					Call subXLSImprimeCelula(
											"  " & UCase(parContainerDadosBalanco.FieldByName("Texto").AsString), pliLinhaInicial, pliColunaES, "E", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte
											)

					If (parContainerDadosBalanco.FieldByName("TipoLinha").AsInteger > 1) And (Len6(parContainerDadosBalanco.FieldByName("Texto").AsString) > 0) Then

						' pliPulaLinha decides whether the row advances; a record without a
						' printed value leaves the row unchanged, so the next record writes over
						' its text.
						pliPulaLinha = 1

						Call subXLSImprimeCelula(
												parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency / vlNegativo, pliLinhaInicial, pliColunaAtual, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
												)
						If parUsaColunaExercAnt Then
							Call subXLSImprimeCelula(
													parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency / vlNegativo, pliLinhaInicial, pliColunaAnterior, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
													)
						End If
					Else
						pliPulaLinha = 0
					End If

					supXLSPoeBordas(pliLinhaInicial, pliColunaTotal1, pliLinhaInicial, pliColunaES, XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)
					supXLSPoeBordas(pliLinhaFinal, pliColunaDivisao2, pliLinhaInicial, (pliColunaDivisao2 + 1), XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)

					' Rows advance only after a payment amount was printed, unlike the receipts
					' side which advances for every record.
					If pliPulaLinha >= 1 Then
						Call supXLSPulaLinha(1, pliLinhaInicial)
					End If

				End If
				parContainerDadosBalanco.MoveNext()
			End While

			' Continues below the longer of the two extra-budget lists.
			If pliLinhaInicial < pliLinhaFinal2 Then pliLinhaInicial = pliLinhaFinal2

			Call supXLSPoeBordas(pliLinhaFinal, pliColunaTotal1, pliLinhaInicial, pliColunaES, XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)
			Call supXLSPoeBordas(pliLinhaFinal, pliColunaDivisao1, pliLinhaInicial, (pliColunaDivisao1 + 1), XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)
			Call supXLSPoeBordas(pliLinhaFinal, pliColunaDivisao2, pliLinhaInicial, (pliColunaDivisao2 + 1), XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)

			'==========SALDOS
			glfPreencheFundo = True

            ' Only the PCASP model prints the balance header row and totals; other models still
            ' get the balance detail rows and the borders below.
            If parModeloAnexo = enumModeloAnexo13.enuModeloPCASP Then

				' Full exercise gives "SALDO DO EXERCÍCIO ANTERIOR"; a partial period gives "SALDO
				' DO PERÍODO ANTERIOR". The right side gets "SALDO PARA O EXERCÍCIO SEGUINTE" or
				' "SALDO DO PERÍODO ATUAL".
				Call subXLSImprimeCelula(
										UCase("Saldo do " & If(Not pliExercicioCompleto, "Período Anterior", "Exercício Anterior")), pliLinhaInicial, pliColunaES1, "E", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte
										)

				' Group 95 subgroup 95 holds the opening balance total and group 125 subgroup 125
				' the closing balance total.
				Call sugPosicionaTotalGrupoBalancoFinan(95, 95, parContainerDadosBalanco)

				Call subXLSImprimeCelula(
										parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency / vlNegativo, pliLinhaInicial, pliColunaAtual1, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
										)

				If parUsaColunaExercAnt Then
					Call subXLSImprimeCelula(
											parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency / vlNegativo, pliLinhaInicial, pliColunaAnterior1, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
											)
				End If

				Call subXLSImprimeCelula(
										UCase("Saldo " & If(Not pliExercicioCompleto, "do Período Atual", "para o Exercício Seguinte")), pliLinhaInicial, pliColunaES, "E", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte
										)

                Call sugPosicionaTotalGrupoBalancoFinan(125, 125, parContainerDadosBalanco)

                Call subXLSImprimeCelula(
                                        parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency / vlNegativo, pliLinhaInicial, pliColunaAtual, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
                                        )

                If parUsaColunaExercAnt Then
                    Call subXLSImprimeCelula(
                                            parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency / vlNegativo, pliLinhaInicial, pliColunaAnterior, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
                                            )
                End If
			End If

			' Turned off here, after the PCASP block, so the balance detail rows and the final
			' total row are written without the fill.
			glfPreencheFundo = False

			Call supXLSPoeBordas(pliLinhaInicial, 1, pliLinhaInicial, pliColunaTotal2, XL_BORDAEXTERNA.eBorda_CimaBaixo, 2)
			Call supXLSPoeBordas(pliLinhaInicial, pliColunaTotal1, pliLinhaInicial, pliColunaES, XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)
			Call supXLSPoeBordas(pliLinhaInicial, pliColunaDivisao1, pliLinhaInicial, (pliColunaDivisao1 + 1), XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)
			Call supXLSPoeBordas(pliLinhaInicial, pliColunaDivisao2, pliLinhaInicial, (pliColunaDivisao2 + 1), XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)
			Call supXLSPulaLinha(1, pliLinhaInicial)
			Call supXLSPoeBordas(pliLinhaInicial, pliColunaTotal1, pliLinhaInicial, pliColunaES, XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)
			Call supXLSPoeBordas(pliLinhaInicial, pliColunaDivisao1, pliLinhaInicial, (pliColunaDivisao1 + 1), XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)
			Call supXLSPoeBordas(pliLinhaInicial, pliColunaDivisao2, pliLinhaInicial, (pliColunaDivisao2 + 1), XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)

			Call supXLSPulaLinha(1, pliLinhaInicial)

			pliLinhaFinal = pliLinhaInicial

			parContainerDadosBalanco.MoveFirst()

			While Not parContainerDadosBalanco.EOF

				' Opening balance detail: group 95 without its total subgroup.
				If ((parContainerDadosBalanco.FieldByName("cdGrupo").AsInteger = 95) And (parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger <> 95)) Then

					Call subXLSImprimeCelula(
											"  " & UCase(parContainerDadosBalanco.FieldByName("Texto").AsString), pliLinhaInicial, pliColunaES1, "E", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte
											)


					' Only TipoLinha exactly 2 gets amounts in the balance lists, while other
					' sections accept any type above 1.
					If (parContainerDadosBalanco.FieldByName("TipoLinha").AsInteger = 2) Then

						Call subXLSImprimeCelula(
												parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency / vlNegativo, pliLinhaInicial, pliColunaAtual1, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
												)
						If parUsaColunaExercAnt Then
							Call subXLSImprimeCelula(
													parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency / vlNegativo, pliLinhaInicial, pliColunaAnterior1, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
													)
						End If

					End If

					supXLSPoeBordas(pliLinhaInicial, pliColunaTotal1, pliLinhaInicial, pliColunaES, XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)
					supXLSPoeBordas(pliLinhaInicial, pliColunaDivisao1, pliLinhaInicial, (pliColunaDivisao1 + 1), XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)

					Call supXLSPulaLinha(1, pliLinhaInicial)

				End If
				parContainerDadosBalanco.MoveNext()
			End While

			' Left end saved again; closing balances (group 125) restart at the shared first row.
			pliLinhaFinal2 = pliLinhaInicial

			pliLinhaInicial = pliLinhaFinal
			parContainerDadosBalanco.MoveFirst()

			While Not parContainerDadosBalanco.EOF

				If ((parContainerDadosBalanco.FieldByName("cdGrupo").AsInteger = 125) And (parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger <> 125)) Then

					Call subXLSImprimeCelula(
											"  " & UCase(parContainerDadosBalanco.FieldByName("Texto").AsString), pliLinhaInicial, pliColunaES, "E", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte
											)

					If (parContainerDadosBalanco.FieldByName("TipoLinha").AsInteger = 2) Then

						Call subXLSImprimeCelula(
												parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency / vlNegativo, pliLinhaInicial, pliColunaAtual, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
												)
						If parUsaColunaExercAnt Then
							Call subXLSImprimeCelula(
													parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency / vlNegativo, pliLinhaInicial, pliColunaAnterior, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
													)
						End If
					End If

					supXLSPoeBordas(pliLinhaInicial, pliColunaTotal1, pliLinhaInicial, pliColunaES, XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)
					supXLSPoeBordas(pliLinhaInicial, pliColunaDivisao2, pliLinhaInicial, (pliColunaDivisao2 + 1), XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)

					supXLSPulaLinha(1, pliLinhaInicial)

				End If
				parContainerDadosBalanco.MoveNext()
			End While

			' The TOTAL row goes on the row after the longer balance list.
			If pliLinhaInicial < pliLinhaFinal2 Then pliLinhaInicial = pliLinhaFinal2

			'Total

            Call sugTotalAnexo13(parContainerDadosBalanco, pliTotalAgrGrupoAtual, pliTotalAgrGrupoAnterior, pliTotalAgrQdDeducaoAtual, pliTotalAgrQdDeducaoAnt)

			' sugTotalAnexo13 has just filled the four totals from the container; the full-width
			' box and the dividers frame this last row.
			Call supXLSPoeBordas(pliLinhaInicial, 1, pliLinhaInicial, pliColunaTotal2, XL_BORDAEXTERNA.eBorda_RetanguloInterno, 2)
			Call supXLSPoeBordas(pliLinhaInicial, pliColunaTotal1, pliLinhaInicial, pliColunaES, XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)
			Call supXLSPoeBordas(pliLinhaInicial, pliColunaDivisao1, pliLinhaInicial, (pliColunaDivisao1 + 1), XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)
			Call supXLSPoeBordas(pliLinhaInicial, pliColunaDivisao2, pliLinhaInicial, (pliColunaDivisao2 + 1), XL_BORDAEXTERNA.eBorda_Nenhuma, 0, 0, XL_BORDAINTERNA.eBorda_Vertical, 2)

			Call subXLSImprimeCelula(
									"TOTAL", pliLinhaInicial, pliColunaES1, "E", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte
									)

			Call subXLSImprimeCelula(
									"TOTAL", pliLinhaInicial, pliColunaES, "E", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte
									)

			' Left TOTAL shows the grouped current total and, with the previous-year column, the
			' previous one.
			Call subXLSImprimeCelula(
									pliTotalAgrGrupoAtual / vlNegativo, pliLinhaInicial, pliColunaAtual1, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
									)

			If parUsaColunaExercAnt Then
				Call subXLSImprimeCelula(
										pliTotalAgrGrupoAnterior / vlNegativo, pliLinhaInicial, pliColunaAnterior1, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
										)
			End If

			' Right TOTAL shows the QdDeducao totals computed by sugTotalAnexo13.
			Call subXLSImprimeCelula(
									pliTotalAgrQdDeducaoAtual / vlNegativo, pliLinhaInicial, pliColunaAtual, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
									)

			If parUsaColunaExercAnt Then
				Call subXLSImprimeCelula(
										pliTotalAgrQdDeducaoAnt / vlNegativo, pliLinhaInicial, pliColunaAnterior, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
										)
			End If


			'------------ IMPRIME DEDUCOES

			If parListarQuadro02 = True Then

				'=====================
				'  QUADRO 2 DO ANEXO
				'=====================

				Call supXLSPulaLinha(2, pliLinhaInicial)

				' When the table goes on its own sheet, that sheet is added and selected and
				' writing starts at row 1; otherwise it continues below the statement after a
				' two-row gap.
				If pliImprimirQuadro02 = True Then
					Call supXLSAdicionaPlanilha("Quadro_Anexo", 1)
					Call supXLSSelecionaPlanilha("Quadro_Anexo")

					pliLinha = 1
				Else
					pliLinha = pliLinhaInicial
				End If

				' Last column of the deduction table: 4 with current year only, 7 when
				' previous-year columns are included.
				If parUsaColunaExercAnt = True Then
					loColunaQDDeducao = 7
				Else
					loColunaQDDeducao = 4
				End If


				'constroi o cabeçalho
				Call subCabecalhoQuadroAnexo(pliImprimirQuadro02, pliLinha, parUsaColunaExercAnt, loColunaQDDeducao)

				' The cursor is rewound before the table pass, since the balance loops left it at
				' EOF.
				parContainerDadosBalanco.MoveFirst()
				loSubGrupo = CShort(parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger)

				While Not parContainerDadosBalanco.EOF

					' For the TCEES model the table header is written again when the row counter
					' reaches exactly 110.
					If (pliLinha = 110) And (parModeloAnexo = enumModeloAnexo13.enuModeloTCEES) Then
						'constroi o cabeçalho
						Call subCabecalhoQuadroAnexo(pliImprimirQuadro02, pliLinha, parUsaColunaExercAnt, loColunaQDDeducao)
					End If

					' Table rows come from group 3, skipping subgroup 447 which holds the total
					' row printed after the loop.
					If (parContainerDadosBalanco.FieldByName("cdGrupo").AsInteger = 3) And (parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger <> 447) Then

						If CShort(parContainerDadosBalanco.FieldByName("TipoLinha").AsInteger) >= 4 Then
							Call subXLSImprimeCelula(
													"  " & parContainerDadosBalanco.FieldByName("Texto").AsString & funImprimeTipoAnx13(parContainerDadosBalanco), pliLinha, 1, "E", pliColunaEspAtual, XL_ESTILO.eEstilo_Negrito, ""
													)
						Else
							Call subXLSImprimeCelula(
													"    " & parContainerDadosBalanco.FieldByName("Texto").AsString & funImprimeTipoAnx13(parContainerDadosBalanco), pliLinha, 1, "E", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, ""
													)
						End If

						' Rows with TipoLinha 1 show only their text. Others show value, deduction
						' and net: ValorAtual 1000 and VlQDDeducaoAtual 150 print 1000, 150 and
						' 850 (in thousands, 1, 0 and 1).
						If (parContainerDadosBalanco.FieldByName("TipoLinha").AsInteger > 1) Then

							Call subXLSImprimeCelula(
													parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency / vlNegativo, pliLinha, 2, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
													)
							Call subXLSImprimeCelula(
													parContainerDadosBalanco.FieldByName("VlQDDeducaoAtual").AsCurrency / vlNegativo, pliLinha, 3, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
													)

							' The net column is computed here as value minus deduction and is not
							' read from the container.
							Call subXLSImprimeCelula(
													(parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency - parContainerDadosBalanco.FieldByName("VlQDDeducaoAtual").AsCurrency) / vlNegativo, pliLinha, 4, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
													)
							If parUsaColunaExercAnt Then
								Call subXLSImprimeCelula(
														parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency / vlNegativo, pliLinha, 5, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
														)
								Call subXLSImprimeCelula(
														parContainerDadosBalanco.FieldByName("VlQDDeducaoAnt").AsCurrency / vlNegativo, pliLinha, 6, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
														)
								Call subXLSImprimeCelula(
														(parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency - parContainerDadosBalanco.FieldByName("VlQDDeducaoAnt").AsCurrency) / vlNegativo, pliLinha, 7, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
														)
							End If
						End If

						Call supXLSPulaLinha(1, pliLinha)

					End If

					parContainerDadosBalanco.MoveNext()

				End While


				' The Total row gets top and bottom borders across the table width, columns 1 to
				' loColunaQDDeducao.
				supXLSPoeBordas(pliLinha, 1, pliLinha, loColunaQDDeducao, XL_BORDAEXTERNA.eBorda_CimaBaixo, 2)
				Call subXLSImprimeCelula(
										"Total", pliLinha, 1, "C", 0, XL_ESTILO.eEstilo_Normal, pliFonte
										)

				'grava os totais
				Call sugPosicionaTotalGrupoBalancoFinan(3, 447, parContainerDadosBalanco)

				' The table total comes from group 3 subgroup 447 and uses the same value,
				' deduction and net arithmetic as the detail rows.
				Call subXLSImprimeCelula(
										parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency / vlNegativo, pliLinha, 2, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
										)

				Call subXLSImprimeCelula(
										parContainerDadosBalanco.FieldByName("VlQDDeducaoAtual").AsCurrency / vlNegativo, pliLinha, 3, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
										)

				Call subXLSImprimeCelula(
										(parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency - parContainerDadosBalanco.FieldByName("VlQDDeducaoAtual").AsCurrency) / vlNegativo, pliLinha, 4, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
										)

				If parUsaColunaExercAnt Then
					Call subXLSImprimeCelula(
											parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency / vlNegativo, pliLinha, 5, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
											)

					Call subXLSImprimeCelula(
											parContainerDadosBalanco.FieldByName("VlQDDeducaoAnt").AsCurrency / vlNegativo, pliLinha, 6, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
											)

					Call subXLSImprimeCelula(
											(parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency - parContainerDadosBalanco.FieldByName("VlQDDeducaoAnt").AsCurrency) / vlNegativo, pliLinha, 7, "D", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal, pliFonte, , , , pliTamanhoPapel, pliFormatoMilhar
											)
				End If

				' Closing border under the total row.
				Call supXLSPulaLinha(1, pliLinha)
				supXLSPoeBordas(pliLinha, 1, pliLinha, loColunaQDDeducao, XL_BORDAEXTERNA.eBorda_CimaBaixo, 2)

				' On the same sheet, the statement row counter moves below the table so the note
				' and footer follow it.
				If pliImprimirQuadro02 = False Then
					pliLinhaInicial = pliLinha
				End If
			End If

			'se imprimiu quadro 02 seleciona a 1 planilha
			If pliImprimirQuadro02 = True Then
				' After a separate table sheet, the statement sheet is selected again so the note
				' and footer go onto it.
				Call supXLSSelecionaPlanilha(pliNomePlanilha)
			End If

			' Two rows down from the last content, the note row is merged across the table width:
			' loColunaQDDeducao with the deduction table, pliColunaTotal2 otherwise.
			Call supXLSPulaLinha(2, pliLinhaInicial)
			Call supXLSAgrupaCelulas(pliLinhaInicial, 1, pliLinhaInicial, If(parListarQuadro02 = True, loColunaQDDeducao, pliColunaTotal2))

			'Quebra de linha automática
			Dim tamanhoColunaParaScaping As Integer = 132
			' Settings passed to sugWordWrapStringExcel: 132 as the wrap width, 2 as the start
			' setting, wrapping on, and the first and last text columns.
			Dim inicioColunaParaScaping As Integer = 2
			Dim quebrarLinhaParaScaping As Boolean = True
			Dim primeiroTextoParaScaping As Integer = 1
			Dim ultimoTextoParaScaping As Integer

			Dim textoScaping As String = "Nota Explicativa: Este demonstrativo foi elaborado pelo método indireto, isto é, apresenta as informações com contrapartida de disponibilidades financeiras."

			' Without the deduction table the note spans the statement width; with it, the note is
			' limited to column 4.
			If Not parListarQuadro02 Then
				ultimoTextoParaScaping = pliColunaTotal2
			Else
				ultimoTextoParaScaping = 4
			End If

			' pliLinhaInicial is passed to the wrapping helper, and the rows after it continue
			' from whatever value it holds afterwards.
			sugWordWrapStringExcel(textoScaping, tamanhoColunaParaScaping, inicioColunaParaScaping, quebrarLinhaParaScaping,
								   pliLinhaInicial, primeiroTextoParaScaping, ultimoTextoParaScaping)

			' The extra information block comes first; the configured comments are printed only
			' when fugImprimeInformacaoAdicionalRelatorio returns False, and only if at least one
			' comment is not blank.
			Call supXLSPulaLinha(1, pliLinhaInicial)

            'imprime informação adicional
			If Not fugImprimeInformacaoAdicionalRelatorio(parCdUG, parCdRelatorio, enuTipoSaidaRelatorio.enuExcel, parMesInicial, parMesFinal, pliLinhaInicial, pliColunaTotal2, Nothing, 0, enuOrientacao.OrientacaoCarta, False, 0, 0) Then

                'imprime rodapé
                If Not (Trim(pldsComentario1) = "" And Trim(pldsComentario2) = "" And Trim(pldsComentario3) = "") Then

                    'pula linhas
                    For pliNumeroLinhas = 1 To pliUsaQuebraPagina
                        ' pliNumeroLinhas is reused as the loop counter; nrLinhasSalto from the
                        ' configuration sets how many blank rows come before the comments, none
                        ' when it is 0.
                        Call supXLSPulaLinha(1, pliLinhaInicial)
                    Next

                    ' Each non-blank comment gets its own row merged across the statement width;
                    ' blank comments take no row.
                    If Trim(pldsComentario1) <> "" Then
                        Call subXLSImprimeCelula(
                                                pldsComentario1, pliLinhaInicial, 1, "E", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal
                                                )
                        Call supXLSAgrupaCelulas(pliLinhaInicial, 1, pliLinhaInicial, pliColunaTotal2)
                        Call supXLSPulaLinha(1, pliLinhaInicial)
                    End If

                    If Trim(pldsComentario2) <> "" Then
                        Call subXLSImprimeCelula(
                                                pldsComentario2, pliLinhaInicial, 1, "E", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal
                                                )
                        Call supXLSAgrupaCelulas(pliLinhaInicial, 1, pliLinhaInicial, pliColunaTotal2)
                        Call supXLSPulaLinha(1, pliLinhaInicial)
                    End If

                    If Trim(pldsComentario3) <> "" Then
                        Call subXLSImprimeCelula(
                                                pldsComentario3, pliLinhaInicial, 1, "E", pliColunaEspAtual, XL_ESTILO.eEstilo_Normal
                                                )
                        Call supXLSAgrupaCelulas(pliLinhaInicial, 1, pliLinhaInicial, pliColunaTotal2)
                        Call supXLSPulaLinha(1, pliLinhaInicial)
                    End If
                End If

            End If


			' Page setup uses the global margin and orientation values.
			Call supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao)
			' Finalising with glbQuebraPagina completes the workbook; the mouse pointer is reset
			' afterwards.
			Call supXLSFinalizaRelatorio(glbQuebraPagina)

			Screen6.MousePointer = 0


		Catch ex As Exception
			' Any exception along the way is shown as a critical message box built from the
			' translated Err text, and the routine returns without rethrowing.
			supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
		End Try

	End Sub


#End Region

End Module
