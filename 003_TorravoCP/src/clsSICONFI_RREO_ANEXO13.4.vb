' Builds the Excel version of the public-private partnership (PPP) annex of the summarized
' budget-execution report. It writes the sheet cell by cell through the shared XLS helper routines
' and the global row cursor glfLinhaXLS. A single routine lays out a static block of asset and
' liability captions, then an expense table whose contract rows come from the open recordset
' snfRelatorio. After the contract loop has summed each column, it back-fills the subtotal rows
' and ends with net current revenue figures and expense-to-revenue ratios taken from shared glf
' fields. Monetary cells are divided by glfMilhares when printed and formatted with glfMascaraXLS.
' When glfGeracaoRelatorio is True, report setup runs first and column widths, page setup and
' finalization run last, so those steps rely on every cell having been written in between.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio

Partial Public Class clsSICONFI_RREO_ANEXO13
    ''' <summary>
    ''' Takes no arguments and returns nothing; every input is shared state. glbExercicio gives the
    ''' period dates, glbDtMovimento the years in the headers, snfRelatorio the contracts, and the
    ''' glfVlExercicio...R fields the revenue. Rows are addressed through glfLinhaXLS, which
    ''' subXLSPulaLinha moves forward, so every relative row offset below (such as "- 2" or "- 13")
    ''' depends on the exact number of skips between captions.
    ''' </summary>
    Private Sub ImprimeXLS_2021()
        Dim sBuffer As String
        ' Starting value handed to fugPublicaTB and FugPublicarAssinantesRelatorio, and used as
        ' the fallback first argument of fugImprimeInformacaoAdicionalRelatorio near the end.
        Dim iQuebra As Short = 9999
        ' Will hold the row of the "Contratadas (I.1)" caption. It is recomputed after the
        ' contract loop so the totals can be written back above the contract rows.
        Dim nlinha As Short
        Dim dtInicioAno As Date
        Dim dtFimAno As Date
        ' Running totals of the raw, unscaled contract values, one per value column: previous
        ' year, current year, then the nine following years. Each is divided by glfMilhares only
        ' when printed, so a total is one division of the full sum rather than a sum of already
        ' scaled cells.
        Dim vlAntR As Decimal
        Dim vlAtuR As Decimal
        Dim vlMais1R As Decimal
        Dim vlMais2R As Decimal
        Dim vlMais3R As Decimal
        Dim vlMais4R As Decimal
        Dim vlMais5R As Decimal
        Dim vlMais6R As Decimal
        Dim vlMais7R As Decimal
        Dim vlMais8R As Decimal
        Dim vlMais9R As Decimal
        ' Font size for every cell from the annex caption down; the five title rows pass 0
        ' instead.
        Dim iTamFonte As Short

        ' Column cursor for the loops that fill the per-year columns. It is reset to 7, the first
        ' future-year column, so nine steps end at column 15, and reset to 5 for the blank limit
        ' row, where eleven steps also end at column 15.
        Dim iColunaTotal As Short

        ' The accumulators start at zero and the contract loop only adds to them. An empty
        ' recordset therefore leaves every total, every back-filled subtotal and every ratio
        ' numerator at zero.
        vlAntR = 0
        vlAtuR = 0
        vlMais1R = 0
        vlMais2R = 0
        vlMais3R = 0
        vlMais4R = 0
        vlMais5R = 0
        vlMais6R = 0
        vlMais7R = 0
        vlMais8R = 0
        vlMais9R = 0
        iTamFonte = 7

        ' The busy cursor is set before any database or spreadsheet work starts.
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' The fiscal-year bounds are built from glbExercicio as day/month/year strings, so they
        ' depend on CDate6 reading that order. They always span the whole year, regardless of the
        ' current bimester.
        dtInicioAno = VB6Methods.CDate6("01/01/" & glbExercicio)
        dtFimAno = VB6Methods.CDate6("31/12/" & glbExercicio)

        ' Directive string for the report engine: a fixed run of layout tags, a right-hand header
        ' with page-of-pages and date/time placeholders, and a left footer text from
        ' ObterInformacoesRodape.
        sBuffer = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><REPETE:08>"

        sBuffer = sBuffer & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & vbCr & "<@Data@> <@Hora@>><IMPRESSAOPORPAGINA>"

        '29028
        sBuffer = sBuffer & "<RODAPEESQUERDO=" & ObterInformacoesRodape() & ">"
        'fim
        sBuffer = sBuffer & ">"

        ' The returned buffer replaces sBuffer, so whatever fugPublicaTB adds from the year, the
        ' two dates and the numeric arguments reaches the later setup calls.
        sBuffer = fugPublicaTB(sBuffer, CShort(glbExercicio), 4, 5, 13, dtInicioAno, dtFimAno, iQuebra)
        ' Engine setup runs only when glfGeracaoRelatorio is True. If either step fails, the
        ' method leaves before any cell is written.
        If glfGeracaoRelatorio Then
            If Not FugPublicarAssinantesRelatorio(glfCdRelatorio, iQuebra, enuTipoSaidaRelatorio.Excel, sBuffer) Then
                Exit Sub
            End If

            ' Runs after the signer step, so both receive the same prepared sBuffer for
            ' glfCdRelatorio.
            If Not supXLSInicializaRelatorio(glfCdRelatorio, sBuffer, True) Then
                Exit Sub
            End If
        End If

        ' The event handler object is registered before the first cell is written.
        Call supXLSTratadorEventos(New clsXLSTrataEventos())

        ' The row cursor restarts at 1, and every later row position follows from here.
        glfLinhaXLS = 1

        ' Column 1 gets an initial width here; the width loop near the end sets it again when
        ' glfGeracaoRelatorio is True.
        subXLSAjustaColuna(1, 19)

        ' Title block on rows 1 to 5. Each caption is merged across columns 1 to 15 and followed
        ' by a one-row skip, except the period line, which skips two.
        subXLSImprimeCelula(glbGenericas.NomeCliente & "-" & glbUFPrefeitura, glfLinhaXLS, 1, "E", 0, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", XL_FORMATO.Geral, "", False, 0)

        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 15, 0, False)
        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSImprimeCelula("RELATÓRIO RESUMIDO DA EXECUÇÃO ORÇAMENTÁRIA", glfLinhaXLS, 1, "E", 0, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", XL_FORMATO.Geral, "", False, 0)

        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 15, 0, False)
        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSImprimeCelula("DEMONSTRATIVO DAS PARCERIAS PÚBLICO-PRIVADAS", glfLinhaXLS, 1, "E", 0, XL_ESTILO.Negrito, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", XL_FORMATO.Geral, "", False, 0)

        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 15, 0, False)
        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSImprimeCelula("ORÇAMENTOS FISCAL E DA SEGURIDADE SOCIAL", glfLinhaXLS, 1, "E", 0, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", XL_FORMATO.Geral, "", False, 0)

        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 15, 0, False)
        subXLSPulaLinha(1, glfLinhaXLS)

        ' The year shown comes from glbDtMovimento, not glbExercicio. The caption and the period
        ' dates built above can therefore name different years if the two globals differ.
        subXLSImprimeCelula("Janeiro a Dezembro/" & Year(VariaveisGlobais.glbDtMovimento), glfLinhaXLS, 1, "E", 0, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", XL_FORMATO.Geral, "", False, 0)

        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 15, 0, False)
        ' Two skips leave row 6 empty, so the annex caption lands on row 7.
        subXLSPulaLinha(2, glfLinhaXLS)
        ' Row 7 holds the legal caption, merged over columns 1 to 12, and the unit label in column
        ' 15.
        subXLSImprimeCelula("RREO - Anexo 13 (Lei nº 11.079, de 30.12.2004, arts. 22, 25 e 28)", glfLinhaXLS, 1, "E", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", XL_FORMATO.Geral, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 12, 0, False)

        'CORRECAO 130763586
        If glfChkMilharesValue = 1 Then
            subXLSImprimeCelula("Em milhares", glfLinhaXLS, 15, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", XL_FORMATO.Geral, "", False, 0)
        Else
            subXLSImprimeCelula("Em reais", glfLinhaXLS, 15, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", XL_FORMATO.Geral, "", False, 0)
        End If
        'fim 130763586

        subXLSPulaLinha(1, glfLinhaXLS)

        ' header
        subXLSImprimeCelula("IMPACTOS DAS CONTRATAÇÕES DE PPP", glfLinhaXLS, 1, "C", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "C", XL_FORMATO.Geral, "", False, 0)
        ' The merge covers glfLinhaXLS to glfLinhaXLS + 2 before the cursor moves, so the next two
        ' header rows must not write into columns 1 to 4.
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 2, 4, 0, False)

        subXLSImprimeCelula("SALDO TOTAL EM", glfLinhaXLS, 5, "C", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", XL_FORMATO.Geral, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 7, 0, False)

        subXLSImprimeCelula("REGISTROS EFETUADOS EM", glfLinhaXLS, 10, "C", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", XL_FORMATO.Geral, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 15, 0, False)
        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSImprimeCelula("31 DE DEZEMBRO DO", glfLinhaXLS, 5, "C", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", XL_FORMATO.Geral, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 7, 0, False)

        ' The movement-date year, the same value used in the title, spanning columns 8 to 15.
        subXLSImprimeCelula(Year(VariaveisGlobais.glbDtMovimento), glfLinhaXLS, 8, "C", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", XL_FORMATO.Geral, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 15, 0, False)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 15, 0, False)
        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSImprimeCelula("EXERCÍCIO ANTERIOR", glfLinhaXLS, 5, "C", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", XL_FORMATO.Geral, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 7, 0, False)

        subXLSImprimeCelula("No bimestre", glfLinhaXLS, 8, "C", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", XL_FORMATO.Geral, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 11, 0, False)

        subXLSImprimeCelula("Até o Bimestre", glfLinhaXLS, 12, "C", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", XL_FORMATO.Geral, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 15, 0, False)
        ' With the cursor on row 10, glfLinhaXLS - 2 reaches back to row 8, so the outer top and
        ' bottom borders and the vertical separators frame the whole three-row header. The next
        ' call draws a top edge over the bimester sub-headings in columns 8 to 15.
        subXLSPoeBordas(glfLinhaXLS - 2, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.Superior Or XL_BORDAEXTERNA.Inferior, -4138, 0, XL_BORDAINTERNA.Vertical, -4138, 0, enuIndiceCores.Preto, enuIndiceCores.Preto)
        subXLSPoeBordas(glfLinhaXLS, 8, glfLinhaXLS, 15, XL_BORDAEXTERNA.Superior, -4138, 0, XL_BORDAINTERNA.Vertical, -4138, 0, enuIndiceCores.Preto, enuIndiceCores.Preto)
        subXLSPulaLinha(1, glfLinhaXLS)

        ' Caption-only rows 11 to 21. Each merges columns 1-4, 5-7, 8-11 and 12-15 to match the
        ' header groups, but no values are ever written into them.
        subXLSImprimeCelula("TOTAL DE ATIVOS", glfLinhaXLS, 1, "E", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", XL_FORMATO.Geral, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
        subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 7, 0, False)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 11, 0, False)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 15, 0, False)
        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSImprimeCelula("   Ativos Constituídos pela SPE", glfLinhaXLS, 1, "E", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", XL_FORMATO.Geral, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
        subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 7, 0, False)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 11, 0, False)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 15, 0, False)
        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSImprimeCelula("TOTAL DE PASSIVOS", glfLinhaXLS, 1, "E", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", XL_FORMATO.Geral, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
        subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 7, 0, False)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 11, 0, False)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 15, 0, False)
        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSImprimeCelula("   Obrigações decorrentes de Ativos Constituídos pela SPE", glfLinhaXLS, 1, "E", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", XL_FORMATO.Geral, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
        subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 7, 0, False)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 11, 0, False)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 15, 0, False)
        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSImprimeCelula("   Provisões de PPP", glfLinhaXLS, 1, "E", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", XL_FORMATO.Geral, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
        subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 7, 0, False)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 11, 0, False)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 15, 0, False)
        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSImprimeCelula("   Outros Passivos", glfLinhaXLS, 1, "E", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", XL_FORMATO.Geral, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
        subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 7, 0, False)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 11, 0, False)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 15, 0, False)
        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSImprimeCelula("ATOS POTENCIAIS PASSIVOS", glfLinhaXLS, 1, "E", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", XL_FORMATO.Geral, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
        subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 7, 0, False)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 11, 0, False)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 15, 0, False)

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSImprimeCelula("   Obrigações contratuais", glfLinhaXLS, 1, "E", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", XL_FORMATO.Geral, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
        subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 7, 0, False)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 11, 0, False)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 15, 0, False)
        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSImprimeCelula("   Riscos não Provisionados", glfLinhaXLS, 1, "E", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", XL_FORMATO.Geral, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
        subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 7, 0, False)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 11, 0, False)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 15, 0, False)
        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSImprimeCelula("   Garantias concedidas", glfLinhaXLS, 1, "E", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", XL_FORMATO.Geral, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
        subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 7, 0, False)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 11, 0, False)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 15, 0, False)
        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSImprimeCelula("   Outros Passivos Contingentes", glfLinhaXLS, 1, "E", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", XL_FORMATO.Geral, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
        subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 7, 0, False)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 11, 0, False)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 15, 0, False)
        ' Row 21 is the last caption row, and its bottom border closes the first table.
        subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.Inferior, -4138, 0, XL_BORDAINTERNA.Nenhuma, 0, 0, enuIndiceCores.Preto, enuIndiceCores.Preto)
        'CORRECAO bug tfs 81917
        subXLSPoeBordas(glfLinhaXLS - 13, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.Nenhuma, 0, 0, XL_BORDAINTERNA.Vertical, -4138, 0, enuIndiceCores.Preto, enuIndiceCores.Preto)
        subXLSPoeBordas(glfLinhaXLS - 13, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.Esquerda Or XL_BORDAEXTERNA.Direita, -4138, 0, XL_BORDAINTERNA.Nenhuma, 0, 0, enuIndiceCores.Preto, enuIndiceCores.Preto)

        ' Two skips leave one empty row, and the expense table header starts on row 23.
        subXLSPulaLinha(2, glfLinhaXLS)

        iColunaTotal = 7

        ' The expense header takes rows 23 to 25. The caption is merged over rows 23-25 and
        ' columns 1-4, column 5 is the previous year, column 6 the current year, and columns 7 to
        ' 15 the nine following years.
        subXLSImprimeCelula("DESPESAS DE PPP", glfLinhaXLS, 1, "C", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "C", XL_FORMATO.Geral, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 2, 4, 0, False)

        subXLSImprimeCelula("EXERCÍCIO", glfLinhaXLS, 5, "C", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", XL_FORMATO.Geral, "", False, 0)
        subXLSImprimeCelula("EXERCÍCIO", glfLinhaXLS, 6, "C", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", XL_FORMATO.Geral, "", False, 0)

        ' Nine grey blank cells fill columns 7 to 15 of the top header row so the shading is
        ' continuous.
        For i As Short = 1 To 9
            subXLSImprimeCelula("", glfLinhaXLS, iColunaTotal, "C", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", XL_FORMATO.Geral, "", False, 0)
            iColunaTotal = iColunaTotal + 1
        Next i

        subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.Nenhuma, 0, 0, XL_BORDAINTERNA.Vertical, -4138, 0, enuIndiceCores.Preto, enuIndiceCores.Preto)
        ' The left outer edge reaches two rows up to the header's first row.
        subXLSPoeBordas(glfLinhaXLS - 2, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.Esquerda, -4138, 0, XL_BORDAINTERNA.Nenhuma, 0, 0, enuIndiceCores.Preto, enuIndiceCores.Preto)

        subXLSPulaLinha(1, glfLinhaXLS)

        iColunaTotal = 7
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
        subXLSImprimeCelula("ANTERIOR", glfLinhaXLS, 5, "C", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", XL_FORMATO.Geral, "", False, 0)
        subXLSImprimeCelula("CORRENTE", glfLinhaXLS, 6, "C", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", XL_FORMATO.Geral, "", False, 0)

        ' Columns 7 to 15 are headed by consecutive years after the movement year: for year Y,
        ' column 7 shows Y + 1 and column 15 shows Y + 9. These match vlExercicioMais1 to
        ' vlExercicioMais9 in the contract loop.
        For i As Short = 1 To 9
            subXLSImprimeCelula(Year(VariaveisGlobais.glbDtMovimento) + i, glfLinhaXLS, iColunaTotal, "C", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", XL_FORMATO.Geral, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, i, glfLinhaXLS, i, 0, False)
            iColunaTotal = iColunaTotal + 1
        Next i

        subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.Nenhuma, 0, 0, XL_BORDAINTERNA.Vertical, -4138, 0, enuIndiceCores.Preto, enuIndiceCores.Preto)
        subXLSPoeBordas(glfLinhaXLS - 2, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.Esquerda, -4138, 0, XL_BORDAINTERNA.Nenhuma, 0, 0, enuIndiceCores.Preto, enuIndiceCores.Preto)

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSImprimeCelula("", glfLinhaXLS, 5, "C", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", XL_FORMATO.Geral, "", False, 0)
        ' On the third header row only the current-year column shows a year; column 5 is a blank
        ' grey cell.
        subXLSImprimeCelula(Year(VariaveisGlobais.glbDtMovimento), glfLinhaXLS, 6, "C", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", XL_FORMATO.Geral, "", False, 0)
        iColunaTotal = 7
        For i As Short = 1 To 9
            subXLSImprimeCelula("", glfLinhaXLS, iColunaTotal, "C", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", XL_FORMATO.Geral, "", False, 0)
            iColunaTotal = iColunaTotal + 1
        Next i

        subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.Nenhuma, 0, 0, XL_BORDAINTERNA.Vertical, -4138, 0, enuIndiceCores.Preto, enuIndiceCores.Preto)
        ' With the cursor on row 25, glfLinhaXLS - 2 is row 23, so these borders frame the full
        ' three-row header on all sides.
        subXLSPoeBordas(glfLinhaXLS - 2, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.Superior Or XL_BORDAEXTERNA.Inferior, -4138, 0, XL_BORDAINTERNA.Vertical, -4138, 0, enuIndiceCores.Preto, enuIndiceCores.Preto)
        subXLSPoeBordas(glfLinhaXLS - 2, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.Direita, -4138, 0, XL_BORDAINTERNA.Nenhuma, 0, 0, enuIndiceCores.Preto, enuIndiceCores.Preto)
        subXLSPoeBordas(glfLinhaXLS - 2, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.Esquerda, -4138, 0, XL_BORDAINTERNA.Nenhuma, 0, 0, enuIndiceCores.Preto, enuIndiceCores.Preto)

        subXLSPulaLinha(1, glfLinhaXLS)

        ' Row 26 is subtotal (I). Its values are back-filled after the contract loop, once the
        ' totals are known.
        subXLSImprimeCelula("DO ENTE FEDERADO, EXCETO ESTATAIS NÃO DEPENDENTES (I) = (I.1 + I.2)", glfLinhaXLS, 1, "E", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", XL_FORMATO.Geral, "", False, 0)

        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
        ' Frame for a caption row: vertical separators from column 2, then left and right outer
        ' edges reaching two rows up so they join the borders already drawn above.
        subXLSPoeBordas(glfLinhaXLS, 2, glfLinhaXLS, 15, XL_BORDAEXTERNA.Nenhuma, 0, 0, XL_BORDAINTERNA.Vertical, -4138, 0, enuIndiceCores.Preto, enuIndiceCores.Preto)
        subXLSPoeBordas(glfLinhaXLS - 2, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.Direita, -4138, 0, XL_BORDAINTERNA.Nenhuma, 0, 0, enuIndiceCores.Preto, enuIndiceCores.Preto)
        subXLSPoeBordas(glfLinhaXLS - 2, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.Esquerda, -4138, 0, XL_BORDAINTERNA.Nenhuma, 0, 0, enuIndiceCores.Preto, enuIndiceCores.Preto)
        subXLSPulaLinha(1, glfLinhaXLS)

        ' Row 27 is subtotal (I.1), also back-filled; the contract rows start directly below it.
        subXLSImprimeCelula("   Contratadas(I.1)", glfLinhaXLS, 1, "E", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", XL_FORMATO.Geral, "", False, 0)

        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
        subXLSPoeBordas(glfLinhaXLS, 2, glfLinhaXLS, 15, XL_BORDAEXTERNA.Nenhuma, 0, 0, XL_BORDAINTERNA.Vertical, -4138, 0, enuIndiceCores.Preto, enuIndiceCores.Preto)
        subXLSPoeBordas(glfLinhaXLS - 2, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.Direita, -4138, 0, XL_BORDAINTERNA.Nenhuma, 0, 0, enuIndiceCores.Preto, enuIndiceCores.Preto)
        subXLSPoeBordas(glfLinhaXLS - 2, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.Esquerda, -4138, 0, XL_BORDAINTERNA.Nenhuma, 0, 0, enuIndiceCores.Preto, enuIndiceCores.Preto)

        subXLSPulaLinha(1, glfLinhaXLS)

        ' Writes one row per record. The recordset must already be open and on its first record,
        ' and it is left at EOF. Column 1 joins the contract number and description, merged over
        ' columns 1 to 4. Columns 5 to 15 hold the eleven values divided by glfMilhares.
        Do While Not snfRelatorio.EOF
            subXLSImprimeCelula("      " & snfRelatorio("nrContrato").Value & " " & snfRelatorio("dsContrato").Value, glfLinhaXLS, 1, "J", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "C", XL_FORMATO.Geral, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
            subXLSImprimeCelula(snfRelatorio("vlExercicioAnterior").Value / glfMilhares, glfLinhaXLS, 5, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "C", glfMascaraXLS, "", False, 0)
            subXLSImprimeCelula(snfRelatorio("vlExercicioAtual").Value / glfMilhares, glfLinhaXLS, 6, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "C", glfMascaraXLS, "", False, 0)
            subXLSImprimeCelula(snfRelatorio("vlExercicioMais1").Value / glfMilhares, glfLinhaXLS, 7, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "C", glfMascaraXLS, "", False, 0)
            subXLSImprimeCelula(snfRelatorio("vlExercicioMais2").Value / glfMilhares, glfLinhaXLS, 8, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "C", glfMascaraXLS, "", False, 0)
            subXLSImprimeCelula(snfRelatorio("vlExercicioMais3").Value / glfMilhares, glfLinhaXLS, 9, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "C", glfMascaraXLS, "", False, 0)
            subXLSImprimeCelula(snfRelatorio("vlExercicioMais4").Value / glfMilhares, glfLinhaXLS, 10, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "C", glfMascaraXLS, "", False, 0)
            subXLSImprimeCelula(snfRelatorio("vlExercicioMais5").Value / glfMilhares, glfLinhaXLS, 11, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "C", glfMascaraXLS, "", False, 0)
            subXLSImprimeCelula(snfRelatorio("vlExercicioMais6").Value / glfMilhares, glfLinhaXLS, 12, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "C", glfMascaraXLS, "", False, 0)
            subXLSImprimeCelula(snfRelatorio("vlExercicioMais7").Value / glfMilhares, glfLinhaXLS, 13, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "C", glfMascaraXLS, "", False, 0)
            subXLSImprimeCelula(snfRelatorio("vlExercicioMais8").Value / glfMilhares, glfLinhaXLS, 14, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "C", glfMascaraXLS, "", False, 0)
            subXLSImprimeCelula(snfRelatorio("vlExercicioMais9").Value / glfMilhares, glfLinhaXLS, 15, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "C", glfMascaraXLS, "", False, 0)
            ' Vertical separators from column 4 rightward, plus left and right outer edges
            ' reaching two rows up, extend the frame down to each new contract row.
            subXLSPoeBordas(glfLinhaXLS, 4, glfLinhaXLS, 15, XL_BORDAEXTERNA.Nenhuma, 0, 0, XL_BORDAINTERNA.Vertical, -4138, 0, enuIndiceCores.Preto, enuIndiceCores.Preto)
            subXLSPoeBordas(glfLinhaXLS - 2, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.Direita, -4138, 0, XL_BORDAINTERNA.Nenhuma, 0, 0, enuIndiceCores.Preto, enuIndiceCores.Preto)
            subXLSPoeBordas(glfLinhaXLS - 2, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.Esquerda, -4138, 0, XL_BORDAINTERNA.Nenhuma, 0, 0, enuIndiceCores.Preto, enuIndiceCores.Preto)

            subXLSPulaLinha(1, glfLinhaXLS)
            ' Raw values are added after the row is printed, so the running totals are never
            ' scaled.
            vlAntR = vlAntR + snfRelatorio("vlExercicioAnterior").Value
            vlAtuR = vlAtuR + snfRelatorio("vlExercicioAtual").Value
            vlMais1R = vlMais1R + snfRelatorio("vlExercicioMais1").Value
            vlMais2R = vlMais2R + snfRelatorio("vlExercicioMais2").Value
            vlMais3R = vlMais3R + snfRelatorio("vlExercicioMais3").Value
            vlMais4R = vlMais4R + snfRelatorio("vlExercicioMais4").Value
            vlMais5R = vlMais5R + snfRelatorio("vlExercicioMais5").Value
            vlMais6R = vlMais6R + snfRelatorio("vlExercicioMais6").Value
            vlMais7R = vlMais7R + snfRelatorio("vlExercicioMais7").Value
            vlMais8R = vlMais8R + snfRelatorio("vlExercicioMais8").Value
            vlMais9R = vlMais9R + snfRelatorio("vlExercicioMais9").Value

            ' Moving to the next record is what brings the loop to EOF.
            snfRelatorio.MoveNext()
        Loop

        ' The "A contratar (I.2)" row gets no values, so subtotal (I) equals subtotal (I.1).
        subXLSImprimeCelula("   A contratar (I.2)", glfLinhaXLS, 1, "E", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", XL_FORMATO.Geral, "", False, 0)

        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
        subXLSPoeBordas(glfLinhaXLS, 2, glfLinhaXLS, 15, XL_BORDAEXTERNA.Nenhuma, 0, 0, XL_BORDAINTERNA.Vertical, -4138, 0, enuIndiceCores.Preto, enuIndiceCores.Preto)

        subXLSPulaLinha(1, glfLinhaXLS)

        ' With N contract rows, (I.1) is on row 27, the contracts on rows 28 to 27 + N, (I.2) on
        ' row 28 + N, and the cursor now on row 29 + N. Subtracting RecordCount and 2 gives 27;
        ' with N = 3 that is 32 - 3 - 2 = 27. This only holds while RecordCount equals the number
        ' of rows the loop printed.
        nlinha = glfLinhaXLS - snfRelatorio.RecordCount - 2

        ' The same totals go into the (I.1) row here and into the (I) row just above, because
        ' (I.2) adds nothing.
        subXLSImprimeCelula((vlAntR / glfMilhares), nlinha, 5, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((vlAtuR / glfMilhares), nlinha, 6, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((vlMais1R / glfMilhares), nlinha, 7, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((vlMais2R / glfMilhares), nlinha, 8, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((vlMais3R / glfMilhares), nlinha, 9, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((vlMais4R / glfMilhares), nlinha, 10, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((vlMais5R / glfMilhares), nlinha, 11, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((vlMais6R / glfMilhares), nlinha, 12, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((vlMais7R / glfMilhares), nlinha, 13, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((vlMais8R / glfMilhares), nlinha, 14, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((vlMais9R / glfMilhares), nlinha, 15, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", glfMascaraXLS, "", False, 0)

        ' Subtotal (I) sits directly above (I.1), hence one row less.
        Dim nnLinha As Short
        nnLinha = nlinha - 1
        subXLSImprimeCelula((vlAntR / glfMilhares), nnLinha, 5, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((vlAtuR / glfMilhares), nnLinha, 6, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((vlMais1R / glfMilhares), nnLinha, 7, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((vlMais2R / glfMilhares), nnLinha, 8, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((vlMais3R / glfMilhares), nnLinha, 9, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((vlMais4R / glfMilhares), nnLinha, 10, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((vlMais5R / glfMilhares), nnLinha, 11, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((vlMais6R / glfMilhares), nnLinha, 12, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((vlMais7R / glfMilhares), nnLinha, 13, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((vlMais8R / glfMilhares), nnLinha, 14, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((vlMais9R / glfMilhares), nnLinha, 15, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", glfMascaraXLS, "", False, 0)

        ' The (II), (II.1) and (II.2) rows are captions only; no values are written, so their
        ' value cells stay empty.
        subXLSImprimeCelula("DAS ESTATAIS NÃO-DEPENDENTES (II) = (II.1 + II.2)", glfLinhaXLS, 1, "E", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", XL_FORMATO.Geral, "", False, 0)

        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
        subXLSPoeBordas(glfLinhaXLS, 2, glfLinhaXLS, 15, XL_BORDAEXTERNA.Nenhuma, 0, 0, XL_BORDAINTERNA.Vertical, -4138, 0, enuIndiceCores.Preto, enuIndiceCores.Preto)
        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSImprimeCelula("   Contratadas (II.1)", glfLinhaXLS, 1, "E", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", XL_FORMATO.Geral, "", False, 0)

        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
        subXLSPoeBordas(glfLinhaXLS, 2, glfLinhaXLS, 15, XL_BORDAEXTERNA.Nenhuma, 0, 0, XL_BORDAINTERNA.Vertical, -4138, 0, enuIndiceCores.Preto, enuIndiceCores.Preto)
        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSImprimeCelula("   A contratar (II.2)", glfLinhaXLS, 1, "E", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", XL_FORMATO.Geral, "", False, 0)

        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
        subXLSPoeBordas(glfLinhaXLS, 2, glfLinhaXLS, 15, XL_BORDAEXTERNA.Nenhuma, 0, 0, XL_BORDAINTERNA.Vertical, -4138, 0, enuIndiceCores.Preto, enuIndiceCores.Preto)
        ' A bottom border under (II.2) closes the subtotal section before the grand total.
        subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.Inferior, -4138, 0, XL_BORDAINTERNA.Nenhuma, 0, 0, enuIndiceCores.Preto, enuIndiceCores.Preto)

        subXLSPulaLinha(1, glfLinhaXLS)

        ' Total (III) repeats the contract totals, since (II) carries no values. When
        ' glfGeracaoRelatorio is False, the caption cell receives the number 10 instead of the
        ' text; the same pattern gives 20 and 30 in the captions below.
        subXLSImprimeCelula(If(glfGeracaoRelatorio, "TOTAL DAS DESPESAS DE PPP (III) = (I + II)", 10), glfLinhaXLS, 1, "E", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", XL_FORMATO.Geral, "", False, 0)

        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
        subXLSImprimeCelula((vlAntR / glfMilhares), glfLinhaXLS, 5, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((vlAtuR / glfMilhares), glfLinhaXLS, 6, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((vlMais1R / glfMilhares), glfLinhaXLS, 7, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((vlMais2R / glfMilhares), glfLinhaXLS, 8, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((vlMais3R / glfMilhares), glfLinhaXLS, 9, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((vlMais4R / glfMilhares), glfLinhaXLS, 10, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((vlMais5R / glfMilhares), glfLinhaXLS, 11, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((vlMais6R / glfMilhares), glfLinhaXLS, 12, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((vlMais7R / glfMilhares), glfLinhaXLS, 13, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((vlMais8R / glfMilhares), glfLinhaXLS, 14, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((vlMais9R / glfMilhares), glfLinhaXLS, 15, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", glfMascaraXLS, "", False, 0)

        ' The grand-total row is framed top and bottom, with vertical separators between its
        ' columns.
        subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.Superior Or XL_BORDAEXTERNA.Inferior, -4138, 0, XL_BORDAINTERNA.Vertical, -4138, 0, enuIndiceCores.Preto, enuIndiceCores.Preto)
        subXLSPulaLinha(1, glfLinhaXLS)

        ' The revenue row (IV) reads the glfVlExercicio...R fields, which must be filled before
        ' this method runs. They are scaled by glfMilhares like the expenses.
        subXLSImprimeCelula(If(glfGeracaoRelatorio, "RECEITA CORRENTE LÍQUIDA (RCL) (IV)", 20), glfLinhaXLS, 1, "E", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", XL_FORMATO.Geral, "", False, 0)

        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
        subXLSImprimeCelula((glfVlExercicioAntR / glfMilhares), glfLinhaXLS, 5, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "C", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((glfVlExercicioAtuR / glfMilhares), glfLinhaXLS, 6, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "C", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((glfVlExercicioMais1R / glfMilhares), glfLinhaXLS, 7, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "C", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((glfVlExercicioMais2R / glfMilhares), glfLinhaXLS, 8, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "C", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((glfVlExercicioMais3R / glfMilhares), glfLinhaXLS, 9, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "C", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((glfVlExercicioMais4R / glfMilhares), glfLinhaXLS, 10, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "C", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((glfVlExercicioMais5R / glfMilhares), glfLinhaXLS, 11, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "C", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((glfVlExercicioMais6R / glfMilhares), glfLinhaXLS, 12, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "C", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((glfVlExercicioMais7R / glfMilhares), glfLinhaXLS, 13, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "C", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((glfVlExercicioMais8R / glfMilhares), glfLinhaXLS, 14, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "C", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula((glfvlExercicioMais9R / glfMilhares), glfLinhaXLS, 15, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "C", glfMascaraXLS, "", False, 0)

        subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.Superior Or XL_BORDAEXTERNA.Inferior, -4138, 0, XL_BORDAINTERNA.Vertical, -4138, 0, enuIndiceCores.Preto, enuIndiceCores.Preto)
        subXLSPulaLinha(1, glfLinhaXLS)

        ' The limit row starts as grey blank cells. The ratio block below overwrites them from the
        ' row underneath when revenue is non-zero.
        subXLSImprimeCelula(If(glfGeracaoRelatorio = True, "TOTAL DAS DESPESAS CONSIDERADAS PARA O LIMITE (I)", 10), glfLinhaXLS, 1, "E", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", XL_FORMATO.Geral, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)

        ' Eleven iterations starting at column 5 end at column 15.
        iColunaTotal = 5
        For i As Short = 1 To 11
            subXLSImprimeCelula("", glfLinhaXLS, iColunaTotal, "C", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", XL_FORMATO.Geral, "", False, 0)
            iColunaTotal = iColunaTotal + 1
        Next

        subXLSPoeBordas(glfLinhaXLS, 4, glfLinhaXLS, 15, XL_BORDAEXTERNA.Nenhuma, 0, 0, XL_BORDAINTERNA.Vertical, -4138, 0, enuIndiceCores.Preto, enuIndiceCores.Preto)
        subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.Superior Or XL_BORDAEXTERNA.Inferior, -4138, 0, XL_BORDAINTERNA.Vertical, -4138, 0, enuIndiceCores.Preto, enuIndiceCores.Preto)
        subXLSPulaLinha(1, glfLinhaXLS)


        ' Ratio row (V). Each ratio divides the unscaled expense total by the unscaled revenue of
        ' the same column, so glfMilhares cancels out. For example, 500,000 against 10,000,000
        ' gives 0.05, shown through glfMascaraXLS with no multiplication by 100.
        subXLSImprimeCelula(If(glfGeracaoRelatorio = True, "TOTAL DAS DESPESAS CONSIDERADAS PARA O LIMITE / RCL (%) (V) = (I / IV)", 30), glfLinhaXLS, 1, "E", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", XL_FORMATO.Geral, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)

        ' Each column is checked on its own for zero revenue. If the check passes, the ratio goes
        ' on this row and the scaled expense total on the limit row above (glfLinhaXLS - 1). If it
        ' fails, both cells keep their grey blanks.
        If glfVlExercicioAntR <> 0 Then
            subXLSImprimeCelula((vlAntR / glfVlExercicioAntR), glfLinhaXLS, 5, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", glfMascaraXLS, "", False, 0)
            subXLSImprimeCelula((vlAntR / glfMilhares), glfLinhaXLS - 1, 5, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", glfMascaraXLS, "", False, 0)
        End If

        If glfVlExercicioAtuR <> 0 Then
            ' The current-year ratio is stored in the shared glfTotalDespesaPorRCLCorrente. The
            ' cell shows what ObterValorTotalDespesaPorRCLCorrente returns rather than the
            ' quotient itself; this is the only column handled that way.
            glfTotalDespesaPorRCLCorrente = (vlAtuR / glfVlExercicioAtuR)
            subXLSImprimeCelula(ObterValorTotalDespesaPorRCLCorrente, glfLinhaXLS, 6, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", glfMascaraXLS, "", False, 0)
            subXLSImprimeCelula((vlAtuR / glfMilhares), glfLinhaXLS - 1, 6, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", glfMascaraXLS, "", False, 0)
        End If

        If glfVlExercicioMais1R <> 0 Then
            subXLSImprimeCelula((vlMais1R / glfVlExercicioMais1R), glfLinhaXLS, 7, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", glfMascaraXLS, "", False, 0)
            subXLSImprimeCelula((vlMais1R / glfMilhares), glfLinhaXLS - 1, 7, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", glfMascaraXLS, "", False, 0)
        End If

        If glfVlExercicioMais2R <> 0 Then
            subXLSImprimeCelula((vlMais2R / glfVlExercicioMais2R), glfLinhaXLS, 8, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", glfMascaraXLS, "", False, 0)
            subXLSImprimeCelula((vlMais2R / glfMilhares), glfLinhaXLS - 1, 8, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", glfMascaraXLS, "", False, 0)
        End If

        If glfVlExercicioMais3R <> 0 Then
            subXLSImprimeCelula((vlMais3R / glfVlExercicioMais3R), glfLinhaXLS, 9, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", glfMascaraXLS, "", False, 0)
            subXLSImprimeCelula((vlMais3R / glfMilhares), glfLinhaXLS - 1, 9, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", glfMascaraXLS, "", False, 0)
        End If

        If glfVlExercicioMais4R <> 0 Then
            subXLSImprimeCelula((vlMais4R / glfVlExercicioMais4R), glfLinhaXLS, 10, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", glfMascaraXLS, "", False, 0)
            subXLSImprimeCelula((vlMais4R / glfMilhares), glfLinhaXLS - 1, 10, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", glfMascaraXLS, "", False, 0)
        End If

        If glfVlExercicioMais5R <> 0 Then
            subXLSImprimeCelula((vlMais5R / glfVlExercicioMais5R), glfLinhaXLS, 11, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", glfMascaraXLS, "", False, 0)
            subXLSImprimeCelula((vlMais5R / glfMilhares), glfLinhaXLS - 1, 11, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", glfMascaraXLS, "", False, 0)
        End If

        If glfVlExercicioMais6R <> 0 Then
            subXLSImprimeCelula((vlMais6R / glfVlExercicioMais6R), glfLinhaXLS, 12, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", glfMascaraXLS, "", False, 0)
            subXLSImprimeCelula((vlMais6R / glfMilhares), glfLinhaXLS - 1, 12, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", glfMascaraXLS, "", False, 0)
        End If

        If glfVlExercicioMais7R <> 0 Then
            subXLSImprimeCelula((vlMais7R / glfVlExercicioMais7R), glfLinhaXLS, 13, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", glfMascaraXLS, "", False, 0)
            subXLSImprimeCelula((vlMais7R / glfMilhares), glfLinhaXLS - 1, 13, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", glfMascaraXLS, "", False, 0)
        End If

        If glfVlExercicioMais8R <> 0 Then
            subXLSImprimeCelula((vlMais8R / glfVlExercicioMais8R), glfLinhaXLS, 14, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", glfMascaraXLS, "", False, 0)
            subXLSImprimeCelula((vlMais8R / glfMilhares), glfLinhaXLS - 1, 14, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", glfMascaraXLS, "", False, 0)
        End If

        If glfvlExercicioMais9R <> 0 Then
            subXLSImprimeCelula((vlMais9R / glfvlExercicioMais9R), glfLinhaXLS, 15, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", glfMascaraXLS, "", False, 0)
            subXLSImprimeCelula((vlMais9R / glfMilhares), glfLinhaXLS - 1, 15, "D", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Cinza, "", glfMascaraXLS, "", False, 0)
        End If

        subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.Superior Or XL_BORDAEXTERNA.Inferior, -4138, 0, XL_BORDAINTERNA.Vertical, -4138, 0, enuIndiceCores.Preto, enuIndiceCores.Preto)
        ' The cursor is on the ratio row, 35 + N. Subtracting 13 gives row 22 + N, so the left and
        ' right outer edges cover the last fourteen rows, ending at the ratio row.
        subXLSPoeBordas(glfLinhaXLS - 13, 1, glfLinhaXLS, 15, XL_BORDAEXTERNA.Esquerda Or XL_BORDAEXTERNA.Direita, -4138, 0, XL_BORDAINTERNA.Nenhuma, 0, 0, enuIndiceCores.Preto, enuIndiceCores.Preto)
        ' Two skips leave one empty row before the closing text area.
        subXLSPulaLinha(2, glfLinhaXLS)

        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11, 0, True)
        subXLSPulaLinha(1, glfLinhaXLS)

        ' The closing text for this report is read from ParametrosRelatorio, keyed by
        ' glfCdRelatorio.
        glbSQL = "SELECT * FROM ParametrosRelatorio "
        glbSQL = glbSQL & "WHERE cdRelatorio = " & glfCdRelatorio

        ' Not is applied to the call's result and compared with 0; for a True result that
        ' comparison holds and the block runs. The record is then read through the global
        ' glbSnapShot.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.RSTipoSnapshot, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                ' The text is printed only when dsTextoFinal is non-null and not blank after
                ' trimming. It goes in column 1, merged over columns 1 to 11, and the cursor moves
                ' only in that case.
                If Not IsNull(glbSnapShot("dsTextoFinal").Value) And VB6Methods.Len6(Trim(glbSnapShot("dsTextoFinal").Value)) > 0 Then
                    subXLSImprimeCelula(Trim(glbSnapShot("dsTextoFinal").Value), glfLinhaXLS, 1, "J", iTamFonte, XL_ESTILO.Normal, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "C", XL_FORMATO.Geral, "", True, 0)
                    subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11, 0, True)
                    subXLSPulaLinha(1, glfLinhaXLS)
                End If
            End If

            ' The snapshot is closed whether or not a row was found.
            glbSnapShot.Close()

            ' Finalization needs both the generation flag and a successful parameters query;
            ' otherwise the sheet is left without widths, page setup or finishing.
            If glfGeracaoRelatorio = True Then

                ' The first argument is glbCdUgCriacao for the integrated-treasury and derived
                ' database types, and iQuebra otherwise; the current row cursor is passed along.
                ' When the call returns False, ImprimeComentarioFinal writes the closing comment
                ' instead.
                If Not fugImprimeInformacaoAdicionalRelatorio(If((glbFormaContabilizacao = enuTipoBaseDados.CD_BASE_TESOURO_INTEGRADO) Or (glbFormaContabilizacao = enuTipoBaseDados.CD_BASE_DERIVADA), glbCdUgCriacao, iQuebra), _
                                                      glfCdRelatorio,
                                                      enuTipoSaidaRelatorio.Excel,
                                                      VB6Methods.CDate6("01/01/" & glbExercicio),
                                                      VB6Methods.CDate6("31/12/" & glbExercicio),
                                                      glfLinhaXLS, 23, Nothing, 0, enuOrientacao.Retrato, False, 0, 0, #12/30/1899#) Then
                    'CORRECAO bug sf 83706 - deve imprimir o comentario para as variacoes >= 30 %
                    ImprimeComentarioFinal()
                    'FIM 83706
                End If

                ' Column widths are set last, reusing glfLinhaXLS as a column index from 1 to 15.
                ' Column 1 receives 1, column 2 receives 17, and columns 3 to 15 receive 13.
                ' Because this overwrites the row cursor, no cell can be written correctly after
                ' this loop.
                glfLinhaXLS = 1
                Do While glfLinhaXLS <= 15
                    If glfLinhaXLS = 1 Then
                        subXLSAjustaColuna(glfLinhaXLS, 1)
                    ElseIf glfLinhaXLS = 2 Then
                        subXLSAjustaColuna(glfLinhaXLS, 17)
                    Else
                        subXLSAjustaColuna(glfLinhaXLS, 13)
                    End If
                    glfLinhaXLS = glfLinhaXLS + 1
                Loop

                ' Page setup uses the global margin and orientation settings, with 70 as the final
                ' argument.
                subXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 70)

                ' Finishing the sheet is the last step and happens only on this generation path.
                subXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)
            End If
        End If

    End Sub

End Class
