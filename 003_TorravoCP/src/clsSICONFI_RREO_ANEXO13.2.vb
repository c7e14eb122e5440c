' Builds the spreadsheet version of a report on continued expenses from public-private partnership
' contracts. First it prepares a header string and opens the workbook. It then writes title rows,
' a fixed grid of asset, liability and guarantee labels with empty merged value blocks, and a
' twelve-column expense table filled from the open recordset snfRelatorio. Each record adds to
' eleven running totals, which feed a totals row and a row of totals divided by the class-level
' revenue fields. Every cell position comes from the shared row cursor glfLinhaXLS. The code
' assumes subXLSPulaLinha moves that cursor down by the count it is given.
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class clsSICONFI_RREO_ANEXO13

	''' <summary>
	''' Needs snfRelatorio open and positioned on its first wanted record before the call. It also
	''' reads glfMilhares, glfMascaraXLS and the glfVlExercicio revenue fields, which must already
	''' be set.
	''' </summary>
	Private Sub ImprimeXLS()

		' 9999 is passed unchanged to the header, signer and additional-information calls. The
		' additional-information call uses it only for database versions other than 7 and 8.
		Dim nrCdUG As Short : nrCdUG = 9999
		' Tag string extended below and then replaced by whatever fugPublicaTB returns. Only that
		' returned string reaches the workbook.
		Dim dsCabecalho As String : dsCabecalho = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><REPETE:08>"

		Dim dtInicio As Date
		Dim dtFim As Date

		' Eleven accumulators, one per amount column from 3 to 13. They start at zero and hold
		' unscaled values until printing. If snfRelatorio has no records, the totals row shows
		' zeros.
		Dim SomaVlExercicioAntR As Decimal
		Dim SomaVlExercicioAtuR As Decimal
		Dim SomaVlExercicioMais1R As Decimal
		Dim SomaVlExercicioMais2R As Decimal
		Dim SomaVlExercicioMais3R As Decimal
		Dim SomaVlExercicioMais4R As Decimal
		Dim SomaVlExercicioMais5R As Decimal
		Dim SomaVlExercicioMais6R As Decimal
		Dim SomaVlExercicioMais7R As Decimal
		Dim SomaVlExercicioMais8R As Decimal
		Dim SomaVlExercicioMais9R As Decimal

		' Passed in the fifth argument of most cells. The footer passes 10 there instead.
		Dim FonteAtual As Short : FonteAtual = 7

		' 11 is the VB6 hourglass pointer value.
		Screen6.MousePointer = 11
		' The range covers the whole exercise year. The literals are written day first, so CDate6
		' must read them as dd/mm.
		dtInicio = VB6Methods.CDate6("01/01/" & glbExercicio)
		dtFim = VB6Methods.CDate6("31/12/" & glbExercicio)

		dsCabecalho = dsCabecalho & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & vbCr & "<@Data@> <@Hora@>><IMPRESSAOPORPAGINA>"

		' The numeric arguments are passed through as they stand. The header is reassigned with
		' the returned value.
		dsCabecalho = fugPublicaTB(dsCabecalho, glbExercicio, 4, 5, 13, dtInicio, dtFim, nrCdUG)
		If glfGeracaoRelatorio Then
			' When generating, a False result from signer publication ends the method before any
			' workbook exists.
			If (FugPublicarAssinantesRelatorio(glfCdRelatorio, nrCdUG, enuTipoSaidaRelatorio.RelatorioXLS, dsCabecalho) = False) Then Exit Sub
		End If

		' If initialisation fails, nothing is written and the later finalize call is never
		' reached.
		If Not supXLSInicializaRelatorio(glfCdRelatorio, dsCabecalho, True) Then Exit Sub

		supXLSTratadorEventos(New clsXLSTrataEventos)
		' All later row arithmetic, such as glfLinhaXLS - 3, counts from this reset.
		glfLinhaXLS = 1

		' Column 1 is widened for the title rows. It is narrowed to 1 at the end so it works as an
		' indent for the contract rows.
		subXLSAjustaColuna(1, 19)
		' Title rows are merged across columns 1 to 13, which is the full width of every table
		' below.
		subXLSImprimeCelula(glbGenericas.NomeCliente & "-" & glbUFPrefeitura, glfLinhaXLS, 1, "C")
		subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 13)
		subXLSPulaLinha(1, glfLinhaXLS)
		subXLSImprimeCelula("Relatório Resumido da Execução Orçamentária", glfLinhaXLS, 1, "C")
		subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 13)
		subXLSPulaLinha(1, glfLinhaXLS)
		subXLSImprimeCelula("Demonstrativo das Despesas de Caráter Continuado Derivadas das Parcerias Público-Privadas", glfLinhaXLS, 1, "C", , XL_ESTILO.xlNegrito)
		subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 13)
		subXLSPulaLinha(1, glfLinhaXLS)
		subXLSImprimeCelula("Contratadas", glfLinhaXLS, 1, "C", , XL_ESTILO.xlNegrito)
		subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 13)
		subXLSPulaLinha(1, glfLinhaXLS)
		subXLSImprimeCelula("Orçamentos Fiscal e da Seguridade Social", glfLinhaXLS, 1, "C")
		subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 13)
		subXLSPulaLinha(1, glfLinhaXLS)
		' The period year comes from glbDtMovimento, not from glbExercicio, which set the date
		' range.
		subXLSImprimeCelula("Janeiro a Dezembro/" & Year(glbDtMovimento), glfLinhaXLS, 1, "C")
		subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 13)
		subXLSPulaLinha(2, glfLinhaXLS)
		' Merged only to column 12 so that column 13 on the same row can hold the unit label.
		subXLSImprimeCelula("Lei nº 11.079, de 30.12.2004,arts. 22, 25 e 28 - Anexo XIII", glfLinhaXLS, 1, "E", FonteAtual)
		subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 12)

		' This only chooses the label. Printed amounts are scaled by glfMilhares, so with
		' glfMilhares = 1000 an amount of 2500000 prints as 2500.
		If (glfChkMilharesValue = 1) Then
			subXLSImprimeCelula("R$ Milhares", glfLinhaXLS, 13, "D", FonteAtual)
		Else
			subXLSImprimeCelula("R$ 1,00", glfLinhaXLS, 13, "D", FonteAtual)
		End If

		subXLSPulaLinha(1, glfLinhaXLS)
		subXLSImprimeCelula("ESPECIFICAÇÃO", glfLinhaXLS, 1, "C", FonteAtual, , , , , "C")
		' The description cell spans four rows and columns 1 to 5, covering all four header rows
		' written below.
		subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 3, 5)

		' Header bands: columns 6-7 hold the prior-year balance, 8-11 this year's records, and
		' 12-13 the total.
		subXLSImprimeCelula("SALDO TOTAL EM 31", glfLinhaXLS, 6, "C", FonteAtual)
		subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7)
		subXLSImprimeCelula("REGISTROS EFETUADOS EM", glfLinhaXLS, 8, "C", FonteAtual)
		subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 11)
		subXLSImprimeCelula("SALDO TOTAL", glfLinhaXLS, 12, "C", FonteAtual)
		subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13)

		subXLSPulaLinha(1, glfLinhaXLS)
		subXLSImprimeCelula("DE DEZEMBRO DO", glfLinhaXLS, 6, "C", FonteAtual)
		subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7)
		subXLSImprimeCelula(Year(glbDtMovimento), glfLinhaXLS, 8, "C", FonteAtual)
		subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 11)
		' Medium outline around the year cell in columns 8 to 11 of the second header row.
		subXLSPoeBordas(glfLinhaXLS, 8, glfLinhaXLS, 11, XL_BORDAEXTERNA.xlBordaMedioContinua, XL_CORES.xlCorPreta, 0, XL_BORDAINTERNA.xlSemBorda)
		subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13)

		subXLSPulaLinha(1, glfLinhaXLS)
		subXLSImprimeCelula("EXERCÍCIO ANTERIOR", glfLinhaXLS, 6, "C", FonteAtual)
		subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7)
		subXLSImprimeCelula("No bimestre", glfLinhaXLS, 8, "C", FonteAtual)
		subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9)
		subXLSImprimeCelula("Até o Bimestre", glfLinhaXLS, 10, "C", FonteAtual)
		subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11)
		subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13)

		subXLSPulaLinha(1, glfLinhaXLS)
		' Columns 8-9 in this row stay empty because the per-bimester column has no letter.
		subXLSImprimeCelula("(a)", glfLinhaXLS, 6, "C", FonteAtual)
		subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7)
		subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9)
		subXLSImprimeCelula("(b)", glfLinhaXLS, 10, "C", FonteAtual)
		subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11)
		subXLSImprimeCelula("(c)=(a+b)", glfLinhaXLS, 12, "C", FonteAtual)
		subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13)
		' glfLinhaXLS - 3 goes back to the first header row, so all four header rows get an
		' outline and an inner grid.
		subXLSPoeBordas(glfLinhaXLS - 3, 1, glfLinhaXLS, 13, XL_BORDAEXTERNA.xlBordaFinaContinua, XL_CORES.xlCorPreta, 0, XL_BORDAINTERNA.xlBordaFinaContinua, XL_CORES.xlCorPreta, 0)
		subXLSPulaLinha(1, glfLinhaXLS)
		' Each section is a heading row followed by sub-items indented to column 2. No value is
		' ever written into these sections.
		subXLSImprimeCelula("TOTAL DE ATIVOS", glfLinhaXLS, 1, "E", FonteAtual)
		subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5)
		subXLSPulaLinha(1, glfLinhaXLS)
		subXLSImprimeCelula("Direitos Futuros", glfLinhaXLS, 2, "E", FonteAtual)
		subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5)
		subXLSPulaLinha(1, glfLinhaXLS)
		subXLSImprimeCelula("Ativos Contabilizados na SPE", glfLinhaXLS, 2, "E", FonteAtual)
		subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5)
		subXLSPulaLinha(1, glfLinhaXLS)
		subXLSImprimeCelula("Contrapartida para Provisões de PPP", glfLinhaXLS, 2, "E", FonteAtual)
		subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5)
		' The cursor now sits on the third sub-item, so -3 reaches the heading row. Each column
		' pair becomes one blank four-row block.
		subXLSAgrupaCelulas(glfLinhaXLS - 3, 6, glfLinhaXLS, 7)
		subXLSAgrupaCelulas(glfLinhaXLS - 3, 8, glfLinhaXLS, 9)
		subXLSAgrupaCelulas(glfLinhaXLS - 3, 10, glfLinhaXLS, 11)
		subXLSAgrupaCelulas(glfLinhaXLS - 3, 12, glfLinhaXLS, 13)
		' A thin inner grid is drawn from column 5 across the block. A medium outline is then
		' drawn on the last item row only.
		subXLSPoeBordas(glfLinhaXLS - 3, 5, glfLinhaXLS, 13, XL_BORDAEXTERNA.xlSemBorda, 0, 0, XL_BORDAINTERNA.xlBordaFinaContinua, XL_CORES.xlCorPreta, 0)
		subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 13, XL_BORDAEXTERNA.xlBordaMedioContinua, XL_CORES.xlCorPreta, 0, XL_BORDAINTERNA.xlSemBorda)
		subXLSPulaLinha(1, glfLinhaXLS)
		subXLSImprimeCelula("TOTAL DE PASSIVOS(I)", glfLinhaXLS, 1, "E", FonteAtual)
		subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5)
		subXLSPulaLinha(1, glfLinhaXLS)
		subXLSImprimeCelula("Obrigações Não Relacionadas a Serviços", glfLinhaXLS, 2, "E", FonteAtual)
		subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5)
		subXLSPulaLinha(1, glfLinhaXLS)
		subXLSImprimeCelula("Contrapartida para Ativos da SPE", glfLinhaXLS, 2, "E", FonteAtual)
		subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5)
		subXLSPulaLinha(1, glfLinhaXLS)
		subXLSImprimeCelula("Provisões de PPP", glfLinhaXLS, 2, "E", FonteAtual)
		subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5)

		' Same four-row blocks as the asset section, since there are again three sub-items under
		' one heading.
		subXLSAgrupaCelulas(glfLinhaXLS - 3, 6, glfLinhaXLS, 7)
		subXLSAgrupaCelulas(glfLinhaXLS - 3, 8, glfLinhaXLS, 9)
		subXLSAgrupaCelulas(glfLinhaXLS - 3, 10, glfLinhaXLS, 11)
		subXLSAgrupaCelulas(glfLinhaXLS - 3, 12, glfLinhaXLS, 13)

		subXLSPoeBordas(glfLinhaXLS - 3, 5, glfLinhaXLS, 13, XL_BORDAEXTERNA.xlSemBorda, 0, 0, XL_BORDAINTERNA.xlBordaFinaContinua, XL_CORES.xlCorPreta, 0)
		subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 13, XL_BORDAEXTERNA.xlBordaMedioContinua, XL_CORES.xlCorPreta, 0, XL_BORDAINTERNA.xlSemBorda)
		subXLSPulaLinha(1, glfLinhaXLS)
		subXLSImprimeCelula("GARANTIAS DE PPP (II)", glfLinhaXLS, 1, "E", FonteAtual)
		subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5)

		' Single-row section, so the value pairs are merged on this row only.
		subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7)
		subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9)
		subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11)
		subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13)

		subXLSPulaLinha(1, glfLinhaXLS)
		subXLSImprimeCelula("SALDO LÍQUIDO DE PASSIVOS DE PPP (III)=(I-II)", glfLinhaXLS, 1, "E", FonteAtual)
		subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5)

		subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7)
		subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9)
		subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11)
		subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13)

		' -1 covers both the guarantees row and the net-balance row.
		subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS, 13, XL_BORDAEXTERNA.xlSemBorda, 0, 0, XL_BORDAINTERNA.xlBordaFinaContinua, XL_CORES.xlCorPreta, 0)
		subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 13, XL_BORDAEXTERNA.xlBordaFinaContinua, XL_CORES.xlCorPreta, 0, XL_BORDAINTERNA.xlSemBorda)
		subXLSPulaLinha(1, glfLinhaXLS)
		subXLSImprimeCelula("PASSIVOS CONTINGENTES", glfLinhaXLS, 1, "E", FonteAtual)
		subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5)
		subXLSPulaLinha(1, glfLinhaXLS)
		subXLSImprimeCelula("Contraprestações Futuras", glfLinhaXLS, 2, "E", FonteAtual)
		subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5)
		subXLSPulaLinha(1, glfLinhaXLS)
		subXLSImprimeCelula("Riscos Não Provisionados", glfLinhaXLS, 2, "E", FonteAtual)
		subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5)
		subXLSPulaLinha(1, glfLinhaXLS)
		subXLSImprimeCelula("Outros Passivos Contingentes", glfLinhaXLS, 2, "E", FonteAtual)
		subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5)

		' Three sub-items, so the blocks again span four rows.
		subXLSAgrupaCelulas(glfLinhaXLS - 3, 6, glfLinhaXLS, 7)
		subXLSAgrupaCelulas(glfLinhaXLS - 3, 8, glfLinhaXLS, 9)
		subXLSAgrupaCelulas(glfLinhaXLS - 3, 10, glfLinhaXLS, 11)
		subXLSAgrupaCelulas(glfLinhaXLS - 3, 12, glfLinhaXLS, 13)

		subXLSPoeBordas(glfLinhaXLS - 3, 5, glfLinhaXLS, 13, XL_BORDAEXTERNA.xlSemBorda, 0, 0, XL_BORDAINTERNA.xlBordaFinaContinua, XL_CORES.xlCorPreta, 0)
		subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 13, XL_BORDAEXTERNA.xlBordaMedioContinua, XL_CORES.xlCorPreta, 0, XL_BORDAINTERNA.xlSemBorda)
		subXLSPulaLinha(1, glfLinhaXLS)
		subXLSImprimeCelula("ATIVOS CONTINGENTES", glfLinhaXLS, 1, "E", FonteAtual)
		subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5)
		subXLSPulaLinha(1, glfLinhaXLS)
		subXLSImprimeCelula("Serviços Futuros", glfLinhaXLS, 2, "E", FonteAtual)
		subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5)
		subXLSPulaLinha(1, glfLinhaXLS)
		subXLSImprimeCelula("Outros Ativos Contingentes", glfLinhaXLS, 2, "E", FonteAtual)
		subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5)
		' This section has only two sub-items, so the blocks span three rows and the offset is -2.
		subXLSAgrupaCelulas(glfLinhaXLS - 2, 6, glfLinhaXLS, 7)
		subXLSAgrupaCelulas(glfLinhaXLS - 2, 8, glfLinhaXLS, 9)
		subXLSAgrupaCelulas(glfLinhaXLS - 2, 10, glfLinhaXLS, 11)
		subXLSAgrupaCelulas(glfLinhaXLS - 2, 12, glfLinhaXLS, 13)
		subXLSPoeBordas(glfLinhaXLS - 2, 5, glfLinhaXLS, 13, XL_BORDAEXTERNA.xlSemBorda, 0, 0, XL_BORDAINTERNA.xlBordaFinaContinua, XL_CORES.xlCorPreta, 0)
		subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 13, XL_BORDAEXTERNA.xlBordaMedioContinua, XL_CORES.xlCorPreta, 0, XL_BORDAINTERNA.xlSemBorda)
		' A blank row separates the balance grid from the expense table.
		subXLSPulaLinha(2, glfLinhaXLS)
		' Column cursor for the nine future-year columns, 5 through 13.
		Dim conta As Short : conta = 5
		subXLSImprimeCelula("DESPESAS", glfLinhaXLS, 1, "C", FonteAtual)
		subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 2)

		subXLSImprimeCelula("EXERCÍCIO", glfLinhaXLS, 3, "C", FonteAtual)
		subXLSImprimeCelula("EXERCÍCIO", glfLinhaXLS, 4, "C", FonteAtual)
		Dim i As Short = 1
		' Nine passes fill columns 5 to 13 and leave conta at 14.
		Do While i <= 9
			subXLSImprimeCelula("EXERCÍCIO/", glfLinhaXLS, conta, "C", FonteAtual)
			conta += 1
			i += 1
		Loop
		subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 13, XL_BORDAEXTERNA.xlSemBorda, 0, 0, XL_BORDAINTERNA.xlBordaFinaContinua, XL_CORES.xlCorPreta, 0)

		subXLSPulaLinha(1, glfLinhaXLS)
		' Reset because the previous loop left conta at 14.
		conta = 5
		subXLSImprimeCelula("DE PPP", glfLinhaXLS, 1, "C", FonteAtual)

		subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 2)
		subXLSImprimeCelula("ANTERIOR", glfLinhaXLS, 3, "C", FonteAtual)
		subXLSImprimeCelula("CORRENTE", glfLinhaXLS, 4, "C", FonteAtual)
		i = 1
		Do While i <= 9
			' Adds 1 to 9 to the movement year. For 2023, columns 5 to 13 read 2024 to 2032.
			subXLSImprimeCelula(Year(glbDtMovimento) + i, glfLinhaXLS, conta, "C", FonteAtual)
			conta += 1
			i += 1
		Loop
		subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 13, XL_BORDAEXTERNA.xlSemBorda, 0, 0, XL_BORDAINTERNA.xlBordaFinaContinua, XL_CORES.xlCorPreta, 0)

		subXLSPulaLinha(1, glfLinhaXLS)
		' Outlines the two header rows just written, which are now one and two rows above the
		' cursor.
		subXLSPoeBordas(glfLinhaXLS - 2, 1, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.xlBordaFinaContinua, XL_CORES.xlCorPreta, 0, XL_BORDAINTERNA.xlSemBorda)

		subXLSImprimeCelula("Do Ente Federado", glfLinhaXLS, 1, "E", FonteAtual)
		subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 2)
		' Grid on columns 2-13 of the label row, matching the contract rows that follow.
		subXLSPoeBordas(glfLinhaXLS, 2, glfLinhaXLS, 13, XL_BORDAEXTERNA.xlSemBorda, 0, 0, XL_BORDAINTERNA.xlBordaFinaContinua, XL_CORES.xlCorPreta, 0)
		subXLSPulaLinha(1, glfLinhaXLS)

		' Reads from the current record until EOF and leaves the recordset at EOF. A second call
		' without repositioning would therefore print no contract rows.
		Do While Not (snfRelatorio.EOF)
			' Contract number and description go into column 2 with a space between them. Column 1
			' stays empty as an indent.
			subXLSImprimeCelula((snfRelatorio!nrContrato.Value & " ") & snfRelatorio!dsContrato.Value, glfLinhaXLS, 2, "J", FonteAtual, , , , , "C")

			' Fields map in order onto columns 3 to 13: prior year, current year, then years +1 to
			' +9. Each value is divided by glfMilhares for display only.
			subXLSImprimeCelula(snfRelatorio!vlExercicioAnterior.Value / glfMilhares, glfLinhaXLS, 3, "D", FonteAtual, , , , , "C", glfMascaraXLS)
			subXLSImprimeCelula(snfRelatorio!vlExercicioAtual.Value / glfMilhares, glfLinhaXLS, 4, "D", FonteAtual, , , , , "C", glfMascaraXLS)
			subXLSImprimeCelula(snfRelatorio!vlExercicioMais1.Value / glfMilhares, glfLinhaXLS, 5, "D", FonteAtual, , , , , "C", glfMascaraXLS)
			subXLSImprimeCelula(snfRelatorio!vlExercicioMais2.Value / glfMilhares, glfLinhaXLS, 6, "D", FonteAtual, , , , , "C", glfMascaraXLS)
			subXLSImprimeCelula(snfRelatorio!vlExercicioMais3.Value / glfMilhares, glfLinhaXLS, 7, "D", FonteAtual, , , , , "C", glfMascaraXLS)
			subXLSImprimeCelula(snfRelatorio!vlExercicioMais4.Value / glfMilhares, glfLinhaXLS, 8, "D", FonteAtual, , , , , "C", glfMascaraXLS)
			subXLSImprimeCelula(snfRelatorio!vlExercicioMais5.Value / glfMilhares, glfLinhaXLS, 9, "D", FonteAtual, , , , , "C", glfMascaraXLS)
			subXLSImprimeCelula(snfRelatorio!vlExercicioMais6.Value / glfMilhares, glfLinhaXLS, 10, "D", FonteAtual, , , , , "C", glfMascaraXLS)
			subXLSImprimeCelula(snfRelatorio!vlExercicioMais7.Value / glfMilhares, glfLinhaXLS, 11, "D", FonteAtual, , , , , "C", glfMascaraXLS)
			subXLSImprimeCelula(snfRelatorio!vlExercicioMais8.Value / glfMilhares, glfLinhaXLS, 12, "D", FonteAtual, , , , , "C", glfMascaraXLS)
			subXLSImprimeCelula(snfRelatorio!vlExercicioMais9.Value / glfMilhares, glfLinhaXLS, 13, "D", FonteAtual, , , , , "C", glfMascaraXLS)

			subXLSPoeBordas(glfLinhaXLS, 2, glfLinhaXLS, 13, XL_BORDAEXTERNA.xlSemBorda, 0, 0, XL_BORDAINTERNA.xlBordaFinaContinua, XL_CORES.xlCorPreta, 0)
			subXLSPulaLinha(1, glfLinhaXLS)
			' Sums use unscaled values, so scaling happens once at print time. Because of this,
			' the ratio row divides unscaled by unscaled and glfMilhares has no effect on it.
			SomaVlExercicioAntR = SomaVlExercicioAntR + snfRelatorio!vlExercicioAnterior.Value
			SomaVlExercicioAtuR = SomaVlExercicioAtuR + snfRelatorio!vlExercicioAtual.Value
			SomaVlExercicioMais1R = SomaVlExercicioMais1R + snfRelatorio!vlExercicioMais1.Value
			SomaVlExercicioMais2R = SomaVlExercicioMais2R + snfRelatorio!vlExercicioMais2.Value
			SomaVlExercicioMais3R = SomaVlExercicioMais3R + snfRelatorio!vlExercicioMais3.Value
			SomaVlExercicioMais4R = SomaVlExercicioMais4R + snfRelatorio!vlExercicioMais4.Value
			SomaVlExercicioMais5R = SomaVlExercicioMais5R + snfRelatorio!vlExercicioMais5.Value
			SomaVlExercicioMais6R = SomaVlExercicioMais6R + snfRelatorio!vlExercicioMais6.Value
			SomaVlExercicioMais7R = SomaVlExercicioMais7R + snfRelatorio!vlExercicioMais7.Value
			SomaVlExercicioMais8R = SomaVlExercicioMais8R + snfRelatorio!vlExercicioMais8.Value
			SomaVlExercicioMais9R = SomaVlExercicioMais9R + snfRelatorio!vlExercicioMais9.Value

			' Without this the loop would never reach EOF.
			snfRelatorio.MoveNext()
		Loop
		' Dashed medium outline on the row right after the last contract, which becomes the
		' state-company label row.
		subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 13, XL_BORDAEXTERNA.xlBordaMedioTracejada, XL_CORES.xlCorPreta, 0, XL_BORDAINTERNA.xlSemBorda)
		' Label row with no values. The totals row follows directly below it.
		subXLSImprimeCelula("Das Estatais Não-Dependentes", glfLinhaXLS, 1, "E", FonteAtual)
		subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 2)
		subXLSPoeBordas(glfLinhaXLS, 2, glfLinhaXLS, 13, XL_BORDAEXTERNA.xlSemBorda, 0, 0, XL_BORDAINTERNA.xlBordaFinaContinua, XL_CORES.xlCorPreta, 0)
		subXLSPulaLinha(1, glfLinhaXLS)
		' The label is printed only when generating. Otherwise the cell receives 10; rows below do
		' the same with 20 and 30.
		subXLSImprimeCelula(If(glfGeracaoRelatorio, "TOTAL DAS DESPESAS", 10), glfLinhaXLS, 1, "E", FonteAtual)
		subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 2)

		' Totals are scaled here, in the same column order as the contract rows.
		subXLSImprimeCelula(SomaVlExercicioAntR / glfMilhares, glfLinhaXLS, 3, "D", FonteAtual, , , , , , glfMascaraXLS)
		subXLSImprimeCelula(SomaVlExercicioAtuR / glfMilhares, glfLinhaXLS, 4, "D", FonteAtual, , , , , , glfMascaraXLS)

		subXLSImprimeCelula(SomaVlExercicioMais1R / glfMilhares, glfLinhaXLS, 5, "D", FonteAtual, , , , , , glfMascaraXLS)
		subXLSImprimeCelula(SomaVlExercicioMais2R / glfMilhares, glfLinhaXLS, 6, "D", FonteAtual, , , , , , glfMascaraXLS)
		subXLSImprimeCelula(SomaVlExercicioMais3R / glfMilhares, glfLinhaXLS, 7, "D", FonteAtual, , , , , , glfMascaraXLS)
		subXLSImprimeCelula(SomaVlExercicioMais4R / glfMilhares, glfLinhaXLS, 8, "D", FonteAtual, , , , , , glfMascaraXLS)
		subXLSImprimeCelula(SomaVlExercicioMais5R / glfMilhares, glfLinhaXLS, 9, "D", FonteAtual, , , , , , glfMascaraXLS)
		subXLSImprimeCelula(SomaVlExercicioMais6R / glfMilhares, glfLinhaXLS, 10, "D", FonteAtual, , , , , , glfMascaraXLS)
		subXLSImprimeCelula(SomaVlExercicioMais7R / glfMilhares, glfLinhaXLS, 11, "D", FonteAtual, , , , , , glfMascaraXLS)
		subXLSImprimeCelula(SomaVlExercicioMais8R / glfMilhares, glfLinhaXLS, 12, "D", FonteAtual, , , , , , glfMascaraXLS)
		subXLSImprimeCelula(SomaVlExercicioMais9R / glfMilhares, glfLinhaXLS, 13, "D", FonteAtual, , , , , , glfMascaraXLS)

		subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 13, XL_BORDAEXTERNA.xlBordaFinaContinua, XL_CORES.xlCorPreta, 0, XL_BORDAINTERNA.xlBordaFinaContinua, XL_CORES.xlCorPreta, 0)
		subXLSPulaLinha(1, glfLinhaXLS)
		subXLSImprimeCelula(If(glfGeracaoRelatorio, "RECEITA CORRENTE LÍQUIDA (RCL)", 20), glfLinhaXLS, 1, "C", FonteAtual)
		subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 2)

		' Revenue values are class-level fields set before this method. They share the expense
		' columns 3 to 13.
		subXLSImprimeCelula(glfVlExercicioAntR / glfMilhares, glfLinhaXLS, 3, "D", FonteAtual, , , , , "C", glfMascaraXLS)
		subXLSImprimeCelula(glfVlExercicioAtuR / glfMilhares, glfLinhaXLS, 4, "D", FonteAtual, , , , , "C", glfMascaraXLS)

		subXLSImprimeCelula(glfVlExercicioMais1R / glfMilhares, glfLinhaXLS, 5, "D", FonteAtual, , , , , "C", glfMascaraXLS)
		subXLSImprimeCelula(glfVlExercicioMais2R / glfMilhares, glfLinhaXLS, 6, "D", FonteAtual, , , , , "C", glfMascaraXLS)
		subXLSImprimeCelula(glfVlExercicioMais3R / glfMilhares, glfLinhaXLS, 7, "D", FonteAtual, , , , , "C", glfMascaraXLS)
		subXLSImprimeCelula(glfVlExercicioMais4R / glfMilhares, glfLinhaXLS, 8, "D", FonteAtual, , , , , "C", glfMascaraXLS)
		subXLSImprimeCelula(glfVlExercicioMais5R / glfMilhares, glfLinhaXLS, 9, "D", FonteAtual, , , , , "C", glfMascaraXLS)
		subXLSImprimeCelula(glfVlExercicioMais6R / glfMilhares, glfLinhaXLS, 10, "D", FonteAtual, , , , , "C", glfMascaraXLS)
		subXLSImprimeCelula(glfVlExercicioMais7R / glfMilhares, glfLinhaXLS, 11, "D", FonteAtual, , , , , "C", glfMascaraXLS)
		subXLSImprimeCelula(glfVlExercicioMais8R / glfMilhares, glfLinhaXLS, 12, "D", FonteAtual, , , , , "C", glfMascaraXLS)
		subXLSImprimeCelula(glfvlExercicioMais9R / glfMilhares, glfLinhaXLS, 13, "D", FonteAtual, , , , , "C", glfMascaraXLS)

		subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 13, XL_BORDAEXTERNA.xlBordaFinaContinua, XL_CORES.xlCorPreta, 0, XL_BORDAINTERNA.xlBordaFinaContinua, XL_CORES.xlCorPreta, 0)
		subXLSPulaLinha(1, glfLinhaXLS)
		subXLSImprimeCelula(If(glfGeracaoRelatorio, "TOTAL DAS DESPESAS/RCL(%)", 30), glfLinhaXLS, 1, "E", FonteAtual)
		subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 2)

		' Each ratio is total expenses over revenue for the same column, skipped when revenue is
		' zero so the cell stays blank. For example, 150000 over 10000000 gives 0.015.
		If (glfVlExercicioAntR <> 0) Then subXLSImprimeCelula(SomaVlExercicioAntR / glfVlExercicioAntR, glfLinhaXLS, 3, "D", FonteAtual, , , , , , glfMascaraXLS)

		If (glfVlExercicioAtuR <> 0) Then
			' The current-year ratio is kept in a field so it outlives this call. The printed cell
			' uses ObterValorTotalDespesaPorRCLCorrente rather than the raw quotient.
			glfTotalDespesaPorRCLCorrente = SomaVlExercicioAtuR / glfVlExercicioAtuR
			subXLSImprimeCelula(ObterValorTotalDespesaPorRCLCorrente, glfLinhaXLS, 4, "D", FonteAtual, , , , , , glfMascaraXLS)
		End If

		If (glfVlExercicioMais1R <> 0) Then subXLSImprimeCelula(SomaVlExercicioMais1R / glfVlExercicioMais1R, glfLinhaXLS, 5, "D", FonteAtual, , , , , , glfMascaraXLS)
		If (glfVlExercicioMais2R <> 0) Then subXLSImprimeCelula(SomaVlExercicioMais2R / glfVlExercicioMais2R, glfLinhaXLS, 6, "D", FonteAtual, , , , , , glfMascaraXLS)
		If (glfVlExercicioMais3R <> 0) Then subXLSImprimeCelula(SomaVlExercicioMais3R / glfVlExercicioMais3R, glfLinhaXLS, 7, "D", FonteAtual, , , , , , glfMascaraXLS)
		If (glfVlExercicioMais4R <> 0) Then subXLSImprimeCelula(SomaVlExercicioMais4R / glfVlExercicioMais4R, glfLinhaXLS, 8, "D", FonteAtual, , , , , , glfMascaraXLS)
		If (glfVlExercicioMais5R <> 0) Then subXLSImprimeCelula(SomaVlExercicioMais5R / glfVlExercicioMais5R, glfLinhaXLS, 9, "D", FonteAtual, , , , , , glfMascaraXLS)
		If (glfVlExercicioMais6R <> 0) Then subXLSImprimeCelula(SomaVlExercicioMais6R / glfVlExercicioMais6R, glfLinhaXLS, 10, "D", FonteAtual, , , , , , glfMascaraXLS)
		If (glfVlExercicioMais7R <> 0) Then subXLSImprimeCelula(SomaVlExercicioMais7R / glfVlExercicioMais7R, glfLinhaXLS, 11, "D", FonteAtual, , , , , , glfMascaraXLS)
		If (glfVlExercicioMais8R <> 0) Then subXLSImprimeCelula(SomaVlExercicioMais8R / glfVlExercicioMais8R, glfLinhaXLS, 12, "D", FonteAtual, , , , , , glfMascaraXLS)
		If (glfvlExercicioMais9R <> 0) Then subXLSImprimeCelula(SomaVlExercicioMais9R / glfvlExercicioMais9R, glfLinhaXLS, 13, "D", FonteAtual, , , , , , glfMascaraXLS)

		subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 13, XL_BORDAEXTERNA.xlBordaFinaContinua, XL_CORES.xlCorPreta, 0, XL_BORDAINTERNA.xlBordaFinaContinua, XL_CORES.xlCorPreta, 0)
		subXLSPulaLinha(1, glfLinhaXLS)

		' The footer row is merged across the full width before and after its text is written.
		subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 13)
		subXLSImprimeCelula(ObterInformacoesRodape(), glfLinhaXLS, 1, "F", 10, , , , , , , , True)
		subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 13, , True)
		subXLSPulaLinha(1, glfLinhaXLS)
		' Loads the parameter record for this report to fetch its optional closing text.
		glbSQL = "SELECT * FROM ParametrosRelatorio "
		glbSQL = glbSQL & "WHERE cdRelatorio = " & CStr(glfCdRelatorio)

		' A query failure ends the method here, so column widths and finalization are skipped.
		If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, 2, glbPlataforma) Then
			Exit Sub
		Else
			' Prints only when a record exists and dsTextoFinal is non-null and not blank after
			' trimming.
			If Not (glbSnapShot.EOF) AndAlso (Not IsNull(glbSnapShot![dsTextoFinal].Value) And VB6Methods.Len6(Trim(glbSnapShot![dsTextoFinal].Value)) > 0) Then
				subXLSImprimeCelula(Trim(glbSnapShot![dsTextoFinal].Value), glfLinhaXLS, 1, "J", FonteAtual, , , , , "C", , , 1)
				subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 13, , 1)
				subXLSPulaLinha(1, glfLinhaXLS)
			End If
			' The snapshot is closed whether or not text was printed.
			glbSnapShot.Close()
		End If

		' Column widths, page setup and finalization run only when glfGeracaoRelatorio is set.
		' Otherwise the method ends here.
		If glfGeracaoRelatorio Then
			' Database versions 7 and 8 use glbCdUgCriacao and other versions use 9999. If this
			' call returns False, ImprimeComentarioFinal writes the closing text instead.
			If Not fugImprimeInformacaoAdicionalRelatorio(If(glbFormaContabilizacao = enuTipoBaseDados.Versao8 Or glbFormaContabilizacao = enuTipoBaseDados.Versao7, glbCdUgCriacao, nrCdUG), glfCdRelatorio, enuTipoSaidaRelatorio.RelatorioXLS, VB6Methods.CDate6("01/01/" & glbExercicio), VB6Methods.CDate6("31/12/" & glbExercicio), glfLinhaXLS, 23) Then ImprimeComentarioFinal()

			' The row cursor is reused here as a column index. Widths become 1 for column 1, 20
			' for column 2 and 15 for columns 3 to 13, and the cursor ends at 14.
			For glfLinhaXLS = 1 To 13
				If glfLinhaXLS = 1 Then
					subXLSAjustaColuna(glfLinhaXLS, 1)
				ElseIf glfLinhaXLS = 2 Then
					subXLSAjustaColuna(glfLinhaXLS, 20)
				Else
					subXLSAjustaColuna(glfLinhaXLS, 15)
				End If
			Next glfLinhaXLS

			' Page setup takes the global margins and orientation, and then the workbook is
			' finalized with the global page-break setting.
			subXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 70)
			subXLSFinalizaRelatorio(glbQuebraPagina)
		End If

	End Sub

End Class
