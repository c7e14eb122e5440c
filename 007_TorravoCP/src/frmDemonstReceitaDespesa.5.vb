' Writes the expense section and the revenue-deduction rows of a revenue/expense statement to a
' spreadsheet, using the form's supXLS helpers and a shared row counter, locLinhaXLS, that each
' printed row advances by one. ImprimeDespesa walks the open snpDespesa recordset and prints a
' group header when the level-1 category changes to 3 or to 4. It prints one row per record
' outside categories 7 and 9, and it writes the group's running total on the group's last row
' before handing off to TotalCorrente or TotalCapital. ImprimeDeducoes sums the deduction amounts
' for one category with a query, prints each positive amount through ImprimeItemDeducao, and
' subtracts the sum from the form-level revenue accumulators. Both routines rely on form fields
' such as locCatDespesa, locVlDespesa and locVlReceita, and on snpDespesa, snpRelatorio and
' snpDespesaCorrecao already being open.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmDemonstReceitaDespesa
    Inherits SUControls.SUForm

    '*
    '*Descricao................: variaveis utilizadas no relatorio
    '*


    '*
    '*Descricao................: Rotina de impressao das despesas correntes e capital
    '*
    Private Sub ImprimeDespesa()
        ' On any exception a message box reports the error and the routine ends, so rows already
        ' written stay in the sheet.
        Try
            ' Each pass handles one expense record; the loop ends at EOF or as soon as
            ' glbRelatorioCancelado is set.
            While Not snpDespesa.EOF
                If Not glbRelatorioCancelado Then
                    ' Once the revenue recordset is exhausted, locCatReceita becomes "99", so the
                    ' Val(locCatReceita) > 2 test after the loop passes.
                    If snpRelatorio.EOF Then
                        locCatReceita = "99"
                    End If
                    ' A header is printed only on the transition into category 3; locCatDespesa is
                    ' then updated, so later records of the same category skip it.
                    If locCatDespesa <> snpDespesa("cdCategoriaNivel1").Value And snpDespesa("cdCategoriaNivel1").Value = 3 Then
                        '*
                        '*Descricao................: Imprime o cabeçalho das receitas correntes
                        '*
                        locCatDespesa = snpDespesa("cdCategoriaNivel1").Value
                        ' locLinha is reset to 132 spaces, but this routine writes only
                        ' spreadsheet cells.
                        locLinha = VB6Methods.String6(132, " ")

                        ' Header labels go in columns 1 and 5, left-aligned with "E".
                        supXLSImprimeCelula("Receitas Correntes", locLinhaXLS, 1, "E")
                        supXLSImprimeCelula("Despesas Correntes", locLinhaXLS, 5, "E")
                        ' When percentages are off, columns 3–4 and 7–8 are merged; with
                        ' percentages on they stay separate cells. The same pattern recurs in the
                        ' rows below.
                        If chkPercentual.Value = 0 Then
                            supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)
                            supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8)
                        End If
                        ' Borders span columns 1 to 8, and the row counter then moves down one
                        ' line for the next write.
                        supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8)
                        supXLSPulaLinha(1, locLinhaXLS)
                    ElseIf locCatDespesa <> snpDespesa("cdCategoriaNivel1").Value And snpDespesa("cdCategoriaNivel1").Value = 4 Then
                        '*
                        '*Descricao................: Imprime o cabeçalho das receitas capital
                        '*
                        TotalCorrente()
                        ' TotalCorrente has just printed the current group's totals, so the row
                        ' count and sums restart for the capital group; locContaDespesa is
                        ' compared with locDespesaCapital further down.
                        locContaDespesa = 0
                        locVlDespesa = 0
                        locVlReceita = 0
                        locCatDespesa = snpDespesa("cdCategoriaNivel1").Value
                        supXLSImprimeCelula("Receitas de Capital", locLinhaXLS, 1, "E")
                        supXLSImprimeCelula("Despesas de Capital", locLinhaXLS, 5, "E")
                        If chkPercentual.Value = 0 Then
                            supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)
                            supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8)
                        End If
                        supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8)
                        supXLSPulaLinha(1, locLinhaXLS)
                        ' Marks that a capital header is open; it is cleared only after
                        ' TotalCapital runs at the end.
                        locImprimeTotCapital = True
                    End If
                    ' Records in categories 7 and 9 print no row and add nothing to the totals,
                    ' but the cursor still advances below.
                    If snpDespesa("cdCategoriaNivel1").Value <> 7 And snpDespesa("cdCategoriaNivel1").Value <> 9 Then
                        locLinha = VB6Methods.String6(132, " ")
                        locContaDespesa = locContaDespesa + 1
                        ' Only levels 1 and 2 drive the description lookup; the remaining
                        ' arguments are fixed zeros, False and the zero date.
                        locdsCatEconomica = funBuscaCatEconomica(snpDespesa("cdCategoriaNivel1").Value, snpDespesa("cdCategoriaNivel2").Value, 0, 0, 0, 0, 0, 0, False, #12/30/1899#, 0, False)
                        ' An empty description prints a placeholder; otherwise the first 25
                        ' characters are used.
                        If locdsCatEconomica = "" Then
                            supXLSImprimeCelula(" Cat. Econômica inválida", locLinhaXLS, 5, "E")
                        Else
                            supXLSImprimeCelula(" " & Mid(locdsCatEconomica, 1, 25), locLinhaXLS, 5, "E")
                        End If
                        ' A null expense value counts as zero.
                        locVlTemporario = If(IsNull(snpDespesa("vlDespesa").Value), 0, snpDespesa("vlDespesa").Value)
                        If optOpcao(0).Value Then
                            ' The correction recordset is consumed in step with snpDespesa: only
                            ' its current row is compared, and it advances only on a match. Its
                            ' rows must therefore follow the same category order.
                            If Not snpDespesaCorrecao.EOF Then
                                'Rotina de Correção
                                If snpDespesa("cdCategoriaNivel1").Value & snpDespesa("cdCategoriaNivel2").Value = snpDespesaCorrecao("cdCategoriaNivel1").Value & snpDespesaCorrecao("cdCategoriaNivel2").Value Then
                                    ' A null correction counts as zero and is subtracted from the
                                    ' expense before it is printed and summed.
                                    locVlTemporario -= If(IsNull(snpDespesaCorrecao("vlCorrecao").Value), 0, snpDespesaCorrecao("vlCorrecao").Value)
                                    snpDespesaCorrecao.MoveNext()
                                End If
                                'Fim da rotina de correção
                            End If
                        End If
                        ' Column 6 holds the row's value; locVlDespesa keeps the group's running
                        ' total.
                        Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 6, locVlTemporario)
                        locVlDespesa += locVlTemporario
                        '*
                        '*Descricao................: Soma-se o total de despesas das categorias relacionadas ao RGPS para compor o total do INSS
                        '*
                        If Year(VariaveisGlobais.glbDtMovimento) >= 2007 Then
                            ' From 2007 on, category 4 rows with Tipo 6 are also summed separately
                            ' into locTotalDesCapIntra, as well as into locVlDespesa.
                            If snpDespesa("cdCategoriaNivel1").Value = 4 And snpDespesa("Tipo").Value = 6 Then
                                locTotalDesCapIntra += locVlTemporario
                            End If
                        End If
                        If chkPercentual.Value = 0 Then
                            ' The group total goes in column 7 only on the row where the running
                            ' count equals the group's expected row count. For example, with
                            ' locDespesaCorrente = 3 it appears on the third current-expense row.
                            If Val(locCatDespesa) = 3 And locContaDespesa = locDespesaCorrente Then
                                Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 7, locVlDespesa)
                            ElseIf Val(locCatDespesa) = 4 And locContaDespesa = locDespesaCapital Then
                                '*
                                '*Descricao................: Rotina que tem por objetivo retirar o total do INSS da linha de Despesas de Capital quando o tipo de movimento é igual a 6
                                '*
                                If Year(VariaveisGlobais.glbDtMovimento) >= 2007 Then
                                    ' The choice depends on the Tipo of the record being printed,
                                    ' which is the group's last row.
                                    If snpDespesa("Tipo").Value = 6 Then
                                        Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 7, locTotalDesCapIntra)
                                    Else
                                        Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 7, locVlDespesa)
                                    End If
                                Else
                                    Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 7, locVlDespesa)
                                End If
                            End If
                        End If
                        If chkPercentual.Value = 0 Then
                            supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)
                            supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8)
                        End If
                        supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8)
                        supXLSPulaLinha(1, locLinhaXLS)
                    End If
                    ' The cursor moves forward whether or not a row was printed.
                    snpDespesa.MoveNext()
                Else
                    ' On cancellation the loop stops, but the totals after the loop still run.
                    Exit While
                End If
            End While
            ' Runs when the last group seen was category 3, or when locCatDespesa reads as 0,
            ' meaning no capital group started.
            If Val(locCatDespesa) = 3 Or Val(locCatDespesa) = 0 Then
                '*
                '*Descricao................: Imprime o total da parte do relatório
                '*
                If Year(VariaveisGlobais.glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = 1) And Val(locCatReceita) > 2 Then
                    If Not locImpTotalCorrente Then TotalCorrente()
                Else
                    TotalCapital()
                    locImprimeTotCapital = False
                End If
                ' Accumulators are cleared so that a following capital section starts from zero.
                locVlDespesa = 0
                locVlReceita = 0
                locLinha = VB6Methods.String6(132, " ")
                '*
                '*Descricao................: Imprime o cabeçalho das receitas capital
                '*
                If Not snpDespesa.EOF Then
                    supXLSImprimeCelula("Receitas de Capital", locLinhaXLS, 1, "E")
                    supXLSImprimeCelula("Despesas de Capital", locLinhaXLS, 5, "E")
                    If chkPercentual.Value = 0 Then
                        supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)
                        supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8)
                    End If
                    supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8)
                    supXLSPulaLinha(1, locLinhaXLS)
                    locImprimeTotCapital = True
                End If
            End If
        Catch ex As Exception
            ' The message includes the translated error and, when Erl is above zero, the line
            ' number.
            supSMsgBox("O seguinte erro aconteceu na Sub: ImprimeDespesa" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err()) & If(Erl() > 0, vbCrLf & "Linha: " & Erl(), ""))
        End Try
    End Sub

    '*
    '*Descricao................: Rotina de impressao do valor da dedução
    '*
    Private Sub ImprimeItemDeducao(ByVal parMensagem As String, ByVal parValor As Decimal)
        ' Only positive amounts produce a row; zero and negative amounts print nothing.
        If parValor > 0 Then
            supXLSImprimeCelula(" " & parMensagem, locLinhaXLS, 1, "E")
            Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 2, parValor)
            ' With percentages on, column 4 shows the amount as a share of locTotalReceita; for
            ' example, 500 against 20000 prints 2.5.
            If chkPercentual.Value = 1 Then Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 4, parValor / locTotalReceita * 100)
            If chkPercentual.Value = 0 Then
                supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)
                supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8)
            End If
            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8)
            supXLSPulaLinha(1, locLinhaXLS)
        End If
    End Sub

    '*
    '*Descricao................: Rotina de impressao das deduções da receita
    '*
    Private Sub ImprimeDeducoes(ByVal parCategoriaNivel1 As Short)
        ' Declared outside Try so that its scope covers the whole routine.
        Dim snpDeducao As VBLibrary.DAORecordset

        Try
            Dim locDeducaoCategoria As Decimal

            locDeducaoCategoria = 0

            ' There are three sources. Option 2 sums realized deduction columns from SaldoReceita.
            ' Option 0, when deductions are enabled, derives the amounts from Movimento rows using
            ' SQL predicates supplied by locPrevisao. Any other case sums the forecast deduction
            ' columns.
            If optOpcao(2).Value Then
                glbSQL = "SELECT SUM(vlDedRenuncia) AS Renuncia"
                glbSQL = glbSQL & " , SUM(COALESCE(vlDedRestituicao, 0)) AS Restituicao"
                glbSQL = glbSQL & " , SUM(COALESCE(vlDedDescontoConcedido, 0)) AS DescontoConcedido"
                glbSQL = glbSQL & " , SUM(COALESCE(vlDedCompensacao, 0)) AS Compensacao"
                glbSQL = glbSQL & " , SUM(COALESCE(vlDedOutrasDeducoes, 0)) AS OutrasDeducoes"
                glbSQL = glbSQL & " , SUM(COALESCE(vlDedFUNDEB, 0)) AS FUNDEB"
                glbSQL = glbSQL & " , SUM(COALESCE(vlDedRetificacao, 0)) AS Retificacao"
                glbSQL = glbSQL & " FROM Receita , SaldoReceita "
            ElseIf optOpcao(0).Value And glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
                glbSQL = "SELECT "
                ' Each column adds vlMovimento only for rows that match the matching locPrevisao
                ' predicate; COALESCE turns an empty sum into 0.
                glbSQL = glbSQL & "   0+COALESCE(SUM(IIF(" & locPrevisao.SqlDedRenuncia & ",vlMovimento,0)),0) AS Renuncia"
                glbSQL = glbSQL & " , 0+COALESCE(SUM(IIF(" & locPrevisao.SqlDedRestituicoes & ",vlMovimento,0)),0) AS Restituicao"
                glbSQL = glbSQL & " , 0+COALESCE(SUM(IIF(" & locPrevisao.SqlDedDescontos & ",vlMovimento,0)),0) AS DescontoConcedido"
                glbSQL = glbSQL & " , 0+COALESCE(SUM(IIF(" & locPrevisao.SqlDedCompensacoes & ",vlMovimento,0)),0) AS Compensacao"
                glbSQL = glbSQL & " , 0+COALESCE(SUM(IIF(" & locPrevisao.SqlDedOutras & ",vlMovimento,0)),0) AS OutrasDeducoes"
                glbSQL = glbSQL & " , 0+COALESCE(SUM(IIF(" & locPrevisao.SqlDedFUNDEB & ",vlMovimento,0)),0) AS FUNDEB"
                glbSQL = glbSQL & " , 0+COALESCE(SUM(IIF(" & locPrevisao.SqlDedRetificacoes & ",vlMovimento,0)),0) AS Retificacao"
                glbSQL = glbSQL & " FROM Receita , "
                ' The derived table is aliased SaldoReceita so the shared WHERE joins below apply
                ' to it as well; MONTH supplies its dtMesMovimento.
                glbSQL = glbSQL & "  ( SELECT cdReceita , cdUnidadeGestora , cdTipoMovimento , cdHistoricoSistema "
                glbSQL = glbSQL & "    ,MONTH(DtMovimento) AS DtMesMovimento  "
                ' Movements that match SqlReceitaAtualizada have their sign flipped before
                ' summing.
                glbSQL = glbSQL & "    ,IIF(" & locPrevisao.SqlReceitaAtualizada & ",vlMovimento *-1,vlMovimento) AS vlMovimento"
                glbSQL = glbSQL & "    FROM  Movimento "
                ' Only deduction movements and their reversals feed the sums.
                glbSQL = glbSQL & "    WHERE  " & locPrevisao.SqlDeducao & " OR " & locPrevisao.SqlDeducaoEstorno
                glbSQL = glbSQL & "  )SaldoReceita "
            Else
                glbSQL = "SELECT SUM(vlPrevDedRenuncia) AS Renuncia"
                glbSQL = glbSQL & " , SUM(vlPrevDedRestituicao) AS Restituicao"
                glbSQL = glbSQL & " , SUM(vlPrevDedDescontoConcedido) AS DescontoConcedido"
                glbSQL = glbSQL & " , SUM(vlPrevDedCompensacao) AS Compensacao"
                glbSQL = glbSQL & " , SUM(vlPrevDedOutrasDeducoes) AS OutrasDeducoes"
                glbSQL = glbSQL & " , SUM(vlPrevDedFUNDEB) AS FUNDEB"
                glbSQL = glbSQL & " , SUM(vlPrevDedRetificacao) AS Retificacao"
                glbSQL = glbSQL & " FROM Receita , SaldoReceita "
            End If

            ' Receita and SaldoReceita are joined on both revenue code and management unit.
            glbSQL = glbSQL & " WHERE Receita.cdReceita = SaldoReceita.cdReceita "
            glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora "
            ' Option 1 takes months up to the final month; option 2 takes the inclusive range from
            ' the initial month to the final month; other options add no month filter.
            If optOpcao(1).Value Then
                glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(mskdtMesFinal.Text)
            ElseIf optOpcao(2).Value Then
                glbSQL = glbSQL & " AND dtMesMovimento Between " & Val(mskdtMesInicial.Text) & " And " & Val(mskdtMesFinal.Text)
            End If

            ' Unless the group is consolidated, rows are limited to the units in the group list.
            If Not clsGrupoUnidadeGestora.Consolidado Then glbSQL = glbSQL & " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            ' The category parameter is placed directly into the IN list.
            glbSQL = glbSQL & " AND Receita.cdCategoriaNivel1 IN (" & parCategoriaNivel1 & ") "
            ' If the recordset cannot be opened, the routine returns without printing or changing
            ' any total.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbsOpenForwardOnly, glbPlataforma, snpDeducao) Then Exit Sub
            ' The seven columns are added with nulls as zero; the next line adds the last four.
            locDeducaoCategoria = If(IsNull(snpDeducao("Renuncia").Value), 0, snpDeducao("Renuncia").Value) + If(IsNull(snpDeducao("Restituicao").Value), 0, snpDeducao("Restituicao").Value) + If(IsNull(snpDeducao("DescontoConcedido").Value), 0, snpDeducao("DescontoConcedido").Value)
            locDeducaoCategoria = locDeducaoCategoria + (If(IsNull(snpDeducao("FUNDEB").Value), 0, snpDeducao("FUNDEB").Value) + If(IsNull(snpDeducao("Compensacao").Value), 0, snpDeducao("Compensacao").Value) + If(IsNull(snpDeducao("Retificacao").Value), 0, snpDeducao("Retificacao").Value) + If(IsNull(snpDeducao("OutrasDeducoes").Value), 0, snpDeducao("OutrasDeducoes").Value))
            '*
            '*Descricao................: Imprime as contas de dedução
            '*
            Call ImprimeItemDeducao("(-) Dedução - Renúncia", If(IsNull(snpDeducao("Renuncia").Value), 0, snpDeducao("Renuncia").Value))
            Call ImprimeItemDeducao("(-) Dedução - Restituições", If(IsNull(snpDeducao("Restituicao").Value), 0, snpDeducao("Restituicao").Value))
            Call ImprimeItemDeducao("(-) Dedução - Descontos Concedidos", If(IsNull(snpDeducao("DescontoConcedido").Value), 0, snpDeducao("DescontoConcedido").Value))
            Call ImprimeItemDeducao("(-) Dedução para o FUNDEB", If(IsNull(snpDeducao("FUNDEB").Value), 0, snpDeducao("FUNDEB").Value))
            Call ImprimeItemDeducao("(-) Dedução - Compensações", If(IsNull(snpDeducao("Compensacao").Value), 0, snpDeducao("Compensacao").Value))
            Call ImprimeItemDeducao("(-) Dedução - Retificações", If(IsNull(snpDeducao("Retificacao").Value), 0, snpDeducao("Retificacao").Value))
            Call ImprimeItemDeducao("(-) Dedução - Outras Deduções", If(IsNull(snpDeducao("OutrasDeducoes").Value), 0, snpDeducao("OutrasDeducoes").Value))
            ' Closed after every value has been read into the total and the printed rows.
            snpDeducao.Close()
            '*
            '*Descricao................: Rotina que decrementa as deduções do valor da receita arrecadada
            '*
            If locDeducaoCategoria <> 0 Then
                ' Categories 1 and 2 reduce locVlReceita. Every other category reduces
                ' locvlReceitaIntra, and categories 7 and 8 also reduce their own intra totals.
                If parCategoriaNivel1 = 1 Or parCategoriaNivel1 = 2 Then
                    locVlReceita = locVlReceita - locDeducaoCategoria
                Else
                    locvlReceitaIntra = locvlReceitaIntra - locDeducaoCategoria
                    If parCategoriaNivel1 = 7 Then
                        locTotalRecCorIntra -= locDeducaoCategoria
                    ElseIf parCategoriaNivel1 = 8 Then
                        locTotalRecCapIntra -= locDeducaoCategoria
                    End If
                End If
                'Imprime o valor debitado da receita na parte intra
                If chkPercentual.Value = 0 Then Call SubImprimeCelulaNumericoDecimal(locLinhaXLS - 1, 3, locDeducaoCategoria * -1)
                '*
                '*Descricao................: Totaliza as deduções
                '*
                locTotalDeducao = locTotalDeducao + locDeducaoCategoria
            End If
        Catch ex As Exception
            ' The message names the category that was being processed.
            supSMsgBox("O seguinte erro aconteceu na Sub: ImprimeDeducoes(" & parCategoriaNivel1 & ") " & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err()) & If(Erl() > 0, vbCrLf & "Linha: " & Erl(), ""))
        End Try
    End Sub

End Class
