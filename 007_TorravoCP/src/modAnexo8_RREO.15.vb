' Builds the spreadsheet form of the education revenue and expense statement for a month range, a
' management unit (or all units) and a value scale. It stores the inputs in shared module and
' global fields, resets the module-level accumulators and opens the workbook when the output goes
' to the screen. It then writes the title rows. For each revenue block it composes two queries,
' one for balances and one for correction movements, opens them into snpRelatorio and snpCorrecao,
' calls a print routine and closes both. The expense, deduction/addition and financial control
' routines follow, and then the closing notes, column widths and page setup for every model except
' 6. The print routines share the fields set and zeroed here, so each report must run this sub
' from start to end.
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports SULibrary
Imports VBLibrary
Partial Public Module modAnexo8_RREO
    ''' <summary>
    ''' parMesInicial and parMesFinal are month numbers held as strings and read through Val, so
    ''' "09" and "9" behave alike. A parCdUG of 9998 or more drops the unit filter from every query.
    ''' parModeloGeracao is both stored and cast to the generation enum. A query that fails to open
    ''' ends the sub at once, and the remaining blocks are not printed.
    ''' </summary>
    Public Sub ImprimeRelatorio2015(parMilhares As Boolean, parMesInicial As String, parMesFinal As String, parCdUG As String, _
                                parModeloGeracao As Short)

        ' These dates are built twice from the same inputs: once for the table publication before
        ' the header, and again for the additional-information block at the end.
        Dim locDataInicial As Date
        Dim locDataFinal As Date
        ' Collects the layout tags for the workbook. fugPublicaTB then rewrites it, and the result
        ' goes to both the signer publication and the workbook initialization.
        Dim locMensagem As String = ""
        'PARAMETRIZA O MODELO DE GERAÇÃO DO ANEXO
        glfModeloGeracao = parModeloGeracao

        'EXISTEM DOIS MOSELOS DE LAYOUT DA PLANILHA
        If glfModeloGeracao = 6 Or glfModeloGeracao = 2 Then
            glfTipoPlanilha = 1
        Else
            glfTipoPlanilha = funidTipoPlanilha()
        End If

        ' subZerarValores runs first. The assignments below zero the fields this sub and its print
        ' routines depend on, even where subZerarValores may already cover them.
        subZerarValores()
        ' A new instance is created for each report and initialized with the exercise year as
        ' Short. It is released on the two header failure exits and at the end.
        locclsGastosEnsino = New Torravo.CP.clsGastosEnsino
        locclsGastosEnsino.Inicializa(CType(glbExercicio, Short))

        ' The print routines read these shared fields, and the queries below read them through
        ' Val. They must therefore be set before any query is built.
        glfMesInicial = parMesInicial
        glfMesFinal = parMesFinal
        glfCdUG = parCdUG

        ' locMilhares holds 1000 or 1. Later in this sub it picks the "R$ Milhares" or "R$ 1,00"
        ' label and the widths of columns 4 to 7. The display mask drops decimals in thousands
        ' mode and keeps two in reais mode.
        If parMilhares = True Then ' valores em milhares
            locMilhares = 1000
            locMascara.Value = "###,###,###,###,##0"
            locMascaraXLS = 1
        Else ' valores em reais
            locMilhares = 1
            locMascara.Value = "####,###,###,##0.00"
            locMascaraXLS = 3
        End If

        'INICIA AS VARIAVEIS GLOBAIS COM ZEROS

        'zera o tipo eparametro, que rege as exibições das categorias econômicas
        glfQuadro = 0 ' Nenhum
        ' The raw model number is cast to the enum, so model values must match
        ' enuAnexosTipoGeracao members. The screen branch further down depends on this value.
        glfGeracao = CType(parModeloGeracao, enuAnexosTipoGeracao)
        ' The category subtotals are reset so that a second report in the same session starts from
        ' zero instead of adding to the last run.
        locVlPrevIni = 0 ' VALOR TOTAL DA PREVISAO INICIAL DE RECEITA PARA A CATEGORIA
        locVlPrevAtu = 0 ' VALOR TOTAL DA PREVISAO ATUALIZADA DE RECEITA DO BIMESTRE
        locVlRealBim = 0 ' VALOR TOTAL DA RECEITA ARRECADADA DO BIMESTRE PARA A CATEGORIA
        locVlRealAte = 0 ' VALOR TOTAL DA RECEITA ARRECADADA ATE O BIMESTRE PARA A CATEGORIA
        locVlDotIni = 0 ' VALOR TOTAL DA DESPESA ORCADA INICIAL 
        locVlDotAtu = 0 ' VALOR TOTAL DA DESPESA ORCADA ATUALIZADA 
        locVlLiqBim = 0 ' VALOR TOTAL DA DESPESA LIQUIDADA DO BIMESTRE
        locVlLiqAte = 0 ' VALOR TOTAL DA DESPESA LIQUIDADA ATE O BIMESTRE 

        ' Grand totals across categories are kept separate from the category subtotals above and
        ' reset with them.
        locVlTotalPrevIni = 0
        locVlTotalPrevAtu = 0
        locVlTotalRealBim = 0
        locVlTotalRealAte = 0
        locVlTotalDotIni = 0
        locVlTotalDotAtu = 0
        locVlTotalLiqBim = 0
        locVlTotalLiqAte = 0

        ' Transfer accumulators for the selected period and for the year to date.
        locVlRepasseBim = 0
        locVlRepasseAte = 0


        ' The line-numbered fields hold the values of single statement lines. The Ini/Atu/Bim/Ate
        ' suffixes follow the initial, updated, period and year-to-date columns, and all of them
        ' must start at zero.
        locLinha47 = 0
        locLinha481Pago = 0
        locLinha482Pago = 0
        locLinha492Pago = 0

        locVlPagoFUNDEB = 0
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

        ' Expense lines also carry a not-liquidated amount and an amount committed to date, so
        ' they need two extra fields each.
        locLinha13Ini = 0
        locLinha13Atu = 0
        locLinha13Bim = 0
        locLinha13Ate = 0
        locLinha13NaoLiq = 0
        locLinha13EmpAte = 0
        locLinha14Ini = 0
        locLinha14Atu = 0
        locLinha14Bim = 0
        locLinha14Ate = 0
        locLinha14NaoLiq = 0
        locLinha14EmpAte = 0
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

        ' Scratch values shared with the expense and control routines, zeroed along with the line
        ' fields.
        locLinha30 = 0
        locVlNaoLiq = 0
        locvlEmpenhado = 0
        locVlCancelado = 0
        locvlPago = 0
        locLinha17 = 0
        locLinha21 = 0

        ' A December end month uses font code 7 and any other month uses 8. December also gets a
        ' narrower column 3 and a sized column 10 at the end.
        If Val(glfMesFinal) = 12 Then
            locFonteXLS = 7
        Else
            locFonteXLS = 8
        End If

        ' The hourglass is set here and put back on the header failure exits and at the end of the
        ' sub.
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' The date strings are day-first "01/MM/yyyy". With mesFinal "06" and exercise 2015,
        ' "01/06/2015" goes to fugRetornaUltimoDiaMes, which supplies the end date for that month.
        locDataInicial = VB6Methods.CDate6("01/" & glfMesInicial & "/" & glbExercicio)
        locDataFinal = fugRetornaUltimoDiaMes("01/" & glfMesFinal & "/" & glbExercicio)

        ' Fixed layout tags plus a right-hand header with page, date and time placeholders that
        ' the spreadsheet layer fills in.
        locMensagem = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><REPETE:07>"
        locMensagem += "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & vbCr & "<@Data@> <@Hora@>>" & _
                   "<IMPRESSAOPORPAGINA>"
        ' The unit code is converted to Short, which holds values such as 9999 but would fail for
        ' codes above 32767.
        locMensagem = fugPublicaTB(locMensagem, CType(glbExercicio, Short), 4, 5, 8, locDataInicial, locDataFinal, CType(glfCdUG, Short))

        'PRIMEIRO IMPRIME O CABEÇALHO:
        If glfGeracao = enuAnexosTipoGeracao.eGeracaoTela Then

            ' Code 532 is passed unchanged to the signer publication, the workbook initialization
            ' and the additional-information call, so the three must stay in step. If any setup
            ' call fails, the class instance and the pointer are released before leaving.
            If Not fugPublicarAssinantesRelatorio(532, CShort(glfCdUG), enuTipoSaidaRelatorio.enuExcel, locMensagem) Then
                locclsGastosEnsino = Nothing
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' The workbook is opened with the message built above. On success an event handler
            ' object is attached to keep the routine active.
            If Not supXLSInicializaRelatorio(532, locMensagem, False) Then
                locclsGastosEnsino = Nothing
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Else
                'SE CONSEGUIU INICIALIZAR O RELATÓRIO, ENTAO EXECUTA A TRATATIVA DE EVENTOS PARA QUE A ROTINA FIQUE ATIVA
                supXLSTratadorEventos(New Torravo.CP.clsXLSTrataEventos)
            End If
        End If

        'TITULO EXTERNO
        locLinhaXLS = 1
        ' Every title row is written in column 1 and merged across columns 1 to 9, so the titles
        ' span the whole table width.
        subXLSImprimeCelula(glbGenericas.NomeCliente & " - " & glbUFPrefeitura, locLinhaXLS, 1, "E", 0, XL_ESTILO.eNormal, "", enuIndiceCores.eSemPreenchimento, enuIndiceCores.enuPaddrao, "", XL_FORMATO.eTexto, "")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 9)

        ' subXLSPulaLinha is called with locLinhaXLS before each new title row is written at
        ' locLinhaXLS.
        subXLSPulaLinha(1, locLinhaXLS)
        subXLSImprimeCelula("Relatório Resumido da Execução Orçamentária", locLinhaXLS, 1, "E", 0, XL_ESTILO.eNormal, "", enuIndiceCores.eSemPreenchimento, enuIndiceCores.enuPaddrao, "", XL_FORMATO.eTexto, "")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 9)

        subXLSPulaLinha(1, locLinhaXLS)
        subXLSImprimeCelula("Demonstrativo das Receitas e Despesas com Manutenção e Desenvolvimento do Ensino - MDE", locLinhaXLS, 1, "E", 0, XL_ESTILO.eNegrito, "", enuIndiceCores.eSemPreenchimento, enuIndiceCores.enuPaddrao, "", XL_FORMATO.eTexto, "")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 9)


        subXLSPulaLinha(1, locLinhaXLS)
        subXLSImprimeCelula("Orçamentos Fiscal e da Seguridade Social", locLinhaXLS, 1, "E", 0, XL_ESTILO.eNormal, "", enuIndiceCores.eSemPreenchimento, enuIndiceCores.enuPaddrao, "", XL_FORMATO.eTexto, "")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 9)

        subXLSPulaLinha(1, locLinhaXLS)

        ' When the period text for the months contains "Bimestre", the line reads "<month 1> a
        ' <end month> <year>/Bimestre <end-1>-<end>". With mesFinal "04", glfMesFinal - 1 gives 3,
        ' so the bimester part uses the texts for months 3 and 4. The year comes from
        ' glbDtMovimento, not from glbExercicio.
        If InStr(funPeriodoExtenso(CType(glfMesInicial, Short), CType(glfMesFinal, Short), "DE"), "Bimestre") Then
            subXLSImprimeCelula(Trim(funMesExtenso(CType(1, Short))) & " a " & Trim(funMesExtenso(Val(glfMesFinal))) & " " & Year(glbDtMovimento) & _
                                "/Bimestre " & Trim(funMesExtenso(Val(glfMesFinal - 1))) & "-" & Trim(funMesExtenso(Val(glfMesFinal))), locLinhaXLS, 1, "E", 0, XL_ESTILO.eNormal, "", enuIndiceCores.eSemPreenchimento, enuIndiceCores.enuPaddrao, "", XL_FORMATO.eTexto, "")
        ElseIf glfMesInicial = glfMesFinal Then
            ' When the start and end months are equal, a single "<month> de <year>" line is
            ' written.
            subXLSImprimeCelula(Trim(funMesExtenso(CType(glfMesFinal, Short))) & " de " & Year(glbDtMovimento), locLinhaXLS, 1, "E", 0, XL_ESTILO.eNormal, "", enuIndiceCores.eSemPreenchimento, enuIndiceCores.enuPaddrao, "", XL_FORMATO.eTexto, "")
        Else
            ' Any other range always starts the cumulative span at month 1 and lists the chosen
            ' start and end months after "/Meses".
            subXLSImprimeCelula(Trim(funMesExtenso(CType(1, Short))) & " a " & Trim(funMesExtenso(Val(glfMesFinal))) & " " & Year(glbDtMovimento) & _
                                "/Meses " & Trim(funMesExtenso(Val(glfMesInicial))) & "-" & Trim(funMesExtenso(Val(glfMesFinal))), locLinhaXLS, 1, "E", 0, XL_ESTILO.eNormal, "", enuIndiceCores.eSemPreenchimento, enuIndiceCores.enuPaddrao, "", XL_FORMATO.eTexto, "")

        End If
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 9)

        ' Two rows are skipped before the annex heading.
        subXLSPulaLinha(2, locLinhaXLS)

        ' The annex is labelled "VIII" up to exercise 2016 and "8" from 2017 onward.
        Dim tipoAnexo As String = "VIII"
        If glbExercicio > 2016 Then tipoAnexo = "8"

        subXLSImprimeCelula("RREO - ANEXO " & tipoAnexo & " (LDB, art. 72)", locLinhaXLS, 1, "E", 0, XL_ESTILO.eNormal, "", enuIndiceCores.eSemPreenchimento, enuIndiceCores.enuPaddrao, "", XL_FORMATO.eTexto, "")
        ' The heading is merged only across columns 1 to 8 so that column 9 stays free for the
        ' right-aligned unit label on the same row.
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 8)

        ' The unit label follows the value scale chosen by parMilhares.
        If locMilhares = 1000 Then
            subXLSImprimeCelula("R$ Milhares", locLinhaXLS, 9, "D", 0, XL_ESTILO.eNormal, "", enuIndiceCores.eSemPreenchimento, enuIndiceCores.enuPaddrao, "", XL_FORMATO.eTexto, "")
        Else
            subXLSImprimeCelula("R$ 1,00", locLinhaXLS, 9, "D", locFonteXLS, XL_ESTILO.eNormal, "", enuIndiceCores.eSemPreenchimento, enuIndiceCores.enuPaddrao, "", XL_FORMATO.eTexto, "")
        End If

        subXLSPulaLinha(1, locLinhaXLS)
        ' The section band is centred, bold and underlined, merged across columns 1 to 9 and
        ' bordered on the same range.
        subXLSImprimeCelula("RECEITAS DO ENSINO", locLinhaXLS, 1, "C", locFonteXLS, XL_ESTILO.eNegritoSublinhado, "", enuIndiceCores.eSemPreenchimento, enuIndiceCores.eCinzaClaro, "", XL_FORMATO.eTexto, "")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 9)
        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, , -4138)


        subXLSPulaLinha(1, locLinhaXLS)
        ' ImprimeCabecalhoReceita2015 writes the column header row for the revenue table under the
        ' given caption.
        ImprimeCabecalhoReceita2015("RECEITA RESULTANTE DE IMPOSTOS (caput do art. 212 da Constituição)")

        'Receita de Impostos e Rendimentos de Aplicações Financeiras: vlDedFUNDEB
        glbSQL = "SELECT 1 AS idTipo,  "
        ' Rows are grouped by the nature code returned by the function in the PPA database, whose
        ' name is prefixed by glbPrefixoPPA. Each nature code therefore gives one row, whatever
        ' the number of revenue accounts behind it.
        glbSQL += glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita) as cdNaturezaReceita, "
        ' Year to date adds the collected amount and every deduction, including FUNDEB. With
        ' mesInicial "09" and mesFinal "10", vlRealizadaAteBim sums months 1 to 10 and
        ' vlRealizadaNoBim sums months 9 and 10.
        glbSQL += " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", (vlReceitaArrecadada + vlDedRenuncia + vlDedRestituicao + vlDedDescontoConcedido + vlDedCompensacao + vlDedOutrasDeducoes + vlDedFUNDEB + vlDedRetificacao),0)) AS vlRealizadaAteBim, "
        glbSQL += " SUM(IIF(dtMesMovimento BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal) & ", (vlReceitaArrecadada + vlDedRenuncia + vlDedRestituicao + vlDedDescontoConcedido + vlDedCompensacao + vlDedOutrasDeducoes + vlDedFUNDEB  + vlDedRetificacao),0)) AS vlRealizadaNoBim, "
        ' Both forecast columns sum the forecast and its deductions up to the end month, using the
        ' same expression.
        glbSQL += " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", (vlReceitaPrevista + vlPrevDedRenuncia + vlPrevDedRestituicao + vlPrevDedDescontoConcedido + vlPrevDedCompensacao + vlPrevDedOutrasDeducoes + vlPrevDedFUNDEB + vlPrevDedRetificacao),0)) AS vlPrevisaoInicial, "
        glbSQL += " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", (vlReceitaPrevista + vlPrevDedRenuncia + vlPrevDedRestituicao + vlPrevDedDescontoConcedido + vlPrevDedCompensacao + vlPrevDedOutrasDeducoes + vlPrevDedFUNDEB + vlPrevDedRetificacao),0)) AS vlPrevisaoAtualiz, "
        ' The deduction columns repeat the deduction sums without the FUNDEB part, so the FUNDEB
        ' deduction can be separated from the other deductions.
        glbSQL += " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", (vlDedRenuncia + vlDedRestituicao + vlDedDescontoConcedido + vlDedCompensacao + vlDedOutrasDeducoes + vlDedRetificacao),0)) AS vlDeducaoAteBim, "
        glbSQL += " SUM(IIF(dtMesMovimento BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal) & ", (vlDedRenuncia + vlDedRestituicao + vlDedDescontoConcedido + vlDedCompensacao + vlDedOutrasDeducoes + vlDedRetificacao),0)) AS vlDeducaoNoBim, "
        glbSQL += " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", (vlPrevDedRenuncia + vlPrevDedRestituicao + vlPrevDedDescontoConcedido + vlPrevDedCompensacao + vlPrevDedOutrasDeducoes + vlPrevDedRetificacao),0)) AS vlDeducaoInicial, "
        glbSQL += " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", (vlPrevDedRenuncia + vlPrevDedRestituicao + vlPrevDedDescontoConcedido + vlPrevDedCompensacao + vlPrevDedOutrasDeducoes + vlPrevDedRetificacao),0)) AS vlDeducaoAtualiz "
        ' The tables are joined in the WHERE clause. RelGastosEducacao with type 1 and level 2
        ' chooses which revenues enter this block, and the unit must match across all three
        ' tables.
        glbSQL += " FROM Receita, SaldoReceita, RelGastosEducacao "
        glbSQL += " WHERE Receita.cdReceita = RelGastosEducacao.cdReduzido"
        glbSQL += "   AND RelGastosEducacao.idTipo = 1 "
        glbSQL += "   AND RelGastosEducacao.idNivel = 2"
        glbSQL += "   AND Receita.cdReceita = SaldoReceita.cdReceita "
        glbSQL += "   AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
        glbSQL += "   AND Receita.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"
        ' The WHERE clause already limits the rows to months up to the end month. The IIF
        ' conditions then split those rows between the year-to-date and period columns.
        glbSQL += "   AND SaldoReceita.dtMesMovimento <= " & Val(glfMesFinal)
        ' Units below 9998 add a unit filter. For example, "0003" becomes "= 3", while 9998 or
        ' 9999 leave the query covering every unit.
        If Val(glfCdUG) < 9998 Then glbSQL += " AND Receita.cdUnidadeGestora = " & Val(glfCdUG)
        glbSQL += " GROUP BY "
        glbSQL += glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita) "

        ' The balance query for tax revenue opens into snpRelatorio. On failure the sub ends
        ' before the correction query is built.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.eSnapshot, glbPlataforma, snpRelatorio) Then Exit Sub

        'Receita de Impostos e Rendimentos de Aplicações Financeiras: Correção
        glbSQL = "SELECT 1 AS idTipo,"
        ' In the correction query each movement adds its value when it matches the
        ' reestimate-with-reversed-deduction condition and subtracts it otherwise. The condition
        ' fragments come from locPrevisao as SQL text.
        glbSQL += glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita) as cdNaturezaReceita, "
        glbSQL += " SUM(IIF(" & locPrevisao.SqlReestimativaReceitaComReestimativaDeducaoEstorno & ", Movimento.vlMovimento, Movimento.vlMovimento *-1)) AS vlCorrecao "
        glbSQL += " FROM Receita, Movimento, RelGastosEducacao "
        glbSQL += " WHERE Receita.cdReceita = RelGastosEducacao.cdReduzido"
        glbSQL += "   AND RelGastosEducacao.idTipo = 1 "
        glbSQL += "   AND RelGastosEducacao.idNivel = 2"
        ' Only movements that match the reestimate fragment enter the sum, so the condition must
        ' be valid SQL once placed after AND.
        glbSQL += "   AND Receita.cdReceita = Movimento.cdReceita AND " & locPrevisao.SqlReestimativa
        glbSQL += "   AND Receita.cdUnidadeGestora = Movimento.cdUnidadeGestora "
        glbSQL += "   AND Receita.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"
        ' Movements are limited by MONTH of their date, while balances use the stored month number
        ' dtMesMovimento. Both stop at the same end month.
        glbSQL += "   AND MONTH(dtMovimento) <= " & Val(glfMesFinal)
        If Val(glfCdUG) < 9998 Then glbSQL += " AND Receita.cdUnidadeGestora = " & Val(glfCdUG)
        glbSQL += " GROUP BY "
        glbSQL += glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita) "

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.eSnapshot, glbPlataforma, snpCorrecao) Then Exit Sub

        ' The pair opened above stays open across this call and is closed right after it, so the
        ' next block can reuse the same two variables.
        Call ImprimeReceitaImpostos()

        snpRelatorio.Close()
        snpCorrecao.Close()

        'Transferências Legais da União: vlDedFUNDEB + IAPAS
        glbSQL = "SELECT IIF(idNivel = 8 or IdNivel = 2,1,idNivel) AS idNivel, Receita.cdCategoriaNivel1 AS Nivel1, "
        glbSQL += " Receita.cdCategoriaNivel2 AS Nivel2, Receita.cdCategoriaNivel3 AS Nivel3, "
        glbSQL += " Receita.cdCategoriaNivel4 AS Nivel4, Receita.cdCategoriaNivel5 AS Nivel5, "
        glbSQL += " Receita.cdCategoriaNivel6 AS Nivel6, Receita.cdCategoriaNivel7 AS Nivel7, "
        glbSQL += " Receita.cdCategoriaNivel8 AS Nivel8, "
        glbSQL += glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita) as cdNaturezaReceita, "
        ' This block adds only the collected amount and the FUNDEB deduction. The other deductions
        ' used in the tax block are left out.
        glbSQL += " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", (vlReceitaArrecadada + vlDedFUNDEB),0)) AS vlRealizadaAteBim, "
        glbSQL += " SUM(IIF(dtMesMovimento BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal) & ", (vlReceitaArrecadada + vlDedFUNDEB),0)) AS vlRealizadaNoBim, "
        glbSQL += " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", (vlReceitaPrevista + vlPrevDedFUNDEB),0)) AS vlPrevisaoInicial, "
        glbSQL += " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", (vlReceitaPrevista + vlPrevDedFUNDEB),0)) AS vlPrevisaoAtualiz "
        glbSQL += " FROM Receita, SaldoReceita, RelGastosEducacao "
        glbSQL += " WHERE Receita.cdReceita = RelGastosEducacao.cdReduzido"
        glbSQL += "   AND RelGastosEducacao.idTipo = 1 "
        glbSQL += "   AND RelGastosEducacao.idNivel IN(1,2,8)"
        glbSQL += "   AND Receita.cdReceita = SaldoReceita.cdReceita "
        glbSQL += "   AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
        glbSQL += "   AND Receita.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"
        ' The rows are limited to category 1.7. Up to exercise 2017 they are further limited to
        ' level-3 category 2; from 2018 every level-3 code under 1.7 qualifies.
        glbSQL += "   AND cdCategoriaNivel1 = 1 "
        glbSQL += "   AND cdCategoriaNivel2 = 7 "
        If glbExercicio <= 2017 Then glbSQL += "   AND cdCategoriaNivel3 = 2 "
        glbSQL += "   AND SaldoReceita.dtMesMovimento <= " & Val(glfMesFinal)
        If Val(glfCdUG) < 9998 Then glbSQL += " AND Receita.cdUnidadeGestora = " & Val(glfCdUG)
        glbSQL += " GROUP BY idNivel, Receita.cdCategoriaNivel1, Receita.cdCategoriaNivel2, "
        glbSQL += " Receita.cdCategoriaNivel3, Receita.cdCategoriaNivel4, Receita.cdCategoriaNivel5, "
        glbSQL += " Receita.cdCategoriaNivel6, Receita.cdCategoriaNivel7, Receita.cdCategoriaNivel8 "
        glbSQL += "," & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita) "
        glbSQL += " UNION ALL "
        ' The second part returns the other linked levels with zeroed category columns, so its
        ' column count and order match the first part for UNION ALL. These rows are grouped only
        ' by level and nature code.
        glbSQL += " SELECT idNivel, 0 AS Nivel1, 0 AS Nivel2, 0 AS Nivel3, 0 AS Nivel4, 0 AS Nivel5, 0 AS Nivel6, 0 AS Nivel7, 0 AS Nivel8, "
        glbSQL += glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita) as cdNaturezaReceita, "
        glbSQL += " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", (vlReceitaArrecadada + vlDedFUNDEB),0)) AS vlRealizadaAteBim, "
        glbSQL += " SUM(IIF(dtMesMovimento BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal) & ", (vlReceitaArrecadada + vlDedFUNDEB),0)) AS vlRealizadaNoBim, "
        glbSQL += " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", (vlReceitaPrevista + vlPrevDedFUNDEB),0)) AS vlPrevisaoInicial, "
        glbSQL += " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", (vlReceitaPrevista + vlPrevDedFUNDEB),0)) AS vlPrevisaoAtualiz "
        glbSQL += " FROM Receita, SaldoReceita, RelGastosEducacao "
        ' This part joins SaldoReceita to RelGastosEducacao directly, and Receita is joined only
        ' to reach the nature code.
        glbSQL += " WHERE SaldoReceita.cdReceita = RelGastosEducacao.cdReduzido"
        glbSQL += " AND RelGastosEducacao.idTipo = 1 "
        ' Level 15 joins the list from exercise 2017 onward.
        If glbExercicio <= 2016 Then
            glbSQL += " AND RelGastosEducacao.idNivel IN(3,4,5,6,7,9,10,11,12,13,14)"
        Else
            glbSQL += " AND RelGastosEducacao.idNivel IN(3,4,5,6,7,9,10,11,12,13,14,15)"
        End If
        glbSQL += " AND SaldoReceita.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"
        glbSQL += " AND SaldoReceita.dtMesMovimento <= " & Val(glfMesFinal)
        glbSQL += " AND Receita.cdReceita = SaldoReceita.cdReceita AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
        If Val(glfCdUG) < 9998 Then glbSQL += " AND SaldoReceita.cdUnidadeGestora = " & Val(glfCdUG)
        glbSQL += " GROUP BY idNivel"
        glbSQL += "," & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita) "
        ' The ORDER BY uses the output columns, so rows are sorted by their relabelled level and
        ' then by category. The zeroed category rows of each level come first within that level.
        glbSQL += " ORDER BY idNivel, Nivel1, Nivel2, Nivel3, Nivel4, Nivel5"

        'monta o recordset
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.eSnapshot, glbPlataforma, snpRelatorio) Then Exit Sub

        'Transferências Legais da União: Correção
        ''Como a UG é separada pela máquina de exemplo, excluí o DISTINCT da query
        ''pois tive problemas com os valores de correção. Atentar caso apareça duplicidade no futuro
        glbSQL = "SELECT IIF(idNivel = 8 or idNivel = 2, 1, idNivel) AS idNivel, Receita.cdCategoriaNivel1 AS Nivel1, "
        glbSQL += " Receita.cdCategoriaNivel2 AS Nivel2, Receita.cdCategoriaNivel3 AS Nivel3, "
        glbSQL += " Receita.cdCategoriaNivel4 AS Nivel4, Receita.cdCategoriaNivel5 AS Nivel5, "
        glbSQL += " Receita.cdCategoriaNivel6 AS Nivel6, Receita.cdCategoriaNivel7 as Nivel7, "
        glbSQL += " Receita.cdCategoriaNivel8 AS Nivel8,"
        glbSQL += glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita) as cdNaturezaReceita,  "
        ' A movement counts as positive when it matches the updated-revenue fragment and as
        ' negative otherwise.
        glbSQL += " SUM(IIF(" & locPrevisao.SqlReceitaAtualizada & ", Movimento.vlMovimento, Movimento.vlMovimento *-1)) AS vlCorrecao "
        glbSQL += " FROM Receita, Movimento, RelGastosEducacao "
        glbSQL += " WHERE Receita.cdReceita = RelGastosEducacao.cdReduzido"
        glbSQL += "   AND RelGastosEducacao.idTipo = 1 "
        glbSQL += "   AND RelGastosEducacao.idNivel in(1,2,8)"
        ' The brackets keep reestimate movements while excluding deduction reestimates and their
        ' reversals, so these corrections cover the revenue itself and not its deductions.
        glbSQL += "   AND Receita.cdReceita = Movimento.cdReceita  AND (" & locPrevisao.SqlReestimativa
        glbSQL += "   AND NOT (" & locPrevisao.SqlReestimativaDeducao & " OR " & locPrevisao.SqlReestimativaDeducaoEstorno & "))"
        glbSQL += "   AND Receita.cdUnidadeGestora = Movimento.cdUnidadeGestora AND Receita.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"
        glbSQL += "   AND MONTH(dtMovimento) <= " & Val(glfMesFinal)
        If Val(glfCdUG) < 9998 Then glbSQL += " AND Receita.cdUnidadeGestora = " & Val(glfCdUG)
        glbSQL += " GROUP BY idNivel, Receita.cdCategoriaNivel1, Receita.cdCategoriaNivel2, Receita.cdCategoriaNivel3, "
        glbSQL += " Receita.cdCategoriaNivel4, Receita.cdCategoriaNivel5, Receita.cdCategoriaNivel6, "
        glbSQL += " Receita.cdCategoriaNivel7, Receita.cdCategoriaNivel8 "
        glbSQL += "," & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita) "
        glbSQL += " UNION ALL "
        ' The second part has no category breakdown, like its balance counterpart, but its level
        ' list also contains 2.
        glbSQL += " SELECT idNivel, 0 AS Nivel1, 0 AS Nivel2, 0 AS Nivel3, 0 AS Nivel4, 0 AS Nivel5, 0 AS Nivel6, 0 AS Nivel7, 0 AS Nivel8, "
        glbSQL += glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita) as cdNaturezaReceita,  "
        glbSQL += " SUM(IIF(" & locPrevisao.SqlReceitaAtualizada & ", Movimento.vlMovimento, Movimento.vlMovimento *-1)) AS vlCorrecao "
        glbSQL += " FROM Receita, Movimento, RelGastosEducacao "
        glbSQL += " WHERE Receita.cdReceita = RelGastosEducacao.cdReduzido"
        glbSQL += "   AND RelGastosEducacao.idTipo = 1 "
        glbSQL += "   AND Receita.cdReceita = Movimento.cdReceita  AND (" & locPrevisao.SqlReestimativa
        glbSQL += "   AND NOT (" & locPrevisao.SqlReestimativaDeducao & " OR " & locPrevisao.SqlReestimativaDeducaoEstorno & "))"
        glbSQL += "   AND Receita.cdUnidadeGestora = Movimento.cdUnidadeGestora "
        glbSQL += "   AND Receita.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"
        ' As in the balance query, level 15 is added from exercise 2017.
        If glbExercicio <= 2016 Then
            glbSQL += " AND RelGastosEducacao.idNivel IN(2,3,4,5,6,7,9,10,11,12,13,14) "
        Else
            glbSQL += " AND RelGastosEducacao.idNivel IN(2,3,4,5,6,7,9,10,11,12,13,14,15) "
        End If
        glbSQL += " AND MONTH(dtMovimento) <= " & Val(glfMesFinal)
        If Val(glfCdUG) < 9998 Then glbSQL += " AND Receita.cdUnidadeGestora = " & Val(glfCdUG)
        glbSQL += " GROUP BY idNivel"
        glbSQL += "," & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita) "
        glbSQL += " ORDER BY idNivel, Nivel1, Nivel2, Nivel3, Nivel4, Nivel5"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.eSnapshot, glbPlataforma, snpCorrecao) Then Exit Sub

        ' The shared pair is used again for the transfers block and then closed.
        Call ImprimeReceitasTransfLegaisOutras()

        snpRelatorio.Close()
        snpCorrecao.Close()

        'Outras Receitas de Impostos, Link - FUNDEB: vlDedFUNDEB
        'CONTROLADORIA
        glbSQL = "SELECT 0 AS idTipo, Receita.cdCategoriaNivel1 AS Nivel1, Receita.cdCategoriaNivel2 AS Nivel2, "
        glbSQL += " Receita.cdCategoriaNivel3 AS Nivel3, Receita.cdCategoriaNivel4 AS Nivel4, "
        glbSQL += " Receita.cdCategoriaNivel5 AS Nivel5, Receita.cdCategoriaNivel6 AS Nivel6, "
        glbSQL += " 0 AS idNivel, "
        glbSQL += glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita) as cdNaturezaReceita,  "
        ' Each column sums only the FUNDEB deduction or its forecast, using the same month windows
        ' as the earlier blocks.
        glbSQL += " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", vlDedFUNDEB)) AS vlRealizadaAteBim, "
        glbSQL += " SUM(IIF(dtMesMovimento BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal) & ", vlDedFUNDEB)) AS vlRealizadaNoBim, "
        glbSQL += " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", vlPrevDedFUNDEB)) AS vlPrevisaoInicial, "
        glbSQL += " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", vlPrevDedFUNDEB)) AS vlPrevisaoAtualiz "
        glbSQL += " FROM Receita, SaldoReceita "
        'busca os valores separadamente para evitar que seja exibido valores duplicados em função de um duplicidade nas unidades gestoras dos registros
        glbSQL += " WHERE Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
        glbSQL += "   AND Receita.cdReceita = SaldoReceita.cdReceita "
        glbSQL += "   AND cdCategoriaNivel1 = 1 "
        glbSQL += "   AND cdCategoriaNivel2 = 7 "
        If glbExercicio <= 2017 Then glbSQL += "   AND cdCategoriaNivel3 = 2 "
        glbSQL += "   AND SaldoReceita.dtMesMovimento <= " & Val(glfMesFinal)
        If Val(glfCdUG) < 9998 Then glbSQL += " AND Receita.cdUnidadeGestora = " & Val(glfCdUG)
        glbSQL += " GROUP BY Receita.cdCategoriaNivel1, Receita.cdCategoriaNivel2, Receita.cdCategoriaNivel3, "
        glbSQL += " Receita.cdCategoriaNivel4, Receita.cdCategoriaNivel5, Receita.cdCategoriaNivel6, "
        glbSQL += glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita)   "

        'demais órgaos e unidade
        glbSQL += " UNION ALL "
        ' The second part takes link type 7, levels 1, 2, 3, 5 and 7, with collected amount plus
        ' FUNDEB deduction. It keeps its type and level and has no category breakdown.
        glbSQL += " SELECT RelGastosEducacao.idTipo, 0 AS Nivel1, 0 AS Nivel2, 0 AS Nivel3, 0 AS Nivel4, "
        glbSQL += " 0 AS Nivel5, 0 AS Nivel6, idNivel, "
        glbSQL += glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita) as cdNaturezaReceita,  "
        glbSQL += " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", (vlReceitaArrecadada + vlDedFUNDEB),0)) AS vlRealizadaAteBim, "
        glbSQL += " SUM(IIF(dtMesMovimento BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal) & ", (vlReceitaArrecadada + vlDedFUNDEB),0)) AS vlRealizadaNoBim, "
        glbSQL += " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", (vlReceitaPrevista + vlPrevDedFUNDEB),0)) AS vlPrevisaoInicial, "
        glbSQL += " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", (vlReceitaPrevista + vlPrevDedFUNDEB),0)) AS vlPrevisaoAtualiz "
        glbSQL += " FROM Receita, SaldoReceita, RelGastosEducacao "
        'busca os valores separadamente para evitar que seja exibido valores duplicados em função de um duplicidade nas unidades gestoras dos registros
        glbSQL += " WHERE SaldoReceita.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"
        glbSQL += "   AND SaldoReceita.cdReceita = RelGastosEducacao.cdReduzido "
        glbSQL += "   AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
        glbSQL += "   AND Receita.cdReceita = SaldoReceita.cdReceita "
        ' Type 7 rows are chosen here instead of type 1, and the level list keeps only these five
        ' codes.
        glbSQL += "   AND RelGastosEducacao.idTipo = 7 "
        glbSQL += "   AND RelGastosEducacao.idNivel IN(1,2,3,5,7)"
        glbSQL += "   AND SaldoReceita.dtMesMovimento <= " & Val(glfMesFinal)
        If Val(glfCdUG) < 9998 Then glbSQL += " AND SaldoReceita.cdUnidadeGestora = " & Val(glfCdUG)
        glbSQL += " GROUP BY RelGastosEducacao.idTipo, RelGastosEducacao.idNivel, "
        glbSQL += glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita)   "

        'Preenche a Linha 1 do Quadro de Receitas de Impostos
        glbSQL += " UNION ALL "
        glbSQL += " SELECT RelGastosEducacao.idTipo, Receita.cdCategoriaNivel1 AS Nivel1, "
        glbSQL += " Receita.cdCategoriaNivel2 AS Nivel2, Receita.cdCategoriaNivel3 AS Nivel3, "
        glbSQL += " Receita.cdCategoriaNivel4 AS Nivel4, Receita.cdCategoriaNivel5 AS Nivel5, "
        glbSQL += " Receita.cdCategoriaNivel6 AS Nivel6, idNivel, "
        glbSQL += glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita) as cdNaturezaReceita,  "
        glbSQL += " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", vlDedFUNDEB)) AS vlRealizadaAteBim, "
        glbSQL += " SUM(IIF(dtMesMovimento BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal) & ", vlDedFUNDEB)) AS vlRealizadaNoBim, "
        glbSQL += " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", vlPrevDedFUNDEB)) AS vlPrevisaoInicial, "
        glbSQL += " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", vlPrevDedFUNDEB)) AS vlPrevisaoAtualiz "
        glbSQL += " FROM Receita, SaldoReceita, RelGastosEducacao "
        glbSQL += " WHERE Receita.cdReceita = RelGastosEducacao.cdReduzido"
        glbSQL += "   AND RelGastosEducacao.idTipo = 1 "
        glbSQL += "   AND RelGastosEducacao.idNivel = 2"
        glbSQL += "   AND Receita.cdReceita = SaldoReceita.cdReceita "
        glbSQL += "   AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
        glbSQL += "   AND Receita.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"
        ' The three paths are 1.1.1.2.1, 1.9.1.1.8 and 1.9.1.3.8. A revenue outside them never
        ' reaches this part, even with the right link.
        glbSQL += "   AND ((cdCategoriaNivel1 = 1 AND cdCategoriaNivel2 = 1 AND cdCategoriaNivel3 = 1 AND cdCategoriaNivel4 = 2 AND cdCategoriaNivel5 = 1)"
        glbSQL += "    OR  (cdCategoriaNivel1 = 1 AND cdCategoriaNivel2 = 9 AND cdCategoriaNivel3 = 1 AND cdCategoriaNivel4 = 1 AND cdCategoriaNivel5 = 8)"
        glbSQL += "    OR  (cdCategoriaNivel1 = 1 AND cdCategoriaNivel2 = 9 AND cdCategoriaNivel3 = 1 AND cdCategoriaNivel4 = 3 AND cdCategoriaNivel5 = 8))"
        glbSQL += " AND SaldoReceita.dtMesMovimento <= " & Val(glfMesFinal)
        If Val(glfCdUG) < 9998 Then glbSQL += " AND Receita.cdUnidadeGestora = " & Val(glfCdUG)
        glbSQL += " GROUP BY RelGastosEducacao.idTipo, Receita.cdCategoriaNivel1, Receita.cdCategoriaNivel2, Receita.cdCategoriaNivel3, "
        glbSQL += " Receita.cdCategoriaNivel4, Receita.cdCategoriaNivel5, Receita.cdCategoriaNivel6, idNivel, "
        glbSQL += glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita)  "
        ' The sort runs by level first, so the type 0 rows with level 0 come before the type 7 and
        ' type 1 rows.
        glbSQL += " ORDER BY idNivel, Nivel1, Nivel2, Nivel3, Nivel4, Nivel5, Nivel6"

        'monta o recordset
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.eSnapshot, glbPlataforma, snpRelatorio) Then Exit Sub


        ' The correction query has three parts that mirror the balance query above, with the same
        ' type, level and category columns, so both recordsets describe the same rows.
        glbSQL = "SELECT 0 AS idTipo, Receita.cdCategoriaNivel1 AS Nivel1, Receita.cdCategoriaNivel2 AS Nivel2, Receita.cdCategoriaNivel3 AS Nivel3, "
        glbSQL += " Receita.cdCategoriaNivel4 AS Nivel4, Receita.cdCategoriaNivel5 AS Nivel5, Receita.cdCategoriaNivel6 AS Nivel6, "
        glbSQL += " 0 AS idNivel, "
        glbSQL += glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita) as cdNaturezaReceita,  "
        ' Signs are chosen by the updated-revenue-reversal fragment here, not by the plain
        ' updated-revenue fragment used in the second part.
        glbSQL += " SUM(IIF(" & locPrevisao.SqlReceitaAtualizadaEstorno & ", Movimento.vlMovimento, Movimento.vlMovimento *-1)) AS vlCorrecao "
        glbSQL += " FROM Receita, Movimento"
        'busca os valores separadamente para evitar que seja exibido valores duplicados em função de um duplicidade nas unidades gestoras dos registros
        'estamos buscando as correções das emendas do Órgão 1 para serem somadas  ao lado
        glbSQL += " WHERE Receita.cdReceita = Movimento.cdReceita "

        'o que interessava eram as previsões de FUNDEB "Unificadas" (Ou reestimativas de codificação)
        glbSQL += "   AND Receita.cdReceita = Movimento.cdReceita AND  (" & locPrevisao.SqlDedFUNDEB & " AND " & locPrevisao.SqlReestimativa & ")"

        ' This part keeps only movements that are FUNDEB deductions and also reestimates, for
        ' category 1.7 with the same year rule on level 3.
        glbSQL += "   AND Receita.cdUnidadeGestora = Movimento.cdUnidadeGestora "
        glbSQL += "   AND MONTH(dtMovimento) <= " & Val(glfMesFinal)
        glbSQL += "   AND cdCategoriaNivel1 = 1 "
        glbSQL += "   AND cdCategoriaNivel2 = 7 "
        If glbExercicio <= 2017 Then glbSQL += "   AND cdCategoriaNivel3 = 2 "
        If Val(glfCdUG) < 9998 Then glbSQL += " AND Receita.cdUnidadeGestora = " & Val(glfCdUG)
        glbSQL += " GROUP BY Receita.cdCategoriaNivel1, Receita.cdCategoriaNivel2, Receita.cdCategoriaNivel3, "
        glbSQL += " Receita.cdCategoriaNivel4, Receita.cdCategoriaNivel5, Receita.cdCategoriaNivel6, "
        glbSQL += glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita)  "

        'busca as correções das contas dos Outros Ordenadores de Despesa
        glbSQL += " UNION ALL "
        ' The type 7 corrections leave out deduction reestimates and their reversals, following
        ' the transfers block.
        glbSQL += " SELECT RelGastosEducacao.idTipo, 0 AS Nivel1, 0 AS Nivel2, 0 AS Nivel3, 0 AS Nivel4, 0 AS Nivel5, 0 AS Nivel6, "
        glbSQL += " RelGastosEducacao.idNivel,"
        glbSQL += glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita) as cdNaturezaReceita,  "
        ' Positive when the movement matches the updated-revenue fragment, negative otherwise.
        glbSQL += " SUM(IIF(" & locPrevisao.SqlReceitaAtualizada & ", Movimento.vlMovimento, Movimento.vlMovimento *-1)) AS vlCorrecao "
        glbSQL += " FROM Receita, Movimento, RelGastosEducacao"
        'busca os valores separadamente para evitar que seja exibido valores duplicados em função de um duplicidade nas unidades gestoras dos registros
        glbSQL += " WHERE Receita.cdReceita = Movimento.cdReceita "

        glbSQL += "   AND Receita.cdReceita = Movimento.cdReceita  AND (" & locPrevisao.SqlReestimativa
        glbSQL += "   AND NOT (" & locPrevisao.SqlReestimativaDeducao & " OR " & locPrevisao.SqlReestimativaDeducaoEstorno & "))"
        glbSQL += "   AND Receita.cdUnidadeGestora = Movimento.cdUnidadeGestora "
        glbSQL += "   AND MONTH(dtMovimento) <= " & Val(glfMesFinal)
        glbSQL += "   AND Receita.cdReceita = RelGastosEducacao.cdReduzido"
        glbSQL += "   AND Receita.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"
        glbSQL += "   AND RelGastosEducacao.idTipo = 7 "
        glbSQL += "   AND RelGastosEducacao.idNivel IN(1,2,3,5,7)"
        If Val(glfCdUG) < 9998 Then glbSQL += " AND Receita.cdUnidadeGestora = " & Val(glfCdUG)
        glbSQL += " GROUP BY RelGastosEducacao.idTipo, RelGastosEducacao.idNivel, "
        glbSQL += glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita)  "

        'Outras receitas correções
        glbSQL += " UNION ALL "
        ' Corrections for the three fixed category paths of the type 1, level 2 revenues, with
        ' signs chosen by the reversal fragment.
        glbSQL += " SELECT RelGastosEducacao.idTipo, Receita.cdCategoriaNivel1 AS Nivel1, Receita.cdCategoriaNivel2 AS Nivel2,  "
        glbSQL += " Receita.cdCategoriaNivel3 AS Nivel3, Receita.cdCategoriaNivel4 AS Nivel4, "
        glbSQL += " Receita.cdCategoriaNivel5 AS Nivel5, Receita.cdCategoriaNivel6 AS Nivel6, idNivel, "
        glbSQL += glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita) as cdNaturezaReceita,  "
        glbSQL += " SUM(IIF(" & locPrevisao.SqlReceitaAtualizadaEstorno & ", Movimento.vlMovimento, Movimento.vlMovimento *-1)) AS vlCorrecao "
        glbSQL += " FROM Receita, Movimento, RelGastosEducacao "
        glbSQL += " WHERE Receita.cdReceita = RelGastosEducacao.cdReduzido"
        glbSQL += "   AND RelGastosEducacao.idTipo = 1 AND RelGastosEducacao.idNivel = 2"
        glbSQL += "   AND Receita.cdReceita = Movimento.cdReceita AND " & locPrevisao.SqlReestimativa
        glbSQL += "   AND Receita.cdUnidadeGestora = Movimento.cdUnidadeGestora AND Receita.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"
        glbSQL += "   AND ((cdCategoriaNivel1 = 1 AND cdCategoriaNivel2 = 1 AND cdCategoriaNivel3 = 1 AND cdCategoriaNivel4 = 2 AND cdCategoriaNivel5 = 1)"
        glbSQL += "     OR (cdCategoriaNivel1 = 1 AND cdCategoriaNivel2 = 9 AND cdCategoriaNivel3 = 1 AND cdCategoriaNivel4 = 1 AND cdCategoriaNivel5 = 8)"
        glbSQL += "     OR (cdCategoriaNivel1 = 1 AND cdCategoriaNivel2 = 9 AND cdCategoriaNivel3 = 1 AND cdCategoriaNivel4 = 3 AND cdCategoriaNivel5 = 8))"
        glbSQL += "   AND MONTH(dtMovimento) <= " & Val(glfMesFinal)
        If Val(glfCdUG) < 9998 Then glbSQL += " AND Receita.cdUnidadeGestora = " & Val(glfCdUG)
        glbSQL += " GROUP BY RelGastosEducacao.idTipo, Receita.cdCategoriaNivel1, Receita.cdCategoriaNivel2, Receita.cdCategoriaNivel3, "
        glbSQL += " Receita.cdCategoriaNivel4, Receita.cdCategoriaNivel5, Receita.cdCategoriaNivel6, idNivel, "
        glbSQL += glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita)   "
        glbSQL += " ORDER BY idNivel, Nivel1, Nivel2, Nivel3, Nivel4, Nivel5, Nivel6"

        ' Both FUNDEB recordsets must be open when ImprimeReceitasFUNDEB2009 is called, and both
        ' are closed right after it.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.eSnapshot, glbPlataforma, snpCorrecao) Then Exit Sub

        Call ImprimeReceitasFUNDEB2009()

        snpRelatorio.Close()
        snpCorrecao.Close()

        'EDUCAÇÃO BÁSICA
        Call ImprimeDespesaFUNDEB2015()
        'OUTRAS FONTES DE DESPESA NA MANUTENCAO E DESENVOLVIMENTO NO ENSINO
        Call ImprimeDeducaoAdicao2015()
        'IMPRIME DADOS DO CONTROLE FINANCEIRO
        Call ImprimeControleFinanceiro2009()

        ' The expense, deduction/addition and financial control routines run before this point.
        ' They build their own data from the shared fields, and the section marker is then
        ' cleared.
        glfQuadro = 0

        ' VB evaluates the To bound once on entry, so the loop stops at the last row reached by
        ' the print routines. Each pass sets a row height of 12.75.
        For locLinhaXLS = 1 To locLinhaXLS
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSAjustaLinha(locLinhaXLS, 12.75)
        Next

        ' The dates are rebuilt from the same month and year fields for the additional-information
        ' call.
        locDataInicial = VB6Methods.CDate6("01/" & glfMesInicial & "/" & glbExercicio)
        locDataFinal = fugRetornaUltimoDiaMes("01/" & glfMesFinal & "/" & glbExercicio)

        ' Model 6 skips the closing notes, column widths, page setup and workbook finalization.
        If glfModeloGeracao <> 6 Then

            ' When the additional-information routine returns False, the default closing comment
            ' is printed instead.
            If Not fugImprimeInformacaoAdicionalRelatorio(CType(glfCdUG, Short), 532, enuTipoSaidaRelatorio.enuExcel, locDataInicial, _
                                                          locDataFinal, locLinhaXLS, 9) Then Call ImprimeComentarioFinal()

            ' locLinhaXLS is reused here as a column index from 1 to 9, so its row value is
            ' overwritten from this point on.
            For locLinhaXLS = 1 To 9
                If locLinhaXLS = 1 Or locLinhaXLS = 2 Then
                    subXLSAjustaColuna(locLinhaXLS, 1)
                ElseIf locLinhaXLS = 3 Then
                    ' Column 3 is 58 wide in December and 65 wide in other months, leaving room
                    ' for column 10, which is sized only in December.
                    If Val(glfMesFinal) = 12 Then
                        subXLSAjustaColuna(locLinhaXLS, 58)
                    Else
                        subXLSAjustaColuna(locLinhaXLS, 65)
                    End If
                ElseIf locLinhaXLS = 4 Or locLinhaXLS = 5 Or locLinhaXLS = 6 Or locLinhaXLS = 7 Then
                    ' Value columns 4 to 7 are 9 wide in thousands mode and 12 wide in reais mode,
                    ' because amounts shown with cents need more width.
                    If locMilhares = 1000 Then
                        subXLSAjustaColuna(locLinhaXLS, 9)
                    Else
                        subXLSAjustaColuna(locLinhaXLS, 12)
                    End If
                Else
                    ' Columns 8 and 9 get 0, which subXLSAjustaColuna handles as its own case.
                    subXLSAjustaColuna(locLinhaXLS, 0)
                End If
            Next

            If Val(glfMesFinal) = 12 Then
                subXLSAjustaColuna(10, 14)
            End If

            ' Page setup uses the global margins and orientation plus the scale argument 88, then
            ' the workbook is finalized with the global page-break setting.
            subXLSAjustaPagina(glbnrMargemEsquerda, _
                                   glbnrMargemDireita, _
                                   glbnrMargemSuperior, _
                                   glbnrMargemInferior, _
                                   glbnrMargemCabecSuperior, _
                                   glbnrMargemCabecInferior, _
                                   glbnrOrientacao, 88)

            subXLSFinalizaRelatorio(glbQuebraPagina)
        End If

        ' The pointer is reset and the class instance released on this normal path, and
        ' subLimpaParametros clears the parameters at the end.
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        locclsGastosEnsino = Nothing
        subLimpaParametros()

    End Sub

End Module
