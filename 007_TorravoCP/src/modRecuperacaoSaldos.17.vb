' Keeps the Parcelas rows of one empenho or subempenho in step with an amount being generated,
' paid, reversed or excluded. TrataParcela takes the key from snpValoresEmpenho, the mode from
' locFuncao and the amount from locVlAPagar. These are shared state set before the call, and the
' function may also fill locdtPagamento and locMensagem. It walks the installments in a
' mode-specific order, deleting or updating whole rows until the amount is used up. The row where
' the amount runs out is split, and the split-off or generated amount is inserted as a new row.
' The Boolean result tells the caller whether the work finished; on False, locMensagem may hold
' the reason.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Module modRecuperacaoSaldos

    ''' <summary>
    ''' Modes are the exact strings Geração, Pagamento, Estorno, Exclusão and ExclusãoPaga compared
    ''' against locFuncao. Any other value skips both the reopen and the amount loops and still
    ''' returns True, provided the empenho has at least one installment.
    ''' </summary>
    Private Function TrataParcela() As Boolean

        ' Stays False until the final step, so every jump to the exit label and the early return
        ' report failure.
        Dim locRetorno As Boolean = False
        Dim locPrimeRegistro As Boolean
        ' Highest existing nrParcela; it is set only in the Geração path, and the inserted row is
        ' numbered one past it.
        Dim locMaiorParcela As Short
        ' Amount written as a new installment at the end; zero means nothing is inserted.
        Dim locVlRetorno As Decimal = 0
        Dim snpDataEmissao As VBLibrary.DAORecordset
        Dim snpDataReferencia As VBLibrary.DAORecordset
        ' Untyped, so it holds whatever the recordsets return; it becomes the dtVencimento of the
        ' inserted row.
        Dim locdtVencimento

        'montar cursor de parcelas
        glbSQL = "Select * From Parcelas Where cdUnidadeGestora = " & snpValoresEmpenho("cdUnidadeGestora").Value & " And idEmpenho = " & snpValoresEmpenho("idEmpenho").Value & " And dtAnoEmissao = " & snpValoresEmpenho("dtAnoEmissao").Value & " And nrSequenciaSubempenho = " & snpValoresEmpenho("nrSequenciaSubEmpenho").Value & " And nrEmpenho = " & "'" & snpValoresEmpenho("nrEmpenho").Value & "'" & " Order By nrParcela"
        ' Opens every installment of the current key ordered by nrParcela, so the Geração path can
        ' later move to the last row for the highest number. nrEmpenho is quoted as text and the
        ' other key values go in as numbers.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, modHNDCONSTDBTIPO.dbOpenDynaset, glbPlataforma, snpParcelas) Then
            ' supCreateRecordset returns False when it fails, and each such check in this function
            ' jumps to the exit label with the result still False.
            GoTo TrataParcelaExit
        End If

        'Corrigido CPADM-44
        If snpParcelas.EOF And locFuncao <> "Geração" Then
            ' With no installments there is nothing to pay, reverse or exclude, so every mode
            ' except Geração returns False here without setting locMensagem.
            snpParcelas.Close()
            Return locRetorno
        End If

        'Corrigido CPADM-35
        If locFuncao = "Geração" Then
            'Corrigido CPADM-100
            If snpParcelas.EOF Then
                ' No installments exist yet, so the generated one will be number 1.
                locMaiorParcela = 0
                snpParcelas.Close()
                ' Reads a flag that chooses how the first due date is derived, and a day count
                ' that is used only when the flag is 1.
                glbSQL = "Select idDataVenctoEmpenho, nrDiasVenctoEmpenho From ParametrosMovimento"
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, modHNDCONSTDBTIPO.dbOpenDynaset, glbPlataforma, snpParametros) Then
                    GoTo TrataParcelaExit
                End If
                ' Without a settings row, no emission date is read and locdtVencimento is left
                ' unset.
                If Not snpParametros.EOF Then
                    ' The emission date comes from one of three tables. Empenho is used when
                    ' idEmpenho is 1 and the sequence is 0, Subempenho when idEmpenho is 1 and the
                    ' sequence is nonzero, and EmpenhoExtra for any other idEmpenho. Each query
                    ' aliases its column as DataEmissao, so the code below reads one name.
                    If snpValoresEmpenho("idEmpenho").Value = 1 Then
                        If snpValoresEmpenho("nrSequenciaSubEmpenho").Value = 0 Then
                            glbSQL = "Select dtEmissaoEmpenho as DataEmissao From Empenho Where cdUnidadeGestora = " & snpValoresEmpenho("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpValoresEmpenho("dtAnoEmissao").Value & " And nrEmpenho = " & "'" & snpValoresEmpenho("nrEmpenho").Value & "'"
                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, modHNDCONSTDBTIPO.dbOpenDynaset, glbPlataforma, snpDataEmissao) Then
                                ' snpParametros is still open at this point, so it is closed
                                ' before leaving.
                                snpParametros.Close()
                                GoTo TrataParcelaExit
                            End If
                        Else
                            ' Subempenho rows are matched by their sequence number as well as by
                            ' the empenho key.
                            glbSQL = "Select dtEmissaoSubempenho as DataEmissao From Subempenho Where cdUnidadeGestora = " & snpValoresEmpenho("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpValoresEmpenho("dtAnoEmissao").Value & " And nrEmpenho = " & "'" & snpValoresEmpenho("nrEmpenho").Value & "'" & " And nrSequenciaSubempenho = " & snpValoresEmpenho("nrSequenciaSubEmpenho").Value
                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, modHNDCONSTDBTIPO.dbOpenDynaset, glbPlataforma, snpDataEmissao) Then
                                snpParametros.Close()
                                GoTo TrataParcelaExit
                            End If
                        End If
                    Else
                        glbSQL = "Select dtEmissaoEmpenho as DataEmissao From EmpenhoExtra Where cdUnidadeGestora = " & snpValoresEmpenho("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpValoresEmpenho("dtAnoEmissao").Value & " And nrEmpenho = " & "'" & snpValoresEmpenho("nrEmpenho").Value & "'"
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, modHNDCONSTDBTIPO.dbOpenDynaset, glbPlataforma, snpDataEmissao) Then
                            snpParametros.Close()
                            GoTo TrataParcelaExit
                        End If
                    End If
                    ' Flag 1 sets the due date to the emission date plus nrDiasVenctoEmpenho days,
                    ' so 30 days after the 10th of March gives the 9th of April. Any other flag
                    ' uses the emission date itself.
                    If snpParametros("idDataVenctoEmpenho").Value = 1 Then
                        locdtVencimento = VBLibrary.VB6VariantMethods.DateAdd6("d", CDbl(snpParametros("nrDiasVenctoEmpenho").Value), snpDataEmissao("DataEmissao").Value)
                    Else
                        ' Only this branch checks for a missing emission record. It closes both
                        ' open recordsets and leaves a message in locMensagem for the caller.
                        If snpDataEmissao.EOF Then
                            snpParametros.Close()
                            snpDataEmissao.Close()
                            locMensagem = "Erro na busca da Data de Vencimento para acerto de parcelas, o Empenho não existe no cadastro, verifique!"
                            GoTo TrataParcelaExit
                        Else
                            locdtVencimento = snpDataEmissao("DataEmissao").Value
                        End If
                    End If
                    snpDataEmissao.Close()
                End If
                snpParametros.Close()
                ' The payment reference is the latest movement of type 445 when TipoEmpenho is 1
                ' and the emission year equals the year of glbDtMovimento. Every other case uses
                ' type 453. The descending order puts the newest date in the first row.
                If snpValoresEmpenho("TipoEmpenho").Value = 1 Then
                    If snpValoresEmpenho("dtAnoEmissao").Value = Year(VariaveisGlobais.glbDtMovimento) Then
                        glbSQL = "Select dtMovimento From Movimento Where cdUnidadeGestora = " & snpValoresEmpenho("cdUnidadeGestora").Value & " And idEmpenho = " & snpValoresEmpenho("idEmpenho").Value & " And dtAnoEmissao = " & snpValoresEmpenho("dtAnoEmissao").Value & " And nrSequenciaSubempenho = " & snpValoresEmpenho("nrSequenciaSubEmpenho").Value & " And nrEmpenho = " & "'" & snpValoresEmpenho("nrEmpenho").Value & "'" & " And cdTipoMovimento =  445 ORDER BY dtMovimento DESC"
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, modHNDCONSTDBTIPO.dbOpenDynaset, glbPlataforma, snpDataReferencia) Then
                            GoTo TrataParcelaExit
                        End If
                    Else
                        glbSQL = "Select dtMovimento From Movimento Where cdUnidadeGestora = " & snpValoresEmpenho("cdUnidadeGestora").Value & " And idEmpenho = " & snpValoresEmpenho("idEmpenho").Value & " And dtAnoEmissao = " & snpValoresEmpenho("dtAnoEmissao").Value & " And nrSequenciaSubempenho = " & snpValoresEmpenho("nrSequenciaSubEmpenho").Value & " And nrEmpenho = " & "'" & snpValoresEmpenho("nrEmpenho").Value & "'" & " And cdTipoMovimento =  453 ORDER BY dtMovimento DESC"
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, modHNDCONSTDBTIPO.dbOpenDynaset, glbPlataforma, snpDataReferencia) Then
                            GoTo TrataParcelaExit
                        End If
                    End If
                Else
                    glbSQL = "Select dtMovimento From Movimento Where cdUnidadeGestora = " & snpValoresEmpenho("cdUnidadeGestora").Value & " And idEmpenho = " & snpValoresEmpenho("idEmpenho").Value & " And dtAnoEmissao = " & snpValoresEmpenho("dtAnoEmissao").Value & " And nrSequenciaSubempenho = " & snpValoresEmpenho("nrSequenciaSubEmpenho").Value & " And nrEmpenho = " & "'" & snpValoresEmpenho("nrEmpenho").Value & "'" & " And cdTipoMovimento =  453 ORDER BY dtMovimento DESC"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, modHNDCONSTDBTIPO.dbOpenDynaset, glbPlataforma, snpDataReferencia) Then
                        GoTo TrataParcelaExit
                    End If
                End If
                ' A payment date the caller already set is kept. The movement date fills
                ' locdtPagamento only when it is empty, and a query with no rows leaves it
                ' unchanged.
                If Not snpDataReferencia.EOF Then
                    If locdtPagamento = "" Then
                        locdtPagamento = snpDataReferencia("dtMovimento").Value
                    End If
                End If
                snpDataReferencia.Close()
            Else
                'busca a data de vencimento de referencia
                '--------------------------------------------------------------------
                glbSQL = "Select dtVencimento From Parcelas Where cdUnidadeGestora = " & snpValoresEmpenho("cdUnidadeGestora").Value & " And idEmpenho = " & snpValoresEmpenho("idEmpenho").Value & " And dtAnoEmissao = " & snpValoresEmpenho("dtAnoEmissao").Value & " And nrSequenciaSubempenho = " & snpValoresEmpenho("nrSequenciaSubEmpenho").Value & " And nrEmpenho = " & "'" & snpValoresEmpenho("nrEmpenho").Value & "'" & " ORDER BY dtVencimento DESC"
                ' Descending order makes the first row the latest due date among the existing
                ' installments, and the generated installment reuses that due date.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, modHNDCONSTDBTIPO.dbOpenDynaset, glbPlataforma, snpDataReferencia) Then
                    GoTo TrataParcelaExit
                End If
                If Not snpDataReferencia.EOF Then
                    locdtVencimento = snpDataReferencia("dtVencimento").Value
                End If
                snpDataReferencia.Close()
                '--------------------------------------------------------------------

                'busca a data de pagamento de referencia
                '-----------------------------------------------------------------------------------------------------------------------
                If snpValoresEmpenho("TipoEmpenho").Value = 1 Then
                    ' Uses the same choice of type 445 or 453 as the branch above. Here
                    ' snpParcelas is still open from the first query, so the failure exits below
                    ' close it as well.
                    If snpValoresEmpenho("dtAnoEmissao").Value = Year(VariaveisGlobais.glbDtMovimento) Then
                        glbSQL = "Select dtMovimento From Movimento Where cdUnidadeGestora = " & snpValoresEmpenho("cdUnidadeGestora").Value & " And idEmpenho = " & snpValoresEmpenho("idEmpenho").Value & " And dtAnoEmissao = " & snpValoresEmpenho("dtAnoEmissao").Value & " And nrSequenciaSubempenho = " & snpValoresEmpenho("nrSequenciaSubEmpenho").Value & " And nrEmpenho = " & "'" & snpValoresEmpenho("nrEmpenho").Value & "'" & " And cdTipoMovimento =  445 ORDER BY dtMovimento DESC"
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, modHNDCONSTDBTIPO.dbOpenDynaset, glbPlataforma, snpDataReferencia) Then
                            snpParcelas.Close()
                            GoTo TrataParcelaExit
                        End If
                    Else
                        glbSQL = "Select dtMovimento From Movimento Where cdUnidadeGestora = " & snpValoresEmpenho("cdUnidadeGestora").Value & " And idEmpenho = " & snpValoresEmpenho("idEmpenho").Value & " And dtAnoEmissao = " & snpValoresEmpenho("dtAnoEmissao").Value & " And nrSequenciaSubempenho = " & snpValoresEmpenho("nrSequenciaSubEmpenho").Value & " And nrEmpenho = " & "'" & snpValoresEmpenho("nrEmpenho").Value & "'" & " And cdTipoMovimento =  453 ORDER BY dtMovimento DESC"
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, modHNDCONSTDBTIPO.dbOpenDynaset, glbPlataforma, snpDataReferencia) Then
                            snpParcelas.Close()
                            GoTo TrataParcelaExit
                        End If
                    End If
                Else
                    glbSQL = "Select dtMovimento From Movimento Where cdUnidadeGestora = " & snpValoresEmpenho("cdUnidadeGestora").Value & " And idEmpenho = " & snpValoresEmpenho("idEmpenho").Value & " And dtAnoEmissao = " & snpValoresEmpenho("dtAnoEmissao").Value & " And nrSequenciaSubempenho = " & snpValoresEmpenho("nrSequenciaSubEmpenho").Value & " And nrEmpenho = " & "'" & snpValoresEmpenho("nrEmpenho").Value & "'" & " And cdTipoMovimento =  453 ORDER BY dtMovimento DESC"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, modHNDCONSTDBTIPO.dbOpenDynaset, glbPlataforma, snpDataReferencia) Then
                        snpParcelas.Close()
                        GoTo TrataParcelaExit
                    End If
                End If
                ' Applies the same rule as above: locdtPagamento is filled only if it is still
                ' empty.
                If Not snpDataReferencia.EOF Then
                    If locdtPagamento = "" Then
                        locdtPagamento = snpDataReferencia("dtMovimento").Value
                    End If
                End If
                snpDataReferencia.Close()

                'trata valores de parcela
                snpParcelas.MoveLast(0)

                ' The cursor is ordered by nrParcela, so after MoveLast this is the highest
                ' installment number.
                locMaiorParcela = snpParcelas("nrParcela").Value
                ' Closed because the mode-specific query below reopens snpParcelas.
                snpParcelas.Close()
            End If
        End If

        ' Reopens snpParcelas with the filter and order that decide which installments receive the
        ' amount first.
        If locFuncao = "Estorno" Then

            ' Reversal walks only paid installments, most recent payment first and highest number
            ' first among ties, so the latest payments are undone first.
            glbSQL = "Select * From Parcelas Where cdUnidadeGestora = " & snpValoresEmpenho("cdUnidadeGestora").Value & " And idEmpenho = " & snpValoresEmpenho("idEmpenho").Value & " And dtAnoEmissao = " & snpValoresEmpenho("dtAnoEmissao").Value & " And nrSequenciaSubempenho = " & snpValoresEmpenho("nrSequenciaSubEmpenho").Value & " And nrEmpenho = " & "'" & snpValoresEmpenho("nrEmpenho").Value & "'" & " And not isnull(dtPagamento) ORDER BY dtPagamento DESC, nrParcela DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, modHNDCONSTDBTIPO.dbOpenDynaset, glbPlataforma, snpParcelas) Then
                GoTo TrataParcelaExit
            End If


        ElseIf locFuncao = "Pagamento" Then

            ' Payment walks only unpaid installments, earliest due date first and lowest number
            ' first among ties.
            glbSQL = "Select * From Parcelas Where cdUnidadeGestora = " & snpValoresEmpenho("cdUnidadeGestora").Value & " And idEmpenho = " & snpValoresEmpenho("idEmpenho").Value & " And dtAnoEmissao = " & snpValoresEmpenho("dtAnoEmissao").Value & " And nrSequenciaSubempenho = " & snpValoresEmpenho("nrSequenciaSubEmpenho").Value & " And nrEmpenho = " & "'" & snpValoresEmpenho("nrEmpenho").Value & "'" & " And isnull(dtPagamento) ORDER BY dtVencimento, nrParcela"
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, modHNDCONSTDBTIPO.dbOpenDynaset, glbPlataforma, snpParcelas) Then
                GoTo TrataParcelaExit
            End If
            'Corrigido CPADM-35  

        ElseIf locFuncao = "Geração" Then
            ' The Geração path never reads from this cursor; it is only closed at the end.
            glbSQL = "Select * From Parcelas"
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, modHNDCONSTDBTIPO.dbOpenDynaset, glbPlataforma, snpParcelas) Then
                GoTo TrataParcelaExit
            End If
            'Corrigido CPADM-35

        ElseIf locFuncao = "Exclusão" Then

            ' Exclusion removes only unpaid installments, starting from the latest due date.
            glbSQL = " Select * From Parcelas " & _
                    " Where cdUnidadeGestora = " & snpValoresEmpenho("cdUnidadeGestora").Value & _
                    "   And idEmpenho = " & snpValoresEmpenho("idEmpenho").Value & _
                    "   And dtAnoEmissao = " & snpValoresEmpenho("dtAnoEmissao").Value & _
                    "   And nrSequenciaSubempenho = " & snpValoresEmpenho("nrSequenciaSubEmpenho").Value & _
                    "   And nrEmpenho = " & "'" & snpValoresEmpenho("nrEmpenho").Value & "'" & _
                    "   And isnull(dtPagamento) " & _
                    " ORDER BY dtVencimento DESC, nrParcela DESC"

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, modHNDCONSTDBTIPO.dbOpenDynaset, glbPlataforma, snpParcelas) Then
                GoTo TrataParcelaExit
            End If

        ElseIf locFuncao = "ExclusãoPaga" Then

            ' ExclusãoPaga takes paid and unpaid installments alike, newest payment date first and
            ' then highest number.
            glbSQL = " Select * From Parcelas " & _
                    " Where cdUnidadeGestora = " & snpValoresEmpenho("cdUnidadeGestora").Value & _
                    "   And idEmpenho = " & snpValoresEmpenho("idEmpenho").Value & _
                    "   And dtAnoEmissao = " & snpValoresEmpenho("dtAnoEmissao").Value & _
                    "   And nrSequenciaSubempenho = " & snpValoresEmpenho("nrSequenciaSubEmpenho").Value & _
                    "   And nrEmpenho = " & "'" & snpValoresEmpenho("nrEmpenho").Value & "'" & _
                    " ORDER BY dtPagamento DESC, nrParcela DESC"

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, modHNDCONSTDBTIPO.dbOpenDynaset, glbPlataforma, snpParcelas) Then
                GoTo TrataParcelaExit
            End If

        End If

        'nova parcela
        '------------

        If locFuncao = "Geração" Then

            ' Geração changes no existing rows; the whole amount becomes the new installment
            ' inserted below.
            locVlRetorno = locVlAPagar

        Else

            ' Every other mode needs at least one row from the filtered cursor, and an empty
            ' cursor is reported as an inconsistency.
            If snpParcelas.EOF Then

                snpParcelas.Close()
                If snpValoresEmpenho("nrSequenciaSubEmpenho").Value = 0 Then
                    locMensagem = "Erro no tratamento de Parcelas do empenho " & snpValoresEmpenho("dtAnoEmissao").Value & "/" & snpValoresEmpenho("nrEmpenho").Value & " da U.G. " & snpValoresEmpenho("cdUnidadeGestora").Value & ", consulte a posição do Empenho e verifique!"
                Else
                    ' For a subempenho the message adds the sequence padded to four digits, so
                    ' sequence 7 appears as 0007.
                    locMensagem = "Erro no tratamento de Parcelas do empenho " & snpValoresEmpenho("dtAnoEmissao").Value & "/" & snpValoresEmpenho("nrEmpenho").Value & "/" & VBLibrary.VB6Methods.Format6(snpValoresEmpenho("nrSequenciaSubEmpenho").Value, "0000", 0, 0) & " da U.G. " & snpValoresEmpenho("cdUnidadeGestora").Value & ", consulte a posição do Subempenho e verifique!"
                End If
                locMensagem &= vbCr & "Para constatar se há problemas com parcelas de outros empenhos/subempenhos, execute a opção de Verificação de Inconsistências no CPADM!"
                GoTo TrataParcelaExit

            End If

            ' The exclusion modes subtract the amount from installments in cursor order. Whole
            ' installments are deleted while the amount exceeds them, and the row where the amount
            ' runs out is either reduced or deleted. For example, 150 against installments of 100
            ' and then 80 deletes the first row and leaves the second at 30.
            If locFuncao = "Exclusão" Or locFuncao = "ExclusãoPaga" Then

                ' The loop also stops when the cursor runs out. Any remainder then stays in
                ' locVlAPagar, and the function still returns True.
                Do While locVlAPagar <> 0

                    If locVlAPagar > snpParcelas("vlParcela").Value Then

                        locVlAPagar -= snpParcelas("vlParcela").Value
                        ' Rows are matched by the full key plus dtVencimento and nrParcela. The
                        ' date is written as a #mm/dd/yyyy# literal, as in every statement below.
                        glbSQL = "DELETE FROM Parcelas"
                        glbSQL &= " WHERE cdUnidadeGestora = " & snpParcelas("cdUnidadeGestora").Value & " And idEmpenho = " & snpParcelas("idEmpenho").Value
                        glbSQL &= " AND dtAnoEmissao = " & snpParcelas("dtAnoEmissao").Value
                        glbSQL &= " AND nrEmpenho = '" & snpParcelas("nrEmpenho").Value & "'"
                        glbSQL &= " AND nrSequenciaSubempenho = " & snpParcelas("nrSequenciaSubEmpenho").Value
                        glbSQL &= " AND dtVencimento = #" & VBLibrary.VB6Methods.Format6(snpParcelas("dtVencimento").Value, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL &= " AND nrParcela = " & snpParcelas("nrParcela").Value
                        ' The action query runs through supCreateRecordset with the snapshot type
                        ' and no recordset argument.
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, modHNDCONSTDBTIPO.dbOpenSnapshot, glbPlataforma) Then
                            snpParcelas.Close()
                            GoTo TrataParcelaExit
                        End If

                    ElseIf locVlAPagar < snpParcelas("vlParcela").Value Then

                        glbSQL = "UPDATE Parcelas SET "
                        ' Cleared again once the update succeeds, so the exclusion modes never
                        ' insert a new installment.
                        locVlRetorno = locVlAPagar
                        ' Subtracts the remaining amount from the stored value in place; the
                        ' amount goes into the SQL text through supConverteNumeroFormatoAmericano.
                        glbSQL &= "vlParcela = vlParcela - " & supConverteNumeroFormatoAmericano(locVlAPagar)
                        locdtVencimento = snpParcelas("dtVencimento").Value
                        locVlAPagar = 0
                        glbSQL &= " WHERE cdUnidadeGestora = " & snpParcelas("cdUnidadeGestora").Value & " And idEmpenho = " & snpParcelas("idEmpenho").Value
                        glbSQL &= " AND dtAnoEmissao = " & snpParcelas("dtAnoEmissao").Value
                        glbSQL &= " AND nrEmpenho = '" & snpParcelas("nrEmpenho").Value & "'"
                        glbSQL &= " AND nrSequenciaSubempenho = " & snpParcelas("nrSequenciaSubEmpenho").Value
                        glbSQL &= " AND dtVencimento = #" & VBLibrary.VB6Methods.Format6(snpParcelas("dtVencimento").Value, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL &= " AND nrParcela = " & snpParcelas("nrParcela").Value
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, modHNDCONSTDBTIPO.dbOpenSnapshot, glbPlataforma) Then
                            snpParcelas.Close()
                            GoTo TrataParcelaExit
                        End If
                        locVlRetorno = 0
                        Exit Do

                    ElseIf locVlAPagar = snpParcelas("vlParcela").Value Then

                        locVlAPagar = 0
                        glbSQL = "DELETE FROM Parcelas "
                        glbSQL &= "WHERE cdUnidadeGestora = " & snpParcelas("cdUnidadeGestora").Value & " And idEmpenho = " & snpParcelas("idEmpenho").Value
                        glbSQL &= " AND dtAnoEmissao = " & snpParcelas("dtAnoEmissao").Value
                        glbSQL &= " AND nrEmpenho = '" & snpParcelas("nrEmpenho").Value & "'"
                        glbSQL &= " AND nrSequenciaSubempenho = " & snpParcelas("nrSequenciaSubEmpenho").Value
                        glbSQL &= " AND dtVencimento = #" & VBLibrary.VB6Methods.Format6(snpParcelas("dtVencimento").Value, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL &= " AND nrParcela = " & snpParcelas("nrParcela").Value
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, modHNDCONSTDBTIPO.dbOpenSnapshot, glbPlataforma) Then
                            snpParcelas.Close()
                            GoTo TrataParcelaExit
                        End If
                        locVlRetorno = 0
                        Exit Do

                    End If

                    snpParcelas.MoveNext()
                    If snpParcelas.EOF Then Exit Do
                Loop

            ElseIf locFuncao = "Estorno" Then

                ' Reversal unpays installments in cursor order. Each installment that the amount
                ' fully covers gets its dtPagamento set to Null. When the amount ends inside an
                ' installment, that row keeps its payment date but shrinks by the amount, and the
                ' amount becomes a new installment with the same due date. For example, reversing
                ' 30 on a paid 100 leaves a paid 70 and inserts 30.
                Do While locVlAPagar <> 0

                    glbSQL = "UPDATE Parcelas SET "
                    If locVlAPagar > snpParcelas("vlParcela").Value Then

                        ' The amount covers this whole installment, which becomes unpaid; the rest
                        ' carries to the next row.
                        locVlAPagar -= snpParcelas("vlParcela").Value
                        glbSQL &= "dtPagamento =  Null "

                    ElseIf locVlAPagar < snpParcelas("vlParcela").Value Then

                        ' The reversed part becomes locVlRetorno, the value of the installment
                        ' inserted at the end.
                        locVlRetorno = locVlAPagar
                        glbSQL &= "vlParcela = vlParcela - " & supConverteNumeroFormatoAmericano(locVlAPagar)
                        ' Remembered as the due date of the split-off installment.
                        locdtVencimento = snpParcelas("dtVencimento").Value
                        locVlAPagar = 0

                    ElseIf locVlAPagar = snpParcelas("vlParcela").Value Then

                        locVlAPagar = 0
                        glbSQL &= "dtPagamento =  Null "

                    End If

                    glbSQL &= " WHERE cdUnidadeGestora = " & snpParcelas("cdUnidadeGestora").Value & " And idEmpenho = " & snpParcelas("idEmpenho").Value
                    glbSQL &= " AND dtAnoEmissao = " & snpParcelas("dtAnoEmissao").Value
                    glbSQL &= " AND nrEmpenho = '" & snpParcelas("nrEmpenho").Value & "'"
                    glbSQL &= " AND nrSequenciaSubempenho = " & snpParcelas("nrSequenciaSubEmpenho").Value
                    glbSQL &= " AND dtVencimento = #" & VBLibrary.VB6Methods.Format6(snpParcelas("dtVencimento").Value, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL &= " AND nrParcela = " & snpParcelas("nrParcela").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, modHNDCONSTDBTIPO.dbOpenSnapshot, glbPlataforma) Then
                        snpParcelas.Close()
                        GoTo TrataParcelaExit
                    End If
                    ' Once the amount reaches zero, the While test ends the loop on its next
                    ' check.
                    snpParcelas.MoveNext()
                    If snpParcelas.EOF Then Exit Do

                Loop

            ElseIf locFuncao = "Pagamento" Then

                ' Payment marks installments as paid in due-date order. Installments the amount
                ' fully covers keep their value. The row where the amount ends is cut down to the
                ' paid portion, and the rest becomes a new installment with the same due date. For
                ' example, paying 60 on an installment of 100 stores 60 as paid and inserts 40.
                Do While locVlAPagar <> 0

                    glbSQL = "UPDATE Parcelas SET "
                    ' With no reference payment date, each installment is stamped with its own due
                    ' date as the payment date.
                    If locdtPagamento = "" Then
                        glbSQL &= "dtPagamento = #" & VBLibrary.VB6Methods.Format6(snpParcelas("dtVencimento").Value, "mm/dd/yyyy", 0, 0) & "#"
                    Else
                        glbSQL &= "dtPagamento = #" & VBLibrary.VB6Methods.Format6(locdtPagamento, "mm/dd/yyyy", 0, 0) & "#"
                    End If
                    If locVlAPagar > snpParcelas("vlParcela").Value Then

                        ' The whole installment is paid, and the remainder moves on to the next
                        ' row.
                        locVlAPagar -= snpParcelas("vlParcela").Value

                    ElseIf locVlAPagar < snpParcelas("vlParcela").Value Then

                        ' The unpaid remainder, the installment value minus the amount, is kept in
                        ' locVlRetorno for the insert below.
                        locVlRetorno = snpParcelas("vlParcela").Value - locVlAPagar
                        locdtVencimento = snpParcelas("dtVencimento").Value
                        ' Here vlParcela is overwritten with the paid portion, whereas the
                        ' reversal and exclusion branches subtract from it.
                        glbSQL &= ", vlParcela = " & supConverteNumeroFormatoAmericano(locVlAPagar)
                        locVlAPagar = 0

                    ElseIf locVlAPagar = snpParcelas("vlParcela").Value Then

                        locVlAPagar = 0

                    End If
                    glbSQL &= " WHERE cdUnidadeGestora = " & snpParcelas("cdUnidadeGestora").Value & " And idEmpenho = " & snpParcelas("idEmpenho").Value
                    glbSQL &= " AND dtAnoEmissao = " & snpParcelas("dtAnoEmissao").Value
                    glbSQL &= " AND nrEmpenho = '" & snpParcelas("nrEmpenho").Value & "'"
                    glbSQL &= " AND nrSequenciaSubempenho = " & snpParcelas("nrSequenciaSubEmpenho").Value
                    glbSQL &= " AND dtVencimento = #" & VBLibrary.VB6Methods.Format6(snpParcelas("dtVencimento").Value, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL &= " AND nrParcela = " & snpParcelas("nrParcela").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, modHNDCONSTDBTIPO.dbOpenSnapshot, glbPlataforma) Then
                        snpParcelas.Close()
                        GoTo TrataParcelaExit
                    End If
                    snpParcelas.MoveNext()
                    If snpParcelas.EOF Then Exit Do

                Loop

            End If

        End If

        ' Runs when Geração carries a nonzero amount, or when a payment or reversal has split an
        ' installment.
        If locVlRetorno <> 0 Then

            glbSQL = "INSERT INTO Parcelas ("
            glbSQL &= "cdUnidadeGestora, "
            glbSQL &= "idEmpenho, "
            glbSQL &= "dtAnoEmissao, "
            glbSQL &= "nrEmpenho, "
            glbSQL &= "nrSequenciaSubempenho, "
            glbSQL &= "dtVencimento, "
            glbSQL &= "nrParcela, "
            glbSQL &= "dtPagamento, "
            glbSQL &= "vlParcela) "
            glbSQL &= "VALUES ("
            glbSQL &= snpValoresEmpenho("cdUnidadeGestora").Value
            glbSQL &= ", " & snpValoresEmpenho("idEmpenho").Value
            glbSQL &= ", " & snpValoresEmpenho("dtAnoEmissao").Value
            glbSQL &= ", " & """" & supDuplicaAspas(snpValoresEmpenho("nrEmpenho").Value) & """"
            glbSQL &= ", " & snpValoresEmpenho("nrSequenciaSubEmpenho").Value
            ' In Geração the due date is the one derived from settings, the emission date or the
            ' latest existing installment; otherwise it is the due date of the installment that
            ' was split.
            glbSQL &= ", #" & VBLibrary.VB6Methods.Format6(locdtVencimento, "mm/dd/yyyy", 0, 0) & "#"
            ' Numbered one past locMaiorParcela, so a highest existing number of 3 gives 4.
            glbSQL &= ", " & CStr(locMaiorParcela + 1)

            ' When locCriarParcelaPaga is set, the new row is inserted already paid; otherwise its
            ' dtPagamento is Null.
            If locCriarParcelaPaga Then

                If locdtPagamento = "" Then
                    ' This default stays in locDtPagamento after the function returns, because the
                    ' variable is not local.
                    locdtPagamento = locdtVencimento
                End If
                ' DateDiff from the due date to the payment date is negative when payment comes
                ' first. Payment five days before the due date gives -5, and the due date is
                ' stored instead, so the stored payment date is never earlier than the due date.
                If VBLibrary.VB6VariantMethods.DateDiff6("d", locdtVencimento, locdtPagamento, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                    glbSQL &= ", #" & VBLibrary.VB6Methods.Format6(locdtVencimento, "mm/dd/yyyy", 0, 0) & "#"
                Else
                    glbSQL &= ", #" & VBLibrary.VB6Methods.Format6(locdtPagamento, "mm/dd/yyyy", 0, 0) & "#"
                End If

            Else

                glbSQL &= ",  Null "

            End If

            ' The value goes through supConverteNumeroFormatoAmericano before being written into
            ' the SQL text, just as in the updates.
            glbSQL &= ", " & supConverteNumeroFormatoAmericano(locVlRetorno)
            glbSQL &= ")"
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, modHNDCONSTDBTIPO.dbOpenSnapshot, glbPlataforma) Then
                snpParcelas.Close()
                GoTo TrataParcelaExit
            End If

        End If
        ' Every path that reaches this line still holds an open mode-specific cursor.
        snpParcelas.Close()


        ' Only a run that reaches this line returns True.
        locRetorno = True


' Common exit target: it returns locRetorno, which is still False on any jump, and closes no
' recordsets itself.
TrataParcelaExit:

        Return locRetorno

    End Function

End Module
