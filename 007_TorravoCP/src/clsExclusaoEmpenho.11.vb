' Reverses a deleted commitment movement by adding or subtracting its value on the commitment's
' accumulated totals. RecuperaValoresEmpenho checks that a ValoresEmpenho row exists for the unit,
' year, commitment number and the sub-commitment sequence held in the class field locnrSubempenho.
' It then builds one UPDATE in the shared glbSQL, choosing the SET items by movement type, system
' history and standard history. RecuperaValoresEmpenhoExtra does the same for ValoresEmpenhoExtra,
' keyed only by unit, year and number. Both return a Short flag (True becomes -1, False 0), and
' locnrSubempenho must be set before RecuperaValoresEmpenho runs.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class clsExclusaoEmpenho

    '---------------------------------------------------------------------------------------
    ' Procedure : RecuperaValoresEmpenho
    ' Purpose   : Recupera valores do empenho
    '---------------------------------------------------------------------------------------
    '
    Private Function RecuperaValoresEmpenho(pardtAnoEmissao As Short, parCdTipoMovimento As Short, parCdHistoricoSistema As Short, parCdUnidadeGestora As Short, parnrEmpenho As String, parvlMovimento As Decimal, parVlReservado As Decimal, parcdHistoricoPadrao As Short, parnrSequenciaSubEmpenho As Short, parInMovimentoRestos As Short, parUsaAntecipacao As Short, parNrSequencia As Integer) As Short
        ' Rst is only an existence check on the totals row and must be closed on every later exit;
        ' rstEmpenho and rst1 are opened only inside the date-clearing branch further down.
        Dim rstEmpenho As DAORecordset, rst1 As DAORecordset, Rst As DAORecordset

        '
        'Caso o empenho seja de um exercício anterior e esteja sendo excluído um estorno gerado
        'através dos processamentos de encerramento, significa que estamos reabrindo o movimento
        'de RESTOS A PAGAR, o qual deve ser descontabilizado do ANO anterior.
        '
        If pardtAnoEmissao < Year(VariaveisGlobais.glbDtMovimento) And ((parCdTipoMovimento = 472 And parCdHistoricoSistema = 538) Or (parCdTipoMovimento = 473 And parCdHistoricoSistema = 539)) Then
            ' Success is reported without any database access, so the caller carries on as if the
            ' totals had been adjusted.
            RecuperaValoresEmpenho = True
            Exit Function
        End If

        ' From here on every Exit Function reports failure; True is set only after the UPDATE has
        ' run or when no totals row exists.
        RecuperaValoresEmpenho = False

        ' The key uses the class field locnrSubempenho, not the parnrSequenciaSubEmpenho
        ' parameter, and the UPDATE's WHERE repeats the same key, so the checked row and the
        ' updated row are the same.
        glbSQL = "Select * From ValoresEmpenho Where " & _
            "cdUnidadeGestora = " & CStr(parCdUnidadeGestora) & _
            " And dtAnoEmissao = " & CStr(pardtAnoEmissao) & _
            " And nrEmpenho = " & funSQLAjustaString(parnrEmpenho) & _
            " And nrSequenciaSubempenho = " & CStr(locnrSubempenho)
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, Rst) Then Exit Function

        ' With no totals row nothing is updated, yet the function still reaches the end and
        ' returns True.
        If Not Rst.EOF Then
            glbSQL = "UPDATE ValoresEmpenho SET "

            'Verifica o histórico do movimento do movimento ---------------------------------------
            If parCdTipoMovimento = 472 Then
                glbSQL = glbSQL & " vlRestosAPrestar = vlRestosAPrestar + " & supConverteNumeroFormatoAmericano(parvlMovimento)
            ElseIf parCdTipoMovimento = 473 Then
                glbSQL = glbSQL & " vlRestosAPrestar = vlRestosAPrestar - " & supConverteNumeroFormatoAmericano(parvlMovimento)
            ElseIf parCdTipoMovimento = 474 Then 'Restituição --------------------------------------
                ' The first SET item carries no leading comma and every later item starts with ",
                ' ", so exactly one first item per branch keeps the list valid.
                glbSQL = glbSQL & "vlRestituicao = vlRestituicao - " & supConverteNumeroFormatoAmericano(parvlMovimento)
            ElseIf parCdTipoMovimento = 475 Then 'Restituição --------------------------------------
                glbSQL = glbSQL & "vlRestituicao = vlRestituicao + " & supConverteNumeroFormatoAmericano(parvlMovimento)
            ElseIf parCdTipoMovimento >= 430 And parCdTipoMovimento <= 432 Then 'Empenho --------
                glbSQL = glbSQL & "vlEmpenhado = vlEmpenhado - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                ' On deletion of an original commitment the reserve is returned only when
                ' positive, while the annulment branches below change vlReserva even by zero.
                If parVlReservado > 0 Then
                    glbSQL = glbSQL & ", vlReserva = vlReserva - " & supConverteNumeroFormatoAmericano(parVlReservado)
                End If
            ElseIf parCdTipoMovimento = 433 Then 'Anulação
                glbSQL = glbSQL & "vlAnulado = vlAnulado - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                glbSQL = glbSQL & ", vlReserva = vlReserva + " & supConverteNumeroFormatoAmericano(parVlReservado)
                ' For a prior-year annulment the cancelled amount is split unless Audesp is used
                ' or the unit's state is PR; e.g. movement 100 with 30 reserved lowers
                ' vlCanceladoProcessado by 30 and vlCanceladoNaoProcessado by 70, while the
                ' Audesp/PR path lowers vlCanceladoNaoProcessado by the full 100.
                If pardtAnoEmissao < Year(VariaveisGlobais.glbDtMovimento) Then
                    If glbUsaAudesp Or glbUFPrefeitura = "PR" Then
                        glbSQL = glbSQL & ", vlCanceladoNaoProcessado = vlCanceladoNaoProcessado - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    Else
                        glbSQL = glbSQL & ", vlCanceladoProcessado = vlCanceladoProcessado - " & supConverteNumeroFormatoAmericano(parVlReservado)
                        glbSQL = glbSQL & ", vlCanceladoNaoProcessado = vlCanceladoNaoProcessado - " & supConverteNumeroFormatoAmericano(parvlMovimento - parVlReservado)
                    End If
                End If
            ElseIf parCdTipoMovimento = 434 Then 'Estorno Anulação
                glbSQL = glbSQL & "vlAnulado = vlAnulado + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                glbSQL = glbSQL & ", vlReserva = vlReserva - " & supConverteNumeroFormatoAmericano(parVlReservado)
                ' Mirror of the annulment branch with the signs reversed, using the same split
                ' between processed and non-processed cancellation.
                If pardtAnoEmissao < Year(VariaveisGlobais.glbDtMovimento) Then
                    If glbUsaAudesp Or glbUFPrefeitura = "PR" Then
                        glbSQL = glbSQL & ", vlCanceladoNaoProcessado = vlCanceladoNaoProcessado + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    Else
                        glbSQL = glbSQL & ", vlCanceladoProcessado = vlCanceladoProcessado + " & supConverteNumeroFormatoAmericano(parVlReservado)
                        glbSQL = glbSQL & ", vlCanceladoNaoProcessado = vlCanceladoNaoProcessado + " & supConverteNumeroFormatoAmericano(parvlMovimento - parVlReservado)
                    End If
                End If
            ElseIf parCdTipoMovimento = 440 Or parCdTipoMovimento = 442 Or parCdTipoMovimento = 443 Or (parCdTipoMovimento = 464 And parCdHistoricoSistema = 534) Then
                glbSQL = glbSQL & "VlEmissaoCheque = VlEmissaoCheque - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                glbSQL = glbSQL & ", VlLiquidado = VlLiquidado - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                ' The extra adjustments for types 440 and 442 apply only when locnrSubempenho is
                ' above zero, so plain commitments change just the cheque and liquidated totals.
                If parCdTipoMovimento = 440 And locnrSubempenho > 0 Then 'Provisão por estimativa - provisão
                    glbSQL = glbSQL & ", vlEmpenhado = vlEmpenhado - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                End If
                If parCdTipoMovimento = 442 And locnrSubempenho > 0 Then 'Provisão por estimativa - estorno
                    glbSQL = glbSQL & ", vlAnulado = vlAnulado + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                End If
            ElseIf parCdTipoMovimento = 441 Or parCdTipoMovimento = 444 Or (parCdTipoMovimento = 465 And parCdHistoricoSistema = 535) Then
                glbSQL = glbSQL & "VlEmissaoCheque = VlEmissaoCheque + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                glbSQL = glbSQL & ", VlLiquidado = VlLiquidado + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                If parCdTipoMovimento = 441 And locnrSubempenho > 0 Then 'Provisão por estimativa - provisão
                    glbSQL = glbSQL & ", vlAnulado = vlAnulado - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                End If
            ElseIf parCdTipoMovimento = 445 Or parCdTipoMovimento = 453 Or (parCdTipoMovimento = 472 And parCdHistoricoSistema = 455) Then
                'Este trecho do programa serve para atualizar os valores gerados a partir dos programas de Restos das Unidades Gestoras
                'Para evitar erro na apropriação
                If pardtAnoEmissao = glbExercicio Or (pardtAnoEmissao <> glbExercicio And parCdHistoricoSistema <> 513) Then
                    glbSQL = glbSQL & "vlPago = vlPago - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                Else
                    glbSQL = glbSQL & "vlPago = vlPago "
                End If
                ' Type 453 with standard history 576 also lowers the reserve; the cheque total
                ' rises only when the parnrSequenciaSubEmpenho parameter, not the class field, is
                ' above zero.
                If parCdTipoMovimento = 453 And parcdHistoricoPadrao = 576 Then ' Id da tabela modelo Historico -> utilizado para estornar anulação de empenho
                    If parnrSequenciaSubEmpenho > 0 Then
                        glbSQL = glbSQL & ", VlEmissaoCheque = VlEmissaoCheque + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    End If
                    glbSQL = glbSQL & ", vlReserva = vlReserva - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                End If
                If parCdHistoricoSistema = 513 Then
                    glbSQL = glbSQL & ", vlRestituicao = vlRestituicao + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                End If
                ' parInMovimentoRestos is a Short joined with And to Boolean terms; any nonzero
                ' value lets the branch run because True converts to -1, whose bits all match.
                If parCdTipoMovimento = 445 And parCdHistoricoSistema = 513 And parInMovimentoRestos Then
                    glbSQL = glbSQL & ", VlLiquidado = VlLiquidado - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    glbSQL = glbSQL & ", vlAnulado = vlAnulado + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                End If

                'CASO A UNIDADE GESTORA NÃO POSSUA ANTECIPAÇÃO DE RECEITA,
                'ATUALIZA DATA DE PRESTAÇÃO DE CONTA DE NE´S QUE NÃO FOREM A NE
                'ORIGINAL E JÁ TIVERAM O PRIMEIRO LQ REGISTRADO
                If parUsaAntecipacao <> 1 And _
                        (parCdTipoMovimento = 445 Or parCdTipoMovimento = 453) And _
                        Not InInt(parCdHistoricoSistema, "512,513") And _
                        parnrSequenciaSubEmpenho = locnrSubempenho Then

                    ' Only commitments with cdCatEmpenho above 1 lead to date clearing; if this
                    ' query fails, Rst is closed and the function reports failure.
                    If Not supCreateRecordset("SELECT cdCatEmpenho FROM Empenho " & _
                                " WHERE cdUnidadeGestora = " & CStr(parCdUnidadeGestora) & _
                                " AND dtAnoEmissao = " & CStr(pardtAnoEmissao) & _
                                " AND nrEmpenho = " & funSQLAjustaString(parnrEmpenho) & _
                                " AND cdCatEmpenho > 1 ", 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rstEmpenho) Then
                        Rst.Close()
                        Exit Function
                    End If

                    If Not rstEmpenho.EOF Then
                        ' Looks for movements of the same type and history on this sub-commitment
                        ' whose nrSequencia is higher than the one being removed.
                        If Not supCreateRecordset("SELECT * FROM Movimento" & _
                                              " WHERE cdUnidadeGestora = " & CStr(parCdUnidadeGestora) & _
                                              " AND dtAnoEmissao = " & CStr(pardtAnoEmissao) & _
                                              " AND nrEmpenho = " & funSQLAjustaString(parnrEmpenho) & _
                                              " AND nrSequenciaSubempenho = " & CStr(locnrSubempenho) & _
                                              " AND cdTipoMovimento = " & CStr(parCdTipoMovimento) & _
                                              " AND cdHistoricoSistema = " & CStr(parCdHistoricoSistema) & _
                                              " AND nrSequencia > " & CStr(parNrSequencia), 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rst1) Then Exit Function

                        ' Example: with sequences 3 and 5 present, removing 5 finds nothing above
                        ' it, so both dates are cleared; removing 3 still finds 5, so the dates
                        ' are kept.
                        If rst1.EOF() = True Then
                            glbSQL = glbSQL & ", dtConcessao = NULL"
                            glbSQL = glbSQL & ", dtPrestacaoContas = NULL"
                        End If
                        rst1.Close()
                    End If
                    rstEmpenho.Close()
                End If
            ElseIf parCdTipoMovimento = 446 Or parCdTipoMovimento = 454 Or (parCdTipoMovimento = 473 And parCdHistoricoSistema = 456) Then
                ' Mirror of the 445/453 branch: vlPago rises, except for another year's commitment
                ' with history 512, which only fills the first SET slot.
                If pardtAnoEmissao = glbExercicio Or (pardtAnoEmissao <> glbExercicio And parCdHistoricoSistema <> 512) Then
                    glbSQL = glbSQL & "vlPago = vlPago + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                Else
                    glbSQL = glbSQL & "vlPago = vlPago "
                End If
                ' Type 454 with standard history 577 gives the reserve back; the cheque total
                ' falls only when the parnrSequenciaSubEmpenho parameter is above zero.
                If parCdTipoMovimento = 454 And parcdHistoricoPadrao = 577 Then ' Id da tabela modelo Historico -> utilizado para estornar anulação de empenho
                    If parnrSequenciaSubEmpenho > 0 Then
                        glbSQL = glbSQL & ", VlEmissaoCheque = VlEmissaoCheque - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    End If
                    glbSQL = glbSQL & ", vlReserva = vlReserva + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                End If
                If parCdHistoricoSistema = 512 Then
                    glbSQL = glbSQL & ", vlRestituicao = vlRestituicao - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    'quando entra com estorno de lancamento de restituição
                    'extraorçamentária (512), ou seja, cancela o ingresso no caixa, o exercício que está ingressando
                    'volta a ter um saldo à restituir, então tem que anular a data de prestação de contas
                    glbSQL = glbSQL & ", dtPrestacaoContas = Null"
                End If
                'CONTROLE PARA ANULAR O SALDO A PAGAR MESMO QUANDO O ESTORNO OCORRER EM EXERCICIOS DIFERENTES
                If glbUsaVencimento And _
                        parCdTipoMovimento = 446 And parCdHistoricoSistema = 512 And _
                        Val(glbExercicio) > 2006 Then
                    ' Applies only when glbUsaVencimento is on, the movement is 446 with history
                    ' 512 and the exercise number from Val(glbExercicio) is above 2006; liquidated
                    ' rises and annulled falls by the same value.
                    glbSQL = glbSQL & ", VlLiquidado = VlLiquidado + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    glbSQL = glbSQL & ", vlAnulado = vlAnulado - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                End If

            End If

            ' The WHERE is appended after whichever SET items the branches produced and repeats
            ' the key of the earlier SELECT.
            glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & CStr(parCdUnidadeGestora) & _
                 " AND dtAnoEmissao = " & CStr(pardtAnoEmissao)
            glbSQL = glbSQL & " AND nrEmpenho = " & funSQLAjustaString(parnrEmpenho)
            glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & CStr(locnrSubempenho) 'RELATIVO AS PROVISÕES QUE UTILIZAM SEQUENCIA
            ' The UPDATE runs through supCreateRecordset with a snapshot type and no output
            ' recordset; on failure Rst is closed and the function returns False.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                Rst.Close()
                Exit Function
            End If
        End If

        ' Reached on both the row-found and row-missing paths, so Rst is closed once either way.
        Rst.Close()

        RecuperaValoresEmpenho = True
    End Function


    ''' <summary>
    ''' Applies the same kind of reversal to ValoresEmpenhoExtra for types 450 to 454, returning
    ''' True (-1) only after the UPDATE succeeds and False (0) otherwise.
    ''' </summary>
    Private Function RecuperaValoresEmpenhoExtra(parCdUnidadeGestora As Short, pardtAnoEmissao As Short, parnrEmpenho As String, parCdTipoMovimento As Short, parvlMovimento As Decimal) As Short
        Dim sSQL As String

        RecuperaValoresEmpenhoExtra = False

        sSQL = "UPDATE ValoresEmpenhoExtra SET "
        If parCdTipoMovimento = 450 Then
            ' Type 450 lowers both the committed and cheque totals, while 451 and 452 move the
            ' annulled and cheque totals in opposite directions; 453 and 454 touch only vlPago.
            sSQL = sSQL & "vlEmpenhado = vlEmpenhado - " & funSQLAjustaNumericoDecimal(parvlMovimento)
            sSQL = sSQL & ", VlEmissaoCheque = VlEmissaoCheque - " & funSQLAjustaNumericoDecimal(parvlMovimento)
        ElseIf parCdTipoMovimento = 451 Then
            sSQL = sSQL & "vlAnulado = vlAnulado - " & funSQLAjustaNumericoDecimal(parvlMovimento)
            sSQL = sSQL & ", VlEmissaoCheque = VlEmissaoCheque + " & funSQLAjustaNumericoDecimal(parvlMovimento)
        ElseIf parCdTipoMovimento = 452 Then
            sSQL = sSQL & "vlAnulado = vlAnulado + " & funSQLAjustaNumericoDecimal(parvlMovimento)
            sSQL = sSQL & ", VlEmissaoCheque = VlEmissaoCheque - " & funSQLAjustaNumericoDecimal(parvlMovimento)
        ElseIf parCdTipoMovimento = 453 Then
            sSQL = sSQL & "vlPago = vlPago - " & funSQLAjustaNumericoDecimal(parvlMovimento)
        ElseIf parCdTipoMovimento = 454 Then
            sSQL = sSQL & "vlPago = vlPago + " & funSQLAjustaNumericoDecimal(parvlMovimento)
        End If
        ' Here numbers go through funSQLAjustaNumericoDecimal rather than
        ' supConverteNumeroFormatoAmericano used in RecuperaValoresEmpenho.
        sSQL = sSQL & " WHERE cdUnidadeGestora = " & CStr(parCdUnidadeGestora) & _
             " AND dtAnoEmissao = " & CStr(pardtAnoEmissao)
        ' There is no sub-commitment filter, so every ValoresEmpenhoExtra row for this unit, year
        ' and number gets the same change.
        sSQL = sSQL & " AND nrEmpenho = " & funSQLAjustaString_SQLSemConversao(parnrEmpenho)

        ' The statement runs through supExecutaSQL on the ODBC connection alone; a failed run
        ' leaves the False set at the start.
        If Not supExecutaSQL(sSQL, 512, glbDatabaseMvtoODBC) Then Exit Function

        RecuperaValoresEmpenhoExtra = True
    End Function

End Class
