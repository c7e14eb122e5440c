' Builds the summary rows of a revenue and expense budget report in the shared class containers
' glfReceitasOrcamentarias and glfDespesasOrcamentarias, then reads the finished totals back into
' class-wide glf total fields. The 2018 totalling routines add each subtotal or total row by
' summing the rows whose dsLinha matches a label filter, so every total has to be inserted after
' the rows it adds up. sub_2022_Totaliza_Receitas appends the total, deficit and
' prior-year-balance rows with SICONFI line numbers, combining container sums with figures from
' AnexoRREO01Servico and an SQL query. sub_2018_Disponibiliza_Obter_Valores is the reader: it
' finds the total rows by the same label strings the builders write. Several steps switch on
' glbExercicio at 2019, 2020 and 2022.
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.RF.Dominio

Partial Public Class clsSICONFI_RREO_ANEXO01

    ''' <summary>
    ''' Copies the report's final totals into the glf total fields by summing, per value column, the
    ''' rows whose dsLinha equals a given label. The labels must match the ones written by
    ''' sub_2018_Totaliza_Receitas and sub_2018_Totaliza_Despesas, which switch labels at the same
    ''' 2020 boundary. From 2022 on, the early branch does the same reads and then leaves the
    ''' method.
    ''' </summary>
    Private Sub sub_2018_Disponibiliza_Obter_Valores()
        Dim vWhere As String

        ' From 2020 the revenue grand-total row carries the TOTAL label, and before that the
        ' SUBTOTAL COM REFINANCIAMENTO label. This mirrors the choice made when the row is built.
        If modConstantesGerais.glbExercicio >= 2020 Then
            vWhere = " dsLinha = 'TOTAL DAS RECEITAS (V) = (III + IV)'"
        Else
            vWhere = " dsLinha = 'SUBTOTAL COM REFINANCIAMENTO (V) = (III + IV)'"
        End If

        If modConstantesGerais.glbExercicio >= 2022 Then
            'Totais da receita
            glfTotalPrevisaoIni = glfReceitasOrcamentarias.SumWhere("vlPrevisaoInicial", vWhere)
            glfTotalPrevisaoAno = glfReceitasOrcamentarias.SumWhere("vlPrevisaoAtualizada", vWhere)
            glfTotalArrecadadoBim = glfReceitasOrcamentarias.SumWhere("vlReceitaRealizadaNoBimestre", vWhere)
            glfTotalArrecadadoAno = glfReceitasOrcamentarias.SumWhere("vlReceitaRealizadaAteBimestre", vWhere)

            vWhere = " dsLinha = 'DÉFICIT (VI)'"
            ' The DÉFICIT row's realized-to-date value is negated, so a stored 5000 becomes -5000
            ' in glfDeficitSuperavit.
            glfDeficitSuperavit = glfReceitasOrcamentarias.SumWhere("vlReceitaRealizadaAteBimestre", vWhere) * -1

            vWhere = " dsLinha = 'SALDOS DE EXERCÍCIOS ANTERIORES'"
            glfSaldoExercicioAnterior = glfReceitasOrcamentarias.SumWhere("vlReceitaRealizadaAteBimestre", vWhere)

            '12	XIII - SUPERÁVIT (VII)
            vWhere = " dsLinha = 'SUPERÁVIT (XIII)'"

            ' A zero here means the deficit row held nothing, so the surplus row on the expense
            ' side is used instead. In December (final month 12) it takes the committed-to-date
            ' column; in any other month it takes the liquidated-to-date column.
            If glfDeficitSuperavit = 0 Then
                If glfDtMesFinal = 12 Then
                    glfDeficitSuperavit = glfDespesasOrcamentarias.SumWhere("vlDespesasEmpenhadasAteBimestre", vWhere)
                Else
                    glfDeficitSuperavit = glfDespesasOrcamentarias.SumWhere("vlLiquidadasAteBimestre", vWhere)
                End If
            End If

            'Despesas
            If modConstantesGerais.glbExercicio >= 2020 Then
                vWhere = " dsLinha = 'TOTAL DAS DESPESAS (XII) = (X + XI)'"
            Else
                vWhere = " dsLinha = 'SUBTOTAL C/ REFINANCIAMENTO (XII) = (X + XI)'"
            End If
            ' Each expense total comes from the single grand-total row selected just above, one
            ' SumWhere call per column.
            glfTotalEmpenhadoAno = glfDespesasOrcamentarias.SumWhere("vlDespesasEmpenhadasAteBimestre", vWhere)
            glfTotalEmpenhadoBim = glfDespesasOrcamentarias.SumWhere("vlDespesasEmpenhadasNoBimestre", vWhere)
            glfTotalLiquidadoAno = glfDespesasOrcamentarias.SumWhere("vlLiquidadasAteBimestre", vWhere)
            glfTotalLiquidadoBim = glfDespesasOrcamentarias.SumWhere("vlLiquidadasNoBimestre", vWhere)
            glfTotalDespesasPagas = glfDespesasOrcamentarias.SumWhere("vlDespesasPagasAteBimestre", vWhere)
            glfTotalOrcadoIni = glfDespesasOrcamentarias.SumWhere("vlDotacaoInicial", vWhere)
            glfTotalOrcadoAno = glfDespesasOrcamentarias.SumWhere("vlDotacaoAtualizada", vWhere)

            Exit Sub
        End If

        '15	XIV - TOTAL DAS RECEITAS (XIII) = (XI + XII)
        '11	XII - SUBTOTAL DAS RECEITAS (XI)
        '12	SUBTOTAL COM REFINANCIAMENTO (XII)
        glfTotalPrevisaoIni = glfReceitasOrcamentarias.SumWhere("vlPrevisaoInicial", vWhere)
        glfTotalPrevisaoAno = glfReceitasOrcamentarias.SumWhere("vlPrevisaoAtualizada", vWhere)
        glfTotalArrecadadoBim = glfReceitasOrcamentarias.SumWhere("vlReceitaRealizadaNoBimestre", vWhere)
        glfTotalArrecadadoAno = glfReceitasOrcamentarias.SumWhere("vlReceitaRealizadaAteBimestre", vWhere)

        vWhere = " dsLinha = 'DÉFICIT (VI)'"
        ' The sign flip and the surplus fallback below work the same way as in the 2022 branch.
        glfDeficitSuperavit = glfReceitasOrcamentarias.SumWhere("vlReceitaRealizadaAteBimestre", vWhere) * -1

        vWhere = " dsLinha = 'SALDOS DE EXERCÍCIOS ANTERIORES'"
        glfSaldoExercicioAnterior = glfReceitasOrcamentarias.SumWhere("vlReceitaRealizadaAteBimestre", vWhere)

        '12	XIII - SUPERÁVIT (VII)
        vWhere = " dsLinha = 'SUPERÁVIT (XIII)'"

        If glfDeficitSuperavit = 0 Then
            If glfDtMesFinal = 12 Then
                glfDeficitSuperavit = glfDespesasOrcamentarias.SumWhere("vlDespesasEmpenhadasAteBimestre", vWhere)
            Else
                glfDeficitSuperavit = glfDespesasOrcamentarias.SumWhere("vlLiquidadasAteBimestre", vWhere)
            End If
        End If

        If modConstantesGerais.glbExercicio >= 2020 Then
            vWhere = " dsLinha = 'TOTAL DAS DESPESAS (XII) = (X + XI)'"
        Else
            vWhere = " dsLinha = 'SUBTOTAL C/ REFINANCIAMENTO (XII) = (X + XI)'"
        End If
        glfTotalEmpenhadoAno = glfDespesasOrcamentarias.SumWhere("vlDespesasEmpenhadasAteBimestre", vWhere)
        glfTotalEmpenhadoBim = glfDespesasOrcamentarias.SumWhere("vlDespesasEmpenhadasNoBimestre", vWhere)
        glfTotalLiquidadoAno = glfDespesasOrcamentarias.SumWhere("vlLiquidadasAteBimestre", vWhere)
        glfTotalLiquidadoBim = glfDespesasOrcamentarias.SumWhere("vlLiquidadasNoBimestre", vWhere)
        glfTotalDespesasPagas = glfDespesasOrcamentarias.SumWhere("vlDespesasPagasAteBimestre", vWhere)
        glfTotalOrcadoIni = glfDespesasOrcamentarias.SumWhere("vlDotacaoInicial", vWhere)
        glfTotalOrcadoAno = glfDespesasOrcamentarias.SumWhere("vlDotacaoAtualizada", vWhere)

    End Sub

    ''' <summary>
    ''' Appends the expense subtotal and total rows in report order. It passes each call an order
    ''' number, the label, the text for the description column and a label filter over the rows to
    ''' add up. Later filters name the labels of rows built earlier in this method, so the calls
    ''' must stay in this order.
    ''' </summary>
    Private Sub sub_2018_Totaliza_Despesas()
        Dim vDsLinha As String
        Dim vWhere As String

        '# Despesas (exceto intraorçamentárias) (VI)
        vDsLinha = "DESPESAS (EXCETO INTRAORÇAMENTÁRIAS) (VIII)"
        vWhere = " dsLinha = '3.0' OR dsLinha = '4.0' OR dsLinha = 'RESERVA DE CONTINGÊNCIA'"
        ' Row VIII adds the top-level expense groups 3.0 and 4.0 and the contingency reserve from
        ' glfDespesasOrcamentarias.
        Call subInsereDespesasOrcamentarias(1, vDsLinha, vDsLinha, vWhere, glfDespesasOrcamentarias)

        '# Despesas (Intraorçamentárias) (VII)
        vDsLinha = "DESPESAS (INTRAORÇAMENTÁRIAS) (IX)"
        vWhere = " dsLinha = '3.0' OR dsLinha = '4.0'"
        ' Row IX takes the same 3.0 and 4.0 groups, but sums them from glfDespesasIntra, the
        ' intra-budget expense data.
        Call subInsereDespesasOrcamentarias(4, vDsLinha, vDsLinha, vWhere, glfDespesasIntra)

        '#SUBTOTAL DAS DESPESAS (VIII) = (VI + VII)
        vDsLinha = "SUBTOTAL DAS DESPESAS (X) = (VIII + IX)"
        vWhere = " dsLinha = 'DESPESAS (EXCETO INTRAORÇAMENTÁRIAS) (VIII)'" & _
        " OR dsLinha = 'DESPESAS (INTRAORÇAMENTÁRIAS) (IX)'"
        ' The subtotal finds rows VIII and IX by their labels, so it depends on both rows already
        ' being present in glfDespesasOrcamentarias.
        Call subInsereDespesasOrcamentarias(5, vDsLinha, vDsLinha, vWhere, glfDespesasOrcamentarias)

        '#AMORTIZAÇÃO DA DÍV. / REFINANCIAMENTO (IX)
        vDsLinha = "AMORTIZAÇÃO DA DÍV. / REFINANCIAMENTO (XI)"
        '4.5.7.0 Dívida Mobiliária Interna
        '4.5.3.0 Dívida Mobiliária Externa
        '4.6.6.0 Outras Dívidas Internas
        '4.6.8.0 Outras Dívidas Externas
        vWhere = " dsLinha = 'Dívida Mobiliária Interna'" & _
        " OR dsLinha = 'Outras Dívidas Internas'" & _
        " OR dsLinha = 'Dívida Mobiliária Externa'" & _
        " OR dsLinha = 'Outras Dívidas Externas'"
        ' The amortization total adds the four debt lines, internal and external, that are split
        ' into two child rows below.
        Call subInsereDespesasOrcamentarias(6, vDsLinha, vDsLinha, vWhere, glfDespesasOrcamentarias)


        '# Amortização da Dívida Interna
        vDsLinha = "Amortização da Dívida Interna"
        '4.5.7.0 Dívida Mobiliária Interna
        '4.6.6.0 Outras Dívidas Internas
        vWhere = " dsLinha = 'Dívida Mobiliária Interna'" & _
        " OR dsLinha = 'Outras Dívidas Internas'"
        ' The indented text goes only to the description argument; the label argument stays
        ' unindented so label filters still match it.
        Call subInsereDespesasOrcamentarias(7, vDsLinha, Space(03) & vDsLinha, vWhere, glfDespesasOrcamentarias)

        '# Amortização da Dívida Externa

        vDsLinha = "Amortização da Dívida Externa"
        '4.5.3.0 Dívida Mobiliária Externa
        '4.6.8.0 Outras Dívidas Externas
        vWhere = " dsLinha = 'Dívida Mobiliária Externa'" & _
        " OR dsLinha = 'Outras Dívidas Externas'"
        Call subInsereDespesasOrcamentarias(10, vDsLinha, Space(03) & vDsLinha, vWhere, glfDespesasOrcamentarias)

        ' The grand total adds subtotal X and amortization XI under either label. Only its label
        ' depends on the year: TOTAL from 2020 on, SUBTOTAL C/ REFINANCIAMENTO before.
        If modConstantesGerais.glbExercicio >= 2020 Then
            '# TOTAL DAS DESPESAS (XI) = (IX + X)
            vDsLinha = "TOTAL DAS DESPESAS (XII) = (X + XI)"
            vWhere = " dsLinha = 'SUBTOTAL DAS DESPESAS (X) = (VIII + IX)'" & _
        " OR dsLinha = 'AMORTIZAÇÃO DA DÍV. / REFINANCIAMENTO (XI)'"
        Else
            vDsLinha = "SUBTOTAL C/ REFINANCIAMENTO (XII) = (X + XI)"
            vWhere = " dsLinha = 'SUBTOTAL DAS DESPESAS (X) = (VIII + IX)'" & _
        " OR dsLinha = 'AMORTIZAÇÃO DA DÍV. / REFINANCIAMENTO (XI)'"
        End If

        Call subInsereDespesasOrcamentarias(13, vDsLinha, vDsLinha, vWhere, glfDespesasOrcamentarias)
        ' After the grand total, the contingency reserve and RPPS reserve rows are added with
        ' order numbers 3 and 16.
        Call subInserecDados(3, "RESERVA DE CONTINGÊNCIA", glfDespesasOrcamentarias)
        Call subInserecDados(16, "RESERVA DO RPPS", glfDespesasOrcamentarias)

    End Sub


    ''' <summary>
    ''' Adds the 2022-format revenue total rows to glfReceitasOrcamentarias. It first sums the
    ''' existing subtotal III and credit-operations IV rows. It then inserts TOTAL (V), DÉFICIT
    ''' (VI), TOTAL COM DÉFICIT (VII) and the two prior-year-balance rows, and finally brings in the
    ''' rows of the superávit query. parListaValores is passed only to the service that supplies the
    ''' prior-year RPPS figures.
    ''' </summary>
    Private Sub sub_2022_Totaliza_Receitas(parListaValores As List(Of AnexoRREO01DTO))
        Dim dsLinha As String

        Dim vTotalPrevisaoIni, vTotalPrevisaoIniOrRef, vTotalPrevAtual, vTotalPrevAtualOrRef, vTotalArrecadadoBim, vTotalArrecadadoBimOrRef,
        vTotalArrecadadoAno, vTotalArrecadadoAnoOrRef, vTotalSaldo, vTotalSaldoOrRef As Decimal
        Dim vTotalDeficit As Decimal

        Dim sql As String

        Dim service As IAnexoRREO01Servico = New AnexoRREO01Servico

        Dim containerExercicio As New SULibrary.clsContainer
        Dim containerRestos As New SULibrary.clsContainer

        ' These filters select rows by their exact dsLinha text. A filter that matches no row
        ' makes its SumWhere calls sum over no rows.
        Dim vWhereTotal As String = " dsLinha = 'TOTAL DAS RECEITAS (V) = (III + IV)'"
        Dim vWhereOperacoesCredito As String = " dsLinha = 'OPERAÇÕES DE CRÉDITO / REFINANCIAMENTO  (IV)'"
        Dim vWhereSubtotal As String = " dsLinha = 'SUBTOTAL DAS RECEITAS (III) = (I + II)'"

        'OPERAÇÕES DE CRÉDITO / REFINANCIAMENTO (IV)
        vTotalPrevisaoIniOrRef = glfReceitasOrcamentarias.SumWhere("vlPrevisaoInicial", vWhereOperacoesCredito)
        vTotalPrevAtualOrRef = glfReceitasOrcamentarias.SumWhere("vlPrevisaoAtualizada", vWhereOperacoesCredito)
        vTotalArrecadadoBimOrRef = glfReceitasOrcamentarias.SumWhere("vlReceitaRealizadaNoBimestre", vWhereOperacoesCredito)
        vTotalArrecadadoAnoOrRef = glfReceitasOrcamentarias.SumWhere("vlReceitaRealizadaAteBimestre", vWhereOperacoesCredito)
        vTotalSaldoOrRef = glfReceitasOrcamentarias.SumWhere("vlSaldo", vWhereOperacoesCredito)

        'SUBTOTAL DAS RECEITAS (III) = (I + II)
        vTotalPrevisaoIni = glfReceitasOrcamentarias.SumWhere("vlPrevisaoInicial", vWhereSubtotal)
        vTotalPrevAtual = glfReceitasOrcamentarias.SumWhere("vlPrevisaoAtualizada", vWhereSubtotal)
        vTotalArrecadadoBim = glfReceitasOrcamentarias.SumWhere("vlReceitaRealizadaNoBimestre", vWhereSubtotal)
        vTotalArrecadadoAno = glfReceitasOrcamentarias.SumWhere("vlReceitaRealizadaAteBimestre", vWhereSubtotal)
        vTotalSaldo = glfReceitasOrcamentarias.SumWhere("vlSaldo", vWhereSubtotal)

        ' The container may have no fields yet when nothing was loaded into it. The field set must
        ' exist before Insert and FieldByName are used on the new row.
        SubVerificaContainerVazio()
        glfReceitasOrcamentarias.Insert()

        ' nrLinha is kept as text, while nrLinhaSICONFI holds the numbered line of the official
        ' table: 94 through 98 for the rows added here.
        glfReceitasOrcamentarias.FieldByName("nrLinha").AsString = "15"
        If modConstantesGerais.glbExercicio >= 2022 Then
            glfReceitasOrcamentarias.FieldByName("nrLinhaSICONFI").AsShort = 94
        End If

        glfReceitasOrcamentarias.FieldByName("dsLinha").AsString = "TOTAL DAS RECEITAS (V) = (III + IV)"
        ' Each column of TOTAL (V) is subtotal III plus credit operations IV. The arithmetic is
        ' done in Decimal and the result is written through AsString.
        glfReceitasOrcamentarias.FieldByName("vlPrevisaoInicial").AsString = vTotalPrevisaoIni + vTotalPrevisaoIniOrRef
        glfReceitasOrcamentarias.FieldByName("vlPrevisaoAtualizada").AsString = vTotalPrevAtual + vTotalPrevAtualOrRef
        glfReceitasOrcamentarias.FieldByName("vlReceitaRealizadaNoBimestre").AsString = vTotalArrecadadoBim + vTotalArrecadadoBimOrRef
        ' Both percentages divide by the combined initial forecast, not the updated one. For
        ' example, forecasts of 800 and 200 with 150 and 50 realized in the bimester give 200 *
        ' 100 / 1000 = 20. When neither forecast is positive, both percentages are set to 0
        ' instead.
        If _
            vTotalPrevisaoIni > 0 OrElse
            vTotalPrevisaoIniOrRef > 0 Then
            glfReceitasOrcamentarias.FieldByName("vlPercentual_1").AsCurrency = ((vTotalArrecadadoBim + vTotalArrecadadoBimOrRef) * 100) / (vTotalPrevisaoIni + vTotalPrevisaoIniOrRef)
            glfReceitasOrcamentarias.FieldByName("vlPercentual_2").AsCurrency = ((vTotalArrecadadoAno + vTotalArrecadadoAnoOrRef) * 100) / (vTotalPrevisaoIni + vTotalPrevisaoIniOrRef)
        Else
            glfReceitasOrcamentarias.FieldByName("vlPercentual_1").AsCurrency = 0
            glfReceitasOrcamentarias.FieldByName("vlPercentual_2").AsCurrency = 0
        End If
        glfReceitasOrcamentarias.FieldByName("vlReceitaRealizadaAteBimestre").AsString = vTotalArrecadadoAno + vTotalArrecadadoAnoOrRef
        glfReceitasOrcamentarias.FieldByName("vlSaldo").AsString = vTotalSaldo + vTotalSaldoOrRef

        'TOTAL DAS RECEITAS (V) = (III + IV)
        vTotalPrevisaoIni = glfReceitasOrcamentarias.SumWhere("vlPrevisaoInicial", vWhereTotal)
        vTotalPrevAtual = glfReceitasOrcamentarias.SumWhere("vlPrevisaoAtualizada", vWhereTotal)
        vTotalArrecadadoBim = glfReceitasOrcamentarias.SumWhere("vlReceitaRealizadaNoBimestre", vWhereTotal)
        vTotalArrecadadoAno = glfReceitasOrcamentarias.SumWhere("vlReceitaRealizadaAteBimestre", vWhereTotal)
        vTotalSaldo = glfReceitasOrcamentarias.SumWhere("vlSaldo", vWhereTotal)

        ' The DÉFICIT row is inserted with only its line numbers and label; none of its value
        ' columns are set here.
        dsLinha = "DÉFICIT (VI)"
        glfReceitasOrcamentarias.Insert()
        glfReceitasOrcamentarias.FieldByName("nrLinha").AsString = "13"
        glfReceitasOrcamentarias.FieldByName("nrLinhaSICONFI").AsShort = 95
        glfReceitasOrcamentarias.FieldByName("dsLinha").AsString = dsLinha

        'TOTAL COM DÉFICIT (VII) = (V + VI)
        glfReceitasOrcamentarias.Insert()
        glfReceitasOrcamentarias.FieldByName("nrLinha").AsString = "15"
        glfReceitasOrcamentarias.FieldByName("nrLinhaSICONFI").AsShort = 96
        glfReceitasOrcamentarias.FieldByName("dsLinha").AsString = "TOTAL COM DÉFICIT (VII) = (V + VI)"
        glfReceitasOrcamentarias.FieldByName("vlPrevisaoInicial").AsString = vTotalPrevisaoIni
        ' Previsão Atualizada and realized-to-date add vTotalDeficit, which no statement in this
        ' method assigns.
        glfReceitasOrcamentarias.FieldByName("vlPrevisaoAtualizada").AsString = vTotalDeficit + vTotalPrevAtual
        glfReceitasOrcamentarias.FieldByName("vlReceitaRealizadaNoBimestre").AsString = vTotalArrecadadoBim
        ' Here the percentages use the initial forecast of TOTAL (V) alone. For example, forecast
        ' 1000, bimester 100 and year-to-date 400 give 10 and 40.
        If vTotalPrevisaoIni > 0 Then
            glfReceitasOrcamentarias.FieldByName("vlPercentual_1").AsCurrency = vTotalArrecadadoBim * 100 / vTotalPrevisaoIni
            glfReceitasOrcamentarias.FieldByName("vlPercentual_2").AsCurrency = vTotalArrecadadoAno * 100 / vTotalPrevisaoIni
        Else
            glfReceitasOrcamentarias.FieldByName("vlPercentual_1").AsCurrency = 0
            glfReceitasOrcamentarias.FieldByName("vlPercentual_2").AsCurrency = 0
        End If

        glfReceitasOrcamentarias.FieldByName("vlReceitaRealizadaAteBimestre").AsString = vTotalDeficit + vTotalArrecadadoAno

        ' The prior-year figures come from the application service and are checked by
        ' funVerificaValorZerado, so the reads below always have a current row, zero-filled if the
        ' service returned nothing.
        containerExercicio.LoadFromContainer(service.ObterQuadroExercicioAnteriores(parListaValores), "", True)
        containerExercicio = funVerificaValorZerado(containerExercicio)
        ' The query text is built from the final month, the "N" flag and the managing unit
        ' glfCdUG, and is run on the movement ODBC database.
        sql = fun_Receitas_SuperavitFinanceiro(glfDtMesFinal, "N", glfCdUG)

        containerRestos.LoadFromSQL(sql, modConstantesGerais.glbDatabaseMvtoODBC, 0, True)

        glfReceitasOrcamentarias.Insert()
        glfReceitasOrcamentarias.FieldByName("nrLinha").AsString = "16"
        glfReceitasOrcamentarias.FieldByName("nrLinhaSICONFI").AsShort = 97
        glfReceitasOrcamentarias.FieldByName("dsLinha").AsString = "SALDOS DE EXERCÍCIOS ANTERIORES"
        ' The values are read from the current row of each helper container. Previsão Atualizada
        ' is the query's updated forecast plus the RPPS prior-year amount; for example, 500 + 300
        ' = 800. Bimester realized and balance are fixed at 0.
        glfReceitasOrcamentarias.FieldByName("vlPrevisaoInicial").AsString = containerExercicio.FieldByName("vlReceitaRealizadaNoBimestre").Value
        glfReceitasOrcamentarias.FieldByName("vlPrevisaoAtualizada").AsString = containerRestos.FieldByName("vlPrevisaoAtualizada").Value + containerExercicio.FieldByName("vlReceitaRealizadaNoBimestre").Value
        glfReceitasOrcamentarias.FieldByName("vlReceitaRealizadaNoBimestre").AsString = 0
        glfReceitasOrcamentarias.FieldByName("vlReceitaRealizadaAteBimestre").AsString = containerRestos.FieldByName("vlReceitaRealizadaAteBimestre").Value
        glfReceitasOrcamentarias.FieldByName("vlSaldo").AsString = 0

        glfReceitasOrcamentarias.Insert()
        glfReceitasOrcamentarias.FieldByName("nrLinha").AsString = "17"
        glfReceitasOrcamentarias.FieldByName("nrLinhaSICONFI").AsShort = 98
        ' This indented RPPS child row repeats the prior-year amount in both forecast columns and
        ' zeroes the other value columns.
        glfReceitasOrcamentarias.FieldByName("dsLinha").AsString = "   Recursos Arrecadados em Exercícios Anteriores - RPPS"
        glfReceitasOrcamentarias.FieldByName("vlPrevisaoInicial").AsString = containerExercicio.FieldByName("vlReceitaRealizadaNoBimestre").Value
        glfReceitasOrcamentarias.FieldByName("vlPrevisaoAtualizada").AsString = containerExercicio.FieldByName("vlReceitaRealizadaNoBimestre").Value
        glfReceitasOrcamentarias.FieldByName("vlReceitaRealizadaNoBimestre").AsString = 0
        glfReceitasOrcamentarias.FieldByName("vlReceitaRealizadaAteBimestre").AsString = 0
        glfReceitasOrcamentarias.FieldByName("vlSaldo").AsString = 0

        ' The superávit query rows are loaded into the revenue container only after all the rows
        ' built above.
        glfReceitasOrcamentarias.LoadFromContainer(containerRestos, "", True)
    End Sub
    ''' <summary>
    ''' Creates the revenue container's columns only when it holds no rows. Amounts are text fields
    ''' and the two percentages are currency fields. When rows already exist, the container is left
    ''' as it is.
    ''' </summary>
    Private Sub SubVerificaContainerVazio()
        If glfReceitasOrcamentarias.Count = 0 Then
            glfReceitasOrcamentarias.AddField("nrLinha", SULibrary.enuContainerDataType.ecText)
            glfReceitasOrcamentarias.AddField("dsLinha", SULibrary.enuContainerDataType.ecText)
            glfReceitasOrcamentarias.AddField("vlPrevisaoInicial", SULibrary.enuContainerDataType.ecText)
            glfReceitasOrcamentarias.AddField("vlPrevisaoAtualizada", SULibrary.enuContainerDataType.ecText)
            glfReceitasOrcamentarias.AddField("vlReceitaRealizadaNoBimestre", SULibrary.enuContainerDataType.ecText)
            glfReceitasOrcamentarias.AddField("vlPercentual_1", SULibrary.enuContainerDataType.ecCurrency)
            glfReceitasOrcamentarias.AddField("vlReceitaRealizadaAteBimestre", SULibrary.enuContainerDataType.ecText)
            glfReceitasOrcamentarias.AddField("vlPercentual_2", SULibrary.enuContainerDataType.ecCurrency)
            glfReceitasOrcamentarias.AddField("vlSaldo", SULibrary.enuContainerDataType.ecText)
            glfReceitasOrcamentarias.AddField("nrLinhaSICONFI", SULibrary.enuContainerDataType.ecInteger)
        End If
    End Sub

    ''' <summary>
    ''' Gives an empty result container the five currency columns and one row of zeros, and returns
    ''' the same container object. Callers can then read any of these columns from its current row
    ''' even when the source returned no data. A container that already has rows is returned
    ''' unchanged.
    ''' </summary>
    Private Function funVerificaValorZerado(parContainer As SULibrary.clsContainer) As SULibrary.clsContainer
        If parContainer.Count <= 0 Then
            parContainer.AddField("vlPrevisaoInicial", SULibrary.enuContainerDataType.ecCurrency)
            parContainer.AddField("vlPrevisaoAtualizada", SULibrary.enuContainerDataType.ecCurrency)
            parContainer.AddField("vlReceitaRealizadaNoBimestre", SULibrary.enuContainerDataType.ecCurrency)
            parContainer.AddField("vlReceitaRealizadaAteBimestre", SULibrary.enuContainerDataType.ecCurrency)
            parContainer.AddField("vlSaldo", SULibrary.enuContainerDataType.ecCurrency)
            parContainer.Insert()
            parContainer.FieldByName("vlPrevisaoInicial").AsString = 0
            parContainer.FieldByName("vlPrevisaoAtualizada").AsString = 0
            parContainer.FieldByName("vlReceitaRealizadaNoBimestre").AsString = 0
            parContainer.FieldByName("vlReceitaRealizadaAteBimestre").AsString = 0
            parContainer.FieldByName("vlSaldo").AsString = 0
        End If
        Return parContainer
    End Function
    Private Sub sub_2018_Totaliza_Receitas()
        Dim vDsLinha, vWhere, nrContaCorrente As String

        vDsLinha = "RECEITAS (EXCETO INTRAORÇAMENTÁRIAS) (I)"
        vWhere = " dsLinha = '1.0.0' OR dsLinha = '2.0.0'"

        ' Before 2019 the credit-operation revenue codes carry a ".1" suffix, and it is appended
        ' to every code in the filters below. From 2019 on, no suffix is assigned.
        If modConstantesGerais.glbExercicio < 2019 Then nrContaCorrente = ".1"

        Call subInsereReceitasOrcamentarias(01, vDsLinha, vDsLinha, vWhere, glfReceitasOrcamentarias)

        '# Intraorçamentárias (I)
        vDsLinha = "RECEITAS (INTRAORÇAMENTÁRIAS) (II)"
        vWhere = " dsLinha = '7.0.0' OR dsLinha = '8.0.0'"
        ' Row II is summed from glfReceitasIntra. Like every row written by
        ' subInsereReceitasOrcamentarias, it is inserted into glfReceitasOrcamentarias, which is
        ' where the subtotal below looks for it.
        Call subInsereReceitasOrcamentarias(03, vDsLinha, vDsLinha, vWhere, glfReceitasIntra)

        '#SUBTOTAL DAS RECEITAS (II) = (I + III)
        vDsLinha = "SUBTOTAL DAS RECEITAS (III) = (I + II)"
        vWhere = " dsLinha = 'RECEITAS (EXCETO INTRAORÇAMENTÁRIAS) (I)'" & _
        " OR dsLinha = 'RECEITAS (INTRAORÇAMENTÁRIAS) (II)'"
        Call subInsereReceitasOrcamentarias(04, vDsLinha, vDsLinha, vWhere, glfReceitasOrcamentarias)

        '#Subtotal com refinanciamento (II) - RECEITAS DE REFINANCIAMENTO (EXCETO INTRAORÇAMENTÁRIAS)
        vDsLinha = "OPERAÇÕES DE CRÉDITO / REFINANCIAMENTO (IV)"

        '2111 – Operações de Crédito - Mercado Interno
        '2181 – Operações de Crédito Internas por Antecipação da Receita
        '2121 – Operações de Crédito – Mercado Externo
        '2812 – Operações de Crédito Externas por Antecipação da Receita
        vWhere = " dsLinha = '2.1.1.1.00.2" & nrContaCorrente & "'" & _
            " OR dsLinha = '2.1.1.8.01.6" & nrContaCorrente & "'" & _
            " OR dsLinha = '2.1.2.1.00.2" & nrContaCorrente & "'" & _
            " OR dsLinha = '2.1.2.8.01.6" & nrContaCorrente & "'"
        ' Row IV adds all four credit-operation codes. The two child rows below split them into
        ' internal and external pairs.
        Call subInsereReceitasOrcamentarias(05, vDsLinha, vDsLinha, vWhere, glfReceitasOrcamentarias)

        '# Operações de Crédito - Mercado Interno
        vDsLinha = "Operações de Crédito - Mercado Interno"
        '2111 – Operações de Crédito - Mercado Interno
        '2181 - Operações de Crédito Internas por Antecipação da Receita
        vWhere = " dsLinha = '2.1.1.1.00.2" & nrContaCorrente & "'" & _
            " OR dsLinha = '2.1.1.8.01.6" & nrContaCorrente & "'"

        ' The three-space indent is applied only to the description column; dsLinha stays
        ' unindented so label filters can still find the row.
        Call subInsereReceitasOrcamentarias(06, vDsLinha, Space(03) & vDsLinha, vWhere, glfReceitasOrcamentarias)

        '# Operações de Crédito - Mercado Externo
        vDsLinha = "Operações de Crédito - Mercado Externo"
        '2121 – Operações de Crédito – Mercado Externo
        '2812 – Operações de Crédito Externas por Antecipação da Receita
        vWhere = " dsLinha = '2.1.2.1.00.2" & nrContaCorrente & "'" & _
            " OR dsLinha = '2.1.2.8.01.6" & nrContaCorrente & "'"
        Call subInsereReceitasOrcamentarias(08, vDsLinha, Space(03) & vDsLinha, vWhere, glfReceitasOrcamentarias)

        'TOTAL DAS RECEITAS (IV) = (III + IX)
        If modConstantesGerais.glbExercicio >= 2020 Then
            vDsLinha = "TOTAL DAS RECEITAS (V) = (III + IV)"
            vWhere = " dsLinha = 'SUBTOTAL DAS RECEITAS (III) = (I + II)'" & _
        " OR dsLinha = 'OPERAÇÕES DE CRÉDITO / REFINANCIAMENTO (IV)'"
        Else
            vDsLinha = "SUBTOTAL COM REFINANCIAMENTO (V) = (III + IV)"
            vWhere = " dsLinha = 'SUBTOTAL DAS RECEITAS (III) = (I + II)'" & _
        " OR dsLinha = 'OPERAÇÕES DE CRÉDITO / REFINANCIAMENTO (IV)'"
        End If

        ' Order 12 is the revenue grand total, whose label switches at 2020 exactly as
        ' sub_2018_Disponibiliza_Obter_Valores expects.
        Call subInsereReceitasOrcamentarias(12, vDsLinha, vDsLinha, vWhere, glfReceitasOrcamentarias)

        '#Superávit/Déficit financeiro exercícios anteriores (V)
        vDsLinha = "SALDOS DE EXERCÍCIOS ANTERIORES"
        vWhere = " dsLinha = '9.9.9' OR dsLinha = 'Superávit Financeiro Utilizado para Créditos Adicionais'"


        ' Before 2019, reopened additional credits are also counted in the prior-year balance.
        If modConstantesGerais.glbExercicio < 2019 Then
            vWhere = vWhere + " OR dsLinha = 'Reabertura de Créditos Adicionais'"
        End If

        'esta linha não é totalizada verticalmente e sim horizontalmente.
        Call subInsereReceitasOrcamentarias(15, vDsLinha, vDsLinha, vWhere, glfReceitasOrcamentarias)

        ' These two writes apply to the current row, which is the SALDOS row just inserted at
        ' order 15, and set its year-to-date percentage and balance to 0.
        glfReceitasOrcamentarias.FieldByName("vlPercentual_2").AsCurrency = 0
        glfReceitasOrcamentarias.FieldByName("vlSaldo").AsCurrency = 0
    End Sub
    ''' <summary>
    ''' Sums five value columns over the rows of parDados that match parWhere. It inserts the result
    ''' as one new row of glfReceitasOrcamentarias, whatever container the sums came from.
    ''' pardsLinha is the label that later filters match, and pardsNaturezaReceita is the display
    ''' text, which may be indented.
    ''' </summary>
    Private Sub subInsereReceitasOrcamentarias(parinOrdem As Int16, pardsLinha As String, pardsNaturezaReceita As String, parWhere As String, parDados As SULibrary.clsContainer)
        Dim vTotalPrevisaoIni, vTotalPrevAtual, vTotalArrecadadoBim,
        vTotalArrecadadoAno, vTotalSaldo As Decimal

        vTotalSaldo = 0
        vTotalPrevisaoIni = parDados.SumWhere("vlPrevisaoInicial", parWhere)
        vTotalPrevAtual = parDados.SumWhere("vlPrevisaoAtualizada", parWhere)
        vTotalArrecadadoBim = parDados.SumWhere("vlReceitaRealizadaNoBimestre", parWhere)
        vTotalArrecadadoAno = parDados.SumWhere("vlReceitaRealizadaAteBimestre", parWhere)
        ' For order 14 only, the balance is calculated instead of summed: updated forecast minus
        ' realized to date, so 1000 - 600 = 400.
        If parinOrdem = 14 Then
            vTotalSaldo = vTotalPrevAtual - vTotalArrecadadoAno
        Else
            vTotalSaldo = parDados.SumWhere("vlSaldo", parWhere)
        End If
        glfReceitasOrcamentarias.Insert()
        glfReceitasOrcamentarias.FieldByName("inOrdem").AsString = parinOrdem
        glfReceitasOrcamentarias.FieldByName("dsLinha").AsString = pardsLinha
        glfReceitasOrcamentarias.FieldByName("dsNaturezaReceita").AsString = pardsNaturezaReceita
        glfReceitasOrcamentarias.FieldByName("vlPrevisaoInicial").AsCurrency = vTotalPrevisaoIni
        glfReceitasOrcamentarias.FieldByName("vlPrevisaoAtualizada").AsCurrency = vTotalPrevAtual
        glfReceitasOrcamentarias.FieldByName("vlReceitaRealizadaNoBimestre").AsCurrency = vTotalArrecadadoBim
        glfReceitasOrcamentarias.FieldByName("vlReceitaRealizadaAteBimestre").AsCurrency = vTotalArrecadadoAno
        glfReceitasOrcamentarias.FieldByName("vlSaldo").AsCurrency = vTotalSaldo

        ' Percentages are taken against the updated forecast and formatted to two decimals. For
        ' example, 250 realized in the bimester against 1000 gives 25.00. When the updated
        ' forecast is not positive, the percentage fields are not written.
        If vTotalPrevAtual > 0 Then
            glfReceitasOrcamentarias.FieldByName("vlPercentual_1").AsCurrency = VBLibrary.VB6Methods.Format6(vTotalArrecadadoBim * 100 / vTotalPrevAtual, "0.00", 0, 0)
            glfReceitasOrcamentarias.FieldByName("vlPercentual_2").AsCurrency = VBLibrary.VB6Methods.Format6(vTotalArrecadadoAno * 100 / vTotalPrevAtual, "0.00", 0, 0)
        End If

    End Sub
    ''' <summary>
    ''' Does the same work as subInsereReceitasOrcamentarias, but inserts into glfReceitasIntra. It
    ''' uses one label for both dsLinha and the description, and it always sums the balance column,
    ''' with no order-14 rule.
    ''' </summary>
    Private Sub subInsereReceitasIntraOrcamentarias(parinOrdem As Int16, pardsLinha As String, parWhere As String, parDados As SULibrary.clsContainer)
        Dim vTotalPrevisaoIni, vTotalPrevAtual, vTotalArrecadadoBim,
        vTotalArrecadadoAno, vTotalSaldo As Decimal


        vTotalPrevisaoIni = parDados.SumWhere("vlPrevisaoInicial", parWhere)
        vTotalPrevAtual = parDados.SumWhere("vlPrevisaoAtualizada", parWhere)
        vTotalArrecadadoBim = parDados.SumWhere("vlReceitaRealizadaNoBimestre", parWhere)
        vTotalArrecadadoAno = parDados.SumWhere("vlReceitaRealizadaAteBimestre", parWhere)
        vTotalSaldo = parDados.SumWhere("vlSaldo", parWhere)

        glfReceitasIntra.Insert()
        glfReceitasIntra.FieldByName("inOrdem").AsString = parinOrdem
        glfReceitasIntra.FieldByName("dsLinha").AsString = pardsLinha
        glfReceitasIntra.FieldByName("dsNaturezaReceita").AsString = pardsLinha
        glfReceitasIntra.FieldByName("vlPrevisaoInicial").AsCurrency = vTotalPrevisaoIni
        glfReceitasIntra.FieldByName("vlPrevisaoAtualizada").AsCurrency = vTotalPrevAtual
        glfReceitasIntra.FieldByName("vlReceitaRealizadaNoBimestre").AsCurrency = vTotalArrecadadoBim
        glfReceitasIntra.FieldByName("vlReceitaRealizadaAteBimestre").AsCurrency = vTotalArrecadadoAno
        glfReceitasIntra.FieldByName("vlSaldo").AsCurrency = vTotalSaldo

        ' As in the general version, a non-positive updated forecast leaves both percentage fields
        ' unwritten.
        If vTotalPrevAtual > 0 Then
            glfReceitasIntra.FieldByName("vlPercentual_1").AsCurrency = VBLibrary.VB6Methods.Format6(vTotalArrecadadoBim * 100 / vTotalPrevAtual, "0.00", 0, 0)
            glfReceitasIntra.FieldByName("vlPercentual_2").AsCurrency = VBLibrary.VB6Methods.Format6(vTotalArrecadadoAno * 100 / vTotalPrevAtual, "0.00", 0, 0)
        End If

    End Sub

End Class
