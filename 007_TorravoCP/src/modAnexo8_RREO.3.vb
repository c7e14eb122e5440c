' Builds the spreadsheet for Annex VIII of the RREO, which shows revenue and spending on the
' maintenance and development of education, for the months and UG passed in. Imprime2009Atual
' stores the period, UG and mode in module-level fields, clears every accumulator and writes the
' title rows. It then runs three pairs of SQL queries: a balance query into snpRelatorio and a
' movement-correction query into snpCorrecao. After each pair, a printing routine reads both open
' recordsets before they are closed and the variables reused. The expense, deduction,
' financial-control and closing-comment routines follow in a fixed order, and the function then
' sets page widths and layout and finishes the report.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Module modAnexo8_RREO

    '#################################################################################
    '# Imprime2009Atual() - Rotina principal para impressão do RREO ANEXO 8
    '#################################################################################
    Public Sub Imprime2009Atual(parMilhares As Boolean, parMesInicial As String, parMesFinal As String, parCdUG As String, parModeloGeracao As Short)
        ' Collects the layout tags for the report header; fugPublicaTB expands it below and it is
        ' handed to the signer and XLS initialisation calls.
        Dim locHeader As String = ""

        ' The period and UG are copied into module-level fields so the printing routines called
        ' later read the same values; subLimpaParametros runs at the very end.
        glfMesInicial = parMesInicial
        glfMesFinal = parMesFinal
        glfCdUG = parCdUG
        ' Builds the first day of the starting month in the exercise year, e.g. glfMesInicial "03"
        ' with exercise 2009 gives 01/03/2009.
        Dim lDataInicial As Date = CDate6("01/" & glfMesInicial & "/" & glbExercicio)
        ' fugRetornaUltimoDiaMes turns the first of the final month into that month's last day, so
        ' the two dates bound the whole period passed to fugPublicaTB.
        Dim lDataFinal As Date = fugRetornaUltimoDiaMes("01/" & glfMesFinal & "/" & glbExercicio)

        ' Stored once here so the printing routines share the same value.
        glfTipoPlanilha = funidTipoPlanilha() 'index de orçamento da prefeitura

        'Inicializa Classe de Cálculo dos últimos 4 Anos
        locclsGastosEnsino = New clsGastosEnsino
        ' The calculation object is set up for the current exercise before any printing routine
        ' runs; it is released on the screen-mode early exits and after the report is finished.
        locclsGastosEnsino.Inicializa(glbExercicio)

        'Atribui Máscara de Milhar
        If parMilhares = True Then
            ' Thousands mode: the mask drops decimals, and locMilhares = 1000 is tested again
            ' below to pick the unit label and the numeric column widths.
            locMilhares = 1000
            locMascara.Value = "###,###,###,###,##0"
            locMascaraXLS = 1
        Else
            ' Units mode keeps two decimals and the wider numeric columns.
            locMilhares = 1
            locMascara.Value = "####,###,###,##0.00"
            locMascaraXLS = 3
        End If

        ' glfGeracao decides below whether the signer publication and XLS initialisation happen;
        ' glfQuadro starts at 0 and is set back to 0 after the financial-control block.
        glfGeracao = parModeloGeracao
        glfQuadro = 0

        ' These accumulators are module-level, so they keep their values between calls; clearing
        ' them here stops a second report from adding onto the first one's totals.
        locVlPrevIni = 0
        locVlPrevAtu = 0
        locVlRealBim = 0
        locVlRealAte = 0
        locVlDotIni = 0
        locVlDotAtu = 0
        locVlLiqBim = 0
        locVlLiqAte = 0

        ' Grand totals for the same eight columns, cleared for the same reason.
        locVlTotalPrevIni = 0
        locVlTotalPrevAtu = 0
        locVlTotalRealBim = 0
        locVlTotalRealAte = 0
        locVlTotalDotIni = 0
        locVlTotalDotAtu = 0
        locVlTotalLiqBim = 0
        locVlTotalLiqAte = 0

        ' Transfer values for the bimester and up to the bimester start from zero.
        locVlRepasseBim = 0
        locVlRepasseAte = 0

        ' Paid-value accumulators are cleared with the rest so the printing routines start from
        ' zero.
        locLinha492Pago = 0
        locVlPagoFUNDEB = 0

        ' Each locLinhaNN group holds the initial, updated, bimester and to-date figures for one
        ' report row; the printing routines below fill and combine them, so every group must start
        ' at zero.
        locLinha3Ini = 0
        locLinha3Atu = 0
        locLinha3Bim = 0
        locLinha3Ate = 0

        locLinha10Ini = 0
        locLinha10Atu = 0
        locLinha10Bim = 0
        locLinha10Ate = 0

        locLinha11Ini = 0
        locLinha11Atu = 0
        locLinha11Bim = 0
        locLinha11Ate = 0

        locLinha111Ini = 0
        locLinha111Atu = 0
        locLinha111Bim = 0
        locLinha111Ate = 0

        locLinha112Ini = 0
        locLinha112Atu = 0
        locLinha112Bim = 0
        locLinha112Ate = 0

        locLinha113Ini = 0
        locLinha113Atu = 0
        locLinha113Bim = 0
        locLinha113Ate = 0

        locLinha13Ini = 0
        locLinha13Atu = 0
        locLinha13Bim = 0
        locLinha13Ate = 0
        ' The rows from 13 onward also carry a not-liquidated amount, and rows 23, 24, 29 and 44
        ' add an amount committed to date.
        locLinha13NaoLiq = 0

        locLinha14Ini = 0
        locLinha14Atu = 0
        locLinha14Bim = 0
        locLinha14Ate = 0
        locLinha14NaoLiq = 0

        locLinha23Ini = 0
        locLinha23Atu = 0
        locLinha23Bim = 0
        locLinha23Ate = 0
        locLinha23NaoLiq = 0
        locLinha23EmpAte = 0

        locLinha24Ini = 0
        locLinha24Atu = 0
        locLinha24Bim = 0
        locLinha24Ate = 0
        locLinha24NaoLiq = 0
        locLinha24EmpAte = 0

        locLinha29Ini = 0
        locLinha29Atu = 0
        locLinha29Bim = 0
        locLinha29Ate = 0
        locLinha29NaoLiq = 0
        locLinha29EmpAte = 0

        locLinha44Ini = 0
        locLinha44Atu = 0
        locLinha44Bim = 0
        locLinha44Ate = 0
        locLinha44NaoLiq = 0
        locLinha44EmpAte = 0

        ' Single-value row, cleared with the others.
        locLinha30 = 0

        'Coluna 6 - Não Liquidadas até o Final do Bimestre
        locVlNaoLiq = 0
        'Coluna 4
        locvlEmpenhado = 0
        '' Coluna 5
        locVlCancelado = 0
        '' Coluna 10
        locvlPago = 0
        '' Deduções das receitas
        locLinha17 = 0
        locLinha21 = 0

        ' Font size for the body cells: 8 normally, 7 when the final month is December, e.g.
        ' glfMesFinal "12" gives Val 12, so 7.
        locFonteXLS = 8
        If Val(glfMesFinal) = 12 Then
            locFonteXLS = 7
        End If

        ' The hourglass stays on for the whole build; it goes back to the default at the end and
        ' on the screen-mode early exits.
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Margin, orientation and repeat tags, plus a right-hand header with page x of y and
        ' date/time placeholders that the report layer fills.
        locHeader = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><REPETE:07>"
        locHeader = locHeader & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & vbCr & "<@Data@> <@Hora@>><IMPRESSAOPORPAGINA>"

        ' The header is completed with the exercise, the period dates and the UG; the numeric
        ' arguments are passed through unchanged.
        locHeader = fugPublicaTB(locHeader, glbExercicio, 4, 5, 8, lDataInicial, lDataFinal, glfCdUG)

        ' Only in screen mode are signers published and the XLS report opened; if either step
        ' returns False, the class is released, the cursor is restored and nothing is printed.
        If glfGeracao = enuAnexosTipoGeracao.eGeracaoTela Then
            If FugPublicarAssinantesRelatorio(532, glfCdUG, enuTipoSaidaRelatorio.enuExcel, locHeader) = False Then
                locclsGastosEnsino = Nothing
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not supXLSInicializaRelatorio(532, locHeader, False) Then
                locclsGastosEnsino = Nothing
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' The event handler is attached only after the report was initialised successfully.
            Call supXLSTratadorEventos(New clsXLSTrataEventos)

        End If

        ' locLinhaXLS is the current spreadsheet row: each print call writes at it, and
        ' subXLSPulaLinha is given it to move on by the stated number of rows.
        locLinhaXLS = 1
        ' Linha 1
        Call subXLSImprimeCelula(glbGenericas.NomeCliente & " - " & glbUFPrefeitura, locLinhaXLS, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
        ' The title is merged across columns 1 to 9, which is the full table width used by the
        ' column setup at the end.
        Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 9, 0, False)
        Call subXLSPulaLinha(1, locLinhaXLS)
        ' Linha 2
        Call subXLSImprimeCelula("Relatório Resumido da Execução Orçamentária", locLinhaXLS, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
        Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 9, 0, False)
        Call subXLSPulaLinha(1, locLinhaXLS)
        ' Linha 3
        Call subXLSImprimeCelula("Demonstrativo das Receitas e Despesas com Manutenção e Desenvolvimento do Ensino - MDE", locLinhaXLS, 1, "C", 0, enuXLSBold, "", 0, 0, "", 0, "", False, 0)
        Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 9, 0, False)
        Call subXLSPulaLinha(1, locLinhaXLS)
        ' Linha 4
        Call subXLSImprimeCelula("Orçamentos Fiscal e da Seguridade Social", locLinhaXLS, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
        Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 9, 0, False)
        Call subXLSPulaLinha(1, locLinhaXLS)

        ' When start and final month match, the subtitle names that one month; otherwise it reads
        ' from January to the final month, followed by the bimester made of the final month and
        ' the one before it.
        If glfMesInicial = glfMesFinal Then
            ' Linha 5
            Call subXLSImprimeCelula(Trim$(funMesExtenso(Val(glfMesFinal))) & " " & Year(glbDtMovimento), locLinhaXLS, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
            Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 9, 0, False)
            Call subXLSPulaLinha(2, locLinhaXLS)
        Else
            ' Linha 5
            Call subXLSImprimeCelula(Trim$(funMesExtenso(1)) & " a " & Trim$(funMesExtenso(Val(glfMesFinal))) & " " & Year(glbDtMovimento) & "/" & "Bimestre " & Trim$(funMesExtenso(Val(glfMesFinal - 1))) & "-" & Trim$(funMesExtenso(Val(glfMesFinal))), locLinhaXLS, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
            Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 9, 0, False)
            Call subXLSPulaLinha(2, locLinhaXLS)
        End If

        ' Linha 6
        Call subXLSImprimeCelula("RREO - ANEXO VIII(LDB, art. 72)", locLinhaXLS, 1, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)
        Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 8, 0, False)

        ' The unit label matches the mask chosen above; only the units label is given the smaller
        ' body font.
        If locMilhares = 1000 Then
            ' Linha 6
            Call subXLSImprimeCelula("R$ Milhares", locLinhaXLS, 9, "D", 0, 0, "", 0, 0, "", 0, "", False, 0)
        Else
            ' Linha 6
            Call subXLSImprimeCelula("R$ 1,00", locLinhaXLS, 9, "D", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
        End If

        Call subXLSPulaLinha(1, locLinhaXLS)
        ' The section heading is merged over the nine columns and framed with borders before the
        ' revenue column headings are printed.
        Call subXLSImprimeCelula("RECEITAS DO ENSINO", locLinhaXLS, 1, "C", locFonteXLS, enuXLSBold, "", 0, 0, "", 0, "", False, 0)
        Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 9, 0, False)
        Call subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, enuXLSTodasBordas, -4138, 0, 0, 0, 0, 0, 0)
        Call subXLSPulaLinha(1, locLinhaXLS)

        ' ImprimeCabecalhoReceita writes the revenue column headings before any revenue data row.
        Call ImprimeCabecalhoReceita()

        '' Impostos, Transferências de Impostos e Contribuições
        glbSQL = "SELECT 1 AS idTipo,  "
        glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita) as cdNaturezaReceita, "
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", (vlReceitaArrecadada + vlDedRenuncia + vlDedRestituicao + vlDedDescontoConcedido + vlDedCompensacao + vlDedOutrasDeducoes + vlDedFUNDEB + vlDedRetificacao),0)) AS vlRealizadaAteBim, "
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal) & ", (vlReceitaArrecadada + vlDedRenuncia + vlDedRestituicao + vlDedDescontoConcedido + vlDedCompensacao + vlDedOutrasDeducoes + vlDedFUNDEB  + vlDedRetificacao),0)) AS vlRealizadaNoBim, "
        ' Initial and updated forecast use the same expression here, so both start equal; the
        ' correction recordset built next carries the movements that separate them.
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", (vlReceitaPrevista + vlPrevDedRenuncia + vlPrevDedRestituicao + vlPrevDedDescontoConcedido + vlPrevDedCompensacao + vlPrevDedOutrasDeducoes + vlPrevDedFUNDEB + vlPrevDedRetificacao),0)) AS vlPrevisaoInicial, "
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", (vlReceitaPrevista + vlPrevDedRenuncia + vlPrevDedRestituicao + vlPrevDedDescontoConcedido + vlPrevDedCompensacao + vlPrevDedOutrasDeducoes + vlPrevDedFUNDEB + vlPrevDedRetificacao),0)) AS vlPrevisaoAtualiz, "
        ' The deduction columns repeat the realised and forecast sums without the FUNDEB
        ' deduction, which the realised columns above do include.
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", (vlDedRenuncia + vlDedRestituicao + vlDedDescontoConcedido + vlDedCompensacao + vlDedOutrasDeducoes + vlDedRetificacao),0)) AS vlDeducaoAteBim, "
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal) & ", (vlDedRenuncia + vlDedRestituicao + vlDedDescontoConcedido + vlDedCompensacao + vlDedOutrasDeducoes + vlDedRetificacao),0)) AS vlDeducaoNoBim, "
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", (vlPrevDedRenuncia + vlPrevDedRestituicao + vlPrevDedDescontoConcedido + vlPrevDedCompensacao + vlPrevDedOutrasDeducoes + vlPrevDedRetificacao),0)) AS vlDeducaoInicial, "
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", (vlPrevDedRenuncia + vlPrevDedRestituicao + vlPrevDedDescontoConcedido + vlPrevDedCompensacao + vlPrevDedOutrasDeducoes + vlPrevDedRetificacao),0)) AS vlDeducaoAtualiz "
        ' Old-style joins; the RelGastosEducacao rows with idTipo 1 and idNivel 2 pick which
        ' revenue accounts of the UG belong in this block.
        glbSQL = glbSQL & " FROM Receita, SaldoReceita, RelGastosEducacao "
        glbSQL = glbSQL & " WHERE Receita.cdReceita = RelGastosEducacao.cdReduzido"
        glbSQL = glbSQL & "   AND RelGastosEducacao.idTipo = 1 "
        glbSQL = glbSQL & "   AND RelGastosEducacao.idNivel = 2"
        glbSQL = glbSQL & "   AND Receita.cdReceita = SaldoReceita.cdReceita "
        glbSQL = glbSQL & "   AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
        glbSQL = glbSQL & "   AND Receita.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"
        glbSQL = glbSQL & "   AND SaldoReceita.dtMesMovimento <= " & Val(glfMesFinal)

        ' A UG code below 9998 limits the query to that unit; 9998 or above leaves every unit in
        ' the totals.
        If Val(glfCdUG) < 9998 Then
            glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = " & Val(glfCdUG)
        End If

        ' Grouping by the nature code alone merges every account of the same nature into one row.
        glbSQL = glbSQL & " GROUP BY "
        glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita) "


        ' If the query fails, the routine exits before printing this block; the recordset is
        ' forward-only, so the printing routine has to read it in a single pass.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, DbOpenForwardOnly, glbPlataforma, snpRelatorio) Then
            Exit Sub
        End If

        ' Correction movements for the same accounts: a movement is added when the locPrevisao
        ' condition holds and subtracted otherwise, and it is grouped by the same nature code so
        ' it can be matched to the balance rows.
        glbSQL = "SELECT 1 AS idTipo,"
        glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita) as cdNaturezaReceita, "
        glbSQL = glbSQL & " SUM(IIF(" & locPrevisao.SqlReestimativaReceitaComReestimativaDeducaoEstorno & ", Movimento.vlMovimento, Movimento.vlMovimento *-1)) AS vlCorrecao "
        glbSQL = glbSQL & " FROM Receita, Movimento, RelGastosEducacao "
        glbSQL = glbSQL & " WHERE Receita.cdReceita = RelGastosEducacao.cdReduzido"
        glbSQL = glbSQL & "   AND RelGastosEducacao.idTipo = 1 "
        glbSQL = glbSQL & "   AND RelGastosEducacao.idNivel = 2"
        glbSQL = glbSQL & "   AND Receita.cdReceita = Movimento.cdReceita AND " & locPrevisao.SqlReestimativa
        glbSQL = glbSQL & "   AND Receita.cdUnidadeGestora = Movimento.cdUnidadeGestora "
        glbSQL = glbSQL & "   AND Receita.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"
        ' Movements are filtered by the calendar month of dtMovimento, up to the final month,
        ' which lines up with the dtMesMovimento cut-off of the balance query.
        glbSQL = glbSQL & "   AND MONTH(dtMovimento) <= " & Val(glfMesFinal)

        If Val(glfCdUG) < 9998 Then
            glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = " & Val(glfCdUG)
        End If

        glbSQL = glbSQL & " GROUP BY "
        glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita) "

        ' Correcoes
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, DbOpenForwardOnly, glbPlataforma, snpCorrecao) Then
            Exit Sub
        End If

        ' ImpostosTransferenciasRecursos
        Call ImprimeReceitaImpostos()

        ' Both recordsets are closed here because the same variables are filled again by the next
        ' pair of queries.
        snpRelatorio.Close()
        snpCorrecao.Close()

        '   Receitas legais do FUNDEB. Nao podemos considerar cdFonte pq a linha 4 precisa considerar todas as receitas

        glbSQL = "SELECT IIF(idNivel = 8 or IdNivel = 2,1,idNivel) AS idNivel, Receita.cdCategoriaNivel1 AS Nivel1, "
        glbSQL = glbSQL & " Receita.cdCategoriaNivel2 AS Nivel2, Receita.cdCategoriaNivel3 AS Nivel3, "
        glbSQL = glbSQL & " Receita.cdCategoriaNivel4 AS Nivel4, Receita.cdCategoriaNivel5 AS Nivel5, "
        glbSQL = glbSQL & " Receita.cdCategoriaNivel6 AS Nivel6, Receita.cdCategoriaNivel7 AS Nivel7, "
        glbSQL = glbSQL & " Receita.cdCategoriaNivel8 AS Nivel8, "
        glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita) as cdNaturezaReceita, "
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", (vlReceitaArrecadada + vlDedFUNDEB),0)) AS vlRealizadaAteBim, "
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal) & ", (vlReceitaArrecadada + vlDedFUNDEB),0)) AS vlRealizadaNoBim, "
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", (vlReceitaPrevista + vlPrevDedFUNDEB),0)) AS vlPrevisaoInicial, "
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", (vlReceitaPrevista + vlPrevDedFUNDEB),0)) AS vlPrevisaoAtualiz "
        glbSQL = glbSQL & " FROM Receita, SaldoReceita, RelGastosEducacao "
        glbSQL = glbSQL & " WHERE Receita.cdReceita = RelGastosEducacao.cdReduzido"
        glbSQL = glbSQL & "   AND RelGastosEducacao.idTipo = 1 "
        glbSQL = glbSQL & "   AND RelGastosEducacao.idNivel IN(1,2,8)"
        glbSQL = glbSQL & "   AND Receita.cdReceita = SaldoReceita.cdReceita "
        glbSQL = glbSQL & "   AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
        glbSQL = glbSQL & "   AND Receita.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"
        glbSQL = glbSQL & "   AND cdCategoriaNivel1 = 1 "
        glbSQL = glbSQL & "   AND cdCategoriaNivel2 = 7 "
        glbSQL = glbSQL & "   AND cdCategoriaNivel3 = 2 "
        glbSQL = glbSQL & "   AND SaldoReceita.dtMesMovimento <= " & Val(glfMesFinal)

        If Val(glfCdUG) < 9998 Then
            glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = " & Val(glfCdUG)
        End If

        ' The grouping keeps the eight category levels as well as the nature code, so each row is
        ' one account path.
        glbSQL = glbSQL & " GROUP BY idNivel, Receita.cdCategoriaNivel1, Receita.cdCategoriaNivel2, "
        glbSQL = glbSQL & " Receita.cdCategoriaNivel3, Receita.cdCategoriaNivel4, Receita.cdCategoriaNivel5, "
        glbSQL = glbSQL & " Receita.cdCategoriaNivel6, Receita.cdCategoriaNivel7, Receita.cdCategoriaNivel8 "
        glbSQL = glbSQL & "," & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita) "
        ' The second branch sums the remaining RelGastosEducacao levels with every category column
        ' set to 0, so those rows are told apart by idNivel alone.
        glbSQL = glbSQL & " UNION ALL "
        glbSQL = glbSQL & " SELECT idNivel, 0 AS Nivel1, 0 AS Nivel2, 0 AS Nivel3, 0 AS Nivel4, 0 AS Nivel5, 0 AS Nivel6, 0 AS Nivel7, 0 AS Nivel8, "
        glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita) as cdNaturezaReceita, "
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", (vlReceitaArrecadada + vlDedFUNDEB),0)) AS vlRealizadaAteBim, "
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal) & ", (vlReceitaArrecadada + vlDedFUNDEB),0)) AS vlRealizadaNoBim, "
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", (vlReceitaPrevista + vlPrevDedFUNDEB),0)) AS vlPrevisaoInicial, "
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", (vlReceitaPrevista + vlPrevDedFUNDEB),0)) AS vlPrevisaoAtualiz "
        glbSQL = glbSQL & " FROM Receita, SaldoReceita, RelGastosEducacao "
        glbSQL = glbSQL & " WHERE SaldoReceita.cdReceita = RelGastosEducacao.cdReduzido"
        glbSQL = glbSQL & " AND RelGastosEducacao.idTipo = 1 "
        glbSQL = glbSQL & " AND RelGastosEducacao.idNivel IN(3,4,5,6,7,9,10,11,12,13,14)"
        glbSQL = glbSQL & " AND SaldoReceita.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"
        glbSQL = glbSQL & " AND SaldoReceita.dtMesMovimento <= " & Val(glfMesFinal)

        glbSQL = glbSQL & " AND Receita.cdReceita = SaldoReceita.cdReceita AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"

        If Val(glfCdUG) < 9998 Then
            glbSQL = glbSQL & " AND SaldoReceita.cdUnidadeGestora = " & Val(glfCdUG)
        End If

        glbSQL = glbSQL & " GROUP BY idNivel"
        glbSQL = glbSQL & "," & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita) "
        ' Sorting by idNivel and then the category levels keeps the rows of each level together,
        ' ahead of the next one, for the printing routine.
        glbSQL = glbSQL & " ORDER BY idNivel, Nivel1, Nivel2, Nivel3, Nivel4, Nivel5"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, DbOpenForwardOnly, glbPlataforma, snpRelatorio) Then
            Exit Sub
        End If

        ' Correction counterpart with the same level folding and columns. It keeps reestimate
        ' movements but leaves out deduction reestimates and their reversals, and sets the sign
        ' through SqlReceitaAtualizada.
        glbSQL = "SELECT IIF(idNivel = 8 or idNivel = 2, 1, idNivel) AS idNivel, Receita.cdCategoriaNivel1 AS Nivel1, "
        glbSQL = glbSQL & " Receita.cdCategoriaNivel2 AS Nivel2, Receita.cdCategoriaNivel3 AS Nivel3, "
        glbSQL = glbSQL & " Receita.cdCategoriaNivel4 AS Nivel4, Receita.cdCategoriaNivel5 AS Nivel5, "
        glbSQL = glbSQL & " Receita.cdCategoriaNivel6 AS Nivel6, Receita.cdCategoriaNivel7 as Nivel7, "
        glbSQL = glbSQL & " Receita.cdCategoriaNivel8 AS Nivel8,"
        glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita) as cdNaturezaReceita,  "
        glbSQL = glbSQL & " SUM(IIF(" & locPrevisao.SqlReceitaAtualizada & ", Movimento.vlMovimento, Movimento.vlMovimento *-1)) AS vlCorrecao "
        glbSQL = glbSQL & " FROM Receita, Movimento, RelGastosEducacao "
        glbSQL = glbSQL & " WHERE Receita.cdReceita = RelGastosEducacao.cdReduzido"
        glbSQL = glbSQL & "   AND RelGastosEducacao.idTipo = 1 "
        glbSQL = glbSQL & "   AND RelGastosEducacao.idNivel in(1,2,8)"
        glbSQL = glbSQL & "   AND Receita.cdReceita = Movimento.cdReceita  AND (" & locPrevisao.SqlReestimativa
        glbSQL = glbSQL & "   AND NOT (" & locPrevisao.SqlReestimativaDeducao & " OR " & locPrevisao.SqlReestimativaDeducaoEstorno & "))"
        glbSQL = glbSQL & "   AND Receita.cdUnidadeGestora = Movimento.cdUnidadeGestora AND Receita.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"
        glbSQL = glbSQL & "   AND MONTH(dtMovimento) <= " & Val(glfMesFinal)

        If Val(glfCdUG) < 9998 Then
            glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = " & Val(glfCdUG)
        End If

        glbSQL = glbSQL & " GROUP BY idNivel, Receita.cdCategoriaNivel1, Receita.cdCategoriaNivel2, Receita.cdCategoriaNivel3, "
        glbSQL = glbSQL & " Receita.cdCategoriaNivel4, Receita.cdCategoriaNivel5, Receita.cdCategoriaNivel6, "
        glbSQL = glbSQL & " Receita.cdCategoriaNivel7, Receita.cdCategoriaNivel8 "
        glbSQL = glbSQL & "," & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita) "
        glbSQL = glbSQL & " UNION ALL "
        ' Second correction branch: its level list is written out separately from the balance
        ' query's, with every category column at 0 as above.
        glbSQL = glbSQL & " SELECT idNivel, 0 AS Nivel1, 0 AS Nivel2, 0 AS Nivel3, 0 AS Nivel4, 0 AS Nivel5, 0 AS Nivel6, 0 AS Nivel7, 0 AS Nivel8, "
        glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita) as cdNaturezaReceita,  "
        glbSQL = glbSQL & " SUM(IIF(" & locPrevisao.SqlReceitaAtualizada & ", Movimento.vlMovimento, Movimento.vlMovimento *-1)) AS vlCorrecao "
        glbSQL = glbSQL & " FROM Receita, Movimento, RelGastosEducacao "
        glbSQL = glbSQL & " WHERE Receita.cdReceita = RelGastosEducacao.cdReduzido"
        glbSQL = glbSQL & "   AND RelGastosEducacao.idTipo = 1 "
        glbSQL = glbSQL & "   AND Receita.cdReceita = Movimento.cdReceita  AND (" & locPrevisao.SqlReestimativa
        glbSQL = glbSQL & "   AND NOT (" & locPrevisao.SqlReestimativaDeducao & " OR " & locPrevisao.SqlReestimativaDeducaoEstorno & "))"
        glbSQL = glbSQL & "   AND Receita.cdUnidadeGestora = Movimento.cdUnidadeGestora "
        glbSQL = glbSQL & "   AND Receita.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"
        glbSQL = glbSQL & " AND RelGastosEducacao.idNivel IN(2,3,4,5,6,7,9,10,11,12,13,14) "
        glbSQL = glbSQL & " AND MONTH(dtMovimento) <= " & Val(glfMesFinal)

        If Val(glfCdUG) < 9998 Then
            glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = " & Val(glfCdUG)
        End If

        glbSQL = glbSQL & " GROUP BY idNivel"
        glbSQL = glbSQL & "," & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita) "
        ' The same ordering as the balance query lets both recordsets be walked side by side.
        glbSQL = glbSQL & " ORDER BY idNivel, Nivel1, Nivel2, Nivel3, Nivel4, Nivel5"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, DbOpenForwardOnly, glbPlataforma, snpCorrecao) Then
            Exit Sub
        End If

        ' ImprimeReceitasTransfLegaisOutras reads this second pair, which is then closed before
        ' the third.
        Call ImprimeReceitasTransfLegaisOutras()
        snpRelatorio.Close()
        snpCorrecao.Close()

        '   receitas legais do FUNDEB - Linha 5 separada das demais instrucoes (linhas 1 a 4)
        glbSQL = "SELECT 0 AS idTipo, Receita.cdCategoriaNivel1 AS Nivel1, Receita.cdCategoriaNivel2 AS Nivel2, "
        glbSQL = glbSQL & " Receita.cdCategoriaNivel3 AS Nivel3, Receita.cdCategoriaNivel4 AS Nivel4, "
        glbSQL = glbSQL & " Receita.cdCategoriaNivel5 AS Nivel5, Receita.cdCategoriaNivel6 AS Nivel6, "
        glbSQL = glbSQL & " 0 AS idNivel, "
        glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita) as cdNaturezaReceita,  "
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", vlDedFUNDEB)) AS vlRealizadaAteBim, "
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal) & ", vlDedFUNDEB)) AS vlRealizadaNoBim, "
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", vlPrevDedFUNDEB)) AS vlPrevisaoInicial, "
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", vlPrevDedFUNDEB)) AS vlPrevisaoAtualiz "
        glbSQL = glbSQL & " FROM Receita, SaldoReceita "
        glbSQL = glbSQL & " WHERE Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
        glbSQL = glbSQL & "   AND Receita.cdReceita = SaldoReceita.cdReceita "
        glbSQL = glbSQL & "   AND cdCategoriaNivel1 = 1 "
        glbSQL = glbSQL & "   AND cdCategoriaNivel2 = 7 "
        glbSQL = glbSQL & "   AND cdCategoriaNivel3 = 2 "
        glbSQL = glbSQL & "   AND SaldoReceita.dtMesMovimento <= " & Val(glfMesFinal)

        If Val(glfCdUG) < 9998 Then
            glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = " & Val(glfCdUG)
        End If

        glbSQL = glbSQL & " GROUP BY Receita.cdCategoriaNivel1, Receita.cdCategoriaNivel2, Receita.cdCategoriaNivel3, "
        glbSQL = glbSQL & " Receita.cdCategoriaNivel4, Receita.cdCategoriaNivel5, Receita.cdCategoriaNivel6, "
        glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita)   "
        glbSQL = glbSQL & " UNION ALL "
        ' The second branch takes the idTipo 7 accounts at levels 1, 2, 3, 5 and 7, adding
        ' collected revenue and the FUNDEB deduction, with category columns set to 0.
        glbSQL = glbSQL & " SELECT RelGastosEducacao.idTipo, 0 AS Nivel1, 0 AS Nivel2, 0 AS Nivel3, 0 AS Nivel4, "
        glbSQL = glbSQL & " 0 AS Nivel5, 0 AS Nivel6, idNivel, "
        glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita) as cdNaturezaReceita,  "
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", (vlReceitaArrecadada + vlDedFUNDEB),0)) AS vlRealizadaAteBim, "
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal) & ", (vlReceitaArrecadada + vlDedFUNDEB),0)) AS vlRealizadaNoBim, "
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", (vlReceitaPrevista + vlPrevDedFUNDEB),0)) AS vlPrevisaoInicial, "
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", (vlReceitaPrevista + vlPrevDedFUNDEB),0)) AS vlPrevisaoAtualiz "
        glbSQL = glbSQL & " FROM Receita, SaldoReceita, RelGastosEducacao "
        glbSQL = glbSQL & " WHERE SaldoReceita.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"
        glbSQL = glbSQL & "   AND SaldoReceita.cdReceita = RelGastosEducacao.cdReduzido "
        glbSQL = glbSQL & "   AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
        glbSQL = glbSQL & "   AND Receita.cdReceita = SaldoReceita.cdReceita "
        glbSQL = glbSQL & "   AND RelGastosEducacao.idTipo = 7 "
        glbSQL = glbSQL & "   AND RelGastosEducacao.idNivel IN(1,2,3,5,7)"
        glbSQL = glbSQL & "   AND SaldoReceita.dtMesMovimento <= " & Val(glfMesFinal)

        If Val(glfCdUG) < 9998 Then
            glbSQL = glbSQL & " AND SaldoReceita.cdUnidadeGestora = " & Val(glfCdUG)
        End If

        glbSQL = glbSQL & " GROUP BY RelGastosEducacao.idTipo, RelGastosEducacao.idNivel, "
        glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita)   "

        glbSQL = glbSQL & " UNION ALL "
        ' The third branch takes the FUNDEB deduction of idTipo 1, level 2 accounts, limited to
        ' the three category paths listed; it keeps six category levels so each path stays a
        ' separate row.
        glbSQL = glbSQL & " SELECT RelGastosEducacao.idTipo, Receita.cdCategoriaNivel1 AS Nivel1, "
        glbSQL = glbSQL & " Receita.cdCategoriaNivel2 AS Nivel2, Receita.cdCategoriaNivel3 AS Nivel3, "
        glbSQL = glbSQL & " Receita.cdCategoriaNivel4 AS Nivel4, Receita.cdCategoriaNivel5 AS Nivel5, "
        glbSQL = glbSQL & " Receita.cdCategoriaNivel6 AS Nivel6, idNivel, "
        glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita) as cdNaturezaReceita,  "
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", vlDedFUNDEB)) AS vlRealizadaAteBim, "
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal) & ", vlDedFUNDEB)) AS vlRealizadaNoBim, "
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", vlPrevDedFUNDEB)) AS vlPrevisaoInicial, "
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", vlPrevDedFUNDEB)) AS vlPrevisaoAtualiz "
        glbSQL = glbSQL & " FROM Receita, SaldoReceita, RelGastosEducacao "
        glbSQL = glbSQL & " WHERE Receita.cdReceita = RelGastosEducacao.cdReduzido"
        glbSQL = glbSQL & "   AND RelGastosEducacao.idTipo = 1 "
        glbSQL = glbSQL & "   AND RelGastosEducacao.idNivel = 2"
        glbSQL = glbSQL & "   AND Receita.cdReceita = SaldoReceita.cdReceita "
        glbSQL = glbSQL & "   AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
        glbSQL = glbSQL & "   AND Receita.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"
        ' Only accounts whose first five category levels equal 1.1.1.2.1, 1.9.1.1.8 or 1.9.1.3.8
        ' are included.
        glbSQL = glbSQL & "   AND ((cdCategoriaNivel1 = 1 AND cdCategoriaNivel2 = 1 AND cdCategoriaNivel3 = 1 AND cdCategoriaNivel4 = 2 AND cdCategoriaNivel5 = 1)"
        glbSQL = glbSQL & "    OR  (cdCategoriaNivel1 = 1 AND cdCategoriaNivel2 = 9 AND cdCategoriaNivel3 = 1 AND cdCategoriaNivel4 = 1 AND cdCategoriaNivel5 = 8)"
        glbSQL = glbSQL & "    OR  (cdCategoriaNivel1 = 1 AND cdCategoriaNivel2 = 9 AND cdCategoriaNivel3 = 1 AND cdCategoriaNivel4 = 3 AND cdCategoriaNivel5 = 8))"

        glbSQL = glbSQL & " AND SaldoReceita.dtMesMovimento <= " & Val(glfMesFinal)
        If Val(glfCdUG) < 9998 Then
            glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = " & Val(glfCdUG)
        End If

        glbSQL = glbSQL & " GROUP BY RelGastosEducacao.idTipo, Receita.cdCategoriaNivel1, Receita.cdCategoriaNivel2, Receita.cdCategoriaNivel3, "
        glbSQL = glbSQL & " Receita.cdCategoriaNivel4, Receita.cdCategoriaNivel5, Receita.cdCategoriaNivel6, idNivel, "
        glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita)  "
        ' Ordering starts with idNivel, so the idNivel 0 rows of the first branch come before the
        ' others.
        glbSQL = glbSQL & " ORDER BY idNivel, Nivel1, Nivel2, Nivel3, Nivel4, Nivel5, Nivel6"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, DbOpenForwardOnly, glbPlataforma, snpRelatorio) Then
            Exit Sub
        End If

        ' The correction branches match the three balance branches one for one: FUNDEB deduction
        ' reestimates for 1.7.2, updated revenue for idTipo 7, and reestimates for the three
        ' category paths.
        glbSQL = "SELECT 0 AS idTipo, Receita.cdCategoriaNivel1 AS Nivel1, Receita.cdCategoriaNivel2 AS Nivel2, Receita.cdCategoriaNivel3 AS Nivel3, "
        glbSQL = glbSQL & " Receita.cdCategoriaNivel4 AS Nivel4, Receita.cdCategoriaNivel5 AS Nivel5, Receita.cdCategoriaNivel6 AS Nivel6, "
        glbSQL = glbSQL & " 0 AS idNivel, "
        glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita) as cdNaturezaReceita,  "
        glbSQL = glbSQL & " SUM(IIF(" & locPrevisao.SqlReceitaAtualizadaEstorno & ", Movimento.vlMovimento, Movimento.vlMovimento *-1)) AS vlCorrecao "
        glbSQL = glbSQL & " FROM Receita, Movimento"
        glbSQL = glbSQL & " WHERE Receita.cdReceita = Movimento.cdReceita "
        glbSQL = glbSQL & "   AND Receita.cdReceita = Movimento.cdReceita AND  (" & locPrevisao.SqlDedFUNDEB
        glbSQL = glbSQL & " AND " & locPrevisao.SqlReestimativa & ")"
        glbSQL = glbSQL & "   AND Receita.cdUnidadeGestora = Movimento.cdUnidadeGestora "
        glbSQL = glbSQL & "   AND MONTH(dtMovimento) <= " & Val(glfMesFinal)
        glbSQL = glbSQL & "   AND cdCategoriaNivel1 = 1 "
        glbSQL = glbSQL & "   AND cdCategoriaNivel2 = 7 "
        glbSQL = glbSQL & "   AND cdCategoriaNivel3 = 2 "
        If Val(glfCdUG) < 9998 Then
            glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = " & Val(glfCdUG)
        End If


        glbSQL = glbSQL & " GROUP BY Receita.cdCategoriaNivel1, Receita.cdCategoriaNivel2, Receita.cdCategoriaNivel3, "
        glbSQL = glbSQL & " Receita.cdCategoriaNivel4, Receita.cdCategoriaNivel5, Receita.cdCategoriaNivel6, "
        glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita)  "

        glbSQL = glbSQL & " UNION ALL "
        ' The idTipo 7 correction leaves out deduction reestimates and their reversals, as the
        ' earlier blocks do.
        glbSQL = glbSQL & " SELECT RelGastosEducacao.idTipo, 0 AS Nivel1, 0 AS Nivel2, 0 AS Nivel3, 0 AS Nivel4, 0 AS Nivel5, 0 AS Nivel6, "
        glbSQL = glbSQL & " RelGastosEducacao.idNivel,"
        glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita) as cdNaturezaReceita,  "
        glbSQL = glbSQL & " SUM(IIF(" & locPrevisao.SqlReceitaAtualizada & ", Movimento.vlMovimento, Movimento.vlMovimento *-1)) AS vlCorrecao "
        glbSQL = glbSQL & " FROM Receita, Movimento, RelGastosEducacao"
        glbSQL = glbSQL & " WHERE Receita.cdReceita = Movimento.cdReceita "
        glbSQL = glbSQL & "   AND Receita.cdReceita = Movimento.cdReceita  AND (" & locPrevisao.SqlReestimativa
        glbSQL = glbSQL & "   AND NOT (" & locPrevisao.SqlReestimativaDeducao & " OR " & locPrevisao.SqlReestimativaDeducaoEstorno & "))"
        glbSQL = glbSQL & "   AND Receita.cdUnidadeGestora = Movimento.cdUnidadeGestora "
        glbSQL = glbSQL & "   AND MONTH(dtMovimento) <= " & Val(glfMesFinal)
        glbSQL = glbSQL & "   AND Receita.cdReceita = RelGastosEducacao.cdReduzido"
        glbSQL = glbSQL & "   AND Receita.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"
        glbSQL = glbSQL & "   AND RelGastosEducacao.idTipo = 7 "
        glbSQL = glbSQL & "   AND RelGastosEducacao.idNivel IN(1,2,3,5,7)"
        If Val(glfCdUG) < 9998 Then
            glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = " & Val(glfCdUG)
        End If

        glbSQL = glbSQL & " GROUP BY RelGastosEducacao.idTipo, RelGastosEducacao.idNivel, "
        glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita)  "

        glbSQL = glbSQL & " UNION ALL "
        ' These movements are signed by SqlReceitaAtualizadaEstorno, the same condition the first
        ' branch uses.
        glbSQL = glbSQL & " SELECT RelGastosEducacao.idTipo, Receita.cdCategoriaNivel1 AS Nivel1, Receita.cdCategoriaNivel2 AS Nivel2,  "
        glbSQL = glbSQL & " Receita.cdCategoriaNivel3 AS Nivel3, Receita.cdCategoriaNivel4 AS Nivel4, "
        glbSQL = glbSQL & " Receita.cdCategoriaNivel5 AS Nivel5, Receita.cdCategoriaNivel6 AS Nivel6, idNivel, "
        glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita) as cdNaturezaReceita,  "
        glbSQL = glbSQL & " SUM(IIF(" & locPrevisao.SqlReceitaAtualizadaEstorno & ", Movimento.vlMovimento, Movimento.vlMovimento *-1)) AS vlCorrecao "
        glbSQL = glbSQL & " FROM Receita, Movimento, RelGastosEducacao "
        glbSQL = glbSQL & " WHERE Receita.cdReceita = RelGastosEducacao.cdReduzido"
        glbSQL = glbSQL & "   AND RelGastosEducacao.idTipo = 1 AND RelGastosEducacao.idNivel = 2"
        glbSQL = glbSQL & "   AND Receita.cdReceita = Movimento.cdReceita AND " & locPrevisao.SqlReestimativa
        glbSQL = glbSQL & "   AND Receita.cdUnidadeGestora = Movimento.cdUnidadeGestora AND Receita.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"
        glbSQL = glbSQL & "   AND ((cdCategoriaNivel1 = 1 AND cdCategoriaNivel2 = 1 AND cdCategoriaNivel3 = 1 AND cdCategoriaNivel4 = 2 AND cdCategoriaNivel5 = 1)"
        glbSQL = glbSQL & "     OR (cdCategoriaNivel1 = 1 AND cdCategoriaNivel2 = 9 AND cdCategoriaNivel3 = 1 AND cdCategoriaNivel4 = 1 AND cdCategoriaNivel5 = 8)"
        glbSQL = glbSQL & "     OR (cdCategoriaNivel1 = 1 AND cdCategoriaNivel2 = 9 AND cdCategoriaNivel3 = 1 AND cdCategoriaNivel4 = 3 AND cdCategoriaNivel5 = 8))"
        glbSQL = glbSQL & "   AND MONTH(dtMovimento) <= " & Val(glfMesFinal)

        If Val(glfCdUG) < 9998 Then
            glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = " & Val(glfCdUG)
        End If

        glbSQL = glbSQL & " GROUP BY RelGastosEducacao.idTipo, Receita.cdCategoriaNivel1, Receita.cdCategoriaNivel2, Receita.cdCategoriaNivel3, "
        glbSQL = glbSQL & " Receita.cdCategoriaNivel4, Receita.cdCategoriaNivel5, Receita.cdCategoriaNivel6, idNivel, "
        glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita)   "

        glbSQL = glbSQL & " ORDER BY idNivel, Nivel1, Nivel2, Nivel3, Nivel4, Nivel5, Nivel6"
        ' Correcoes

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, DbOpenForwardOnly, glbPlataforma, snpCorrecao) Then
            Exit Sub
        End If

        ' ImprimeReceitasFUNDEB2009 reads this third pair of recordsets.
        Call ImprimeReceitasFUNDEB2009()

        snpRelatorio.Close()
        snpCorrecao.Close()

        ' The expense, deduction/addition and financial-control routines run after all the revenue
        ' blocks, in this order, and share the module-level fields reset at the top; none of them
        ' gets a recordset from this routine.
        Call ImprimeDespesaFUNDEB2009()

        Call ImprimeDeducaoAdicao2009()

        'QUADRO:
        '   Rodapé Linhas 30 a 32.
        '   Incluir Controle Financeiro
        Call ImprimeControleFinanceiro2009()

        ' Clears the block marker left by the financial-control routine before the closing rows.
        glfQuadro = 0

        ' The loop bound is taken once, from the current row number, when the loop starts; each
        ' pass calls subXLSPulaLinha and sets the row height to 12.75.
        For locLinhaXLS = 1 To CShort(locLinhaXLS)
            Call subXLSPulaLinha(1, locLinhaXLS)
            Call subXLSAjustaLinha(locLinhaXLS, 12.75)
        Next locLinhaXLS

        'Comentario Final
        Call ImprimeComentarioFinal()

        ' locLinhaXLS is reused here as a column index from 1 to 9: columns 1 and 2 get width 1,
        ' column 3 gets 65, and columns 4 to 7 get 9 in thousands mode and 12 otherwise, so with
        ' units mode column 5 is 12. Columns 8 and 9 are passed 0.
        For locLinhaXLS = 1 To 9
            If locLinhaXLS = 1 Or locLinhaXLS = 2 Then
                Call subXLSAjustaColuna(locLinhaXLS, 1)
            ElseIf locLinhaXLS = 3 Then
                Call subXLSAjustaColuna(locLinhaXLS, 65)
            ElseIf locLinhaXLS = 4 Or locLinhaXLS = 5 Or locLinhaXLS = 6 Or locLinhaXLS = 7 Then
                If locMilhares = 1000 Then
                    Call subXLSAjustaColuna(locLinhaXLS, 9)
                Else
                    Call subXLSAjustaColuna(locLinhaXLS, 12)
                End If
            Else
                Call subXLSAjustaColuna(locLinhaXLS, 0)
            End If
        Next locLinhaXLS

        ' Page setup uses the global margins and orientation and the final value 95.
        Call subXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 95)
        ' Finalises the spreadsheet using the global page-break setting.
        Call subXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)

        ' The cursor is restored and the calculation object is released only after the report is
        ' finished.
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        locclsGastosEnsino = Nothing

        ' Parameter cleanup runs last, after every routine that reads the module-level period and
        ' UG fields is done.
        Call subLimpaParametros()
    End Sub

End Module
