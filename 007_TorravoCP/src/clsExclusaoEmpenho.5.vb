' Undoes the database effects of a movement row that belongs to this partial class. One function
' adjusts a cost-center balance for a month, and three remove rows tied to the movement from
' ItensChequeBordero, CodigoBarrasChequeBordero and the OBE tables. The removal functions read the
' current row of the snpMovimento recordset passed in. For movement types other than 445 and 453
' they take the system sequence from glbSequencia2(parContador), so the caller must fill that
' array and pass a matching index. Every statement runs against glbDatabaseMvto /
' glbDatabaseMvtoODBC, and each function reports success or failure to its caller.
Imports VBLibrary
Imports SULibrary

Partial Public Class clsExclusaoEmpenho

    ''' <summary>
    ''' Applies parValor to the SaldoCentroCusto row for field locCdCentroCusto and month
    ''' parDtMesMovimento, so locCdCentroCusto must be set before the call. The Short result is 0 on
    ''' failure and True (which VB stores as -1) on success. If no balance row exists, nothing is
    ''' updated and the result is still -1.
    ''' </summary>
    Private Function RecuperaSaldoCentroCusto(ByVal parDtMesMovimento As Short, ByVal parCdTipoMovimento As Short, _
                                            ByVal parValor As Decimal, ByVal parCdHistoricoSistema As Short) As Short

        Dim snpRelatorio As DAORecordset
        ' Starting at 0 means every early exit, including a failed UPDATE, reports failure.
        RecuperaSaldoCentroCusto = 0

        glbSQL = "Select * From SaldoCentroCusto Where cdCentroCusto = " & locCdCentroCusto & " And dtMesMovimento = " & parDtMesMovimento

        ' The branch runs only when the existence query succeeds. A failed query leaves the result
        ' at 0.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpRelatorio)) = 0 Then 'verifica existencia do saldo
            If Not snpRelatorio.EOF Then
                glbSQL = "UPDATE SaldoCentroCusto SET "

                ' Each recognised movement type appends one SET assignment. For example, type 430
                ' with parValor 100 in a mode other than liquidation gives "vlEmpenhado =
                ' vlEmpenhado - " followed by the formatted value 100. Where the configured
                ' cost-center mode excludes a column, a self-assignment is written instead so the
                ' UPDATE keeps a valid SET clause.
                If parCdTipoMovimento = 430 Or parCdTipoMovimento = 431 Or parCdTipoMovimento = 432 Or _
                   parCdTipoMovimento = 434 Then
                    If glbidUtilizaCentroCusto <> enuidUtilizaCentroCusto.enuCentroCustoLiquidacao Then
                        glbSQL = glbSQL & "vlEmpenhado = vlEmpenhado - " & supConverteNumeroFormatoAmericano(parValor)
                    Else
                        glbSQL = glbSQL & "vlEmpenhado = vlEmpenhado"
                    End If

                ElseIf parCdTipoMovimento = 433 Then
                    ' Type 433 is the mirror of 430/431/432/434: it adds back to vlEmpenhado under
                    ' the same mode test.
                    If glbidUtilizaCentroCusto <> enuidUtilizaCentroCusto.enuCentroCustoLiquidacao Then
                        glbSQL = glbSQL & "vlEmpenhado = vlEmpenhado + " & supConverteNumeroFormatoAmericano(parValor)
                    Else
                        glbSQL = glbSQL & "vlEmpenhado = vlEmpenhado"
                    End If

                ElseIf parCdTipoMovimento = 440 Or parCdTipoMovimento = 442 Or parCdTipoMovimento = 443 Then
                    ' Liquidated amounts are skipped only in commitment-only mode
                    ' (enuCentroCustoEmpenho). Types 440, 442 and 443 subtract, and 441 and 444
                    ' add.
                    If glbidUtilizaCentroCusto <> enuidUtilizaCentroCusto.enuCentroCustoEmpenho Then
                        glbSQL = glbSQL & "VlLiquidado = VlLiquidado - " & supConverteNumeroFormatoAmericano(parValor)
                    Else
                        glbSQL = glbSQL & "VlLiquidado = VlLiquidado"
                    End If

                ElseIf parCdTipoMovimento = 441 Or parCdTipoMovimento = 444 Then
                    If glbidUtilizaCentroCusto <> enuidUtilizaCentroCusto.enuCentroCustoEmpenho Then
                        glbSQL = glbSQL & "VlLiquidado = VlLiquidado + " & supConverteNumeroFormatoAmericano(parValor)
                    Else
                        glbSQL = glbSQL & "VlLiquidado = VlLiquidado"
                    End If

                ElseIf parCdTipoMovimento = 411 Then
                    ' Reserved amounts (411 subtracts, 412 adds) are changed whatever the
                    ' cost-center mode is.
                    glbSQL = glbSQL & "vlReservado = vlReservado - " & supConverteNumeroFormatoAmericano(parValor)

                ElseIf parCdTipoMovimento = 412 Then
                    glbSQL = glbSQL & "vlReservado = vlReservado + " & supConverteNumeroFormatoAmericano(parValor)

                ElseIf parCdTipoMovimento = 445 Or parCdTipoMovimento = 472 Then
                    ' vlPago moves only in the enuCentroCustoEmpenhoUM_UM mode. This first
                    ' assignment is always written, so the extra columns below can be appended
                    ' with a leading comma.
                    If glbidUtilizaCentroCusto = enuidUtilizaCentroCusto.enuCentroCustoEmpenhoUM_UM Then
                        glbSQL = glbSQL & "vlPago = vlPago - " & supConverteNumeroFormatoAmericano(parValor)
                    Else
                        glbSQL = glbSQL & "vlPago = vlPago"
                    End If


                    ' With due-date handling on, a type 445 movement with history 513 in an
                    ' exercise after 2006 also reverses liquidated and committed amounts. Each of
                    ' these columns obeys the same mode exclusions as its own branch above.
                    If glbUsaVencimento = True And parCdTipoMovimento = 445 And _
                       parCdHistoricoSistema = 513 And Val(glbExercicio) > 2006 Then

                        If glbidUtilizaCentroCusto <> enuidUtilizaCentroCusto.enuCentroCustoEmpenho Then
                            glbSQL = glbSQL & ", VlLiquidado = VlLiquidado - " & _
                                    supConverteNumeroFormatoAmericano(parValor)
                        End If

                        If glbidUtilizaCentroCusto <> enuidUtilizaCentroCusto.enuCentroCustoLiquidacao Then
                            glbSQL = glbSQL & ", vlEmpenhado = vlEmpenhado - " & _
                                    supConverteNumeroFormatoAmericano(parValor)
                        End If

                    End If

                ElseIf parCdTipoMovimento = 446 Or parCdTipoMovimento = 473 Then
                        ' Types 446 and 473 are the additive counterpart of 445/472.
                        If glbidUtilizaCentroCusto = enuidUtilizaCentroCusto.enuCentroCustoEmpenhoUM_UM Then
                            glbSQL = glbSQL & "vlPago = vlPago + " & supConverteNumeroFormatoAmericano(parValor)
                        Else
                            glbSQL = glbSQL & "vlPago = vlPago"
                        End If


                        ' The additive counterpart of the 445/513 case applies to type 446 with
                        ' history 512.
                        If glbUsaVencimento = True And parCdTipoMovimento = 446 And _
                           parCdHistoricoSistema = 512 And Val(glbExercicio) > 2006 Then

                            If glbidUtilizaCentroCusto <> enuidUtilizaCentroCusto.enuCentroCustoEmpenho Then
                                glbSQL = glbSQL & ", VlLiquidado = VlLiquidado + " & _
                                        supConverteNumeroFormatoAmericano(parValor)
                            End If

                            If glbidUtilizaCentroCusto <> enuidUtilizaCentroCusto.enuCentroCustoLiquidacao Then
                                glbSQL = glbSQL & ", vlEmpenhado = vlEmpenhado + " & _
                                        supConverteNumeroFormatoAmericano(parValor)
                            End If

                        End If

                End If

                ' The WHERE key repeats the one used by the existence check, so only the row just
                ' found is updated.
                glbSQL = glbSQL & " WHERE cdCentroCusto = " & locCdCentroCusto
                glbSQL = glbSQL & " AND dtMesMovimento = " & parDtMesMovimento


                ' This runs as a Dynaset action. On failure the snapshot is closed before leaving
                ' with result 0.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                    snpRelatorio.Close()
                    Exit Function
                End If
            End If
            snpRelatorio.Close()
            RecuperaSaldoCentroCusto = True
        End If

    End Function

    ''' <summary>
    ''' Removes cheque/bordereau item rows for the current movement row and returns the result of
    ''' the statement.
    ''' </summary>
    Private Function FunRemoveItensChequeBordero(ByVal snpMovimento As DAORecordset, _
                                               ByVal paridPagtoEmpenho As Integer, _
                                               ByVal parcdContaDebito As Integer, _
                                               ByVal parContador As Integer) As Boolean

        Dim strSQL As String

        ' Payment movements (445, 453) are matched by the movement's own system sequence, debit
        ' account, document type and document number. Any other type is matched by
        ' glbSequencia2(parContador).
        If snpMovimento("cdTipoMovimento").Value = 445 Or _
            snpMovimento("cdTipoMovimento").Value = 453 Then

            If paridPagtoEmpenho = 1 And _
                snpMovimento("idDocumentoPagto").Value = 1 Then
                'O pagamento está nesta UG. A remoção dos itens será através da computação da transação que atualiza
                'o documento de pagamento (Ordem Bancária / DDR ou Nota de Credito)
                strSQL = "UPDATE ItensChequeBordero SET idPago = 'N'"
                strSQL = strSQL & ", nrSequenciaPagamento = 0"
            Else
                strSQL = "DELETE FROM ItensChequeBordero"
            End If

            strSQL = strSQL & " WHERE nrSequenciaSistema = " & snpMovimento("nrSequenciaSistema").Value
            strSQL = strSQL & " AND cdContaContabil = " & parcdContaDebito
            strSQL = strSQL & " AND idDocumentoPagto = " & snpMovimento("idDocumentoPagto").Value
            ' Fix drops any fractional part of the stored document number before it is written
            ' into the SQL.
            strSQL = strSQL & " AND nrDocumentoPagto = " & Fix(snpMovimento("nrDocumentoPagto").Value)

            If snpMovimento("idDocumentoPagto").Value = 2 Then
                'Nota de Credito pagamento
                'Para NC o nrSequenciaPagamento pode vir da chave do empenho ou da liquidação.
                '		Ex: ao estornar o pagamento de uma N ao cancelar a liquidação, o nrSequenciaPagamento vai ser da seq. da liquidação
                strSQL = strSQL & " AND (nrSequenciaPagamento = " & snpMovimento("nrSequencia").Value
                ' The four closing parentheses at the end close, in order, the IN list, the
                ' EXISTS, the zero-sequence group and the whole OR group.
                strSQL = strSQL & " OR (nrSequenciaPagamento = 0"
                strSQL = strSQL & " AND EXISTS (SELECT 1 FROM Movimento"
                strSQL = strSQL & "              WHERE Movimento.cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value
                strSQL = strSQL & "                AND Movimento.nrSequenciaSistema = " & snpMovimento("nrSequencia").Value
                strSQL = strSQL & "                AND cdTipoMovimento IN (446,454))))"
            End If
        Else
            ' This branch has no account or document filter. The common filters below add the rest
            ' of the key.
            strSQL = "DELETE FROM ItensChequeBordero WHERE nrSequenciaSistema = " & glbSequencia2(parContador)
        End If


        strSQL = strSQL & " AND cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value
        ' A type 443 movement with history 534 always matches rows with inMovimentoRestos = 0.
        ' Every other movement uses its own flag.
        If snpMovimento("cdTipoMovimento").Value = 443 And _
           snpMovimento("cdhistoricosistema").Value = 534 Then

            strSQL = strSQL & " AND inMovimentoRestos = 0"
        Else
            strSQL = strSQL & " AND inMovimentoRestos = " & snpMovimento("inMovimentoRestos").Value
        End If

        strSQL = strSQL & " AND idEmpenho = " & snpMovimento("idEmpenho").Value
        strSQL = strSQL & " AND dtAnoEmissao = " & snpMovimento("dtAnoEmissao").Value

        ' Single quotes in nrEmpenho are doubled so the value stays inside its SQL string literal.
        ' Appending "" turns a Null field value into text first.
        strSQL = strSQL & " AND nrEmpenho = '" & Replace(snpMovimento("nrEmpenho").Value & "", "'", "''") & "'"

        strSQL = strSQL & " AND nrSequenciaSubempenho = " & snpMovimento("nrSequenciaSubEmpenho").Value

        If Not supCreateRecordset(strSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Deletes the OBE movement row and its return-occurrence rows for the current movement. This
    ''' happens only when OBE return processing is configured and paridPagtoEmpenho is 1. In every
    ''' other case it returns True without touching the database.
    ''' </summary>
    Private Function FunRemoveObeMovimento(ByVal snpMovimento As DAORecordset, _
                                           ByVal parContador As Integer, _
                                           ByVal paridPagtoEmpenho As Integer) As Boolean


        If glbUsaOrdemBancaria = enuOrdemBancariaEletronica.enuProcessaRetornoOBE Then
            If paridPagtoEmpenho = 1 Then 'Pagamento

                If snpMovimento("cdTipoMovimento").Value = 445 OrElse _
                    snpMovimento("cdTipoMovimento").Value = 453 Then

                    ' These statements run through supExecutaSQL on the ODBC connection. They are
                    ' not run through a Dynaset recordset as in the other removals.
                    If Not supExecutaSQL("Delete From OBE_Movimento" & _
                                          " WHERE cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value & _
                                          " AND NrSequenciaSistema = " & snpMovimento("nrSequenciaSistema").Value & _
                                          " AND inMovimentoRestos = " & snpMovimento("inMovimentoRestos").Value, 0, _
                                          glbDatabaseMvtoODBC) Then
                        Return False
                    End If

                    ' The two deletes run in order, and the first failure returns False. A
                    ' movement row already deleted by the first statement is not restored here.
                    If Not supExecutaSQL("Delete From OBE_MovimentoOcorrenciaRetorno" & _
                                         " WHERE cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value & _
                                         " AND NrSequenciaSistema = " & snpMovimento("nrSequenciaSistema").Value & _
                                         " AND inMovimentoRestos = " & snpMovimento("inMovimentoRestos").Value, 0, _
                                         glbDatabaseMvtoODBC) Then
                        Return False
                    End If
                Else
                    ' For movement types other than 445/453, the sequence comes from
                    ' glbSequencia2(parContador), converted to a number with Val.
                    If Not supExecutaSQL("Delete From OBE_Movimento" & _
                                         " WHERE cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value & _
                                         " AND NrSequenciaSistema = " & Val(glbSequencia2(parContador)) & _
                                         " AND inMovimentoRestos = " & snpMovimento("inMovimentoRestos").Value, 0, _
                                         glbDatabaseMvtoODBC) Then
                        Return False
                    End If

                    If Not supExecutaSQL("Delete From OBE_MovimentoOcorrenciaRetorno" & _
                                         " WHERE cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value & _
                                         " AND NrSequenciaSistema = " & Val(glbSequencia2(parContador)) & _
                                         " AND inMovimentoRestos = " & snpMovimento("inMovimentoRestos").Value, 0, _
                                         glbDatabaseMvtoODBC) Then
                        Return False
                    End If

                End If
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Removes barcode rows of cheque/bordereau items for the current movement. It follows the same
    ''' branching as FunRemoveItensChequeBordero, but it adds no inMovimentoRestos filter.
    ''' </summary>
    Private Function FunRemoveCodigoBarrasChequeBordero(ByVal snpMovimento As DAORecordset, _
                                                        ByVal paridPagtoEmpenho As Integer, _
                                                        ByVal parcdContaDebito As Integer, _
                                                        ByVal parContador As Integer) As Boolean

        Dim strSQL As String
        If snpMovimento("cdTipoMovimento").Value = 445 Or _
            snpMovimento("cdTipoMovimento").Value = 453 Then

            If paridPagtoEmpenho = 1 And _
                snpMovimento("idDocumentoPagto").Value = 1 Then
                ' For a payment in this unit with document type 1, no statement is built. Barcode
                ' rows are left unchanged and the function returns True.
                strSQL = ""
            Else
                strSQL = "DELETE FROM CodigoBarrasChequeBordero"

                strSQL = strSQL & " WHERE nrSequenciaSistema = " & snpMovimento("nrSequenciaSistema").Value
                strSQL = strSQL & " AND cdContaContabil = " & parcdContaDebito
                strSQL = strSQL & " AND idDocumentoPagto = " & snpMovimento("idDocumentoPagto").Value
                ' As in the item removal, Fix drops any fractional part of the stored document
                ' number.
                strSQL = strSQL & " AND nrDocumentoPagto = " & Fix(snpMovimento("nrDocumentoPagto").Value)

                strSQL = strSQL & " AND cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value
                strSQL = strSQL & " AND idEmpenho = " & snpMovimento("idEmpenho").Value
                strSQL = strSQL & " AND dtAnoEmissao = " & snpMovimento("dtAnoEmissao").Value

                strSQL = strSQL & " AND nrEmpenho = '" & Replace(snpMovimento("nrEmpenho").Value & "", "'", "''") & "'"

                strSQL = strSQL & " AND nrSequenciaSubempenho = " & snpMovimento("nrSequenciaSubEmpenho").Value
            End If
        Else
            ' Non-payment movements are matched by the shared glbSequencia2 entry plus the
            ' commitment key, with no account or document filter.
            strSQL = "DELETE FROM CodigoBarrasChequeBordero WHERE nrSequenciaSistema = " & glbSequencia2(parContador)

            strSQL = strSQL & " AND cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value
            strSQL = strSQL & " AND idEmpenho = " & snpMovimento("idEmpenho").Value
            strSQL = strSQL & " AND dtAnoEmissao = " & snpMovimento("dtAnoEmissao").Value

            strSQL = strSQL & " AND nrEmpenho = '" & Replace(snpMovimento("nrEmpenho").Value & "", "'", "''") & "'"

            strSQL = strSQL & " AND nrSequenciaSubempenho = " & snpMovimento("nrSequenciaSubEmpenho").Value

        End If

        ' An empty statement marks the case where nothing is removed, and the function then
        ' returns True.
        If strSQL <> "" Then
            If Not supCreateRecordset(strSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                Return False
            End If
        End If

        Return True

    End Function


End Class
