' Rebuilds the vlEmissaoOP balance on the ValoresEmpenho and ValoresEmpenhoExtra rows from
' payment-order items. A setting read from ParametrosMovimento picks one of two paths. When it is
' 3, the method adds only items of orders that have no payment date. Any other value adds every
' item and then runs two more passes that net paid amounts out of each balance. Every query is
' built in the shared glbSQL string and run through supCreateRecordset, using the recordsets
' snpDoctoPagamento and snpValoresEmpenho, which are declared outside this method. The loops reuse
' these recordsets, so each must be closed before it is reopened. When locTipoInstituicao is 1,
' each pass is limited to units whose idFormaContabilizacao is 1.
Imports SULibrary

Partial Public Module modRecuperacaoSaldos
    ''' <summary>
    ''' Returns True only when every query and update succeeds. Any failed call closes the
    ''' recordsets open at that point and leaves with the default False, and updates already run by
    ''' then are not undone here.
    ''' </summary>
    Private Function RecuperaValorEmissaoOP() As Boolean
        Dim intEmiteOP As Short
        Dim ssnParametros As VBLibrary.DAORecordset
        Dim snpValores1 As VBLibrary.DAORecordset
        Dim snpValores3 As VBLibrary.DAORecordset
        Dim intItensSemSub As Short
        Dim curTotalItens As Decimal
        Dim curTotalPago As Decimal
        Dim curTotalPagoSub As Decimal
        Dim snpValores4 As VBLibrary.DAORecordset

        ' Set first so that every Exit Function below reports failure without further assignment.
        RecuperaValorEmissaoOP = False

        glbSQL = "Select idEmiteOrdemPagto " & "From ParametrosMovimento"

        If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Consulta, glbPlataforma, ssnParametros) Then
            Exit Function
        End If

        ' An empty ParametrosMovimento leaves intEmiteOP at 0, which sends control to the Else
        ' path, the same as any value other than 3.
        If Not ssnParametros.EOF Then intEmiteOP = CShort(ssnParametros("idEmiteOrdemPagto").Value)

        ssnParametros.Close()

        ' Path for setting 3: only the amounts of orders not yet paid are added, and no
        ' paid-amount netting follows.
        If intEmiteOP = 3 Then  'calcula com base no doctopagamento
            glbSQL = "SELECT ITENSORDEMPAGAMENTO.* " & "FROM ITENSORDEMPAGAMENTO, ORDEMPAGAMENTO "

            ' For institution type 1, both the item and its order must belong to a unit with
            ' idFormaContabilizacao 1, so items of other units are left out of the balances.
            If locTipoInstituicao = 1 Then
                glbSQL = glbSQL & " , UnidadeGestora "
                glbSQL = glbSQL & "WHERE ITENSORDEMPAGAMENTO.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                glbSQL = glbSQL & " AND ORDEMPAGAMENTO.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                glbSQL = glbSQL & " AND idFormaContabilizacao = 1"
                glbSQL = glbSQL & " AND ITENSORDEMPAGAMENTO.NRORDEMPAGTO = ORDEMPAGAMENTO.NRORDEMPAGTO"
            Else
                glbSQL = glbSQL & "WHERE ITENSORDEMPAGAMENTO.NRORDEMPAGTO = ORDEMPAGAMENTO.NRORDEMPAGTO"
            End If

            ' Restricts the items to orders with a null DTPAGAMENTOOP, so the balance grows only
            ' by amounts still waiting for payment.
            glbSQL = glbSQL & " AND DTPAGAMENTOOP IS NULL"


            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Consulta, glbPlataforma, snpDoctoPagamento) Then
                Exit Function
            End If

            Do While Not snpDoctoPagamento.EOF
                ' Items with idEmpenho 1 match a ValoresEmpenho row keyed by unit, year, number
                ' and subempenho sequence. Other items match ValoresEmpenhoExtra, which is keyed
                ' by unit, year and number only.
                If snpDoctoPagamento("idEmpenho").Value = 1 Then
                    glbSQL = "SELECT * FROM ValoresEmpenho WHERE cdUnidadeGestora = " & snpDoctoPagamento("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento("dtAnoEmissao").Value
                    glbSQL = glbSQL & " AND nrEmpenho = '" & snpDoctoPagamento("nrEmpenho").Value & "'"
                    glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpDoctoPagamento("nrSequenciaSubEmpenho").Value
                Else
                    glbSQL = "SELECT * FROM ValoresEmpenhoExtra WHERE cdUnidadeGestora = " & snpDoctoPagamento("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento("dtAnoEmissao").Value
                    glbSQL = glbSQL & " AND nrEmpenho = '" & snpDoctoPagamento("nrEmpenho").Value & "'"
                End If

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Consulta, glbPlataforma, snpValoresEmpenho) Then
                    snpDoctoPagamento.Close()
                    Exit Function
                End If

                ' An item with no matching balance row is skipped; no row is inserted for it.
                If Not snpValoresEmpenho.EOF Then
                    If snpDoctoPagamento("idEmpenho").Value = 1 Then
                        glbSQL = "UPDATE ValoresEmpenho SET "
                    Else
                        glbSQL = "UPDATE ValoresEmpenhoExtra SET "
                    End If
                    ' The amount is added to the current vlEmissaoOP rather than replacing it, and
                    ' nothing in this path zeroes the column first. The value goes through
                    ' supConverteNumeroFormatoAmericano before being concatenated into the SQL
                    ' text.
                    glbSQL = glbSQL & "vlEmissaoOP = vlEmissaoOP + " & supConverteNumeroFormatoAmericano(snpDoctoPagamento("vlEmpenho").Value)
                    glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpDoctoPagamento("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento("dtAnoEmissao").Value
                    glbSQL = glbSQL & " AND nrEmpenho = '" & snpDoctoPagamento("nrEmpenho").Value & "'"
                    If snpDoctoPagamento("idEmpenho").Value = 1 Then
                        glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpDoctoPagamento("nrSequenciaSubEmpenho").Value
                    End If

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Comando, glbPlataforma) Then
                        snpDoctoPagamento.Close()
                        snpValoresEmpenho.Close()
                        Exit Function
                    End If

                    ' An item on a subempenho also raises the parent row with sequence 0. For
                    ' example, an item of 100 on sequence 2 adds 100 to the sequence 2 row and 100
                    ' to the sequence 0 row, so the parent carries the total of its subempenhos.
                    If snpDoctoPagamento("nrSequenciaSubEmpenho").Value > 0 Then
                        glbSQL = "UPDATE ValoresEmpenho SET "
                        glbSQL = glbSQL & "vlEmissaoOP = vlEmissaoOP + " & supConverteNumeroFormatoAmericano(snpDoctoPagamento("vlEmpenho").Value)
                        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpDoctoPagamento("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento("dtAnoEmissao").Value
                        glbSQL = glbSQL & " AND nrEmpenho = '" & snpDoctoPagamento("nrEmpenho").Value & "'"
                        glbSQL = glbSQL & " AND nrSequenciaSubempenho = 0"

                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Comando, glbPlataforma) Then
                            snpDoctoPagamento.Close()
                            snpValoresEmpenho.Close()
                            Exit Function
                        End If
                    End If
                End If

                ' Closed on every iteration because snpValoresEmpenho is reopened for the next
                ' item.
                snpValoresEmpenho.Close()

                snpDoctoPagamento.MoveNext()
            Loop

            snpDoctoPagamento.Close()
        Else  'calcula com base no da ordem pagamento
            glbSQL = "Select ItensOrdemPagamento.* " & "From ItensOrdemPagamento"

            ' Unlike the setting 3 query, this one does not join ORDEMPAGAMENTO, so no
            ' payment-date filter applies.
            If locTipoInstituicao = 1 Then
                glbSQL = glbSQL & " , UnidadeGestora "
                glbSQL = glbSQL & "WHERE ItensOrdemPagamento.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                glbSQL = glbSQL & " AND idFormaContabilizacao = 1"
            End If

            If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Consulta, glbPlataforma, snpDoctoPagamento) Then
                Exit Function
            End If

            Do While Not snpDoctoPagamento.EOF
                If snpDoctoPagamento("idEmpenho").Value = 1 Then
                    glbSQL = "SELECT * FROM ValoresEmpenho WHERE cdUnidadeGestora = " & snpDoctoPagamento("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento("dtAnoEmissao").Value
                    glbSQL = glbSQL & " AND nrEmpenho = '" & snpDoctoPagamento("nrEmpenho").Value & "'"
                    glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpDoctoPagamento("nrSequenciaSubEmpenho").Value
                Else
                    glbSQL = "SELECT * FROM ValoresEmpenhoExtra WHERE cdUnidadeGestora = " & snpDoctoPagamento("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento("dtAnoEmissao").Value
                    glbSQL = glbSQL & " AND nrEmpenho = '" & snpDoctoPagamento("nrEmpenho").Value & "'"
                End If

                If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Consulta, glbPlataforma, snpValoresEmpenho) Then
                    snpDoctoPagamento.Close()
                    Exit Function
                End If

                ' Same update rules as the setting 3 path: add to the matching row, and for a
                ' subempenho also add to its sequence 0 parent.
                If Not snpValoresEmpenho.EOF Then
                    If snpDoctoPagamento("idEmpenho").Value = 1 Then
                        glbSQL = "UPDATE ValoresEmpenho SET "
                    Else
                        glbSQL = "UPDATE ValoresEmpenhoExtra SET "
                    End If
                    glbSQL = glbSQL & "vlEmissaoOP = vlEmissaoOP + " & supConverteNumeroFormatoAmericano(snpDoctoPagamento("vlEmpenho").Value)
                    glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpDoctoPagamento("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento("dtAnoEmissao").Value
                    glbSQL = glbSQL & " AND nrEmpenho = '" & snpDoctoPagamento("nrEmpenho").Value & "'"
                    If snpDoctoPagamento("idEmpenho").Value = 1 Then
                        glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpDoctoPagamento("nrSequenciaSubEmpenho").Value
                    End If

                    If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Comando, glbPlataforma) Then
                        snpDoctoPagamento.Close()
                        snpValoresEmpenho.Close()
                        Exit Function
                    End If

                    If snpDoctoPagamento("nrSequenciaSubEmpenho").Value > 0 Then
                        glbSQL = "UPDATE ValoresEmpenho SET "
                        glbSQL = glbSQL & "vlEmissaoOP = vlEmissaoOP + " & supConverteNumeroFormatoAmericano(snpDoctoPagamento("vlEmpenho").Value)
                        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpDoctoPagamento("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento("dtAnoEmissao").Value
                        glbSQL = glbSQL & " AND nrEmpenho = '" & snpDoctoPagamento("nrEmpenho").Value & "'"
                        glbSQL = glbSQL & " AND nrSequenciaSubempenho = 0"

                        If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Comando, glbPlataforma) Then
                            snpDoctoPagamento.Close()
                            snpValoresEmpenho.Close()
                            Exit Function
                        End If
                    End If
                End If

                ' Closed here so the name is free for the ValoresEmpenho pass after the item loop.
                snpValoresEmpenho.Close()

                snpDoctoPagamento.MoveNext()
            Loop

            snpDoctoPagamento.Close()

            ' Second pass: it visits only ValoresEmpenho rows that the item loop (or earlier data)
            ' left nonzero and replaces each balance with a net figure.
            glbSQL = "SELECT ValoresEmpenho.* " & "FROM ValoresEmpenho "

            If locTipoInstituicao = 1 Then
                glbSQL = glbSQL & " , UnidadeGestora "
                glbSQL = glbSQL & "WHERE ValoresEmpenho.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                glbSQL = glbSQL & " AND idFormaContabilizacao = 1"
                glbSQL = glbSQL & " AND vlEmissaoOP <> 0"
            Else
                glbSQL = glbSQL & "WHERE vlEmissaoOP <> 0"
            End If

            If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Consulta, glbPlataforma, snpValoresEmpenho) Then
                Exit Function
            End If

            Do While Not snpValoresEmpenho.EOF
                ' curTotalItens is reset for each row; its final value selects the update form
                ' further down.
                curTotalItens = 0

                ' Only parent rows (sequence 0) look up the commitment type and may take the
                ' substitution branch.
                If snpValoresEmpenho("nrSequenciaSubEmpenho").Value = 0 Then
                    curTotalPago = snpValoresEmpenho("vlPago").Value

                    glbSQL = "SELECT cdTipoEmpenho FROM Empenho "
                    glbSQL = glbSQL & "WHERE cdUnidadeGestora = " & snpValoresEmpenho("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpValoresEmpenho("dtAnoEmissao").Value
                    glbSQL = glbSQL & " AND nrEmpenho = '" & snpValoresEmpenho("nrEmpenho").Value & "'"

                    If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Consulta, glbPlataforma, snpValores1) Then
                        snpValoresEmpenho.Close()
                        Exit Function
                    End If

                    If Not snpValores1.EOF Then
                        ' The existing comment marks a cdTipoEmpenho above 1 as substitution. For
                        ' these, the distinct subempenho sequences that have items with idEmpenho
                        ' 1 are listed.
                        If snpValores1("cdTipoEmpenho").Value > 1 Then 'empenho Substituição
                            glbSQL = "SELECT Distinct nrSequenciaSubempenho FROM ItensOrdemPagamento WHERE cdUnidadeGestora = " & snpValoresEmpenho("cdUnidadeGestora").Value & " And idEmpenho = 1 And dtAnoEmissao = " & snpValoresEmpenho("dtAnoEmissao").Value
                            glbSQL = glbSQL & " AND nrEmpenho = '" & snpValoresEmpenho("nrEmpenho").Value & "'"
                            glbSQL = glbSQL & " AND nrSequenciaSubempenho > 0"

                            If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Consulta, glbPlataforma, snpValores3) Then
                                snpValores1.Close()
                                snpValoresEmpenho.Close()
                                Exit Function
                            End If

                            ' -1 marks the first listed sequence, so the item total is summed once
                            ' and not on every loop turn.
                            If Not snpValores3.EOF Then intItensSemSub = -1

                            Do While Not snpValores3.EOF
                                If intItensSemSub = -1 Then
                                    intItensSemSub = 0

                                    ' The sum covers items of every sequence of this commitment,
                                    ' including sequence 0, and a null sum from no rows becomes 0.
                                    glbSQL = "SELECT Sum(vlEmpenho) as SomaItens FROM ItensOrdemPagamento "
                                    glbSQL = glbSQL & "WHERE cdUnidadeGestora = " & snpValoresEmpenho("cdUnidadeGestora").Value & " And idEmpenho = 1 And dtAnoEmissao = " & snpValoresEmpenho("dtAnoEmissao").Value
                                    glbSQL = glbSQL & " AND nrEmpenho = '" & snpValoresEmpenho("nrEmpenho").Value & "'"

                                    If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Consulta, glbPlataforma, snpValores4) Then
                                        snpValores1.Close()
                                        snpValoresEmpenho.Close()
                                        snpValores3.Close()
                                        Exit Function
                                    End If

                                    If Not snpValores4.EOF Then
                                        curTotalItens = If(IsNull(snpValores4("SomaItens").Value), 0, snpValores4("SomaItens").Value)
                                    End If

                                    snpValores4.Close()
                                End If

                                ' Each listed subempenho's vlPago is subtracted from the item
                                ' total. For example, items summing 1000 with subs 1 and 2 paid
                                ' 300 and 200 leave curTotalItens at 500.
                                glbSQL = "SELECT vlPago FROM ValoresEmpenho "
                                glbSQL = glbSQL & "WHERE cdUnidadeGestora = " & snpValoresEmpenho("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpValoresEmpenho("dtAnoEmissao").Value
                                glbSQL = glbSQL & " AND nrEmpenho = '" & snpValoresEmpenho("nrEmpenho").Value & "'"
                                glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpValores3("nrSequenciaSubEmpenho").Value

                                If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Consulta, glbPlataforma, snpValores4) Then
                                    snpValores1.Close()
                                    snpValoresEmpenho.Close()
                                    snpValores3.Close()
                                    Exit Function
                                End If

                                If Not snpValores4.EOF Then
                                    curTotalItens = curTotalItens - snpValores4("vlPago").Value
                                End If

                                snpValores4.Close()

                                snpValores3.MoveNext()
                            Loop

                            snpValores3.Close()
                        End If
                    End If

                    snpValores1.Close()
                End If

                ' The paid amounts of all subempenhos of this commitment are summed for the row
                ' being processed, whatever its sequence.
                glbSQL = "SELECT Sum(vlPago) as SomaPago FROM ValoresEmpenho "
                glbSQL = glbSQL & "WHERE cdUnidadeGestora = " & snpValoresEmpenho("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpValoresEmpenho("dtAnoEmissao").Value
                glbSQL = glbSQL & " AND nrEmpenho = '" & snpValoresEmpenho("nrEmpenho").Value & "'"
                glbSQL = glbSQL & " AND nrSequenciaSubempenho > 0"

                If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Consulta, glbPlataforma, snpValores4) Then
                    snpValoresEmpenho.Close()
                    Exit Function
                End If

                If Not snpValores4.EOF Then
                    curTotalPagoSub = If(IsNull(snpValores4("SomaPago").Value), 0, snpValores4("SomaPago").Value)
                End If

                snpValores4.Close()

                ' When the subs have payments and the parent's vlPago exceeds their sum, the
                ' excess is also taken off. Continuing the example, a parent vlPago of 600 against
                ' 500 paid on subs removes 100 more, leaving 400.
                If curTotalPagoSub > 0 Then
                    If (curTotalPago - curTotalPagoSub) > 0 Then
                        curTotalItens = curTotalItens - (curTotalPago - curTotalPagoSub)
                    End If
                End If

                ' Sub rows never keep a computed total, so they always fall to the
                ' vlPago-subtraction form below.
                If snpValoresEmpenho("nrSequenciaSubEmpenho").Value > 0 Then curTotalItens = 0

                ' A parent whose vlPago equals vlLiquidado is forced to -1, which writes 0 below
                ' regardless of the items.
                If snpValoresEmpenho("vlPago").Value = snpValoresEmpenho("vlLiquidado").Value And snpValoresEmpenho("nrSequenciaSubEmpenho").Value = 0 Then
                    curTotalItens = -1
                End If

                glbSQL = "UPDATE ValoresEmpenho SET "

                ' A positive total is written as the new balance, and a negative total writes 0.
                If curTotalItens <> 0 Then
                    If curTotalItens > 0 Then
                        glbSQL = glbSQL & "vlEmissaoOP = " & supConverteNumeroFormatoAmericano(curTotalItens)
                    Else
                        glbSQL = glbSQL & "vlEmissaoOP = 0 "
                    End If
                Else
                    ' With no computed total, vlPago is subtracted if it does not exceed the
                    ' balance, otherwise the balance is cleared. For example, 800 less 300 gives
                    ' 500, while a vlPago of 900 against 800 gives 0, so the result never goes
                    ' below zero.
                    If snpValoresEmpenho("vlPago").Value <= snpValoresEmpenho("VlEmissaoOP").Value Then
                        glbSQL = glbSQL & "vlEmissaoOP = vlEmissaoOP - " & supConverteNumeroFormatoAmericano(snpValoresEmpenho("vlPago").Value)
                    Else
                        glbSQL = glbSQL & "vlEmissaoOP = 0 "
                    End If
                End If

                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpValoresEmpenho("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpValoresEmpenho("dtAnoEmissao").Value
                glbSQL = glbSQL & " AND nrEmpenho = '" & snpValoresEmpenho("nrEmpenho").Value & "'"
                ' The key includes the row's own sequence, so each parent and subempenho row is
                ' updated separately.
                glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpValoresEmpenho("nrSequenciaSubEmpenho").Value

                If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Comando, glbPlataforma) Then
                    snpValoresEmpenho.Close()
                    Exit Function
                End If

                snpValoresEmpenho.MoveNext()
            Loop

            snpValoresEmpenho.Close()

            'ValoresEmpenhoExtra
            glbSQL = "SELECT ValoresEmpenhoExtra.* " & "FROM ValoresEmpenhoExtra "

            ' Third pass, over ValoresEmpenhoExtra rows with a nonzero balance, filtered by unit
            ' in the same way as the other passes.
            If locTipoInstituicao = 1 Then
                glbSQL = glbSQL & " , UnidadeGestora "
                glbSQL = glbSQL & "WHERE ValoresEmpenhoExtra.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                glbSQL = glbSQL & " AND idFormaContabilizacao = 1"
                glbSQL = glbSQL & " AND vlEmissaoOP <> 0"
            Else
                glbSQL = glbSQL & "WHERE vlEmissaoOP <> 0"
            End If

            If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Consulta, glbPlataforma, snpValoresEmpenho) Then
                Exit Function
            End If

            Do While Not snpValoresEmpenho.EOF
                glbSQL = "UPDATE ValoresEmpenhoExtra SET "

                ' Extra commitments have no substitution or subempenho logic. vlPago is subtracted
                ' when it fits within the balance, and otherwise the balance becomes 0.
                If snpValoresEmpenho("vlPago").Value <= snpValoresEmpenho("VlEmissaoOP").Value Then
                    glbSQL = glbSQL & "vlEmissaoOP = vlEmissaoOP - " & supConverteNumeroFormatoAmericano(snpValoresEmpenho("vlPago").Value)
                Else
                    glbSQL = glbSQL & "vlEmissaoOP = 0 "
                End If

                ' ValoresEmpenhoExtra has no subempenho sequence, so the update key stops at the
                ' commitment number.
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpValoresEmpenho("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpValoresEmpenho("dtAnoEmissao").Value
                glbSQL = glbSQL & " AND nrEmpenho = '" & snpValoresEmpenho("nrEmpenho").Value & "'"

                If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Comando, glbPlataforma) Then
                    snpValoresEmpenho.Close()
                    Exit Function
                End If

                snpValoresEmpenho.MoveNext()
            Loop

            snpValoresEmpenho.Close()
        End If

        ' Reached only when every pass of the chosen path finished without a failed call.
        RecuperaValorEmissaoOP = True

    End Function
End Module
