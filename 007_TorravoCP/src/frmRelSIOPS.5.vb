' Writes the closing total row of a health-spending spreadsheet report, choosing between a net
' revenue line and expense lines according to two optional flags. Every figure comes from
' form-level accumulators filled before the call, such as locTotalPrevisto or locTotalDespesaPaga,
' and is written at the current row glfLinhaXLS through supXLSImprimeCelula, then framed with
' supXLSPoeBordas. In the plain expense mode a second line subtracts a database subset from those
' accumulators, which needs the temporary table named in glfNomeTabTemp to exist. Unless the query
' fails, the routine ends by reprinting the page header when glbSaltouPagina is set.
Imports System.Math
Imports Excel = Microsoft.Office.Interop.Excel
Imports SULibrary.modSUSQL
Imports Torravo.CP.modConstantesGerais
Imports VBLibrary.VBRUN
Imports SULibrary
Imports VBLibrary
Imports SULibrary.modSUTXT
Imports SULibrary.modSUAPL
Imports GARMETIX.Financeira.Aplicacao
Imports SULibrary.Constantes
Imports GARMETIX.Financeira.Dominio
Imports VisualBasic6_Support

Partial Public Class frmRelSIOPS
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Prints the total for the section just written. With parDespesa False it writes the net
    ''' revenue row and ignores parDespesaSubFuncao. With parDespesa True and parDespesaSubFuncao
    ''' False it writes "Despesa Total (inclui Inativos)" and, on the next row, the same totals
    ''' minus a queried subset. With both True it writes one bold light-blue row for the health
    ''' function. Columns are offsets from glfNrColunaInicialXLS, with the label at +0/+1 and values
    ''' from +2 onward.
    ''' </summary>
    Private Sub subImprimeTotalLiquido(Optional parDespesa As Boolean = False, Optional parDespesaSubFuncao As Boolean = False)
        ' Used only in the two-line expense branch, where it holds the grouped result of the
        ' subtraction query.
        Dim objRecordsetBanco As DAORecordset
        ' Revenue mode: four value columns (+2 forecast, +3 updated forecast, +4 realized, +5
        ' next-year forecast), each net of its matching Fundeb deduction accumulator.
        If Not parDespesa Then
            'Total Líquido da Receita
            supXLSImprimeCelula("Total Líquido", glfLinhaXLS, glfNrColunaInicialXLS, "D", CELULA_SEM_BORDAS,
                   XL_ESTILO.PADRAO, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "S", XL_FORMATO.TEXTO, "",
                   gloNaoNegrito, 0)
            'Ajusta as Células
            supXLSAgrupaCelulas(glfLinhaXLS, glfNrColunaInicialXLS, glfLinhaXLS, glfNrColunaInicialXLS + 1, 0, False)
            'Coloca Borda 
            supXLSPoeBordas(glfLinhaXLS, glfNrColunaInicialXLS, glfLinhaXLS, glfNrColunaInicialXLS + 1,
                   XL_BORDAEXTERNA.TODAS, 2, 0, XL_BORDAINTERNA.TODAS, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)

            'Total Líquido da Receita Previsão
            supXLSImprimeCelula(locTotalPrevisto - locTotalFundebDeducaoPrevisto, glfLinhaXLS, glfNrColunaInicialXLS + 2, "D", CELULA_SEM_BORDAS,
                     XL_ESTILO.PADRAO, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "S", XL_FORMATO.DINHEIRO, "",
                     gloNaoNegrito, 0)
            ' The value just printed is the gross forecast minus its Fundeb deduction; for example
            ' 1000 - 200 gives 800 in column +2. Each border call spans from this column to
            ' glfNrColunaFinalXLS, so later calls redraw borders over cells already framed.
            supXLSPoeBordas(glfLinhaXLS, glfNrColunaInicialXLS + 2, glfLinhaXLS, glfNrColunaFinalXLS,
                     XL_BORDAEXTERNA.TODAS, 2, 0, XL_BORDAINTERNA.TODAS, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)

            'Total Líquido da Receita Previsão atualizada
            supXLSImprimeCelula(locTotalPrevistoAtualizado - locTotalFundebDeducaoPrevisaoAtualizado, glfLinhaXLS, glfNrColunaInicialXLS + 3, "D", CELULA_SEM_BORDAS,
                     XL_ESTILO.PADRAO, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "S", XL_FORMATO.DINHEIRO, "",
                     gloNaoNegrito, 0)
            ' Updated forecast net of the updated-forecast Fundeb deduction, written in column +3.
            supXLSPoeBordas(glfLinhaXLS, glfNrColunaInicialXLS + 3, glfLinhaXLS, glfNrColunaFinalXLS,
                     XL_BORDAEXTERNA.TODAS, 2, 0, XL_BORDAINTERNA.TODAS, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)

            'Total Líquido da Receita Realizado
            supXLSImprimeCelula(locTotalRealizado - locTotalFundebDeducaoRealizado, glfLinhaXLS, glfNrColunaInicialXLS + 4, "D", CELULA_SEM_BORDAS,
                     XL_ESTILO.PADRAO, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "S", XL_FORMATO.DINHEIRO, "",
                     gloNaoNegrito, 0)
            ' Realized revenue net of the realized Fundeb deduction, written in column +4.
            supXLSPoeBordas(glfLinhaXLS, glfNrColunaInicialXLS + 4, glfLinhaXLS, glfNrColunaFinalXLS,
                     XL_BORDAEXTERNA.TODAS, 2, 0, XL_BORDAINTERNA.TODAS, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)

            'Total Líquido da Receita Previsto Ano + 1
            supXLSImprimeCelula(locTotalPrevistoAnoMais1 - locTotalFundebDeducaoPrevistoAnoMais1, glfLinhaXLS, glfNrColunaInicialXLS + 5, "D", CELULA_SEM_BORDAS,
                     XL_ESTILO.PADRAO, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "S", XL_FORMATO.DINHEIRO, "",
                     gloNaoNegrito, 0)
            ' After the +5 next-year value is written, this branch does not move glfLinhaXLS, so
            ' the row cursor stays on the total line.
            supXLSPoeBordas(glfLinhaXLS, glfNrColunaInicialXLS + 4, glfLinhaXLS, glfNrColunaFinalXLS,
                     XL_BORDAEXTERNA.TODAS, 2, 0, XL_BORDAINTERNA.TODAS, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)

        Else
            ' Inside the Else, parDespesa is already True, so in practice this test depends only
            ' on parDespesaSubFuncao being False.
            If parDespesa And Not parDespesaSubFuncao Then


                'Nome do Total
                supXLSImprimeCelula("Despesa Total (inclui Inativos)", glfLinhaXLS, glfNrColunaInicialXLS + 1, "E", CELULA_SEM_BORDAS,
                                     XL_ESTILO.PADRAO, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "S", XL_FORMATO.TEXTO, "",
                                     gloNaoNegrito, 0)
                ' The label was written in column +1, but the border covers +0 and +1, so the
                ' empty label cell is framed too.
                supXLSPoeBordas(glfLinhaXLS, glfNrColunaInicialXLS, glfLinhaXLS, glfNrColunaInicialXLS + 1,
                     XL_BORDAEXTERNA.TODAS, 2, 0, XL_BORDAINTERNA.TODAS, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)

                ' Expense layout: +2 initial allocation, +3 updated allocation, +4 committed, +5
                ' liquidated, +6 paid, +7 next-year budget. All come straight from the
                ' accumulators with nothing subtracted.
                supXLSImprimeCelula(locTotalDotacaoInicial, glfLinhaXLS, glfNrColunaInicialXLS + 2, "D", CELULA_SEM_BORDAS,
                     XL_ESTILO.PADRAO, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "S", XL_FORMATO.DINHEIRO, "",
                     gloNaoNegrito, 0)
                supXLSPoeBordas(glfLinhaXLS, glfNrColunaInicialXLS + 2, glfLinhaXLS, glfNrColunaFinalXLS,
                     XL_BORDAEXTERNA.TODAS, 2, 0, XL_BORDAINTERNA.TODAS, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)

                ' Updated allocation accumulator in column +3.
                supXLSImprimeCelula(locTotalDotacaoAtualizada, glfLinhaXLS, glfNrColunaInicialXLS + 3, "D", CELULA_SEM_BORDAS,
                         XL_ESTILO.PADRAO, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "S", XL_FORMATO.DINHEIRO, "",
                         gloNaoNegrito, 0)
                supXLSPoeBordas(glfLinhaXLS, glfNrColunaInicialXLS + 3, glfLinhaXLS, glfNrColunaFinalXLS,
                         XL_BORDAEXTERNA.TODAS, 2, 0, XL_BORDAINTERNA.TODAS, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)

                ' Committed expense accumulator in column +4.
                supXLSImprimeCelula(locTotalDespesaEmpenhada, glfLinhaXLS, glfNrColunaInicialXLS + 4, "D", CELULA_SEM_BORDAS,
                         XL_ESTILO.PADRAO, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "S", XL_FORMATO.DINHEIRO, "",
                         gloNaoNegrito, 0)
                supXLSPoeBordas(glfLinhaXLS, glfNrColunaInicialXLS + 4, glfLinhaXLS, glfNrColunaFinalXLS,
                         XL_BORDAEXTERNA.TODAS, 2, 0, XL_BORDAINTERNA.TODAS, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)

                ' Liquidated expense accumulator in column +5.
                supXLSImprimeCelula(locTotalDespesaLiquidada, glfLinhaXLS, glfNrColunaInicialXLS + 5, "D", CELULA_SEM_BORDAS,
                         XL_ESTILO.PADRAO, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "S", XL_FORMATO.DINHEIRO, "",
                         gloNaoNegrito, 0)
                supXLSPoeBordas(glfLinhaXLS, glfNrColunaInicialXLS + 5, glfLinhaXLS, glfNrColunaFinalXLS,
                         XL_BORDAEXTERNA.TODAS, 2, 0, XL_BORDAINTERNA.TODAS, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)

                ' Paid expense accumulator in column +6.
                supXLSImprimeCelula(locTotalDespesaPaga, glfLinhaXLS, glfNrColunaInicialXLS + 6, "D", CELULA_SEM_BORDAS,
                         XL_ESTILO.PADRAO, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "S", XL_FORMATO.DINHEIRO, "",
                         gloNaoNegrito, 0)
                supXLSPoeBordas(glfLinhaXLS, glfNrColunaInicialXLS + 6, glfLinhaXLS, glfNrColunaFinalXLS,
                         XL_BORDAEXTERNA.TODAS, 2, 0, XL_BORDAINTERNA.TODAS, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)

                ' Next-year budget accumulator in column +7. The second line later subtracts
                ' DespesaProximoAno from this value.
                supXLSImprimeCelula(locTotalDespesaOrcadaAnoMais1, glfLinhaXLS, glfNrColunaInicialXLS + 7, "D", CELULA_SEM_BORDAS,
                        XL_ESTILO.PADRAO, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "S", XL_FORMATO.DINHEIRO, "",
                        gloNaoNegrito, 0)
                supXLSPoeBordas(glfLinhaXLS, glfNrColunaInicialXLS + 7, glfLinhaXLS, glfNrColunaFinalXLS,
                        XL_BORDAEXTERNA.TODAS, 2, 0, XL_BORDAINTERNA.TODAS, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)
                ' Called between the two expense lines, which both write at glfLinhaXLS, so the
                ' "exceto Inativos" line starts on a fresh row below the first.
                PulaLinha(1)
                'Calcula a diferença das despesas 
                glbSQL = "SELECT  "
                ' DotacaoInicial sums vlOrcado only for month 1, whatever period the user chose.
                ' With month 1 orçado 500 and month 2 orçado 80, the result is 500.
                glbSQL = glbSQL & " SUM ( CASE WHEN A.dtMesMovimento = 1 THEN ("
                glbSQL = glbSQL & " vlOrcado "
                glbSQL = glbSQL & "    )  ELSE 0 END ) AS DotacaoInicial, "
                ' Val turns the masked month text into a number, so only digits reach the SQL, and
                ' an empty mask becomes 0. Months 01 to 03 give "BETWEEN 1 AND 3", and the same
                ' range is repeated in each later column.
                glbSQL = glbSQL & " SUM ( CASE WHEN A.dtMesMovimento BETWEEN  " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & " THEN ("
                ' Updated allocation is orçado + suplementado + crédito especial + crédito
                ' extraordinário - redução over the period. For example, 500 + 100 + 0 + 0 - 50 =
                ' 550.
                glbSQL = glbSQL & " vlOrcado + "
                glbSQL = glbSQL & " vlSuplementado + "
                glbSQL = glbSQL & " vlCreditoEspecial + "
                glbSQL = glbSQL & " vlCreditoExtraord - "
                glbSQL = glbSQL & " vlReducao  "
                glbSQL = glbSQL & "    )  ELSE 0 END ) AS DotacaoAtualizada , "
                ' Committed value is empenhado minus anulado within the period. For example, 300 -
                ' 20 = 280.
                glbSQL = glbSQL & " SUM ( CASE WHEN A.dtMesMovimento  BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & " THEN ("
                glbSQL = glbSQL & " A.vlEmpenhado - "
                glbSQL = glbSQL & " vlAnulado "
                glbSQL = glbSQL & "    )  ELSE 0 END ) AS DespesaEmpenhada, "
                ' Liquidated value over the same month range, with no deductions.
                glbSQL = glbSQL & " SUM ( CASE WHEN A.dtMesMovimento  BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & " THEN ("
                glbSQL = glbSQL & " A.vlLiquidado "
                glbSQL = glbSQL & "    )  ELSE 0 END ) AS DespesaLiquidada, "
                glbSQL = glbSQL & " SUM ( CASE WHEN A.dtMesMovimento  BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & " THEN ("
                glbSQL = glbSQL & " A.vlPago"
                glbSQL = glbSQL & "    )  ELSE 0 END ) AS DespesaPaga ,"
                'Pagamento de restos a pagar do ano anterior, ou seja, ano seguinte
                glbSQL = glbSQL & " CASE WHEN NOT "
                glbSQL = glbSQL & " T.vlInicial IS NULL THEN T.vlInicial ELSE 0 END"
                glbSQL = glbSQL & "   AS DespesaProximoAno "
                ' SaldoDespesa holds the monthly balances that every SUM reads. Despesa links each
                ' balance to its nature code through the expense code and the managing unit.
                glbSQL = glbSQL & " FROM SaldoDespesa A"
                glbSQL = glbSQL & " LEFT JOIN Despesa D ON (A.cdDespesa = D.cdDespesa AND A.cdUnidadeGestora = D.cdUnidadeGestora)"
                ' QueryCatEconomica supplies the eight category levels used for filtering,
                ' grouping and ordering.
                glbSQL = glbSQL & " LEFT JOIN QueryCatEconomica Q ON (Q.idNaturezaDespesa = D.idNaturezaDespesa)"
                ' Only expense codes listed in RelLRFGastosSaude with idTipo = 2 take part. The
                ' join compares cdDespesa with cdReduzido.
                glbSQL = glbSQL & " RIGHT JOIN RelLRFGastosSaude B ON (A.cdDespesa = B.cdReduzido And B.idTipo = 2)"
                ' The temp table is matched on category levels 1 to 7 only, not level 8. It must
                ' exist and expose those columns plus vlInicial.
                glbSQL = glbSQL & " LEFT JOIN " & glfNomeTabTemp & " T ON (Q.cdCategoriaNivel1 = T.cdCategoriaNivel1  and Q.cdCategoriaNivel2 = T.cdCategoriaNivel2 "
                glbSQL = glbSQL & " AND Q.cdCategoriaNivel3 =  T.cdCategoriaNivel3 AND Q.cdCategoriaNivel4 = T.cdCategoriaNivel4 AND Q.cdCategoriaNivel5 = T.cdCategoriaNivel5 AND  Q.cdCategoriaNivel6 = T.cdCategoriaNivel6 "
                glbSQL = glbSQL & " AND Q.cdCategoriaNivel7 = T.cdCategoriaNivel7 )"
                ' These equalities repeat the join keys and discard rows where A or D is null.
                ' Together with the Q filter below, the outer joins on A, D, Q and B act as inner
                ' joins, and only T stays optional.
                glbSQL = glbSQL & " WHERE D.cdDespesa = A.cdDespesa"
                glbSQL = glbSQL & " AND D.cdUnidadeGestora = A.cdUnidadeGestora"
                ' Only level-4 categories 1 and 3 are kept. The totals of these rows are what the
                ' second line subtracts.
                glbSQL = glbSQL & " AND (Q.cdCategoriaNivel4 IN (01, 03) ) "
                ' One result row per category path and expense code, so the query can return
                ' several rows.
                glbSQL = glbSQL & " GROUP BY Q.cdCategoriaNivel1, Q.cdCategoriaNivel2, Q.cdCategoriaNivel3,"
                glbSQL = glbSQL & " Q.cdCategoriaNivel4, Q.cdCategoriaNivel5, Q.cdCategoriaNivel6,"
                glbSQL = glbSQL & " Q.cdCategoriaNivel7, Q.cdCategoriaNivel8, D.cdDespesa ,  T.vlInicial"
                ' Orders the rows by the same category path and expense code used for grouping.
                glbSQL = glbSQL & " ORDER BY "
                glbSQL = glbSQL & " Q.cdCategoriaNivel1, Q.cdCategoriaNivel2, Q.cdCategoriaNivel3,"
                glbSQL = glbSQL & " Q.cdCategoriaNivel4, Q.cdCategoriaNivel5, Q.cdCategoriaNivel6, Q.cdCategoriaNivel7,"
                glbSQL = glbSQL & " Q.cdCategoriaNivel8, D.cdDespesa"

                'Executa a Query
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SomenteLeitura, glbPlataforma, objRecordsetBanco) Then
                    ' On failure the mouse pointer is restored and the routine returns. The second
                    ' line is not printed and the header check at the end is skipped.
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    ' The early return happens before anything is written for the second line.
                    Exit Sub
                End If

                'Nome do Total
                supXLSImprimeCelula("Despesa Total exceto Inativos", glfLinhaXLS, glfNrColunaInicialXLS + 1, "E", CELULA_SEM_BORDAS,
                                     XL_ESTILO.PADRAO, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "S", XL_FORMATO.TEXTO, "",
                                     gloNaoNegrito, 0)
                ' Only the row the recordset is positioned on after opening is read, and each
                ' column is subtracted from its matching accumulator.
                If Not objRecordsetBanco.EOF Then
                    ' The label cells are framed before the values, the same as on the first line.
                    supXLSPoeBordas(glfLinhaXLS, glfNrColunaInicialXLS, glfLinhaXLS, glfNrColunaInicialXLS + 1,
                         XL_BORDAEXTERNA.TODAS, 2, 0, XL_BORDAINTERNA.TODAS, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)
                    'Calcula a diferença dos valores
                    supXLSImprimeCelula(locTotalDotacaoInicial - objRecordsetBanco.Item("DotacaoInicial").Value, glfLinhaXLS, glfNrColunaInicialXLS + 2, "D", CELULA_SEM_BORDAS,
                         XL_ESTILO.PADRAO, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "S", XL_FORMATO.DINHEIRO, "",
                         gloNaoNegrito, 0)
                    ' Example: an initial allocation accumulator of 2000 minus a DotacaoInicial of
                    ' 500 prints 1500 in column +2.
                    supXLSPoeBordas(glfLinhaXLS, glfNrColunaInicialXLS + 2, glfLinhaXLS, glfNrColunaFinalXLS,
                         XL_BORDAEXTERNA.TODAS, 2, 0, XL_BORDAINTERNA.TODAS, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)
                    'Calcula a diferençã dos valores
                    supXLSImprimeCelula(locTotalDotacaoAtualizada - objRecordsetBanco.Item("DotacaoAtualizada").Value, glfLinhaXLS, glfNrColunaInicialXLS + 3, "D", CELULA_SEM_BORDAS,
                             XL_ESTILO.PADRAO, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "S", XL_FORMATO.DINHEIRO, "",
                             gloNaoNegrito, 0)
                    ' Updated allocation accumulator minus the queried DotacaoAtualizada, in
                    ' column +3.
                    supXLSPoeBordas(glfLinhaXLS, glfNrColunaInicialXLS + 3, glfLinhaXLS, glfNrColunaFinalXLS,
                             XL_BORDAEXTERNA.TODAS, 2, 0, XL_BORDAINTERNA.TODAS, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)
                    'Calcula a diferença dos valores
                    supXLSImprimeCelula(locTotalDespesaEmpenhada - objRecordsetBanco.Item("DespesaEmpenhada").Value, glfLinhaXLS, glfNrColunaInicialXLS + 4, "D", CELULA_SEM_BORDAS,
                             XL_ESTILO.PADRAO, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "S", XL_FORMATO.DINHEIRO, "",
                             gloNaoNegrito, 0)
                    ' Committed accumulator minus the queried DespesaEmpenhada, in column +4.
                    supXLSPoeBordas(glfLinhaXLS, glfNrColunaInicialXLS + 4, glfLinhaXLS, glfNrColunaFinalXLS,
                             XL_BORDAEXTERNA.TODAS, 2, 0, XL_BORDAINTERNA.TODAS, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)
                    'Calcula a diferença dos valores
                    supXLSImprimeCelula(locTotalDespesaLiquidada - objRecordsetBanco.Item("DespesaLiquidada").Value, glfLinhaXLS, glfNrColunaInicialXLS + 5, "D", CELULA_SEM_BORDAS,
                             XL_ESTILO.PADRAO, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "S", XL_FORMATO.DINHEIRO, "",
                             gloNaoNegrito, 0)
                    ' Liquidated accumulator minus the queried DespesaLiquidada, in column +5.
                    supXLSPoeBordas(glfLinhaXLS, glfNrColunaInicialXLS + 5, glfLinhaXLS, glfNrColunaFinalXLS,
                             XL_BORDAEXTERNA.TODAS, 2, 0, XL_BORDAINTERNA.TODAS, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)
                    'Calcula a diferença dos valores
                    supXLSImprimeCelula(locTotalDespesaPaga - objRecordsetBanco.Item("DespesaPaga").Value, glfLinhaXLS, glfNrColunaInicialXLS + 6, "D", CELULA_SEM_BORDAS,
                             XL_ESTILO.PADRAO, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "S", XL_FORMATO.DINHEIRO, "",
                             gloNaoNegrito, 0)
                    ' Paid accumulator minus the queried DespesaPaga, in column +6.
                    supXLSPoeBordas(glfLinhaXLS, glfNrColunaInicialXLS + 6, glfLinhaXLS, glfNrColunaFinalXLS,
                             XL_BORDAEXTERNA.TODAS, 2, 0, XL_BORDAINTERNA.TODAS, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)
                    'Calcula a diferença dos valores
                    supXLSImprimeCelula(locTotalDespesaOrcadaAnoMais1 - objRecordsetBanco.Item("DespesaProximoAno").Value, glfLinhaXLS, glfNrColunaInicialXLS + 7, "D", CELULA_SEM_BORDAS,
                            XL_ESTILO.PADRAO, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "S", XL_FORMATO.DINHEIRO, "",
                            gloNaoNegrito, 0)
                    ' Next-year budget minus DespesaProximoAno, which is 0 when the temp table had
                    ' no match, so then the accumulator passes through unchanged.
                    supXLSPoeBordas(glfLinhaXLS, glfNrColunaInicialXLS + 7, glfLinhaXLS, glfNrColunaFinalXLS,
                            XL_BORDAEXTERNA.TODAS, 2, 0, XL_BORDAINTERNA.TODAS, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)
                Else
                    ' With no matching rows nothing is subtracted, so the "exceto Inativos" line
                    ' repeats the first line's figures.
                    supXLSPoeBordas(glfLinhaXLS, glfNrColunaInicialXLS, glfLinhaXLS, glfNrColunaInicialXLS + 1,
                         XL_BORDAEXTERNA.TODAS, 2, 0, XL_BORDAINTERNA.TODAS, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)

                    ' Initial allocation, unchanged.
                    supXLSImprimeCelula(locTotalDotacaoInicial, glfLinhaXLS, glfNrColunaInicialXLS + 2, "D", CELULA_SEM_BORDAS,
                         XL_ESTILO.PADRAO, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "S", XL_FORMATO.DINHEIRO, "",
                         gloNaoNegrito, 0)
                    supXLSPoeBordas(glfLinhaXLS, glfNrColunaInicialXLS + 2, glfLinhaXLS, glfNrColunaFinalXLS,
                         XL_BORDAEXTERNA.TODAS, 2, 0, XL_BORDAINTERNA.TODAS, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)
                    ' Updated allocation, unchanged.
                    supXLSImprimeCelula(locTotalDotacaoAtualizada, glfLinhaXLS, glfNrColunaInicialXLS + 3, "D", CELULA_SEM_BORDAS,
                             XL_ESTILO.PADRAO, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "S", XL_FORMATO.DINHEIRO, "",
                             gloNaoNegrito, 0)
                    supXLSPoeBordas(glfLinhaXLS, glfNrColunaInicialXLS + 3, glfLinhaXLS, glfNrColunaFinalXLS,
                             XL_BORDAEXTERNA.TODAS, 2, 0, XL_BORDAINTERNA.TODAS, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)
                    ' Committed value, unchanged.
                    supXLSImprimeCelula(locTotalDespesaEmpenhada, glfLinhaXLS, glfNrColunaInicialXLS + 4, "D", CELULA_SEM_BORDAS,
                             XL_ESTILO.PADRAO, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "S", XL_FORMATO.DINHEIRO, "",
                             gloNaoNegrito, 0)
                    supXLSPoeBordas(glfLinhaXLS, glfNrColunaInicialXLS + 4, glfLinhaXLS, glfNrColunaFinalXLS,
                             XL_BORDAEXTERNA.TODAS, 2, 0, XL_BORDAINTERNA.TODAS, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)
                    ' Liquidated value, unchanged.
                    supXLSImprimeCelula(locTotalDespesaLiquidada, glfLinhaXLS, glfNrColunaInicialXLS + 5, "D", CELULA_SEM_BORDAS,
                             XL_ESTILO.PADRAO, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "S", XL_FORMATO.DINHEIRO, "",
                             gloNaoNegrito, 0)
                    supXLSPoeBordas(glfLinhaXLS, glfNrColunaInicialXLS + 5, glfLinhaXLS, glfNrColunaFinalXLS,
                             XL_BORDAEXTERNA.TODAS, 2, 0, XL_BORDAINTERNA.TODAS, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)
                    ' Paid value, unchanged.
                    supXLSImprimeCelula(locTotalDespesaPaga, glfLinhaXLS, glfNrColunaInicialXLS + 6, "D", CELULA_SEM_BORDAS,
                             XL_ESTILO.PADRAO, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "S", XL_FORMATO.DINHEIRO, "",
                             gloNaoNegrito, 0)
                    supXLSPoeBordas(glfLinhaXLS, glfNrColunaInicialXLS + 6, glfLinhaXLS, glfNrColunaFinalXLS,
                             XL_BORDAEXTERNA.TODAS, 2, 0, XL_BORDAINTERNA.TODAS, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)
                    ' Next-year budget, unchanged.
                    supXLSImprimeCelula(locTotalDespesaOrcadaAnoMais1, glfLinhaXLS, glfNrColunaInicialXLS + 7, "D", CELULA_SEM_BORDAS,
                            XL_ESTILO.PADRAO, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "S", XL_FORMATO.DINHEIRO, "",
                            gloNaoNegrito, 0)
                    supXLSPoeBordas(glfLinhaXLS, glfNrColunaInicialXLS + 7, glfLinhaXLS, glfNrColunaFinalXLS,
                            XL_BORDAEXTERNA.TODAS, 2, 0, XL_BORDAINTERNA.TODAS, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)
                End If

            ElseIf parDespesa And parDespesaSubFuncao Then
                'Coluna nome do total fica vazia
                supXLSImprimeCelula("", glfLinhaXLS, glfNrColunaInicialXLS, "E", CELULA_SEM_BORDAS,
                                     XL_ESTILO.PADRAO, "", enuIndiceCores.Nenhuma, enuIndiceCores.AzulClaro, "S", XL_FORMATO.TEXTO, "",
                                     gloNaoNegrito, 0)
                'Nome do Total
                supXLSImprimeCelula("Despesa Total com a Função Saúde", glfLinhaXLS, glfNrColunaInicialXLS + 1, "E", CELULA_SEM_BORDAS,
                                     XL_ESTILO.NEGRITO, "", enuIndiceCores.Nenhuma, enuIndiceCores.AzulClaro, "S", XL_FORMATO.TEXTO, "",
                                     gloNaoNegrito, 0)
                ' Column +0 was written empty with the light-blue fill, so the highlight covers
                ' both label cells even though the text sits only in +1.
                supXLSPoeBordas(glfLinhaXLS, glfNrColunaInicialXLS, glfLinhaXLS, glfNrColunaInicialXLS + 1,
                                     XL_BORDAEXTERNA.TODAS, 2, 0, XL_BORDAINTERNA.TODAS, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)

                ' Same accumulators and columns as the "inclui Inativos" line, but in bold on a
                ' light-blue fill, with no query and no second line.
                supXLSImprimeCelula(locTotalDotacaoInicial, glfLinhaXLS, glfNrColunaInicialXLS + 2, "D", CELULA_SEM_BORDAS,
                     XL_ESTILO.NEGRITO, "", enuIndiceCores.Nenhuma, enuIndiceCores.AzulClaro, "S", XL_FORMATO.DINHEIRO, "",
                     gloNaoNegrito, 0)
                supXLSPoeBordas(glfLinhaXLS, glfNrColunaInicialXLS + 2, glfLinhaXLS, glfNrColunaFinalXLS,
                     XL_BORDAEXTERNA.TODAS, 2, 0, XL_BORDAINTERNA.TODAS, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)

                ' Updated allocation, highlighted.
                supXLSImprimeCelula(locTotalDotacaoAtualizada, glfLinhaXLS, glfNrColunaInicialXLS + 3, "D", CELULA_SEM_BORDAS,
                         XL_ESTILO.NEGRITO, "", enuIndiceCores.Nenhuma, enuIndiceCores.AzulClaro, "S", XL_FORMATO.DINHEIRO, "",
                         gloNaoNegrito, 0)
                supXLSPoeBordas(glfLinhaXLS, glfNrColunaInicialXLS + 3, glfLinhaXLS, glfNrColunaFinalXLS,
                         XL_BORDAEXTERNA.TODAS, 2, 0, XL_BORDAINTERNA.TODAS, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)

                ' Committed value, highlighted.
                supXLSImprimeCelula(locTotalDespesaEmpenhada, glfLinhaXLS, glfNrColunaInicialXLS + 4, "D", CELULA_SEM_BORDAS,
                         XL_ESTILO.NEGRITO, "", enuIndiceCores.Nenhuma, enuIndiceCores.AzulClaro, "S", XL_FORMATO.DINHEIRO, "",
                         gloNaoNegrito, 0)
                supXLSPoeBordas(glfLinhaXLS, glfNrColunaInicialXLS + 4, glfLinhaXLS, glfNrColunaFinalXLS,
                         XL_BORDAEXTERNA.TODAS, 2, 0, XL_BORDAINTERNA.TODAS, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)

                ' Liquidated value, highlighted.
                supXLSImprimeCelula(locTotalDespesaLiquidada, glfLinhaXLS, glfNrColunaInicialXLS + 5, "D", CELULA_SEM_BORDAS,
                         XL_ESTILO.NEGRITO, "", enuIndiceCores.Nenhuma, enuIndiceCores.AzulClaro, "S", XL_FORMATO.DINHEIRO, "",
                         gloNaoNegrito, 0)
                supXLSPoeBordas(glfLinhaXLS, glfNrColunaInicialXLS + 5, glfLinhaXLS, glfNrColunaFinalXLS,
                         XL_BORDAEXTERNA.TODAS, 2, 0, XL_BORDAINTERNA.TODAS, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)

                ' Paid value, highlighted.
                supXLSImprimeCelula(locTotalDespesaPaga, glfLinhaXLS, glfNrColunaInicialXLS + 6, "D", CELULA_SEM_BORDAS,
                         XL_ESTILO.NEGRITO, "", enuIndiceCores.Nenhuma, enuIndiceCores.AzulClaro, "S", XL_FORMATO.DINHEIRO, "",
                         gloNaoNegrito, 0)
                supXLSPoeBordas(glfLinhaXLS, glfNrColunaInicialXLS + 6, glfLinhaXLS, glfNrColunaFinalXLS,
                         XL_BORDAEXTERNA.TODAS, 2, 0, XL_BORDAINTERNA.TODAS, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)

                ' Next-year budget, highlighted.
                supXLSImprimeCelula(locTotalDespesaOrcadaAnoMais1, glfLinhaXLS, glfNrColunaInicialXLS + 7, "D", CELULA_SEM_BORDAS,
                        XL_ESTILO.NEGRITO, "", enuIndiceCores.Nenhuma, enuIndiceCores.AzulClaro, "S", XL_FORMATO.DINHEIRO, "",
                        gloNaoNegrito, 0)
                supXLSPoeBordas(glfLinhaXLS, glfNrColunaInicialXLS + 7, glfLinhaXLS, glfNrColunaFinalXLS,
                        XL_BORDAEXTERNA.TODAS, 2, 0, XL_BORDAINTERNA.TODAS, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)
                ' This branch moves to the next row after its single line, while the two-line
                ' branch does not advance after its second line.
                PulaLinha(1)
            End If
        End If

        ' Reached from all three modes, but not after the early return at 154. When
        ' glbSaltouPagina is set, the report header is printed again.
        If glbSaltouPagina Then
            ' Prints the header again so the rows after a flagged page break keep their column
            ' titles.
            subImprimeCabecalho()
        End If

    End Sub

End Class
