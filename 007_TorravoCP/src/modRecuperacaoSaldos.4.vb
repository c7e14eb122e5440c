' Reconciles the Parcelas installment rows of each commitment value row with that row's committed,
' annulled, liquidated and paid amounts, and returns False as soon as any query or TrataParcela
' call fails. RecuperaParcelas reads ValoresEmpenho and ValoresEmpenhoExtra in one union. For each
' row it sums the paid and unpaid installments, derives the totals they should match and, for each
' mismatch, sets locFuncao, locVlAPagar and related module-level values before calling
' TrataParcela. Installments are deleted instead for current-year rows with no qualifying
' movement, and for ValoresEmpenho rows with nothing liquidated or paid. Every query is built in
' the shared glbSQL string and run through supCreateRecordset.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Module modRecuperacaoSaldos

    Private Function RecuperaParcelas() As Boolean

        Dim snpTmp As DAORecordset
        ' Stays False until the whole loop finishes, so every jump to ExitP before then reports
        ' failure.
        Dim fOk As Boolean

        fOk = False

        ' Cleared before the loop. After that it is only overwritten when an action is chosen, so
        ' a row may start with the previous row's value.
        locFuncao = ""

        ' Both branches tag ValoresEmpenho rows with idEmpenho 1 and ValoresEmpenhoExtra rows with
        ' idEmpenho 2. Extra rows get 0 for type, sequence and liquidated value. When
        ' locTipoInstituicao is 1, both halves join UnidadeGestora and keep only
        ' idFormaContabilizacao 1, and extra rows need no EmpenhoExtra match. Otherwise each extra
        ' row must match an EmpenhoExtra row. Union removes fully duplicate rows.
        If locTipoInstituicao = 1 Then
            glbSQL = "Select 1 as idEmpenho, cdTipoEmpenho as TipoEmpenho, ValoresEmpenho.cdUnidadeGestora, ValoresEmpenho.dtAnoEmissao, ValoresEmpenho.nrEmpenho, nrSequenciaSubempenho, vlEmpenhado, vlAnulado, vlLiquidado, vlPago From ValoresEmpenho, Empenho, UnidadeGestora "
            glbSQL = glbSQL & "Where ValoresEmpenho.dtAnoEmissao = Empenho.dtAnoEmissao And ValoresEmpenho.nrEmpenho = Empenho.nrEmpenho "
            glbSQL = glbSQL & "And ValoresEmpenho.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora And Empenho.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora And idFormaContabilizacao = 1 "
            glbSQL = glbSQL & "Union Select 2 as idEmpenho, 0 as TipoEmpenho, ValoresEmpenhoExtra.cdUnidadeGestora, dtAnoEmissao, nrEmpenho, 0 as nrSequenciaSubempenho, vlEmpenhado, vlAnulado, 0 as vlLiquidado, vlPago From ValoresEmpenhoExtra, UnidadeGestora "
            glbSQL = glbSQL & "Where ValoresEmpenhoExtra.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora And idFormaContabilizacao = 1 "
        Else
            glbSQL = "Select 1 as idEmpenho, cdTipoEmpenho as TipoEmpenho, ValoresEmpenho.cdUnidadeGestora, ValoresEmpenho.dtAnoEmissao, ValoresEmpenho.nrEmpenho, nrSequenciaSubempenho, vlEmpenhado, vlAnulado, vlLiquidado, vlPago From ValoresEmpenho, Empenho "
            glbSQL = glbSQL & "Where ValoresEmpenho.cdUnidadeGestora = Empenho.cdUnidadeGestora And ValoresEmpenho.dtAnoEmissao = Empenho.dtAnoEmissao And ValoresEmpenho.nrEmpenho = Empenho.nrEmpenho "
            glbSQL = glbSQL & "Union Select 2 as idEmpenho, 0 as TipoEmpenho, ValoresEmpenhoExtra.cdUnidadeGestora, ValoresEmpenhoExtra.dtAnoEmissao, ValoresEmpenhoExtra.nrEmpenho, 0 as nrSequenciaSubempenho, vlEmpenhado, vlAnulado, 0 as vlLiquidado, vlPago From ValoresEmpenhoExtra, EmpenhoExtra "
            glbSQL = glbSQL & "Where ValoresEmpenhoExtra.cdUnidadeGestora = EmpenhoExtra.cdUnidadeGestora And ValoresEmpenhoExtra.dtAnoEmissao = EmpenhoExtra.dtAnoEmissao And ValoresEmpenhoExtra.nrEmpenho = EmpenhoExtra.nrEmpenho "
        End If

        ' A failed open returns False without touching any installment.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpValoresEmpenho) Then GoTo ExitP

        While Not snpValoresEmpenho.EOF

            ' Shows the current commitment number so the user can follow progress.
            glfLabel.Caption = snpValoresEmpenho.Item("nrEmpenho").Value

            ' Yields to the message loop on every tenth record position so the interface stays
            ' responsive during long runs.
            If snpValoresEmpenho.AbsolutePosition Mod 10 = 0 Then VB6Methods.DoEvents6()

            ' Reset for each row. Only the current-year movement scan or the retroactive payment
            ' lookup fills it again.
            locdtPagamento = ""
            ' Declared as Short, so True is stored as -1 and Not works bitwise. Not 0 is -1 (true)
            ' and Not -1 is 0 (false), which lets the later tests read it as a flag.
            Dim fCriarParcelaPaga As Short = 0

            ' Only current-year rows are scanned. The flag is always 0 here, so the Not test
            ' passes for each such row.
            If snpValoresEmpenho.Item("dtAnoEmissao").Value = Year(glbDtMovimento) And Not fCriarParcelaPaga Then
                'Verificando dtPagamento quando for nova parcela
                glbSQL = "Select cdTipoMovimento, dtMovimento From Movimento" & _
                " Where cdUnidadeGestora = " & snpValoresEmpenho.Item("cdUnidadeGestora").Value & _
                " And idEmpenho = " & snpValoresEmpenho.Item("idEmpenho").Value & _
                " And dtAnoEmissao = " & snpValoresEmpenho.Item("dtAnoEmissao").Value & _
                " And nrEmpenho = " & Chr(39) & Replace(snpValoresEmpenho.Item("nrEmpenho").Value & "", "'", "''") & Chr(39) & _
                " And nrSequenciaSubempenho = " & snpValoresEmpenho.Item("nrSequenciaSubEmpenho").Value & _
                " Order by cdTipoMovimento, dtMovimento "

                ' On failure the outer recordset is closed before leaving, because ExitP closes
                ' nothing.
                If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpMovimento) Then snpValoresEmpenho.Close() : GoTo ExitP

                ' Movements come ordered by type and date, so when several movements carry a
                ' payment date, the last one in that order wins.
                While Not snpMovimento.EOF

                    ' For idEmpenho 1 rows, the movement codes that set the flag depend on whether
                    ' the row is the main commitment (sequence 0) or a sub-commitment.
                    If snpValoresEmpenho.Item("idEmpenho").Value = 1 Then
                        If snpValoresEmpenho.Item("nrSequenciaSubEmpenho").Value = 0 Then
                            If snpMovimento.Item("cdTipoMovimento").Value >= 430 And snpMovimento.Item("cdTipoMovimento").Value <= 432 Then fCriarParcelaPaga = True
                        Else
                            If snpMovimento.Item("cdTipoMovimento").Value = 440 Then fCriarParcelaPaga = True
                        End If

                        ' A 445 movement supplies the payment date for idEmpenho 1 rows. A 453
                        ' movement does the same for idEmpenho 2 rows.
                        If snpMovimento.Item("cdTipoMovimento").Value = 445 Then locdtPagamento = snpMovimento.Item("dtMovimento").Value
                    ElseIf snpValoresEmpenho.Item("idEmpenho").Value = 2 Then
                        If snpMovimento.Item("cdTipoMovimento").Value = 450 Then fCriarParcelaPaga = True
                        If snpMovimento.Item("cdTipoMovimento").Value = 453 Then locdtPagamento = snpMovimento.Item("dtMovimento").Value
                    End If

                    snpMovimento.MoveNext()

                End While

                snpMovimento.Close()

            End If

            ' A current-year row with none of the flagging movement codes loses all its
            ' installments and skips reconciliation. Prior-year rows, and current-year rows whose
            ' flag was set, go to the Else branch.
            If snpValoresEmpenho.Item("dtAnoEmissao").Value = Year(glbDtMovimento) And Not fCriarParcelaPaga Then

                'Tratando para remover todas as parcelas geradas no ano corrente, pois o empenho foi criado no ano corrente e ja tem parcelas paga e não pagas, que foram eliminado na migração do Governo desta parcela excluindo a referencia do movimento
                glbSQL = "Delete From Parcelas" & _
                        " Where cdUnidadeGestora = " & snpValoresEmpenho.Item("cdUnidadeGestora").Value & _
                        " And idEmpenho = " & snpValoresEmpenho.Item("idEmpenho").Value & _
                        " And dtAnoEmissao = " & snpValoresEmpenho.Item("dtAnoEmissao").Value & _
                        " And nrSequenciaSubempenho = " & snpValoresEmpenho.Item("nrSequenciaSubEmpenho").Value & _
                        " And nrEmpenho = " & Chr(39) & Replace(snpValoresEmpenho.Item("nrEmpenho").Value & "", "'", "''") & Chr(39) & _
                        ""

                ' The delete runs through supCreateRecordset with no output recordset. A failure
                ' aborts the whole run.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then snpValoresEmpenho.Close() : GoTo ExitP

                ' Jumps past the snpTmp.Close call, because snpTmp was not opened for this row.
                GoTo ProxValoresEmpenho


            Else

                ' Running sums of paid and unpaid installments. Each chosen action adjusts them,
                ' so later checks compare against the totals expected after that action.
                Dim vlPago As Decimal = 0
                Dim vlNaoPago As Decimal = 0

                glbSQL = " Select Sum ( CASE WHEN dtPagamento IS NOT NULL THEN vlParcela ELSE 0 END ) as SomaPago , " & _
                         "        Sum ( CASE WHEN dtPagamento IS NULL THEN vlParcela ELSE 0 END ) as SomaNaoPago  " & _
                         "From Parcelas  Where cdUnidadeGestora = " & snpValoresEmpenho.Item("cdUnidadeGestora").Value & _
                         " And idEmpenho = " & snpValoresEmpenho.Item("idEmpenho").Value & _
                         " And dtAnoEmissao = " & snpValoresEmpenho.Item("dtAnoEmissao").Value & _
                         " And nrEmpenho = " & " '" & Replace(snpValoresEmpenho.Item("nrEmpenho").Value & "", "'", "''") & Chr(39) & _
                         " And nrSequenciaSubempenho = " & snpValoresEmpenho.Item("nrSequenciaSubEmpenho").Value

                ' The key columns are concatenated unquoted as numbers. Only nrEmpenho is quoted,
                ' with embedded apostrophes doubled.
                If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpTmp) Then snpValoresEmpenho.Close() : GoTo ExitP

                If Not snpTmp.EOF Then

                    ' SQL SUM yields Null when no installment matches, so Null is treated as 0.
                    vlPago = If(IsNull(snpTmp.Item("SomaPago").Value), 0, snpTmp.Item("SomaPago").Value)
                    vlNaoPago = If(IsNull(snpTmp.Item("SomaNaoPago").Value), 0, snpTmp.Item("SomaNaoPago").Value)

                    ' Reset for each row. It becomes True only where a paid installment must be
                    ' generated.
                    locCriarParcelaPaga = False

                    Dim vlLiquidado As Decimal = 0
                    Dim vlPagoEmpenho As Decimal = 0

                    If snpValoresEmpenho.Item("idEmpenho").Value = 1 Then

                        ' A main commitment whose type is above 1, or which comes from a prior
                        ' year, must not count amounts already held by its sub-commitments.
                        ' Example: liquidated 1000 and paid 700, with sub-commitments netting 600
                        ' committed and 500 paid, gives vlLiquidado 400 and vlPagoEmpenho 200.
                        If (snpValoresEmpenho.Item("TipoEmpenho").Value > 1 Or snpValoresEmpenho.Item("dtAnoEmissao").Value < Year(glbDtMovimento)) And snpValoresEmpenho.Item("nrSequenciaSubEmpenho").Value = 0 Then
                            glbSQL = "Select Sum(vlEmpenhado - vlAnulado) as SomaSubempenho, Sum(vlPago) as SomaPagoSubemp From ValoresEmpenho" & _
                                    " Where cdUnidadeGestora = " & snpValoresEmpenho.Item("cdUnidadeGestora").Value & _
                                    " And dtAnoEmissao = " & snpValoresEmpenho.Item("dtAnoEmissao").Value & _
                                    " And nrEmpenho = " & Chr(39) & Replace(snpValoresEmpenho.Item("nrEmpenho").Value & "", "'", "''") & Chr(39) & _
                                    " And nrSequenciaSubempenho > 0"

                            If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpMovimento) Then snpTmp.Close() : snpValoresEmpenho.Close() : GoTo ExitP

                            If Not snpMovimento.EOF Then

                                ' A Null sub-commitment sum subtracts nothing, so the parent keeps
                                ' its full value.
                                vlLiquidado = snpValoresEmpenho.Item("vlLiquidado").Value - (If(IsNull(snpMovimento.Item("SomaSubempenho").Value), 0, snpMovimento.Item("SomaSubempenho").Value))

                                vlPagoEmpenho = snpValoresEmpenho.Item("vlPago").Value - (If(IsNull(snpMovimento.Item("SomaPagoSubemp").Value), 0, snpMovimento.Item("SomaPagoSubemp").Value))

                            End If

                            snpMovimento.Close()

                        Else
                            ' Sub-commitments, and current-year main commitments of type 1 or
                            ' below, use the row's own liquidated and paid values.
                            vlLiquidado = snpValoresEmpenho.Item("vlLiquidado").Value
                            vlPagoEmpenho = snpValoresEmpenho.Item("vlPago").Value

                        End If

                    Else
                        ' Extra rows have no liquidation, so vlLiquidado stays 0 and only the paid
                        ' value is compared.
                        vlPagoEmpenho = snpValoresEmpenho.Item("vlPago").Value

                    End If

                    ' A negative derived value stops reconciliation for this row. It only shows a
                    ' warning and continues with the next row.
                    If vlLiquidado < 0 Or vlPagoEmpenho < 0 Then
                        If vlLiquidado < 0 Then
                            SULibrary.modSULIB.supSMsgBox("Empenho " & snpValoresEmpenho.Item("dtAnoEmissao").Value & "/" & snpValoresEmpenho.Item("nrEmpenho").Value & " com valor Liquidado negativo, houve perda de registros de liquidação na tabela de movimento!", vbInformation)
                        Else
                            SULibrary.modSULIB.supSMsgBox("Empenho " & snpValoresEmpenho.Item("dtAnoEmissao").Value & "/" & snpValoresEmpenho.Item("nrEmpenho").Value & " com valor Pago negativo, houve perda de registros de pagamento na tabela de movimento!", vbInformation)
                        End If
                        GoTo ProxValoresEmpenho
                    End If

                    ' Caso a nota de empenho tenha sido anulada completamente

                    If snpValoresEmpenho.Item("idEmpenho").Value = 1 And vlLiquidado = 0 And vlPagoEmpenho = 0 Then
                    Else

                        ' With no paid installments, or nothing paid on the commitment,
                        ' funExcluiParcelasPagas is called first. Its failure aborts the run.
                        If (vlPago = 0 Or vlPagoEmpenho = 0) Then
                            If Not (funExcluiParcelasPagas()) Then
                                snpTmp.Close() : snpValoresEmpenho.Close()
                                GoTo ExitP
                            Else
                                ' Once the commitment has nothing paid, the paid sum is zeroed so
                                ' the checks below treat the paid installments as gone.
                                If vlPagoEmpenho = 0 Then vlPago = 0
                            End If
                        End If

                        ' And binds tighter than Or. The block runs when any of these is true: a
                        ' main commitment's positive liquidated value differs from all
                        ' installments; a sub-commitment or extra row's committed minus annulled
                        ' value differs from all installments; the paid values differ; or
                        ' liquidated minus paid differs from the unpaid sum.
                        If (snpValoresEmpenho.Item("nrSequenciaSubEmpenho").Value = 0 And snpValoresEmpenho.Item("idEmpenho").Value = 1 And _
                            (vlLiquidado > 0 And vlLiquidado <> (vlPago + vlNaoPago)) Or _
                            ((snpValoresEmpenho.Item("nrSequenciaSubEmpenho").Value > 0 Or snpValoresEmpenho.Item("idEmpenho").Value = 2) And _
                            snpValoresEmpenho.Item("vlEmpenhado").Value - snpValoresEmpenho.Item("vlAnulado").Value <> (vlPago + vlNaoPago)) _
                            Or vlPagoEmpenho <> vlPago) Or (vlLiquidado - vlPagoEmpenho <> vlNaoPago) Then
                            ' First check: main commitment total against liquidated. Example:
                            ' liquidated 1000, paid 300, unpaid 500 gives a gap of 200 and a
                            ' Geração, and the unpaid sum becomes 700.
                            If snpValoresEmpenho.Item("nrSequenciaSubEmpenho").Value = 0 And snpValoresEmpenho.Item("idEmpenho").Value = 1 And vlLiquidado <> (vlPago + vlNaoPago) Then

                                locVlAPagar = vlLiquidado - (vlPago + vlNaoPago)

                                ' Keeps the magnitude only. The direction is decided below by
                                ' comparing liquidated with the installment total.
                                If locVlAPagar < 0 Then locVlAPagar = locVlAPagar * -1

                                ' A fully paid liquidation needs no amount here.
                                If vlLiquidado = vlPagoEmpenho Then locVlAPagar = 0

                                If vlLiquidado < (vlPago + vlNaoPago) Then
                                    ' An excess is taken from paid installments when paid amounts
                                    ' agree and are positive, when only installments show payment,
                                    ' or when nothing is unpaid. Example: liquidated 600, paid 300
                                    ' on both sides, unpaid 500 gives 200 removed, and the paid
                                    ' sum drops to 100.
                                    If (vlPagoEmpenho = vlPago And vlPagoEmpenho > 0 And locVlAPagar > 0) Or (vlPagoEmpenho = 0 And vlPago > 0) Or vlNaoPago = 0 Then
                                        locFuncao = "ExclusãoPaga"
                                        vlPago = vlPago - locVlAPagar
                                    Else
                                        locFuncao = "Exclusão"
                                        vlNaoPago = vlNaoPago - locVlAPagar
                                        ' When the liquidation is fully paid, the whole remaining
                                        ' unpaid sum becomes the amount.
                                        If vlLiquidado = vlPagoEmpenho And locVlAPagar = 0 Then locVlAPagar = vlNaoPago
                                    End If
                                Else
                                    vlNaoPago = vlNaoPago + locVlAPagar
                                    locFuncao = "Geração"
                                End If

                                ' TrataParcela takes no arguments. The values it may need are set
                                ' beforehand at module level, and a False result closes both
                                ' recordsets and aborts.
                                If TrataParcela() = False Then snpValoresEmpenho.Close() : snpTmp.Close() : GoTo ExitP

                            End If

                            ' Second check: the main commitment's unpaid target is liquidated
                            ' minus paid. Example: 1000 liquidated, 300 paid, 500 unpaid gives 200
                            ' more to generate, and the unpaid sum becomes 700.
                            If snpValoresEmpenho.Item("nrSequenciaSubEmpenho").Value = 0 And snpValoresEmpenho.Item("idEmpenho").Value = 1 And (vlLiquidado - vlPagoEmpenho > 0 And vlLiquidado - vlPagoEmpenho <> vlNaoPago) Then

                                locVlAPagar = vlLiquidado - vlPagoEmpenho - vlNaoPago

                                If locVlAPagar > 0 Then

                                    If vlLiquidado - vlPagoEmpenho < vlNaoPago Then
                                        locFuncao = "Exclusão"
                                        vlNaoPago = vlNaoPago - locVlAPagar
                                    Else
                                        vlNaoPago = vlNaoPago + locVlAPagar
                                        locFuncao = "Geração"
                                    End If

                                    If TrataParcela() = False Then snpValoresEmpenho.Close() : snpTmp.Close() : GoTo ExitP

                                End If

                            End If

                            ' Third check, for sub-commitments and extra rows: the installment
                            ' total must equal committed minus annulled. Example: 800 committed,
                            ' 100 annulled, 400 paid plus 200 unpaid gives 100 generated.
                            If ((snpValoresEmpenho.Item("nrSequenciaSubEmpenho").Value > 0 Or snpValoresEmpenho.Item("idEmpenho").Value = 2) And _
                                snpValoresEmpenho.Item("vlEmpenhado").Value - snpValoresEmpenho.Item("vlAnulado").Value <> (vlPago + vlNaoPago)) Then
                                locVlAPagar = snpValoresEmpenho.Item("vlEmpenhado").Value - snpValoresEmpenho.Item("vlAnulado").Value - (vlPago + vlNaoPago)

                                If locVlAPagar < 0 Then locVlAPagar = locVlAPagar * -1

                                ' Too many installments. The same rules as for main commitments
                                ' decide whether the excess leaves the paid or the unpaid side.
                                If snpValoresEmpenho.Item("vlEmpenhado").Value - snpValoresEmpenho.Item("vlAnulado").Value < (vlPago + vlNaoPago) Then

                                    If (vlPagoEmpenho > 0 And vlPagoEmpenho = vlPago) Or (vlPagoEmpenho = 0 And vlPago > 0) Or vlNaoPago = 0 _
                                     Then
                                        locFuncao = "ExclusãoPaga"
                                        vlPago = vlPago - locVlAPagar
                                    Else
                                        locFuncao = "Exclusão"
                                    End If

                                Else
                                    vlNaoPago = vlNaoPago + locVlAPagar
                                    locFuncao = "Geração"
                                End If

                                If TrataParcela() = False Then snpValoresEmpenho.Close() : snpTmp.Close() : GoTo ExitP

                            End If

                            ' Fourth check, for the same rows: unpaid installments must equal
                            ' committed minus annulled minus the row's paid value. Example: 800
                            ' minus 100 minus 400 is 300, so with 200 unpaid, 100 is generated.
                            If (snpValoresEmpenho.Item("nrSequenciaSubEmpenho").Value > 0 Or snpValoresEmpenho.Item("idEmpenho").Value = 2) And _
                                (snpValoresEmpenho.Item("vlEmpenhado").Value - snpValoresEmpenho.Item("vlAnulado").Value - snpValoresEmpenho.Item("vlPago").Value > 0 And _
                                snpValoresEmpenho.Item("vlEmpenhado").Value - snpValoresEmpenho.Item("vlAnulado").Value - snpValoresEmpenho.Item("vlPago").Value <> vlNaoPago) Then

                                locVlAPagar = snpValoresEmpenho.Item("vlEmpenhado").Value - snpValoresEmpenho.Item("vlAnulado").Value - snpValoresEmpenho.Item("vlPago").Value - vlNaoPago

                                If locVlAPagar > 0 Then

                                    If snpValoresEmpenho.Item("vlEmpenhado").Value - snpValoresEmpenho.Item("vlAnulado").Value - snpValoresEmpenho.Item("vlPago").Value < vlNaoPago Then
                                        locFuncao = "Exclusão"
                                        vlNaoPago = vlNaoPago - locVlAPagar
                                    Else
                                        vlNaoPago = vlNaoPago + locVlAPagar
                                        locFuncao = "Geração"
                                    End If

                                    If TrataParcela() = False Then snpValoresEmpenho.Close() : snpTmp.Close() : GoTo ExitP

                                End If

                            End If

                            ' Last check: paid installments against the commitment's paid value. A
                            ' positive difference normally becomes a Pagamento of that amount.
                            ' When nothing unpaid remains, a paid Geração is produced instead.
                            ' Example: 500 paid on the commitment, 300 paid in installments and
                            ' 400 unpaid gives a Pagamento of 200.
                            If vlPagoEmpenho <> vlPago Then
                                locVlAPagar = vlPagoEmpenho - vlPago
                                'Verifica se existe movimentação de anulação de pagamento e tratar
                                If vlPagoEmpenho > 0 And vlPagoEmpenho < vlPago Then
                                    locVlAPagar = vlPago - vlPagoEmpenho
                                    locFuncao = "ExclusãoPaga"
                                Else
                                    If locVlAPagar < 0 Then
                                        locFuncao = "Geração"
                                        locCriarParcelaPaga = True
                                    Else
                                        If vlPagoEmpenho < vlPago Then
                                            locFuncao = "Estorno"
                                        Else
                                            If vlPago >= 0 And vlNaoPago > 0 Then

                                                locFuncao = "Pagamento"

                                                'Buscando DtPagamento para lancar movimentação retroativa.
                                                If snpValoresEmpenho.Item("dtAnoEmissao").Value < Year(glbDtMovimento) Then
                                                    locdtPagamento = ""
                                                    'Montando SQL para buscar o pagamento
                                                    glbSQL = "Select dtMovimento, vlMovimento From Movimento "
                                                    glbSQL = glbSQL & "Where cdUnidadeGestora = " & snpValoresEmpenho.Item("cdUnidadeGestora").Value
                                                    glbSQL = glbSQL & " And idEmpenho = " & snpValoresEmpenho.Item("idEmpenho").Value
                                                    glbSQL = glbSQL & " And dtAnoEmissao = " & snpValoresEmpenho.Item("dtAnoEmissao").Value
                                                    glbSQL = glbSQL & " And nrEmpenho = " & "'" & Replace(snpValoresEmpenho.Item("nrEmpenho").Value & "", "'", "''") & "'"
                                                    glbSQL = glbSQL & " And nrSequenciaSubempenho = " & snpValoresEmpenho.Item("nrSequenciaSubEmpenho").Value
                                                    '19.08.2022 - Ajustado para o movimento de Liquidação Conta Financeira também ser considerado no pagamento retroativo.
                                                    glbSQL = glbSQL & " And cdTipoMovimento IN (453,472)"
                                                    glbSQL = glbSQL & " Order by dtMovimento"

                                                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpMovimento) Then snpValoresEmpenho.Close() : GoTo ExitP

                                                    While Not snpMovimento.EOF
                                                        If locdtPagamento = "" Then
                                                            locdtPagamento = snpMovimento.Item("dtMovimento").Value
                                                        End If

                                                        ' Later exact matches overwrite earlier ones, so the
                                                        ' last matching movement by date wins.
                                                        If snpMovimento.Item("vlMovimento").Value = locVlAPagar Then
                                                            locdtPagamento = snpMovimento.Item("dtMovimento").Value
                                                        End If

                                                        snpMovimento.MoveNext()
                                                    End While
                                                    snpMovimento.Close()
                                                End If
                                            Else
                                                locFuncao = "Geração"
                                                locCriarParcelaPaga = True
                                            End If
                                        End If
                                    End If
                                End If
                                ' One TrataParcela call covers whichever paid-value case was
                                ' chosen above.
                                If TrataParcela() = False Then snpValoresEmpenho.Close() : snpTmp.Close() : GoTo ExitP

                            End If

                        End If

                    End If

                    ' A ValoresEmpenho row with nothing liquidated or paid keeps no installments.
                    ' This runs after reconciliation, which is skipped for exactly this case.
                    If snpValoresEmpenho.Item("idEmpenho").Value = 1 And vlLiquidado = 0 And vlPagoEmpenho = 0 Then

                        glbSQL = "Delete From Parcelas" & _
                                " Where cdUnidadeGestora = " & snpValoresEmpenho.Item("cdUnidadeGestora").Value & _
                                " And idEmpenho = " & snpValoresEmpenho.Item("idEmpenho").Value & _
                                " And dtAnoEmissao = " & snpValoresEmpenho.Item("dtAnoEmissao").Value & _
                                " And nrSequenciaSubempenho = " & snpValoresEmpenho.Item("nrSequenciaSubEmpenho").Value & _
                                " And nrEmpenho = " & Chr(39) & Replace(snpValoresEmpenho.Item("nrEmpenho").Value & "", "'", "''") & Chr(39)

                        If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then snpTmp.Close() : snpValoresEmpenho.Close() : GoTo ExitP

                    End If

                End If

            End If

            ' Reached after every reconciliation path, including an empty sum result, so the
            ' per-row recordset is released before the next row.
            snpTmp.Close()

' Target for the current-year delete and the negative-value skip, which both move straight to the
' next row.
ProxValoresEmpenho:
            snpValoresEmpenho.MoveNext()

        End While

        snpValoresEmpenho.Close()

        ' Set only after every row was processed without a failed query or TrataParcela call.
        fOk = True

' Every failure jumps here after closing the recordsets it had opened, so the function returns
' False.
ExitP:
        RecuperaParcelas = fOk
    End Function

End Module
