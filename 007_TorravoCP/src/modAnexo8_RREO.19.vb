' Writes two sections of an education-spending report into a spreadsheet. The first lists the
' deductions considered for the constitutional limit, then the total deductions, the limit base
' and the application percentage. The second is a control block that splits other education
' expenses by funding source. Each figure is a SQL sum over the movement database, opened one
' query at a time into glbSnapShot or into snpRelatorio and snpCorrecao, and written through the
' subXLS helpers at the shared row cursor locLinhaXLS. Totals built earlier in the module must
' already be filled in: locLinha111Ate, locLinha10Ate, the locLinha23 and locLinha24 values,
' locLinha3Ate and the locLinha29 values. Several glf globals are left holding the computed
' figures, and captions and row numbers change with glbExercicio.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports SULibrary
Imports VBLibrary.VB6Methods

Partial Public Module modAnexo8_RREO
    
    '******************************************************************************************
    ' MÓDULO..: modAnexo8_RREO
    '
    ' OBJETO..: ImprimeDeducaoAdicao2015
    '
    ' COMPETÊNCIA: Gerar as informações detalhadas para o Demonstrativo das Receitas e Despesas com Manutenção e Desenvolvimento do Ensino
    '
    '******************************************************************************************
    Private Sub ImprimeDeducaoAdicao2015()
        ' Starts the section on a fresh page. Every later write uses locLinhaXLS as the current
        ' row and subXLSPulaLinha advances it after each row, so the order of the calls below is
        ' the order of the rows on the sheet.
        Call subXLSNovaPagina(locLinhaXLS)
        
        ' glfQuadro is 0 while a heading is written and is set to an enumQuadrosAnexo8 value once
        ' the data rows of a block begin. It returns to 0 before the second heading and again
        ' after the last row.
        glfQuadro = 0
        ' Up to 2016 the heading names both deductions and additions; from 2017 it names
        ' deductions only. The cell layout is identical in both branches.
        If glbExercicio <= 2016 Then
            Call subXLSImprimeCelula("DEDUÇÕES/ADIÇÕES CONSIDERADAS PARA FINS DE LIMITE CONSTITUCIONAL", _
                                     locLinhaXLS, 1, "C", locFonteXLS, , , , enuIndiceCores.Branco, "C")
        Else
            Call subXLSImprimeCelula("DEDUÇÕES CONSIDERADAS PARA FINS DE LIMITE CONSTITUCIONAL", _
                                    locLinhaXLS, 1, "C", locFonteXLS, , , , enuIndiceCores.Branco, "C")
        End If
        
        ' Layout used by every row of this section: the caption is merged across columns 1 to 7,
        ' the value is written in column 9 and merged across columns 8 and 9, and a vertical
        ' separator is drawn from column 7 to 9.
        Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
        Call subXLSImprimeCelula("VALOR", locLinhaXLS, 8, "C", locFonteXLS, , , , enuIndiceCores.Branco, "C")
        Call subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        Call subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, xlEdgeTop Or xlEdgeBottom, -4138)
        Call subXLSPoeBordas(locLinhaXLS, 7, locLinhaXLS, 9, , , , xlInsideVertical, -4138)
        
        Call subXLSPulaLinha(1, locLinhaXLS)
        'Linha 30
        glfQuadro = enumQuadrosAnexo8.QUADRO_DEDUCOES_INSTITUC

        ' locPosicao is the number printed before each caption. It starts at 30 up to 2016 and at
        ' 29 from 2017, and is raised by one before most later rows.
        Dim locPosicao As Short = 30
        If glbExercicio >= 2017 Then locPosicao = 29
        Call subXLSImprimeCelula(Str6(locPosicao) & "-RESULTADO LÍQUIDO DAS TRANSFERÊNCIAS DO FUNDEB = (12)", locLinhaXLS, 1, "E", locFonteXLS)
        Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
        locVlCalculoI = 0
        ' FUNDEB net result is locLinha111Ate minus locLinha10Ate, both from earlier in the
        ' module. Example: 1,200,000 - 1,000,000 = 200,000, which is printed and added to
        ' locLinha30. A negative difference is kept as is and lowers the deduction total.
        locVlCalculoI = Decimal.Subtract(locLinha111Ate, locLinha10Ate)
        ' Money values are divided by locMilhares only when written to a cell; with locMilhares =
        ' 1000 the 200,000 above shows as 200. The unscaled value is what goes into locLinha30 and
        ' the globals.
        Call subXLSImprimeCelula(locVlCalculoI / locMilhares, locLinhaXLS, 9, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        Call subXLSPoeBordas(locLinhaXLS, 7, locLinhaXLS, 9, , , , xlInsideVertical, -4138)
        ' Up to 2016 each deduction row gets its own bottom border. From 2017 only the vertical
        ' separator is drawn, so these rows run together until the cancellation row, which always
        ' closes with a bottom border.
        If glbExercicio <= 2016 Then Call subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, xlEdgeBottom, -4138)
        
        Call subXLSPulaLinha(1, locLinhaXLS)
     
        ' locLinha30 accumulates every deduction of this section and is not cleared in this
        ' routine, so its value on entry is part of the total.
        locLinha30 = locLinha30 + locVlCalculoI
        
        ' Complementação amount: revenue accounts linked in RelGastosEducacao with idTipo 7 and
        ' idNivel 3, matched on account and unit. vlReceitaArrecadada is summed for months 1
        ' through glfMesFinal, so the figure is cumulative up to the report period.
        locVlCalculoI = 0
        'Linha 31
        glbSQL = "SELECT SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", vlReceitaArrecadada,0)) AS vlRealizadaNoBim "
        glbSQL = glbSQL & " FROM Receita, SaldoReceita, RelGastosEducacao "
        glbSQL = glbSQL & " WHERE Receita.cdReceita = RelGastosEducacao.cdReduzido"
        glbSQL = glbSQL & " AND RelGastosEducacao.idTipo = 7 AND RelGastosEducacao.idNivel = 3"
        glbSQL = glbSQL & " AND Receita.cdReceita = SaldoReceita.cdReceita AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
        glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"
        glbSQL = glbSQL & " AND SaldoReceita.dtMesMovimento <= " & Val(glfMesFinal)
        ' A glfCdUG of 9998 or higher leaves out the unit filter in this query, so every unit is
        ' summed.
        If Val(glfCdUG) < 9998 Then
            glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = " & Val(glfCdUG)
        End If
        
        ' If the recordset can't be opened, the routine stops here. Rows already written stay on
        ' the sheet and nothing below, including the later globals, is updated.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, adOpenForwardOnly, glbPlataforma) Then Exit Sub
        ' The query has no GROUP BY, so it returns a single row whose sum is NULL when no account
        ' matches. The IsNull test turns that case into 0.
        Do While Not glbSnapShot.EOF
            locVlCalculoI = locVlCalculoI + If(IsNull(glbSnapShot("vlRealizadaNoBim").Value), 0, glbSnapShot("vlRealizadaNoBim").Value)
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()
        
        ' Copied out before printing because locVlCalculoI is reused for other rows below.
        glfDespesasComplementacaoFundebExercicio = locVlCalculoI
        
        
        'Linha 32
        locPosicao = locPosicao + 1
        Call subXLSImprimeCelula(Str6(locPosicao) & "-DESPESAS CUSTEADAS COM A COMPLEMENTAÇÃO DO FUNDEB NO EXERCÍCIO", locLinhaXLS, 1, "E", locFonteXLS)
        Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
        Call subXLSImprimeCelula(locVlCalculoI / locMilhares, locLinhaXLS, 9, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        Call subXLSPoeBordas(locLinhaXLS, 7, locLinhaXLS, 9, , , , xlInsideVertical, -4138)
        If glbExercicio <= 2016 Then Call subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, xlEdgeBottom, -4138)
        
        Call subXLSPulaLinha(1, locLinhaXLS)
        locLinha30 = locLinha30 + locVlCalculoI
        
        'Linha 33
        locPosicao = locPosicao + 1
        ' The financial-income row appears only up to 2017, and only when glfModeloGeracao is not
        ' 2. Its amount, locLinha113Ate from earlier in the module, is added to locLinha30 only
        ' when the row is printed. The caption reference is "(50h)" up to 2016 and "(49)" in 2017.
        If glbExercicio <= 2017 And glfModeloGeracao <> 2 Then 'se for entre 2015 e 2017, e não for Retificação
            Call subXLSImprimeCelula(Str6(locPosicao) & "-RECEITA DE APLICAÇÃO FINANCEIRA DOS RECURSOS DO FUNDEB ATÉ O BIMESTRE = " & If(glbExercicio <= 2016, "(50h)", "(49)"), locLinhaXLS, 1, "E", locFonteXLS)
            Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
            Call subXLSImprimeCelula(locLinha113Ate / locMilhares, locLinhaXLS, 9, "D", locFonteXLS, , , , , , locMascaraXLS)
            Call subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
            Call subXLSPoeBordas(locLinhaXLS, 7, locLinhaXLS, 9, , , , xlInsideVertical, -4138)
            If glbExercicio <= 2016 Then Call subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, xlEdgeBottom, -4138)
            
            Call subXLSPulaLinha(1, locLinhaXLS)
            locLinha30 = locLinha30 + locLinha113Ate
        End If
        
        'Linha 34
        If glbExercicio <= 2018 Then
            ' Up to 2018 the FUNDEB surplus row takes the next number. From 2019 it keeps the
            ' number already raised for the dropped financial-income row. Trace for 2019: 29
            ' FUNDEB result, 30 complementação, 31 FUNDEB surplus, 32 other-tax surplus, 33
            ' restos, 34 cancellations, 35 total. For 2016 the same rows run from 30 to 36, with
            ' the total at 37.
            locPosicao = locPosicao + 1
        End If
        
        Call subXLSImprimeCelula(Str6(locPosicao) & "-DESPESAS CUSTEADAS COM O SUPERÁVIT FINANCEIRO, DO EXERCÍCIO ANTERIOR, DO FUNDEB", locLinhaXLS, 1, "E", locFonteXLS)
        Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
        ' Prior-year FUNDEB surplus spending comes from funFundebExercicioAnterior2013, called
        ' with the unit code, the final month and 0. The result is kept in locLinha17, printed and
        ' added to locLinha30.
        locLinha17 = funFundebExercicioAnterior2013(Val(glfCdUG), Val(glfMesFinal), 0)
        Call subXLSImprimeCelula(locLinha17 / locMilhares, locLinhaXLS, 9, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        Call subXLSPoeBordas(locLinhaXLS, 7, locLinhaXLS, 9, , , , xlInsideVertical, -4138)
        If glbExercicio <= 2016 Then Call subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, xlEdgeBottom, -4138)
        
        Call subXLSPulaLinha(1, locLinhaXLS)
        
        locLinha30 = locLinha30 + locLinha17
        
        'TAG = Despesas custeadas com o superávit financeiro, do exercício anterior, de outros recursos de impostos vinculados ao ensino
        'LINHA 48 (2009 a 2012) REMOVER ESSA LINHA A PEDIDO DO Planejamento - 2013
        'LINHA 48 (2013 a 2016) - 2017
        glbSQL = "SELECT SUM(vlPago) as vlPago FROM RelGastosEducacao WHERE idTipo = 10"
        ' Sums vlPago of RelGastosEducacao rows with idTipo 10 up to the final month. This query
        ' drops the unit filter only when glfCdUG is exactly 9999, so a code of 9998 restricts it
        ' to that unit, unlike the queries that test for values below 9998.
        glbSQL = glbSQL & " AND dtMes <= " & Val(glfMesFinal)
        If Val(glfCdUG) <> 9999 Then glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(glfCdUG)
        
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, adOpenForwardOnly, glbPlataforma) Then Exit Sub
        ' A single-row aggregate is read without an EOF test, and a NULL sum becomes 0. The value
        ' goes to locLinha34 and to the matching glf global, and is then added to locLinha30 after
        ' printing.
        locLinha34 = If(IsNull(glbSnapShot("vlPago").Value), 0, glbSnapShot("vlPago").Value)
        glfDespesasSuperavitFinanceiroExercicioAnteriorOutrosrecursosImpostos = locLinha34
        glbSnapShot.Close()
        
        locPosicao = locPosicao + 1
        Call subXLSImprimeCelula(Str6(locPosicao) & "-DESPESAS CUSTEADAS COM O SUPERÁVIT FINANCEIRO, DO EXERCÍCIO ANTERIOR DE OUTROS RECURSOS DE IMPOSTOS", locLinhaXLS, 1, "E", locFonteXLS)
        Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
        Call subXLSImprimeCelula(locLinha34 / locMilhares, locLinhaXLS, 9, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        Call subXLSPoeBordas(locLinhaXLS, 7, locLinhaXLS, 9, , , , xlInsideVertical, -4138)
        If glbExercicio <= 2016 Then Call subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, xlEdgeBottom, -4138)
        
        Call subXLSPulaLinha(1, locLinhaXLS)
        locLinha30 = locLinha30 + locLinha34
        ' The work variables are cleared, so the restos-a-pagar figure stays 0 unless a branch
        ' below computes it. For movement years from 2009 that happens only when glfMesFinal is
        ' 12.
        locVlCalculoI = 0
        locVlCalculoII = 0
        'Dispesas liquidadas ate
        
        If Year(glbDtMovimento) < 2009 Then
            ' Branch for movement years before 2009: adds both vlMovimento and vlLiquidado of
            ' every idTipo 10 row up to the final month. Setting glbRelatorioCancelado ends the
            ' loop early and leaves a partial sum.
            glbSQL = "SELECT * FROM RelGastosEducacao WHERE idTipo = 10"
            glbSQL = glbSQL & " AND dtMes <= " & Val(glfMesFinal)
            If Val(glfCdUG) <> 9999 Then glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(glfCdUG)
            
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, adOpenForwardOnly, glbPlataforma) Then Exit Sub
            
            Do While Not glbSnapShot.EOF
                If glbRelatorioCancelado Then Exit Do
                locVlCalculoI = locVlCalculoI + If(IsNull(glbSnapShot("vlMovimento").Value), 0, glbSnapShot("vlMovimento").Value)
                locVlCalculoI = locVlCalculoI + If(IsNull(glbSnapShot("vlLiquidado").Value), 0, glbSnapShot("vlLiquidado").Value)
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()
        ElseIf Val(glfMesFinal) = 12 Then
            ' Returns one row from two single-row aggregates that are cross joined. Tab1 covers
            ' expense accounts (idTipo 2, idNivel 1, 2 or 13) and gives liquidated-but-unpaid and
            ' committed-but-unliquidated amounts. Tab2 covers ledger accounts (idTipo 13) and
            ' gives debit minus credit. The IIF/ISNULL wrapping makes an empty side contribute 0.
            glbSQL = "SELECT IIF(ISNULL(Tab1.DespesasALiquidar), 0, Tab1.DespesasALiquidar) AS DespesasALiquidar,"
            glbSQL = glbSQL & " IIF(ISNULL(Tab1.DespesasAPagar), 0, Tab1.DespesasAPagar) AS DespesasAPagar,"
            glbSQL = glbSQL & " IIF(ISNULL(Tab2.SaldoFinanceiro), 0, Tab2.SaldoFinanceiro) AS SaldoFinanceiro"
            glbSQL = glbSQL & " FROM ( "
            glbSQL = glbSQL & "       SELECT SUM(SaldoDespesa.vlLiquidado - SaldoDespesa.vlPago) AS DespesasAPagar, "
            glbSQL = glbSQL & "       SUM(SaldoDespesa.vlEmpenhado - SaldoDespesa.vlAnulado - SaldoDespesa.vlLiquidado) AS DespesasALiquidar "
            glbSQL = glbSQL & "       FROM RelGastosEducacao "
            glbSQL = glbSQL & "       INNER JOIN SaldoDespesa ON SaldoDespesa.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"
            glbSQL = glbSQL & "       AND SaldoDespesa.cdDespesa = RelGastosEducacao.cdReduzido"
            glbSQL = glbSQL & "       WHERE RelGastosEducacao.idTipo = 2 and RelGastosEducacao.idNivel IN (1,2,13) "
            
            ' The unit filter is applied inside each derived table, and again only when glfCdUG is
            ' not 9999.
            If Val(glfCdUG) <> 9999 Then glbSQL = glbSQL & " AND RelGastosEducacao.cdUnidadeGestora = " & Val(glfCdUG)
            glbSQL = glbSQL & "       AND SaldoDespesa.dtMesMovimento <= " & Val(glfMesFinal) & " ) AS Tab1, "
            glbSQL = glbSQL & "       ( "
            glbSQL = glbSQL & "       SELECT SUM(SaldoContaContabil.vlDebito - SaldoContaContabil.vlCredito) AS SaldoFinanceiro "
            glbSQL = glbSQL & "       FROM RelGastosEducacao "
            glbSQL = glbSQL & "       INNER JOIN SaldoContaContabil ON SaldoContaContabil.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora "
            glbSQL = glbSQL & "       AND SaldoContaContabil.cdContaContabil = RelGastosEducacao.cdReduzido "
            glbSQL = glbSQL & "       WHERE RelGastosEducacao.idTipo = 13 "
            If Val(glfCdUG) <> 9999 Then glbSQL = glbSQL & " AND RelGastosEducacao.cdUnidadeGestora = " & Val(glfCdUG)
            glbSQL = glbSQL & "       AND SaldoContaContabil.dtMesMovimento <= " & Val(glfMesFinal) & " ) AS Tab2 "
            
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, adOpenForwardOnly, glbPlataforma) Then Exit Sub
            
            Do While Not glbSnapShot.EOF
                ' Uncovered amount is amount to liquidate plus amount to pay minus financial
                ' balance. Example: 50,000 + 30,000 - 60,000 = 20,000 is printed. With a balance
                ' of 100,000 the result is -20,000, and the next check turns it into 0.
                locVlCalculoI = locVlCalculoI + (glbSnapShot("DespesasALiquidar").Value + glbSnapShot("DespesasAPagar").Value - glbSnapShot("SaldoFinanceiro").Value)
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()
            
            ' A surplus of funds never lowers the deduction total, because the negative result is
            ' replaced by 0 before it is printed and added to locLinha30.
            If locVlCalculoI < 0 Then locVlCalculoI = 0
        End If
        
        ' Stored in glfRestosInscritosExercicioSemDisponibilidade, then printed with
        ' funNumeroSobrescrito(4) appended to the caption and added to locLinha30.
        glfRestosInscritosExercicioSemDisponibilidade = locVlCalculoI
        
        locPosicao = locPosicao + 1
        Call subXLSImprimeCelula(Str6(locPosicao) & "-RESTOS A PAGAR INSCRITOS NO EXERCÍCIO SEM DISPONIBILIDADE FINANCEIRA DE RECURSOS DE IMPOSTOS VINCULADOS AO ENSINO" & funNumeroSobrescrito(4), locLinhaXLS, 1, "E", locFonteXLS)
        Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
        Call subXLSImprimeCelula(locVlCalculoI / locMilhares, locLinhaXLS, 9, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        Call subXLSPoeBordas(locLinhaXLS, 7, locLinhaXLS, 9, , , , xlInsideVertical, -4138)
        If glbExercicio <= 2016 Then Call subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, xlEdgeBottom, -4138)
        
        Call subXLSPulaLinha(1, locLinhaXLS)
        locLinha30 = locLinha30 + locVlCalculoI
        
        'CANCELAMENTO, NO EXERCÍCIO, DE RESTOS A PAGAR INSCRITOS COM DISPONIBILIDADE FINANCEIRA DE RECURSOS DE IMPOSTOS VINCULADOS AO ENSINO
        
        locvlEmpenhado = 0
        ' Eight accumulators for the cancellation row start at 0: empenhado, cancelado, pago and
        ' anulado, each kept once for non-FUNDEB codes and once for FUNDEB codes.
        locVlCancelado = 0
        locvlPago = 0
        locvlAnulado = 0
        locvlEmpenhado_FUNDEB = 0
        locVlCancelado_FUNDEB = 0
        locvlPago_FUNDEB = 0
        locvlAnulado_FUNDEB = 0
        
        ' Lists each commitment issued before the year of glbDtMovimento, using its main value row
        ' (nrSequenciaSubempenho 0), with cdTipoEmpenho below 4, a positive vlEmpenhado and a
        ' non-zero idGastosEducacao. Correlated subqueries over Movimento with idEmpenho 1 give
        ' four net amounts up to the final month, each a movement type minus its reversing type:
        ' vlAnulado (433 minus 434), vlCanceladoProcessado and vlCanceladoNaoProcessado (type
        ' pairs narrowed by history codes), and vlPago.
        glbSQL = "SELECT Empenho.cdUnidadeGestora, Empenho.dtAnoEmissao as AnoEmissao,"
        glbSQL = glbSQL & " Empenho.nrEmpenho AS Empenho, Empenho.idDispFinanceira, Empenho.idGastosEducacao, "
        glbSQL = glbSQL & " vlEmpenhado, "
        glbSQL = glbSQL & " (SELECT SUM(CASE WHEN cdTipoMovimento = 433 "
        glbSQL = glbSQL & " AND Month(dtMovimento) <= " & Val(glfMesFinal) & " THEN vlMovimento ELSE 0 END) "
        glbSQL = glbSQL & " - SUM(CASE WHEN cdTipoMovimento = 434 "
        glbSQL = glbSQL & " AND Month(dtMovimento) <= " & Val(glfMesFinal) & " THEN vlMovimento ELSE 0 END) "
        glbSQL = glbSQL & " FROM Movimento"
        glbSQL = glbSQL & " WHERE ValoresEmpenho.cdUnidadeGestora = Movimento.cdUnidadeGestora "
        glbSQL = glbSQL & " AND ValoresEmpenho.dtAnoEmissao = Movimento.dtAnoEmissao "
        glbSQL = glbSQL & " AND ValoresEmpenho.nrEmpenho = Movimento.nrEmpenho "
        glbSQL = glbSQL & " AND Movimento.idEmpenho = 1) AS vlAnulado,"
        glbSQL = glbSQL & " (SELECT SUM(CASE WHEN (Movimento.cdTipoMovimento = 453 AND cdHistoricoSistema = 536 AND cdHistoricoPadrao IN (576,582)) "
        glbSQL = glbSQL & " AND Month(dtMovimento) <= " & Val(glfMesFinal) & " THEN vlMovimento ELSE 0 END) "
        glbSQL = glbSQL & " - SUM(CASE WHEN(Movimento.cdTipoMovimento = 454 AND cdHistoricoSistema = 537 AND cdHistoricoPadrao IN (577,583)) "
        glbSQL = glbSQL & " AND Month(dtMovimento) <= " & Val(glfMesFinal) & " THEN vlMovimento ELSE 0 END) "
        glbSQL = glbSQL & " FROM Movimento"
        glbSQL = glbSQL & " WHERE ValoresEmpenho.cdUnidadeGestora = Movimento.cdUnidadeGestora "
        glbSQL = glbSQL & " AND ValoresEmpenho.dtAnoEmissao = Movimento.dtAnoEmissao "
        glbSQL = glbSQL & " AND ValoresEmpenho.nrEmpenho = Movimento.nrEmpenho "
        glbSQL = glbSQL & " AND Movimento.idEmpenho = 1) AS vlCanceladoProcessado,"
        glbSQL = glbSQL & " (SELECT SUM(CASE WHEN (Movimento.cdTipoMovimento = 433 AND cdHistoricoSistema = 576 AND cdHistoricoPadrao IN (576,582)) "
        glbSQL = glbSQL & "                   AND Month(dtMovimento) <= " & Val(glfMesFinal) & " THEN vlMovimento ELSE 0 END) "
        glbSQL = glbSQL & "       - SUM(CASE WHEN(Movimento.cdTipoMovimento = 434 AND cdHistoricoSistema = 577 AND cdHistoricoPadrao IN (577,583)) "
        glbSQL = glbSQL & "                  AND Month(dtMovimento) <= " & Val(glfMesFinal) & " THEN vlMovimento ELSE 0 END) "
        glbSQL = glbSQL & "    FROM Movimento"
        glbSQL = glbSQL & "   WHERE ValoresEmpenho.cdUnidadeGestora = Movimento.cdUnidadeGestora "
        glbSQL = glbSQL & "     AND ValoresEmpenho.dtAnoEmissao = Movimento.dtAnoEmissao "
        glbSQL = glbSQL & "     AND ValoresEmpenho.nrEmpenho = Movimento.nrEmpenho "
        glbSQL = glbSQL & "     AND Movimento.idEmpenho = 1) AS vlCanceladoNaoProcessado,"
        glbSQL = glbSQL & " (SELECT Sum(iif((cdTipoMovimento = 453 OR (cdTipoMovimento = 472 AND cdHistoricoSistema = 455)) AND Month(dtMovimento) <= " & Val(glfMesFinal) & ", vlMovimento,0)"
        glbSQL = glbSQL & " - iif((cdTipoMovimento = 454 OR (cdTipoMovimento = 473 AND cdHistoricoSistema = 456)) AND Month(dtMovimento) <= " & Val(glfMesFinal) & ", vlMovimento, 0))"
        glbSQL = glbSQL & " FROM Movimento"
        glbSQL = glbSQL & " WHERE ValoresEmpenho.cdUnidadeGestora = Movimento.cdUnidadeGestora"
        glbSQL = glbSQL & " AND ValoresEmpenho.dtAnoEmissao = Movimento.dtAnoEmissao"
        glbSQL = glbSQL & " AND ValoresEmpenho.nrEmpenho = Movimento.nrEmpenho"
        glbSQL = glbSQL & " AND Movimento.idEmpenho = 1) AS vlPago "
        glbSQL = glbSQL & " FROM Empenho, ValoresEmpenho"
        glbSQL = glbSQL & " WHERE Empenho.dtAnoEmissao < " & Year(glbDtMovimento)
        glbSQL = glbSQL & " AND ValoresEmpenho.cdUnidadeGestora = Empenho.cdUnidadeGestora"
        glbSQL = glbSQL & " AND ValoresEmpenho.dtAnoEmissao = Empenho.dtAnoEmissao"
        glbSQL = glbSQL & " AND ValoresEmpenho.nrEmpenho = Empenho.nrEmpenho"
        glbSQL = glbSQL & " AND ValoresEmpenho.nrSequenciaSubempenho = 0"
        glbSQL = glbSQL & " AND cdTipoEmpenho < 4 AND ValoresEmpenho.vlEmpenhado > 0"
        glbSQL = glbSQL & " AND Empenho.idGastosEducacao > 0 "
        ' Same unit rule as the first query: a glfCdUG of 9998 or above reads every unit.
        If Val(glfCdUG) < 9998 Then glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = " & Val(glfCdUG)
        
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, adOpenForwardOnly, glbPlataforma) Then Exit Sub
        
        Do While Not glbSnapShot.EOF
            ' Rows with idDispFinanceira 1 fall into one of two groups by idGastosEducacao: 1, 2
            ' or 31 feed the plain accumulators, and 17, 18, 19, 20, 29 or 30 feed the _FUNDEB
            ' ones. In both groups the cancelled amount is vlAnulado plus vlCanceladoProcessado;
            ' for example, 1,000 annulled and 500 cancelled add 1,500. Rows with other codes or
            ' another idDispFinanceira add nothing here.
            If glbSnapShot("idDispFinanceira").Value = 1 And (glbSnapShot("idGastosEducacao").Value = 1 Or glbSnapShot("idGastosEducacao").Value = 2 Or glbSnapShot("idGastosEducacao").Value = 31) Then
                                
                locvlEmpenhado = locvlEmpenhado + If(IsNull(glbSnapShot("vlEmpenhado").Value), 0, glbSnapShot("vlEmpenhado").Value)
                locvlPago = locvlPago + If(IsNull(glbSnapShot("vlPago").Value), 0, glbSnapShot("vlPago").Value)
                locvlAnulado = locvlAnulado + If(IsNull(glbSnapShot("vlAnulado").Value), 0, glbSnapShot("vlAnulado").Value)
                locVlCancelado = locVlCancelado + (If(IsNull(glbSnapShot("vlAnulado").Value), 0, glbSnapShot("vlAnulado").Value) + If(IsNull(glbSnapShot("vlCanceladoProcessado").Value), 0, glbSnapShot("vlCanceladoProcessado").Value))
            End If
            If glbSnapShot("idDispFinanceira").Value = 1 And (glbSnapShot("idGastosEducacao").Value = 17 Or glbSnapShot("idGastosEducacao").Value = 18 _
                                                              Or glbSnapShot("idGastosEducacao").Value = 19 Or glbSnapShot("idGastosEducacao").Value = 20 _
                                                              Or glbSnapShot("idGastosEducacao").Value = 29 Or glbSnapShot("idGastosEducacao").Value = 30) Then
                locvlEmpenhado_FUNDEB = locvlEmpenhado_FUNDEB + If(IsNull(glbSnapShot("vlEmpenhado").Value), 0, glbSnapShot("vlEmpenhado").Value)
                locvlPago_FUNDEB = locvlPago_FUNDEB + If(IsNull(glbSnapShot("vlPago").Value), 0, glbSnapShot("vlPago").Value)
                locvlAnulado_FUNDEB = locvlAnulado_FUNDEB + If(IsNull(glbSnapShot("vlAnulado").Value), 0, glbSnapShot("vlAnulado").Value)
                locVlCancelado_FUNDEB = locVlCancelado_FUNDEB + (If(IsNull(glbSnapShot("vlAnulado").Value), 0, glbSnapShot("vlAnulado").Value) + If(IsNull(glbSnapShot("vlCanceladoProcessado").Value), 0, glbSnapShot("vlCanceladoProcessado").Value))
            End If
            
            ' This test does not look at idDispFinanceira. Every FUNDEB-coded row adds paid minus
            ' processed cancellation to locLinha492Pago; for example, 8,000 paid with 1,000
            ' cancelled adds 7,000.
            If glbSnapShot("idGastosEducacao").Value = 17 Or glbSnapShot("idGastosEducacao").Value = 18 Or glbSnapShot("idGastosEducacao").Value = 19 Or glbSnapShot("idGastosEducacao").Value = 20 Or glbSnapShot("idGastosEducacao").Value = 29 Or glbSnapShot("idGastosEducacao").Value = 30 Then
                'Soma todos os Despesas (Fundeb 40%, 60% e Complementação do Fundeb 85 e Fundeb sem Restrição)_PAGAS (Linha 38)
                locLinha492Pago = locLinha492Pago + (If(IsNull(glbSnapShot("vlPago").Value), 0, glbSnapShot("vlPago").Value) - If(IsNull(glbSnapShot("vlCanceladoProcessado").Value), 0, glbSnapShot("vlCanceladoProcessado").Value))
            End If
            
            ' Rows that pass InInt with the list "7,8,23" add paid minus processed cancellation to
            ' locLinha482Pago. They also add processed plus unprocessed cancellations to
            ' glfCancelamentosRPExercicioAtual, again regardless of idDispFinanceira.
            If InInt(glbSnapShot("idGastosEducacao").Value, "7,8,23") Then
                locLinha482Pago = locLinha482Pago + (If(IsNull(glbSnapShot("vlPago").Value), 0, glbSnapShot("vlPago").Value) - If(IsNull(glbSnapShot("vlCanceladoProcessado").Value), 0, glbSnapShot("vlCanceladoProcessado").Value))
                glfCancelamentosRPExercicioAtual = glfCancelamentosRPExercicioAtual + (If(IsNull(glbSnapShot("vlCanceladoProcessado").Value), 0, glbSnapShot("vlCanceladoProcessado").Value) + If(IsNull(glbSnapShot("vlCanceladoNaoProcessado").Value), 0, glbSnapShot("vlCanceladoNaoProcessado").Value))
            End If
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()
        
        'Impresso
        locPosicao = locPosicao + 1
        
        Dim locTexto As String = String.Empty
        ' The reference in brackets after the cancellation caption depends on the year: "46g" up
        ' to 2016, "45j" for 2017 and 2018, and "44j" from 2019.
        If glbExercicio <= 2018 Then
            If glbExercicio <= 2016 Then
                locTexto = "46g"
            Else
                locTexto = "45j"
            End If
        Else
            locTexto = "44j"
        End If
        
        ' The caption font is reduced by 0.6 when glfTipoPlanilha is 2; the value cell keeps
        ' locFonteXLS.
        Call subXLSImprimeCelula(String.Format("{0}-CANCELAMENTO, NO EXERCÍCIO, DE RESTOS A PAGAR INSCRITOS COM DISPONIBILIDADE FINANCEIRA DE RECURSOS DE IMPOSTOS VINCULADOS AO ENSINO = ({1})", Str6(locPosicao), locTexto), locLinhaXLS, 1, "E", locFonteXLS - If(glfTipoPlanilha = 2, 0.6, 0))
        Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
        ' The printed value and the amount added to locLinha30 are both the non-FUNDEB
        ' cancellations plus the FUNDEB ones.
        Call subXLSImprimeCelula((locVlCancelado + locVlCancelado_FUNDEB) / locMilhares, locLinhaXLS, 9, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        Call subXLSPoeBordas(locLinhaXLS, 7, locLinhaXLS, 9, , , , xlInsideVertical, -4138)
        Call subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, xlEdgeBottom, -4138)
        
        Call subXLSPulaLinha(1, locLinhaXLS)
        locLinha30 = locLinha30 + (locVlCancelado + locVlCancelado_FUNDEB)
        
        'TAG = (Linha 37+38)
        locPosicao = locPosicao + 1
        ' The bracketed formula lists the row numbers being totalled and follows the same year
        ' split as locPosicao. It names seven rows up to 2018 and six from 2019, once the
        ' financial-income row is gone.
        If glbExercicio <= 2016 Then
            locTexto = "(30+31+32+33+34+35+36)"
        ElseIf glbExercicio <= 2018 Then
            locTexto = "(29+30+31+32+33+34+35)" & funNumeroSobrescrito(6)
        Else
            locTexto = "(29+30+31+32+33+34)" & funNumeroSobrescrito(6)
        End If
        Call subXLSImprimeCelula(String.Format("{0}-TOTAL DAS DEDUÇÕES CONSIDERADAS PARA FINS DE LIMITE CONSTITUCIONAL {1}", Str6(locPosicao), locTexto), locLinhaXLS, 1, "E", locFonteXLS)
        ' glfLiquidadas25 takes only the liquidated amounts of rows 23 and 24, less the
        ' deductions. glfRestos25 keeps their unliquidated amounts separately, and the limit base
        ' below uses both.
        glfLiquidadas25 = (locLinha23Ate + locLinha24Ate) - locLinha30
        glfRestos25 = locLinha23NaoLiq + locLinha24NaoLiq
        Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
        Call subXLSImprimeCelula(locLinha30 / locMilhares, locLinhaXLS, 9, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        Call subXLSPoeBordas(locLinhaXLS, 7, locLinhaXLS, 9, , , , xlInsideVertical, -4138)
        Call subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, xlEdgeBottom, -4138)
        
        Call subXLSPulaLinha(1, locLinhaXLS)
        
        'TAG = ‘<Ano do exercício>-TOTAL DAS DESPESAS PARA FINS DE LIMITE (24+25+26 -38)'
        locPosicao = locPosicao + 1
        If glbExercicio <= 2016 Then
            locTexto = "((23+24) -(37))"
        ElseIf glbExercicio <= 2018 Then
            locTexto = "((22+23) -(36))" & funNumeroSobrescrito(6)
        Else
            locTexto = "((22+23) -(35))" & funNumeroSobrescrito(6)
        End If
        Call subXLSImprimeCelula(String.Format("{0}-TOTAL DAS DESPESAS PARA FINS DE LIMITE {1}", Str6(locPosicao), locTexto), locLinhaXLS, 1, "E", locFonteXLS)
        ' Limit base is the liquidated plus unliquidated amounts of locLinha23 and locLinha24,
        ' minus all deductions. Example: 900,000 + 100,000 + 250,000 + 50,000 - 300,000 =
        ' 1,000,000. The result is stored unscaled in glfTotalDespesaLimite and printed scaled.
        glfTotalDespesaLimite = (locLinha23Ate + locLinha23NaoLiq + locLinha24Ate + locLinha24NaoLiq) - locLinha30
        Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
        Call subXLSImprimeCelula(((locLinha23Ate + locLinha23NaoLiq + locLinha24Ate + locLinha24NaoLiq) - locLinha30) / locMilhares, locLinhaXLS, 9, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        Call subXLSPoeBordas(locLinhaXLS, 7, locLinhaXLS, 9, , , , xlInsideVertical, -4138)
        Call subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, xlEdgeBottom, -4138)
        
        Call subXLSPulaLinha(1, locLinhaXLS)
        
        locVlCalculoI = 0
        'TAG = ‘<Ano do exercício>-MÍNIMO DE 25% DAS RECEITAS RESULTANTES DE IMPOSTOS EM MDE 5 ((38)/(3)X100)%'
        If locLinha3Ate <> 0 Then
            ' Percentage is limit base divided by locLinha3Ate, times 100: 1,000,000 over
            ' 4,000,000 gives 25. When locLinha3Ate is 0 the division is skipped, and 0 is printed
            ' and stored.
            locVlCalculoI = ((locLinha23Ate + locLinha23NaoLiq + locLinha24Ate + locLinha24NaoLiq - locLinha30) / locLinha3Ate) * 100
        End If

        locPosicao = locPosicao + 1
        ' Up to 2016 the caption uses the "MÍNIMO DE 25%" wording with fixed references. Later
        ' years use the percentage wording with (37)/(3) or (36)/(3) and two funNumeroSobrescrito
        ' markers.
        If glbExercicio <= 2016 Then
            Call subXLSImprimeCelula(Str6(locPosicao) & "-MÍNIMO DE 25% DAS RECEITAS RESULTANTES DE IMPOSTOS EM MDE 5 ((38)/(3)X100)%", locLinhaXLS, 1, "E", locFonteXLS)
        Else
            If glbExercicio <= 2018 Then
                locTexto = "((37)/(3)x100)%" & funNumeroSobrescrito(6)
            Else
                locTexto = "((36)/(3)x100)%" & funNumeroSobrescrito(6)
            End If
            
            Call subXLSImprimeCelula(String.Format("{0}-PERCENTUAL DE APLICAÇÃO EM MDE SOBRE A RECEITA LÍQUIDA DE IMPOSTOS {1} - LIMITE CONSTITUCIONAL 25%{2}", Str6(locPosicao), locTexto, funNumeroSobrescrito(5)), locLinhaXLS, 1, "E", locFonteXLS)
        End If
        glfPercentualAplicacao = locVlCalculoI
        Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
        ' The percentage is written unscaled with the two-decimal format and kept in
        ' glfPercentualAplicacao.
        Call subXLSImprimeCelula(locVlCalculoI, locLinhaXLS, 9, "D", locFonteXLS, , , , , , xlNumberDec2)
        Call subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        Call subXLSPoeBordas(locLinhaXLS, 7, locLinhaXLS, 9, , , , xlInsideVertical, -4138)
        Call subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, xlEdgeBottom, -4138)
               
        ' Two rows are skipped, leaving a blank line between the deduction totals and the control
        ' section.
        Call subXLSPulaLinha(2, locLinhaXLS)
             
        'OUTRAS INFORMAÇÕES PARA CONTROLE
        glfQuadro = 0
        Call subXLSImprimeCelula("OUTRAS INFORMAÇÕES PARA CONTROLE", locLinhaXLS, 1, "C", locFonteXLS, 5, , , enuIndiceCores.Branco, "C")
        Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 9)
        Call subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, xlEdgeTop Or xlEdgeBottom, -4138)
        Call subXLSPoeBordas(locLinhaXLS, 7, locLinhaXLS, 9, , , , xlInsideVertical, -4138)
        
        Call subXLSPulaLinha(1, locLinhaXLS)
        
        ' After this call the control rows use a different layout: caption in columns 1 to 3,
        ' initial and updated appropriation in 4 and 5, committed in 6, its percentage in 7,
        ' liquidated in 8, liquidation percentage in 9 and, in December only, unliquidated in 10.
        Call ImprimeCabecalhoDespesa("OUTRAS DESPESAS CUSTEADAS COM RECEITAS ADICIONAIS PARA FINANCIAMENTO DO ENSINO")
        ' One row per idNivel among 3, 4, 5, 6, 7, 12, 14, 15 and 16 for expense accounts with
        ' idTipo 2. Each row gives committed net of annulments and liquidated up to the final
        ' month, liquidated between glfMesInicial and glfMesFinal, initial appropriation
        ' (vlOrcado), and updated appropriation (orçado plus suplementado minus redução plus
        ' especial plus extraordinário).
        glbSQL = "SELECT idNivel, "
        glbSQL = glbSQL & " SUM(CASE WHEN dtMesMovimento <= " & Val(glfMesFinal) & " THEN "
        glbSQL = glbSQL & "               (SaldoDespesa.vlEmpenhado-SaldoDespesa.vlAnulado) "
        glbSQL = glbSQL & "          ELSE 0 END) AS vlEmpenhadoAteBim, "
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", SaldoDespesa.vlLiquidado,0)) AS vlLiquidadoAteBim, "
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal) & ", SaldoDespesa.vlLiquidado,0)) AS vlLiquidadoNoBim, "
        ' Unliquidated amounts are computed only when glfMesFinal is 12. In other months the
        ' column is the constant 0, so every later use of vlNaoLiquidado adds nothing.
        If Val(glfMesFinal) = 12 Then
            glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", (SaldoDespesa.vlEmpenhado - SaldoDespesa.vlAnulado - SaldoDespesa.vlLiquidado),0)) AS vlNaoLiquidado, "
        Else
            glbSQL = glbSQL & " 0 AS vlNaoLiquidado, "
        End If
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ",SaldoDespesa.vlOrcado,0)) AS vlDotacaoIni, "
        glbSQL = glbSQL & " SUM(SaldoDespesa.vlOrcado + SaldoDespesa.vlSuplementado - SaldoDespesa.vlReducao + SaldoDespesa.vlCreditoEspecial + SaldoDespesa.vlCreditoExtraord) AS vlDotacaoAtu "
        glbSQL = glbSQL & " FROM SaldoDespesa, RelGastosEducacao"
        glbSQL = glbSQL & " WHERE RelGastosEducacao.idTipo = 2 AND idNivel IN(3,4,5,6,7,12,14,15,16)"
        glbSQL = glbSQL & " AND RelGastosEducacao.cdReduzido = SaldoDespesa.cdDespesa"
        glbSQL = glbSQL & " AND SaldoDespesa.dtMesMovimento <= " & Val(glfMesFinal)
        glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"
        If Val(glfCdUG) < 9998 Then glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora = " & Val(glfCdUG)
        glbSQL = glbSQL & " GROUP BY idNivel"
        glbSQL = glbSQL & " ORDER BY idNivel"
        ' This result goes to snpRelatorio rather than glbSnapShot, so it stays open alongside
        ' snpCorrecao while both are scanned several times below.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, adOpenForwardOnly, glbPlataforma, snpRelatorio) Then Exit Sub
        
        ' Correction query: per idNivel, sums movement values with cdHistoricoSistema 551 or 552
        ' up to the final month. These sums are subtracted from the initial appropriation of the
        ' matching rows.
        glbSQL = "SELECT idNivel, SUM(Movimento.vlMovimento) AS vlCorrecao"
        glbSQL = glbSQL & " FROM Movimento, RelGastosEducacao"
        glbSQL = glbSQL & " WHERE RelGastosEducacao.idTipo = 2 AND idNivel IN(3,4,5,6,7,12,14,15,16)"
        glbSQL = glbSQL & " AND RelGastosEducacao.cdReduzido = Movimento.cdDespesa"
        glbSQL = glbSQL & " AND MONTH(dtMovimento) <= " & Val(glfMesFinal)
        glbSQL = glbSQL & " AND cdHistoricoSistema IN (551,552) AND Movimento.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"
        If Val(glfCdUG) < 9998 Then glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = " & Val(glfCdUG)
        glbSQL = glbSQL & " GROUP BY idNivel ORDER BY idNivel"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, adOpenForwardOnly, glbPlataforma, snpCorrecao) Then Exit Sub
        
        ' The first pass over both recordsets builds the locLinha44 totals across every idNivel
        ' for the total row further down. Corrections lower only locLinha44Ini.
        Do While Not snpRelatorio.EOF
            locLinha44Ini = locLinha44Ini + If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
            locLinha44Atu = locLinha44Atu + If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
            locLinha44Bim = locLinha44Bim + If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
            locLinha44Ate = locLinha44Ate + If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
            locLinha44NaoLiq = locLinha44NaoLiq + If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
            locLinha44EmpAte = locLinha44EmpAte + If(IsNull(snpRelatorio("vlEmpenhadoAteBim").Value), 0, snpRelatorio("vlEmpenhadoAteBim").Value)
            snpRelatorio.MoveNext()
        Loop
        
        Do While Not snpCorrecao.EOF
            locLinha44Ini = locLinha44Ini - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            snpCorrecao.MoveNext()
        Loop
        
        ' Rewinds each recordset for the next pass. The RecordCount test skips the rewind when the
        ' query returned no rows.
        If snpRelatorio.RecordCount > 0 Then snpRelatorio.MoveFirst()
        If snpCorrecao.RecordCount > 0 Then snpCorrecao.MoveFirst()
        
        ' Each breakdown row follows the same steps: clear the six work totals, sum the
        ' snpRelatorio rows of its idNivel set, subtract the corrections from locVlDotIni, print,
        ' then rewind. This first row takes idNivel 12.
        locVlDotIni = 0: locVlDotAtu = 0: locVlLiqBim = 0: locVlLiqAte = 0: locVlNaoLiq = 0: locVlEmpenhadoAte = 0
        Do While Not snpRelatorio.EOF
            If snpRelatorio("idNivel").Value = 12 Then
                locVlDotIni = locVlDotIni + If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
                locVlDotAtu = locVlDotAtu + If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
                locVlLiqBim = locVlLiqBim + If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
                locVlLiqAte = locVlLiqAte + If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
                locVlNaoLiq = locVlNaoLiq + If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
                locVlEmpenhadoAte = locVlEmpenhadoAte + If(IsNull(snpRelatorio("vlEmpenhadoAteBim").Value), 0, snpRelatorio("vlEmpenhadoAteBim").Value)
            End If
            snpRelatorio.MoveNext()
        Loop
        Do While Not snpCorrecao.EOF
            If snpCorrecao("idNivel").Value = 3 Then
                locVlDotIni = locVlDotIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If
            snpCorrecao.MoveNext()
        Loop
        
        ' The updated appropriation, committed and liquidated figures of this row are copied into
        ' the glfDespesasAplicacaoFinanceira globals before the work totals are reused.
        glfDespesasAplicacaoFinanceiraOutrosRecursosImpostosVinculadosEnsinoDotacaoAtualizada = locVlDotAtu
        glfDespesasAplicacaoFinanceiraOutrosRecursosImpostosVinculadosEnsinoEmpenhado = locVlEmpenhadoAte
        glfDespesasAplicacaoFinanceiraOutrosRecursosImpostosVinculadosEnsinoLiquidado = locVlLiqAte
        
        If snpRelatorio.RecordCount > 0 Then snpRelatorio.MoveFirst()
        If snpCorrecao.RecordCount > 0 Then snpCorrecao.MoveFirst()
        
        glfQuadro = enumQuadrosAnexo8.QUADRO_OUTRAS_CONTROLE
        locPosicao = locPosicao + 1
        ' For XML output the caption fits on one row. Otherwise it is split over two rows. In both
        ' cases the values are written on the row after the first caption row.
        If glfGeracao = enuAnexosTipoGeracao.eGeracaoXML Then
            Call subXLSImprimeCelula(Str6(locPosicao) & "-DESPESAS CUSTEADAS COM A APLICAÇÃO FINANCEIRA DE OUTROS RECURSOS DE IMPOSTOS VINCULADOS AO ENSINO", locLinhaXLS, 1, "E", locFonteXLS)
            Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
            ' The vertical borders reach column 10 in December, when the unliquidated column
            ' exists, and column 9 otherwise.
            Call subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, If(Val(glfMesFinal) = 12, 10, 9), , , , xlInsideVertical, -4138)
            Call subXLSPulaLinha(1, locLinhaXLS)
        Else
            Call subXLSImprimeCelula(Str6(locPosicao) & "-DESPESAS CUSTEADAS COM A APLICAÇÃO FINANCEIRA DE OUTROS RECURSOS DE", locLinhaXLS, 1, "E", locFonteXLS)
            Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
            Call subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, If(Val(glfMesFinal) = 12, 10, 9), , , , xlInsideVertical, -4138)
            Call subXLSPulaLinha(1, locLinhaXLS)
            Call subXLSImprimeCelula("   IMPOSTOS VINCULADOS AO ENSINO", locLinhaXLS, 1, "E", locFonteXLS)
        End If
        
        Call subXLSImprimeCelula(locVlDotIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlDotAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlEmpenhadoAte / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlLiqAte / locMilhares, locLinhaXLS, 8, "D", locFonteXLS, , , , , , locMascaraXLS)
        ' Percentages use the unscaled values. Column 7 is committed over updated appropriation,
        ' so 150,000 on 200,000 prints 75.00. Column 9 is liquidated plus unliquidated over the
        ' same base. Both are skipped when the updated appropriation is 0.
        If locVlDotAtu <> 0 Then
            Call subXLSImprimeCelula((locVlEmpenhadoAte / locVlDotAtu) * 100, locLinhaXLS, 7, "D", locFonteXLS, , , , , , xlNumberDec2)
            Call subXLSImprimeCelula(((locVlLiqAte + locVlNaoLiq) / locVlDotAtu) * 100, locLinhaXLS, 9, "D", locFonteXLS, , , , , , xlNumberDec2)
        End If
        ' Column 10 and its left border are written only for the December report.
        If Val(glfMesFinal) = 12 Then
            'TAG = Não liquidados
            Call subXLSImprimeCelula(locVlNaoLiq / locMilhares, locLinhaXLS, 10, "D", locFonteXLS, , , , , , locMascaraXLS)
            Call subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 10, xlEdgeLeft, -4138)
        End If
        Call subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, , , , xlInsideVertical, -4138)
   
        Call subXLSPulaLinha(1, locLinhaXLS)
        
        'Outras despesas efetivas custeadas com a aplicação financeira de outros recursos de impostos vinculados ao ensino - LINHA 46f (2015)
        'Outras despesas efetivas custeadas com a aplicação financeira de impostos vinculados ao ensino - LINHA 45i (2016)
        locVlDotIni = 0: locVlDotAtu = 0: locVlLiqBim = 0: locVlLiqAte = 0: locVlNaoLiq = 0: locVlEmpenhadoAte = 0
        Do While Not snpRelatorio.EOF
            ' The second row sums idNivel 3 and subtracts its corrections, and is printed under
            ' the salário-educação caption.
            If snpRelatorio("idNivel").Value = 3 Then
                locVlDotIni = locVlDotIni + If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
                locVlDotAtu = locVlDotAtu + If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
                locVlLiqBim = locVlLiqBim + If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
                locVlLiqAte = locVlLiqAte + If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
                locVlNaoLiq = locVlNaoLiq + If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
                locVlEmpenhadoAte = locVlEmpenhadoAte + If(IsNull(snpRelatorio("vlEmpenhadoAteBim").Value), 0, snpRelatorio("vlEmpenhadoAteBim").Value)
            End If
            snpRelatorio.MoveNext()
        Loop
        Do While Not snpCorrecao.EOF
            If snpCorrecao("idNivel").Value = 3 Then
                locVlDotIni = locVlDotIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If
            snpCorrecao.MoveNext()
        Loop
        If snpRelatorio.RecordCount > 0 Then snpRelatorio.MoveFirst()
        If snpCorrecao.RecordCount > 0 Then snpCorrecao.MoveFirst()
        
        '22-05-2013
        'Projeto --> 10.2 B -> Conjuntamente com a CONTRIBUIÇÃO SOCIAL DO SALÁRIO-EDUCAÇÃO/CONVENIADOS
        
        'TAG = rPs: Despesas custeadas com a contribuição social do salário-educação - LINHA 47
        
        locPosicao = locPosicao + 1
        Call subXLSImprimeCelula(Str6(locPosicao) & "-DESPESAS CUSTEADAS COM A CONTRIBUIÇÃO SOCIAL DO SALÁRIO-EDUCAÇÃO", locLinhaXLS, 1, "E", locFonteXLS)
        Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
        Call subXLSImprimeCelula(locVlDotIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlDotAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlEmpenhadoAte / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlLiqAte / locMilhares, locLinhaXLS, 8, "D", locFonteXLS, , , , , , locMascaraXLS)
        If locVlDotAtu <> 0 Then
            Call subXLSImprimeCelula((locVlEmpenhadoAte / locVlDotAtu) * 100, locLinhaXLS, 7, "D", locFonteXLS, , , , , , xlNumberDec2)
            Call subXLSImprimeCelula(((locVlLiqAte + locVlNaoLiq) / locVlDotAtu) * 100, locLinhaXLS, 9, "D", locFonteXLS, , , , , , xlNumberDec2)
        End If
        If Val(glfMesFinal) = 12 Then
            'TAG = Não liquidados
            Call subXLSImprimeCelula(locVlNaoLiq / locMilhares, locLinhaXLS, 10, "D", locFonteXLS, , , , , , locMascaraXLS)
            Call subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 10, xlEdgeLeft, -4138)
        End If
        Call subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, , , , xlInsideVertical, -4138)
   
        Call subXLSPulaLinha(1, locLinhaXLS)
        
        locVlDotIni = 0: locVlDotAtu = 0: locVlLiqBim = 0: locVlLiqAte = 0: locVlNaoLiq = 0: locVlEmpenhadoAte = 0
        Do While Not snpRelatorio.EOF
            ' The third row sums idNivel 6 and its corrections for the credit-operations caption.
            ' Its updated appropriation, committed and liquidated figures are copied into the
            ' glfDespesasOperacoesCredito globals.
            If snpRelatorio("idNivel").Value = 6 Then
                locVlDotIni = locVlDotIni + If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
                locVlDotAtu = locVlDotAtu + If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
                locVlLiqBim = locVlLiqBim + If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
                locVlLiqAte = locVlLiqAte + If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
                locVlNaoLiq = locVlNaoLiq + If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
                locVlEmpenhadoAte = locVlEmpenhadoAte + If(IsNull(snpRelatorio("vlEmpenhadoAteBim").Value), 0, snpRelatorio("vlEmpenhadoAteBim").Value)
            End If
            snpRelatorio.MoveNext()
        Loop
        Do While Not snpCorrecao.EOF
            If snpCorrecao("idNivel").Value = 6 Then
                locVlDotIni = locVlDotIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If
            snpCorrecao.MoveNext()
        Loop
        
        glfDespesasOperacoesCreditoDotacaoAtualizada = locVlDotAtu
        glfDespesasOperacoesCreditoEmpenhado = locVlEmpenhadoAte
        glfDespesasOperacoesCreditoLiquidado = locVlLiqAte
        
        If snpRelatorio.RecordCount > 0 Then snpRelatorio.MoveFirst()
        If snpCorrecao.RecordCount > 0 Then snpCorrecao.MoveFirst()
                
        'TAG = Linha 48 (2013) DESPESAS CUSTEADAS COM OPERAÇÕES DE CRÉDITO
        locPosicao = locPosicao + 1
        Call subXLSImprimeCelula(Str6(locPosicao) & "-DESPESAS CUSTEADAS COM OPERAÇÕES DE CRÉDITO", locLinhaXLS, 1, "E", locFonteXLS)
        Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
        Call subXLSImprimeCelula(locVlDotIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlDotAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlEmpenhadoAte / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlLiqAte / locMilhares, locLinhaXLS, 8, "D", locFonteXLS, , , , , , locMascaraXLS)
        If locVlDotAtu <> 0 Then
            Call subXLSImprimeCelula((locVlEmpenhadoAte / locVlDotAtu) * 100, locLinhaXLS, 7, "D", locFonteXLS, , , , , , xlNumberDec2)
            Call subXLSImprimeCelula(((locVlLiqAte + locVlNaoLiq) / locVlDotAtu) * 100, locLinhaXLS, 9, "D", locFonteXLS, , , , , , xlNumberDec2)
        End If
        If Val(glfMesFinal) = 12 Then
            'TAG = Não liquidados
            Call subXLSImprimeCelula(locVlNaoLiq / locMilhares, locLinhaXLS, 10, "D", locFonteXLS, , , , , , locMascaraXLS)
            Call subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 10, xlEdgeLeft, -4138)
        End If
        Call subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, , , , xlInsideVertical, -4138)
   
        Call subXLSPulaLinha(1, locLinhaXLS)
        
        'SE = Linha 47 (2012) OUTRAS DESPESAS CUSTEADAS COM RECEITAS ADICIONAIS PARA FINANCIAMENTO DO ENSINO
        locVlDotIni = 0: locVlDotAtu = 0: locVlLiqBim = 0: locVlLiqAte = 0: locVlNaoLiq = 0: locVlEmpenhadoAte = 0
        Do While Not snpRelatorio.EOF
            ' The fourth row groups idNivel 4, 5, 7, 14, 15 and 16, with corrections for the same
            ' set, under the other-revenue caption. In December its unliquidated cell also gets a
            ' bottom border.
            If snpRelatorio("idNivel").Value = 4 Or snpRelatorio("idNivel").Value = 5 Or snpRelatorio("idNivel").Value = 7 Or snpRelatorio("idNivel").Value = 14 Or snpRelatorio("idNivel").Value = 15 Or snpRelatorio("idNivel").Value = 16 Then
                locVlDotIni = locVlDotIni + If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
                locVlDotAtu = locVlDotAtu + If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
                locVlLiqBim = locVlLiqBim + If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
                locVlLiqAte = locVlLiqAte + If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
                locVlNaoLiq = locVlNaoLiq + If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
                locVlEmpenhadoAte = locVlEmpenhadoAte + If(IsNull(snpRelatorio("vlEmpenhadoAteBim").Value), 0, snpRelatorio("vlEmpenhadoAteBim").Value)
            End If
            snpRelatorio.MoveNext()
        Loop
        Do While Not snpCorrecao.EOF
            If snpCorrecao("idNivel").Value = 4 Or snpCorrecao("idNivel").Value = 5 Or snpCorrecao("idNivel").Value = 7 Or snpCorrecao("idNivel").Value = 14 Or snpCorrecao("idNivel").Value = 15 Or snpCorrecao("idNivel").Value = 16 Then
                locVlDotIni = locVlDotIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If
            snpCorrecao.MoveNext()
        Loop
        
        locPosicao = locPosicao + 1
        Call subXLSImprimeCelula(Str6(locPosicao) & "-DESPESAS CUSTEADAS COM OUTRAS RECEITAS PARA FINANCIAMENTO DO ENSINO", locLinhaXLS, 1, "E", locFonteXLS)
        Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
        Call subXLSImprimeCelula(locVlDotIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlDotAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlEmpenhadoAte / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlLiqAte / locMilhares, locLinhaXLS, 8, "D", locFonteXLS, , , , , , locMascaraXLS)
        If locVlDotAtu <> 0 Then
            Call subXLSImprimeCelula((locVlEmpenhadoAte / locVlDotAtu) * 100, locLinhaXLS, 7, "D", locFonteXLS, , , , , , xlNumberDec2)
            Call subXLSImprimeCelula(((locVlLiqAte + locVlNaoLiq) / locVlDotAtu) * 100, locLinhaXLS, 9, "D", locFonteXLS, , , , , , xlNumberDec2)
        End If
        If Val(glfMesFinal) = 12 Then
            'TAG = Não liquidados
            Call subXLSImprimeCelula(locVlNaoLiq / locMilhares, locLinhaXLS, 10, "D", locFonteXLS, , , , , , locMascaraXLS)
            Call subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 10, xlEdgeLeft Or xlEdgeBottom, -4138)
        End If
        Call subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, , , , xlInsideVertical, -4138)
   
        Call subXLSPulaLinha(1, locLinhaXLS)
        
        ' Both recordsets are closed here. The total row below reads only the locLinha44 sums from
        ' the first pass.
        snpRelatorio.Close()
        snpCorrecao.Close()
        'Linha "38 = Somatório(40..43)"
        locPosicao = locPosicao + 1
        ' The bracketed formula names the four breakdown rows: 40 to 43 up to 2016, 39 to 42 for
        ' 2017 and 2018, and 38 to 41 from 2019. The four idNivel sets together cover all nine
        ' queried values, so the snpRelatorio amounts in the total match the sum of the four rows.
        If glbExercicio <= 2016 Then
            locTexto = "(40+41+42+43)"
        ElseIf glbExercicio <= 2018 Then
            locTexto = "(39+40+41+42)"
        Else
            locTexto = "(38+39+40+41)"
        End If
        
        If glfGeracao = enuAnexosTipoGeracao.eGeracaoXML Then
            Call subXLSImprimeCelula(String.Format("{0}-TOTAL DAS OUTRAS DESPESAS CUSTEADAS COM RECEITAS ADICIONAIS PARA FINANCIAMENTO DO ENSINO {1}", Str6(locPosicao), locTexto), locLinhaXLS, 1, "E", locFonteXLS)
            Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
            Call subXLSPulaLinha(1, locLinhaXLS)
        Else
            Call subXLSImprimeCelula(String.Format("{0}-TOTAL DAS OUTRAS DESPESAS CUSTEADAS COM RECEITAS ADICIONAIS PARA FINANCIA-", Str6(locPosicao)), locLinhaXLS, 1, "E", locFonteXLS)
            Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
            Call subXLSPulaLinha(1, locLinhaXLS)
            Call subXLSImprimeCelula(String.Format("     MENTO DO ENSINO {0}", locTexto), locLinhaXLS, 1, "E", locFonteXLS)
        End If
        
        Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
        Call subXLSImprimeCelula(locLinha44Ini / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locLinha44Atu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locLinha44EmpAte / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locLinha44Ate / locMilhares, locLinhaXLS, 8, "D", locFonteXLS, , , , , , locMascaraXLS)
        If locLinha44Atu <> 0 Then
            Call subXLSImprimeCelula((locLinha44EmpAte / locLinha44Atu) * 100, locLinhaXLS, 7, "D", locFonteXLS, , , , , , xlNumberDec2)
            Call subXLSImprimeCelula(((locLinha44Ate + locLinha44NaoLiq) / locLinha44Atu) * 100, locLinhaXLS, 9, "D", locFonteXLS, , , , , , xlNumberDec2)
        End If
        If Val(glfMesFinal) = 12 Then
            Call subXLSImprimeCelula(locLinha44NaoLiq / locMilhares, locLinhaXLS, 10, "D", locFonteXLS, , , , , , locMascaraXLS)
            Call subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 10, xlEdgeLeft, -4138)
        End If
        ' Borders start at locLinhaXLS - 1 to take in the caption row, which sits one row above
        ' the values in both output modes.
        Call subXLSPoeBordas(locLinhaXLS - 1, 3, locLinhaXLS, If(Val(glfMesFinal) = 12, 10, 9), , , , xlInsideVertical, -4138)
        Call subXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS, 9, xlEdgeTop Or xlEdgeBottom, -4138)
   
        Call subXLSPulaLinha(1, locLinhaXLS)
        
        'MDE (Ensino infantil + ens. Fundamental)
        'Linha 49 (2014) -> Total Geral das Despesas Com Educacao
        locPosicao = locPosicao + 1
        ' The grand total adds the locLinha29 values from earlier in the module to the locLinha44
        ' totals, column by column. Its percentages divide by the combined updated appropriation
        ' and are skipped when that sum is 0.
        If glbExercicio <= 2016 Then
            locTexto = "(29+44)"
        ElseIf glbExercicio <= 2018 Then
            locTexto = "(28+43)"
        Else
            locTexto = "(28+42)"
        End If
        
        Call subXLSImprimeCelula(String.Format("{0}-TOTAL GERAL DAS DESPESAS COM EDUCAÇÃO {1}", Str6(locPosicao), locTexto), locLinhaXLS, 1, "E", locFonteXLS)
        Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
        Call subXLSImprimeCelula((locLinha29Ini + locLinha44Ini) / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula((locLinha29Atu + locLinha44Atu) / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula((locLinha29EmpAte + locLinha44EmpAte) / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula((locLinha29Ate + locLinha44Ate) / locMilhares, locLinhaXLS, 8, "D", locFonteXLS, , , , , , locMascaraXLS)
        If (locLinha29Atu + locLinha44Atu) <> 0 Then
            Call subXLSImprimeCelula(((locLinha29EmpAte + locLinha44EmpAte) / (locLinha29Atu + locLinha44Atu)) * 100, locLinhaXLS, 7, "D", locFonteXLS, , , , , , xlNumberDec2)
            Call subXLSImprimeCelula(((locLinha29Ate + locLinha44Ate + locLinha29NaoLiq + locLinha44NaoLiq) / (locLinha29Atu + locLinha44Atu)) * 100, locLinhaXLS, 9, "D", locFonteXLS, , , , , , xlNumberDec2)
        End If
        If Val(glfMesFinal) = 12 Then
            Call subXLSImprimeCelula((locLinha29NaoLiq + locLinha44NaoLiq) / locMilhares, locLinhaXLS, 10, "D", locFonteXLS, , , , , , locMascaraXLS)
            ' In December the unliquidated cell is boxed on the left, top and bottom. The row then
            ' gets the bottom border that closes the table.
            Call subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 10, xlEdgeLeft Or xlEdgeTop Or xlEdgeBottom, -4138)
        End If
        Call subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, , , , xlInsideVertical, -4138)
        Call subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, xlEdgeBottom, -4138)
    
        Call subXLSPulaLinha(1, locLinhaXLS)
        ' glfQuadro returns to 0 once the last data row has been written.
        glfQuadro = 0
    End Sub

End Module
