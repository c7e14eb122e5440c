' Nets a competence month's salary movements against each other in the shared
' locMovimentoContabilidade array. zzzIntegracaoGPCP runs the retification pass when locSiglaUF is
' non-empty, then zzzTratamentoLancamentos, and then opens ICMovimentoArquivo rows for the month's
' closing date. zzzTratamentoLancamentosRetificacao reads salary rows from the table named in
' locNomeTabelaTemp. It nets each row's value against matching entries already in the array,
' largest first, and appends any remainder as a new entry. The array is cleared when that pass
' starts, so during the pass it holds only entries built from that pass's own rows.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports GP.Comum

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.clsSUMensagem

Imports GP.Global.modGlobalEstruturas
Imports GP.Global.modGlobalFuncoes


Partial Public Class clsTriggerTCEES_GPCP
    Implements clsTriggerTCE_GPCP

    ''' <summary>
    ''' Drives the integration for one competence date, which is passed unchanged to both treatment
    ''' steps and to the date filter below.
    ''' </summary>
    Private Sub zzzIntegracaoGPCP(ByVal parDataCompetencia As String)
        Dim rs As DAORecordset
        Dim locSiglaUF As String

        locSiglaUF = "1"
        modGPLIB.RetornaSiglaUFEmpresa()

        If locSiglaUF <> "" Then
            zzzTratamentoLancamentosRetificacao(locSiglaUF, parDataCompetencia)
        End If

        zzzTratamentoLancamentos(locSiglaUF, parDataCompetencia)

        glbSQL = "Select * from ICMovimentoArquivo"
        ' Adding one month and subtracting one day gives the last day of the competence month when
        ' parDataCompetencia is a first-of-month date. It is written as an MM/DD/YYYY literal
        ' between # signs, the Jet/Access date syntax.
        glbSQL = glbSQL & " where dtlancamento = #" & Format6(DateAdd6("D", -1, DateAdd6("M", 1, parDataCompetencia)), "MM/DD/YYYY", 0, 0) & "#"

        ' If the recordset cannot be created, the routine ends here.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rs) Then
            Exit Sub
            Resume Next
        End If

    End Sub


    ''' <summary>
    ''' Consumes positive entries of the shared array that share the row's lotação, in widening
    ''' match passes. It then stores the unconsumed remainder of each row as a new entry.
    ''' </summary>
    Public Sub zzzTratamentoLancamentosRetificacao(ByVal PTipo As String, ByVal parDataCompetencia As String)
        Dim rs As DAORecordset
        Dim locLocalContabil As String
        Dim locTotalDebito As Double, locTotalCredito As Double
        Dim locContemSaldo As Boolean
        Dim locIndice As Integer
        Dim locConta As String
        Dim locContaMovimento As String

        ' Clears the shared array and leaves only index 0. Every scan starts at 1, so an upper
        ' bound of 0 means there are no entries.
        ReDim locMovimentoContabilidade(0)

        glbSQL = "Select * from " & locNomeTabelaTemp
        glbSQL = glbSQL & " where cdTipoDespesa in ('1', '2')" 'Somente movimentação de salário
        glbSQL = glbSQL & " AND dtLancamento = #" & Format6(DateAdd6("D", -1, DateAdd6("M", 1, parDataCompetencia)), "MM/DD/YYYY", 0, 0) & "#"
        ' Sorting tpNatureza descending puts 'D' rows ahead of codes that sort lower. Their
        ' entries are therefore appended before later rows of the same lotação look for entries to
        ' consume.
        glbSQL = glbSQL & " order by tpNatureza desc, cdLocalContabil, cdCategoriaEconomica, cdVerba, cdTipoDespesa, inRetificacao"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rs) Then
            Exit Sub
        End If

        Do While Not rs.EOF
            locLocalContabil = rs!cdLocalContabil.Value & rs!cdVerbaRetencao.Value & Format6(rs!cdverba.Value, "0000", 0, 0)
            ' Takes the fifth '@'-separated field of dsConta. A dsConta with fewer than five
            ' fields raises an index error here.
            locConta = Split6(rs!dsConta.Value, "@", -1, CompareMethod.Binary)(4)
            locTotalDebito = 0
            locTotalCredito = 0

            Dim locRetificacaoOrigemDebito As Boolean

            ' An inRetificacao of 'D' selects the three-pass branch, whose first pass also
            ' requires the same account field.
            If rs!inRetificacao.Value = "D" Then
                locRetificacaoOrigemDebito = True
            Else
                locRetificacaoOrigemDebito = False
            End If

            If rs!tpNatureza.Value = "D" Then
                locTotalDebito = locTotalDebito + rs!vlLotacao.Value
            Else
                locTotalCredito = locTotalCredito + rs!vlLotacao.Value
            End If

            ' Both totals are reset for every row and only one of them is set, so the result is
            ' the absolute row value. A credit of -40 gives 0 - (-40) = 40, and a debit of 25
            ' gives 25.
            If locTotalDebito > locTotalCredito Then
                locTotalDebito = locTotalDebito - locTotalCredito
            Else
                locTotalDebito = locTotalCredito - locTotalDebito
            End If

            'Alterado para encontrar as maiores lotações com a mesma categoria econômica
            'Antes estava pegando todas as lotações do local contábil, independentemente
            'da categoria econômica 

            Dim locMaiorValor As Double
            Dim locMaiorValorIndice As Short

            ' The passes widen the match step by step: first lotação, category and account; then
            ' lotação and category; then lotação alone. A later pass runs only if debt is still
            ' left.
            If locRetificacaoOrigemDebito Then

                locContemSaldo = False

                ' Each iteration finds the largest matching entry and takes from it. The loop
                ' stops when the debt reaches zero or no positive matching entry remains.
                Do While locTotalDebito > 0 And Not locContemSaldo

                    locMaiorValor = 0
                    'loop para pegar a linha com maior valor
                    For locIndice = 1 To UBound6(locMovimentoContabilidade, 1)
                        locContaMovimento = Split6(locMovimentoContabilidade(locIndice).dsConta, "@", -1, CompareMethod.Binary)(4)

                        ' The strict comparison means that, among equal largest values, the entry
                        ' with the lowest index wins.
                        If locMovimentoContabilidade(locIndice).cdLotacao = rs!cdLotacao.Value And rs!cdCategoriaEconomica.Value = locMovimentoContabilidade(locIndice).cdCategoriaEconomica And locConta = locContaMovimento And locMovimentoContabilidade(locIndice).vlLotacao > locMaiorValor Then
                            locMaiorValorIndice = locIndice
                            locMaiorValor = locMovimentoContabilidade(locIndice).vlLotacao
                        End If
                    Next

                    If locMaiorValor > 0 Then
                        ' If the entry is larger, it keeps the difference: 100 against a debt of
                        ' 30 leaves 70 and clears the debt. If it is equal or smaller, the debt
                        ' drops by its value and the index goes to zzzsubRemoveMovimento. For
                        ' example, 30 against a debt of 30 leaves a debt of 0 and removes the
                        ' entry.
                        If locMovimentoContabilidade(locMaiorValorIndice).vlLotacao > locTotalDebito Then
                            locMovimentoContabilidade(locMaiorValorIndice).vlLotacao -= locTotalDebito
                            locTotalDebito = 0
                        Else
                            locTotalDebito = locTotalDebito - locMovimentoContabilidade(locMaiorValorIndice).vlLotacao
                            zzzsubRemoveMovimento(locMaiorValorIndice)
                        End If
                    Else
                        ' No positive match is left at this match level, so the remaining debt
                        ' passes to the next, wider pass.
                        locContemSaldo = True
                    End If
                Loop

                locContemSaldo = False

                ' The second pass drops the account condition and matches on lotação and economic
                ' category only.
                Do While locTotalDebito > 0 And Not locContemSaldo
                    locMaiorValor = 0
                    'loop para pegar a linha com maior valor
                    For locIndice = 1 To UBound6(locMovimentoContabilidade, 1)
                        If locMovimentoContabilidade(locIndice).cdLotacao = rs!cdLotacao.Value And rs!cdCategoriaEconomica.Value = locMovimentoContabilidade(locIndice).cdCategoriaEconomica And locMovimentoContabilidade(locIndice).vlLotacao > locMaiorValor Then
                            locMaiorValorIndice = locIndice
                            locMaiorValor = locMovimentoContabilidade(locIndice).vlLotacao
                        End If
                    Next

                    If locMaiorValor > 0 Then
                        If locMovimentoContabilidade(locMaiorValorIndice).vlLotacao > locTotalDebito Then
                            locMovimentoContabilidade(locMaiorValorIndice).vlLotacao -= locTotalDebito
                            locTotalDebito = 0
                        Else
                            locTotalDebito = locTotalDebito - locMovimentoContabilidade(locMaiorValorIndice).vlLotacao
                            zzzsubRemoveMovimento(locMaiorValorIndice)
                        End If
                    Else
                        locContemSaldo = True
                    End If
                Loop

                locContemSaldo = False

                ' The last pass of this branch matches on lotação alone, so it can take from
                ' entries of any category.
                Do While locTotalDebito > 0 And Not locContemSaldo
                    locMaiorValor = 0
                    'loop para pegar a linha com maior valor
                    For locIndice = 1 To UBound6(locMovimentoContabilidade, 1)
                        If locMovimentoContabilidade(locIndice).cdLotacao = rs!cdLotacao.Value And locMovimentoContabilidade(locIndice).vlLotacao > locMaiorValor Then
                            locMaiorValorIndice = locIndice
                            locMaiorValor = locMovimentoContabilidade(locIndice).vlLotacao
                        End If
                    Next

                    If locMaiorValor > 0 Then
                        If locMovimentoContabilidade(locMaiorValorIndice).vlLotacao > locTotalDebito Then
                            locMovimentoContabilidade(locMaiorValorIndice).vlLotacao -= locTotalDebito
                            locTotalDebito = 0
                        Else
                            locTotalDebito = locTotalDebito - locMovimentoContabilidade(locMaiorValorIndice).vlLotacao
                            zzzsubRemoveMovimento(locMaiorValorIndice)
                        End If
                    Else
                        locContemSaldo = True
                    End If
                Loop

            Else

                ' For other retification values, the account pass is skipped and matching starts
                ' at lotação plus economic category.
                locContemSaldo = False

                Do While locTotalDebito > 0 And Not locContemSaldo
                    locMaiorValor = 0
                    'loop para pegar a linha com maior valor
                    For locIndice = 1 To UBound6(locMovimentoContabilidade, 1)
                        If locMovimentoContabilidade(locIndice).cdLotacao = rs!cdLotacao.Value And rs!cdCategoriaEconomica.Value = locMovimentoContabilidade(locIndice).cdCategoriaEconomica And locMovimentoContabilidade(locIndice).vlLotacao > locMaiorValor Then
                            locMaiorValorIndice = locIndice
                            locMaiorValor = locMovimentoContabilidade(locIndice).vlLotacao
                        End If
                    Next

                    If locMaiorValor > 0 Then
                        If locMovimentoContabilidade(locMaiorValorIndice).vlLotacao > locTotalDebito Then
                            locMovimentoContabilidade(locMaiorValorIndice).vlLotacao -= locTotalDebito
                            locTotalDebito = 0
                        Else
                            locTotalDebito = locTotalDebito - locMovimentoContabilidade(locMaiorValorIndice).vlLotacao
                            zzzsubRemoveMovimento(locMaiorValorIndice)
                        End If
                    Else
                        locContemSaldo = True
                    End If
                Loop

                locContemSaldo = False

                ' Fallback pass on lotação alone, the same as the last debit-origin pass.
                Do While locTotalDebito > 0 And Not locContemSaldo
                    locMaiorValor = 0
                    'loop para pegar a linha com maior valor
                    For locIndice = 1 To UBound6(locMovimentoContabilidade, 1)
                        If locMovimentoContabilidade(locIndice).cdLotacao = rs!cdLotacao.Value And locMovimentoContabilidade(locIndice).vlLotacao > locMaiorValor Then
                            locMaiorValorIndice = locIndice
                            locMaiorValor = locMovimentoContabilidade(locIndice).vlLotacao
                        End If
                    Next

                    If locMaiorValor > 0 Then
                        If locMovimentoContabilidade(locMaiorValorIndice).vlLotacao > locTotalDebito Then
                            locMovimentoContabilidade(locMaiorValorIndice).vlLotacao -= locTotalDebito
                            locTotalDebito = 0
                        Else
                            locTotalDebito = locTotalDebito - locMovimentoContabilidade(locMaiorValorIndice).vlLotacao
                            zzzsubRemoveMovimento(locMaiorValorIndice)
                        End If
                    Else
                        locContemSaldo = True
                    End If
                Loop

            End If

            ' Whatever debt is left becomes a new entry. A row of 50 that consumed entries
            ' totalling 20 is appended with 30, and its other fields are copied from the row.
            If locTotalDebito > 0 Then
                'Incluir Movimentacao 
                ReDim Preserve locMovimentoContabilidade(UBound6(locMovimentoContabilidade, 1) + 1)

                locMovimentoContabilidade(UBound6(locMovimentoContabilidade, 1)).cdLotacao = rs!cdLotacao.Value
                locMovimentoContabilidade(UBound6(locMovimentoContabilidade, 1)).cdVerbaRetencao = rs!cdVerbaRetencao.Value
                If rs!cdVerbaRetencao.Value > 0 Then
                    MsgBox6("", MsgBoxStyle.OkOnly, Nothing)
                End If
                locMovimentoContabilidade(UBound6(locMovimentoContabilidade, 1)).cdverba = rs!cdverba.Value
                locMovimentoContabilidade(UBound6(locMovimentoContabilidade, 1)).cdTipoDespesa = rs!cdTipoDespesa.Value
                locMovimentoContabilidade(UBound6(locMovimentoContabilidade, 1)).dtLancamento = rs!dtLancamento.Value
                locMovimentoContabilidade(UBound6(locMovimentoContabilidade, 1)).idLancamento = rs!idLancamento.Value
                locMovimentoContabilidade(UBound6(locMovimentoContabilidade, 1)).tpNatureza = rs!tpNatureza.Value
                ' Stores the remainder rather than the row's original value, so the entries that
                ' were already consumed are not counted twice.
                locMovimentoContabilidade(UBound6(locMovimentoContabilidade, 1)).vlLotacao = locTotalDebito
                locMovimentoContabilidade(UBound6(locMovimentoContabilidade, 1)).dsConta = rs!dsConta.Value
                locMovimentoContabilidade(UBound6(locMovimentoContabilidade, 1)).cdTipoDespesaRetencao = rs!cdTipoDespesaRetencao.Value
                locMovimentoContabilidade(UBound6(locMovimentoContabilidade, 1)).cdLocalContabil = rs!cdLocalContabil.Value
                ' Appending a space turns a Null category into a string before Trim, so the field
                ' always receives text.
                locMovimentoContabilidade(UBound6(locMovimentoContabilidade, 1)).cdCategoriaEconomica = Trim(rs!cdCategoriaEconomica.Value & " ")
                locMovimentoContabilidade(UBound6(locMovimentoContabilidade, 1)).cdCategoriaRetencao = rs!cdCategoriaRetencao.Value
            End If

            rs.MoveNext()
            If rs.EOF Then Exit Do
        Loop

        ' The recordset is closed only on this path. The early exit above happens before any
        ' recordset is open.
        rs.Close()

    End Sub

End Class
