' Builds the pension-regime block of this report: it totals RPPS receipts and liquidated expenses
' from the movement database, then writes them and their difference as spreadsheet rows starting
' at locLinXLS. Receipts come from FunMontaSQLAnexo5RREO queries of type 1 (added), type 2
' (subtracted) and, at a December closing, type 5 (added). Expenses come from type 3, less the
' liquidations booked to matching secondary expenses. The layout depends on glbExercicio: before
' 2015 there is a bimester column and a cumulative column, and from 2015 only the cumulative one.
' Through 2016, December splits expenses into liquidated and unprocessed-payables rows. The code
' shares glbSQL, glbSnapShot, snpRelatorio, locLinXLS, locMilhares and locMascara with the rest of
' the class.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class clsSICONFI_RREO_ANEXO14
    ''' <summary>
    ''' Returns 0 if any query fails, with nothing written to the sheet, and -1 (the value of True)
    ''' once the whole block has been written. When glfidRPPS is off, no query runs and every row
    ''' prints zero.
    ''' </summary>
    Private Function funRegimePrevidencia2008() As Short
        Dim snpReceitaPrevidencia As DAORecordset
        Dim snpCategoriaSubFuncao As DAORecordset

        ' Receipt totals: the Sub variable holds the bimester value and the Acum variable the
        ' cumulative value, used for line IV.
        Dim locTotaAcaoSubExterior As Decimal = 0
        Dim locTotaAcaoAcumExterior As Decimal = 0

        ' Expense totals for line V, bimester and cumulative, kept net of the secondary-expense
        ' liquidations.
        Dim locTotalDebitoSubMes As Decimal = 0
        Dim locTotalDebitoAcumMes As Decimal = 0

        ' Unprocessed payables (empenhado minus anulado and liquidado). It only grows when the
        ' final month is 12 and otherwise stays 0, so the result formula can always subtract it.
        Dim locTotalNaoProSub As Decimal = 0

        ' Set to failure first, so that every early Exit Function below reports 0.
        funRegimePrevidencia2008 = 0

        If glfidRPPS Then
            glbSQL = FunMontaSQLAnexo5RREO(1, 9999, glfUGRPPS, Val(glfDtMesInicial), Val(glfDtMesFinal))
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snpReceitaPrevidencia) Then
                Exit Function
            Else
                ' Gross receipts are added. Null column values count as 0, so a row with a null
                ' total leaves the sums unchanged.
                While Not snpReceitaPrevidencia.EOF
                    locTotaAcaoSubExterior = locTotaAcaoSubExterior + IIf(IsNull(snpReceitaPrevidencia("vlRealizadoBimestre").Value), 0, snpReceitaPrevidencia("vlRealizadoBimestre").Value)
                    locTotaAcaoAcumExterior = locTotaAcaoAcumExterior + IIf(IsNull(snpReceitaPrevidencia("vlRealizadoTotal").Value), 0, snpReceitaPrevidencia("vlRealizadoTotal").Value)
                    snpReceitaPrevidencia.MoveNext()
                End While
                snpReceitaPrevidencia.Close()
            End If

            glbSQL = FunMontaSQLAnexo5RREO(2, 9999, glfUGRPPS, Val(glfDtMesInicial), Val(glfDtMesFinal))
            ' No recordset is passed here, and the rows are read from the shared glbSnapShot. The
            ' next query that fills glbSnapShot replaces them, so each loop closes it before
            ' moving on.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma) Then
                Exit Function
            Else
                ' Type 2 rows are subtracted. For example, type 1 totals of 500 and type 2 totals
                ' of 80 leave 420 as the receipt figure.
                While Not glbSnapShot.EOF
                    ' A cancelled report stops the summing early but does not fail the function,
                    ' so the rows are still printed with partial totals.
                    If glbRelatorioCancelado Then Exit While
                    locTotaAcaoSubExterior = locTotaAcaoSubExterior - IIf(IsNull(glbSnapShot("vlRealizadoBimestre").Value), 0, glbSnapShot("vlRealizadoBimestre").Value)
                    locTotaAcaoAcumExterior = locTotaAcaoAcumExterior - IIf(IsNull(glbSnapShot("vlRealizadoTotal").Value), 0, glbSnapShot("vlRealizadoTotal").Value)
                    glbSnapShot.MoveNext()
                End While
                glbSnapShot.Close()
            End If

            ' Closing entries count only for a December report with locidEncerramento set.
            If Val(glfDtMesFinal) = 12 And locidEncerramento Then
                'carrega lançamentos de encerramento
                glbSQL = FunMontaSQLAnexo5RREO(5, 9999, glfUGRPPS, Val(glfDtMesInicial), Val(glfDtMesFinal))
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma) Then
                    Exit Function
                Else
                    While Not glbSnapShot.EOF
                        If glbRelatorioCancelado Then Exit While
                        ' Each closing row adds its Debito when that is non-zero and otherwise its
                        ' Credito. The same amount goes into both the bimester and the cumulative
                        ' receipt totals.
                        If glbSnapShot("Debito").Value <> 0 Then
                            locTotaAcaoSubExterior = locTotaAcaoSubExterior + IIf(IsNull(glbSnapShot("Debito").Value), 0, glbSnapShot("Debito").Value)
                            locTotaAcaoAcumExterior = locTotaAcaoAcumExterior + IIf(IsNull(glbSnapShot("Debito").Value), 0, glbSnapShot("Debito").Value)
                        Else
                            locTotaAcaoSubExterior = locTotaAcaoSubExterior + IIf(IsNull(glbSnapShot("Credito").Value), 0, glbSnapShot("Credito").Value)
                            locTotaAcaoAcumExterior = locTotaAcaoAcumExterior + IIf(IsNull(glbSnapShot("Credito").Value), 0, glbSnapShot("Credito").Value)
                        End If
                        glbSnapShot.MoveNext()
                    End While
                    glbSnapShot.Close()
                End If
            End If

            '***************************************
            'Despesas Previdenciárias Executadas
            '***************************************
            'carrega valores da subFunção
            glbSQL = FunMontaSQLAnexo5RREO(3, 9999, glfUGRPPS, Val(glfDtMesInicial), Val(glfDtMesFinal))
            ' Expenses are read into snpRelatorio rather than glbSnapShot. This lets the inner
            ' secondary-expense queries reuse glbSnapShot without losing the outer row position.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snpRelatorio) Then
                Exit Function
            Else
                While Not snpRelatorio.EOF
                    If glbRelatorioCancelado Then Exit While
                    locTotalDebitoSubMes = locTotalDebitoSubMes + IIf(IsNull(snpRelatorio("SomaRealizadoPeriodo").Value), 0, snpRelatorio("SomaRealizadoPeriodo").Value)
                    locTotalDebitoAcumMes = locTotalDebitoAcumMes + IIf(IsNull(snpRelatorio("SomaRealizadoAtual").Value), 0, snpRelatorio("SomaRealizadoAtual").Value)
                    ' The unprocessed amount is only selected and summed for December.
                    If Val(glfDtMesFinal) = 12 Then
                        locTotalNaoProSub = locTotalNaoProSub + IIf(IsNull(snpRelatorio("SomaNaoProcAtual").Value), 0, snpRelatorio("SomaNaoProcAtual").Value)
                    End If

                    ' Only rows whose dtAno matches the year of glbDtMovimento are checked for
                    ' secondary expenses, and only when the system uses them. Their liquidations
                    ' are then taken out of this row's totals.
                    If (glbidUtilizaSecundaria = enuidUtilizaSecundaria.sim) And snpRelatorio("dtAno").Value = Year(glbDtMovimento) Then
                        'busca restos de liquidação das subfunções
                        glbSQL = "SELECT cdDespesaSecundaria FROM DespesaSecundaria"
                        glbSQL = glbSQL & " WHERE DespesaSecundaria.cdFuncao = " & snpRelatorio("cdFuncao").Value
                        glbSQL = glbSQL & " AND DespesaSecundaria.cdCategoriaNivel1 = " & snpRelatorio("Nivel1").Value
                        glbSQL = glbSQL & " AND DespesaSecundaria.cdCategoriaNivel2 = " & snpRelatorio("Nivel2").Value
                        glbSQL = glbSQL & " AND DespesaSecundaria.cdCategoriaNivel3 = " & snpRelatorio("Nivel3").Value
                        glbSQL = glbSQL & " AND DespesaSecundaria.cdCategoriaNivel4 = " & snpRelatorio("Nivel4").Value
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snpCategoriaSubFuncao) Then
                            ' The mouse pointer is reset before leaving on failure, so a failed
                            ' query does not leave it in a busy state.
                            Screen6.MousePointer = MousePointerConstants.vbDefault
                            Exit Function
                        Else
                            While Not snpCategoriaSubFuncao.EOF

                                'carrega lançamentos de liquidação
                                glbSQL = "SELECT Sum(iif(dtMesMovimento Between " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlLiquidado,0)) as SomaRealizadoPeriodo, "
                                glbSQL = glbSQL & " Sum(vlLiquidado) as SomaRealizadoAtual "
                                ' The SomaNaoProcAtual column exists only in a December query,
                                ' which is why the loop below reads it under the same test.
                                If Val(glfDtMesFinal) = 12 Then
                                    glbSQL = glbSQL & ", Sum(SaldoDespesa.vlEmpenhado - (vlAnulado + vlLiquidado)) as SomaNaoProcAtual "
                                End If
                                glbSQL = glbSQL & "FROM DespesaSecundaria, SaldoDespesa "
                                glbSQL = glbSQL & " WHERE DespesaSecundaria.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora "
                                glbSQL = glbSQL & " AND DespesaSecundaria.cdDespesaSecundaria = SaldoDespesa.cdDespesa "
                                glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(glfDtMesFinal) & ""
                                ' When InInt(0, glfUGRPPS) is true the unit filter is left out,
                                ' and liquidations are summed across every unidade gestora.
                                If Not InInt(0, glfUGRPPS) Then
                                    glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora IN (" & glfUGRPPS & ") "
                                End If
                                glbSQL = glbSQL & " AND DespesaSecundaria.cdDespesaSecundaria = " & snpCategoriaSubFuncao("cdDespesaSecundaria").Value
                                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma) Then
                                    Screen6.MousePointer = MousePointerConstants.vbDefault
                                    Exit Function
                                Else
                                    While Not glbSnapShot.EOF
                                        ' These amounts are subtracted, so an expense booked both
                                        ' directly and through a secondary expense is counted
                                        ' once.
                                        locTotalDebitoSubMes = locTotalDebitoSubMes - IIf(IsNull(glbSnapShot("SomaRealizadoPeriodo").Value), 0, glbSnapShot("SomaRealizadoPeriodo").Value)
                                        locTotalDebitoAcumMes = locTotalDebitoAcumMes - IIf(IsNull(glbSnapShot("SomaRealizadoAtual").Value), 0, glbSnapShot("SomaRealizadoAtual").Value)
                                        If Val(glfDtMesFinal) = 12 Then
                                            locTotalNaoProSub = locTotalNaoProSub - IIf(IsNull(glbSnapShot("SomaNaoProcAtual").Value), 0, glbSnapShot("SomaNaoProcAtual").Value)
                                        End If
                                        glbSnapShot.MoveNext()
                                    End While
                                End If
                                ' glbSnapShot is closed after each secondary expense and before
                                ' the next inner query refills it.
                                glbSnapShot.Close()
                                snpCategoriaSubFuncao.MoveNext()
                            End While
                            snpCategoriaSubFuncao.Close()
                        End If
                    End If
                    snpRelatorio.MoveNext()
                End While
                snpRelatorio.Close()
            End If
        End If

        ' The block's output starts here. Everything below writes at locLinXLS, and each
        ' subXLSPulaLinha call moves it down one row.
        Call supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, 12, -4138, 0, 0, 0, 0, 0, 0)
        Call subXLSPulaLinha(1, locLinXLS)

        Call subXLSImprimeCelula("RECEITAS E DESPESAS DOS REGIMES DE PREVIDÊNCIA", locLinXLS, 1, "C", 8, 0, "", 0, 15, "", 0, "", False, 0, "")
        Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3, 0, False)

        ' Before 2015 the header has two value headings, in columns 4-5 and 6-7. From 2015 a
        ' single "Até o bimestre" heading spans columns 4-7.
        If glbExercicio < 2015 Then
            Call subXLSImprimeCelula("No bimestre", locLinXLS, 4, "C", 8, 0, "", 0, 0, "", 0, "", False, 0, "")
            Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5, 0, False)

            Call subXLSImprimeCelula("Até o bimestre", locLinXLS, 6, "C", 8, 0, "", 0, 0, "", 0, "", False, 0, "")
            Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7, 0, False)
        Else
            Call subXLSImprimeCelula("Até o bimestre", locLinXLS, 6, "C", 8, 0, "", 0, 15, "", 0, "", False, 0, "")
            Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7, 0, False)
        End If

        Call supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, 8, -4138, 0, 1, -4138, 0, 0, 0)

        Call subXLSPulaLinha(1, locLinXLS)

        ' Only the title text changes after 2016, and the merge and border steps are the same for
        ' both.
        If glbExercicio <= 2016 Then
            Call subXLSImprimeCelula("Regime Próprio de Previdência Social dos Servidores Públicos", locLinXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "250")
        Else
            Call subXLSImprimeCelula("Regime Próprio de Previdência Social dos Servidores", locLinXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "250")
        End If

        Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3, 0, False)

        If glbExercicio < 2015 Then
            Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5, 0, False)
            Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7, 0, False)
        Else
            Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7, 0, False)
        End If

        Call supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, 0, 0, 0, 1, -4138, 0, 0, 0)

        '-----------------------------------------------------------------------------------------------------
        Call subXLSPulaLinha(1, locLinXLS)

        Call subXLSImprimeCelula("Receitas Previdenciárias Realizadas(IV)", locLinXLS, 2, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "260")
        Call subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3, 0, False)

        ' Values are divided by locMilhares and formatted with locMascara. From 2015 the bimester
        ' figure is not printed at all.
        If glbExercicio < 2015 Then
            Call subXLSImprimeCelula(locTotaAcaoSubExterior / locMilhares, locLinXLS, 4, "D", 8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
            Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5, 0, False)
            Call subXLSImprimeCelula(locTotaAcaoAcumExterior / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
            Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7, 0, False)
        Else
            Call subXLSImprimeCelula(locTotaAcaoAcumExterior / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
            Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7, 0, False)
        End If

        Call supXLSPoeBordas(locLinXLS, 2, locLinXLS, 7, 0, 0, 0, 1, -4138, 0, 0, 0)

        '-----------------------------------------------------------------------------------------------------
        Call subXLSPulaLinha(1, locLinXLS)

        ' A December report up to 2016 turns line V into a heading row with no values. It adds an
        ' indented "Liquidadas" row at column 3 and an unprocessed-payables row below it; every
        ' other case prints one "Liquidadas" row at column 2.
        If Val(glfDtMesFinal) = 12 And glbExercicio <= 2016 Then
            Call subXLSImprimeCelula("Despesas Previdenciárias Executadas(V)", locLinXLS, 2, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "")
            Call subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3, 0, False)

            If glbExercicio < 2015 Then
                Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5, 0, False)
                Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7, 0, False)
            Else
                Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7, 0, False)
            End If

            Call supXLSPoeBordas(locLinXLS, 2, locLinXLS, 7, 0, 0, 0, 1, -4138, 0, 0, 0)

            Call subXLSPulaLinha(1, locLinXLS)

            Call subXLSImprimeCelula("Liquidadas", locLinXLS, 3, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "280")
        Else
            Call subXLSImprimeCelula("Despesas Previdenciárias Liquidadas(V)", locLinXLS, 2, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "270")
            Call subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3, 0, False)
        End If

        ' The expense values land on whichever row was last started: the "Liquidadas" sub-row in
        ' the December case, or the single line V row otherwise.
        If glbExercicio < 2015 Then
            Call subXLSImprimeCelula(locTotalDebitoSubMes / locMilhares, locLinXLS, 4, "D", 8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
            Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5, 0, False)
            Call subXLSImprimeCelula(locTotalDebitoAcumMes / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
            Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7, 0, False)
        Else
            Call subXLSImprimeCelula(locTotalDebitoAcumMes / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
            Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7, 0, False)
        End If

        ' The border starts at column 3 when the final month is 12, matching the indented sub-row,
        ' and at column 2 otherwise.
        Call supXLSPoeBordas(locLinXLS, IIf(glfDtMesFinal = 12, 3, 2), locLinXLS, 7, 0, 0, 0, 1, -4138, 0, 0, 0)

        '-----------------------------------------------------------------------------------------------------
        Call subXLSPulaLinha(1, locLinXLS)

        'RESTOS A PAGAR NÃO PROCESSADOS
        If Val(glfDtMesFinal) = 12 And glbExercicio <= 2016 Then
            Call subXLSImprimeCelula("Inscritas em Restos a Pagar Não Processados", locLinXLS, 3, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "290")

            If glbExercicio < 2015 Then
                Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5, 0, False)
                Call subXLSImprimeCelula(locTotalNaoProSub / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
                Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7, 0, False)
            Else
                Call subXLSImprimeCelula(locTotalNaoProSub / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
                Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7, 0, False)
            End If


            Call supXLSPoeBordas(locLinXLS, 3, locLinXLS, 7, 0, 0, 0, 1, -4138, 0, 0, 0)

            Call subXLSPulaLinha(1, locLinXLS)

        End If

        '-----------------------------------------------------------------------------------------------------
        'RESULTADO PREVIDENCIÁRIO
        Call subXLSImprimeCelula("Resultado Previdenciário (VI)=(IV-V)", locLinXLS, 2, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "")
        Call subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3, 0, False)

        ' The bimester result is receipts minus liquidations. The cumulative result also subtracts
        ' the unprocessed amount. For example, with 1,000,000 received, 700,000 liquidated, 50,000
        ' unprocessed and locMilhares of 1000, it prints (1,000,000 - 750,000) / 1000 = 250.
        If glbExercicio < 2015 Then
            'bimestre
            Call subXLSImprimeCelula((locTotaAcaoSubExterior - locTotalDebitoSubMes) / locMilhares, locLinXLS, 4, "D", 8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
            Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5, 0, False)
            'acumulado
            Call subXLSImprimeCelula((locTotaAcaoAcumExterior - (locTotalDebitoAcumMes + locTotalNaoProSub)) / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
            Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7, 0, False)
        Else
            'acumulado
            Call subXLSImprimeCelula((locTotaAcaoAcumExterior - (locTotalDebitoAcumMes + locTotalNaoProSub)) / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
            Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7, 0, False)
        End If
        Call supXLSPoeBordas(locLinXLS, 2, locLinXLS, 7, 0, 0, 0, 1, -4138, 0, 0, 0)

        '-----------------------------------------------------------------------------------------------------
        Call subXLSPulaLinha(1, locLinXLS)


        ' Success is reported only after every row has been written.
        funRegimePrevidencia2008 = -1

    End Function


End Class
