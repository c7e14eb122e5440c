' Reverses a movement's effect on two balance tables: the supplier's monthly balance in
' SaldoFornecedor and a reserve record in ReservaSaldo. Each function first selects the target
' row, then builds one UPDATE in the shared glbSQL string, choosing the column and sign from the
' movement type. It runs that statement through supCreateRecordset and then closes the lookup
' recordset. Both return -1 when they finish and 0 when a database call fails.
' RecuperaReservaSaldo also re-reads the reserve afterwards and deletes it once its balance is no
' longer positive.
Imports SULibrary
Imports VBLibrary
Imports System.Runtime.InteropServices
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao

Partial Public Class clsExclusaoEmpenho

    ''' <summary>
    ''' Returns -1 when the supplier balance was adjusted, when there was nothing to adjust, or when
    ''' the guard skips the movement. Returns 0 when a select or update fails.
    ''' </summary>
    Private Function RecuperaSaldoFornecedor(ByVal parCdUnidadeGestora As Short, _
                                      ByVal pardtAnoEmissao As Short, ByVal parCdTipoMovimento As Short, _
                                      ByVal parCdHistoricoSistema As Short, ByVal parvlMovimento As Decimal, _
                                      ByVal parcdFornecedor As Integer, _
                                      ByVal pardtMovimento As Date) As Short

        Dim rdoTabela As DAORecordset

        ' VB evaluates And before Or, so the parenthesised part reads as (472 and history not 455)
        ' or (473 and history not 456). For example, an emission from the year before
        ' glbDtMovimento with type 472 and history 400 returns -1 at once and touches no row.
        If pardtAnoEmissao < Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) And (parCdTipoMovimento = 472 And parCdHistoricoSistema <> 455 Or parCdTipoMovimento = 473 And parCdHistoricoSistema <> 456) Then
            RecuperaSaldoFornecedor = -1
            Exit Function
        End If

        ' From here on, any Exit Function returns 0, which callers can treat as failure.
        RecuperaSaldoFornecedor = 0

        ' The row is keyed by unit, supplier and the month number of the movement date only.
        glbSQL = "Select * From SaldoFornecedor Where cdUnidadeGestora = " & parCdUnidadeGestora
        glbSQL = glbSQL & " And cdFornecedor = " & parcdFornecedor
        glbSQL = glbSQL & " And dtMesMovimento = " & Month(pardtMovimento)

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpTabela, glbPlataforma, rdoTabela) Then Exit Function

        ' When no balance row exists for that month, no UPDATE is issued, yet the function still
        ' returns -1 below.
        If rdoTabela.EOF = False Then

            glbSQL = "UPDATE SaldoFornecedor SET "

            ' Types 430 to 432 always reduce vlEmpenhado. Type 434 reduces vlEmpenhadoExtra
            ' instead when the emission year is before the year of glbDtMovimento.
            If (parCdTipoMovimento >= 430 And parCdTipoMovimento <= 432) Or parCdTipoMovimento = 434 Then       '*** INSERCAO DE NOTA 430 EMPENHO ***
                If parCdTipoMovimento = 434 And pardtAnoEmissao < Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) Then
                    glbSQL = glbSQL & "vlEmpenhadoExtra = vlEmpenhadoExtra - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                Else
                    glbSQL = glbSQL & "vlEmpenhado = vlEmpenhado - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                End If

            ElseIf parCdTipoMovimento = 433 Then                                                               '*** REFORCO DE EMPENHO ***
                ' An emission from the current year adds to vlEmpenhado. An emission from any
                ' other year, earlier or later, adds to vlEmpenhadoExtra.
                If pardtAnoEmissao = Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) Then
                    glbSQL = glbSQL & "vlEmpenhado = vlEmpenhado + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                Else
                    glbSQL = glbSQL & "vlEmpenhadoExtra = vlEmpenhadoExtra + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                End If

            ElseIf parCdTipoMovimento = 440 Or parCdTipoMovimento = 442 Or parCdTipoMovimento = 443 Then       '*** ESTORNO DE LIQUIDACAO ***
                glbSQL = glbSQL & "VlLiquidado = VlLiquidado - " & supConverteNumeroFormatoAmericano(parvlMovimento)

            ElseIf parCdTipoMovimento = 441 Or parCdTipoMovimento = 444 Then                                   '*** INSERCAO DE NOTA 441 LIQUIDACAO
                glbSQL = glbSQL & "VlLiquidado = VlLiquidado + " & supConverteNumeroFormatoAmericano(parvlMovimento)

            ElseIf parCdTipoMovimento = 445 Then                                                               '*** INSERCAO DE NOTA 445 EMISSAO PAGAMENTO
                If pardtAnoEmissao = Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) Then
                    glbSQL = glbSQL & "vlPago = vlPago - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    ' Only when glbUsaVencimento is set, the history is 513 and Val(glbExercicio)
                    ' is above 2006 does the payment reversal also subtract the same amount from
                    ' VlLiquidado and VlEmpenhado. The extra columns are appended with leading
                    ' commas to the same SET clause.
                    If glbUsaVencimento And parCdHistoricoSistema = 513 And Val(glbExercicio) > 2006 Then
                        glbSQL = glbSQL & ", VlLiquidado = VlLiquidado - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                        glbSQL = glbSQL & ", VlEmpenhado = VlEmpenhado - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    End If
                Else
                    glbSQL = glbSQL & "vlPagoExtra = vlPagoExtra - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                End If

            ElseIf parCdTipoMovimento = 446 Then                                                               '*** ESTORNO ***
                If pardtAnoEmissao = Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) Then
                    glbSQL = glbSQL & "vlPago = vlPago + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    ' This mirrors the 445 branch, with history 512, and adds the amount back to
                    ' all three columns.
                    If glbUsaVencimento And parCdHistoricoSistema = 512 And Val(glbExercicio) > 2006 Then
                        glbSQL = glbSQL & ", VlLiquidado = VlLiquidado + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                        glbSQL = glbSQL & ", VlEmpenhado = VlEmpenhado + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    End If
                Else
                    glbSQL = glbSQL & "vlPagoExtra = vlPagoExtra + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                End If

            ElseIf parCdTipoMovimento = 450 Or parCdTipoMovimento = 452 Then                                   '*** ESTORNO NOTAS DO TIPO INSERIDO DE COMPLEMENTO ***
                glbSQL = glbSQL & "vlEmpenhadoExtra = vlEmpenhadoExtra - " & supConverteNumeroFormatoAmericano(parvlMovimento)

            ElseIf parCdTipoMovimento = 451 Then                                                               '*** INSERCAO DE SUPLEMENTAR ***
                glbSQL = glbSQL & "vlEmpenhadoExtra = vlEmpenhadoExtra + " & supConverteNumeroFormatoAmericano(parvlMovimento)
            ElseIf parCdTipoMovimento = 472 Then                                                               '*** INSERCAO DE BAIXA PAGAMENTO ***
                ' For an earlier emission year, the guard at the top only lets this branch run
                ' with history 455. In that case the amount goes to vlEmpenhadoExtra and not to
                ' vlPago.
                If pardtAnoEmissao = Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) Then
                    glbSQL = glbSQL & "vlPago = vlPago - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                Else
                    glbSQL = glbSQL & "vlEmpenhadoExtra = vlEmpenhadoExtra + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                End If
            ElseIf parCdTipoMovimento = 473 Then                                                               '*** INSERCAO DE ESTORNOD DE BAIXA PAGAMENTO E RP ***
                ' For an earlier emission year, the guard at the top only lets this branch run
                ' with history 456. It undoes the 472 effect with the opposite sign.
                If pardtAnoEmissao = Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) Then
                    glbSQL = glbSQL & "vlPago = vlPago + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                Else
                    glbSQL = glbSQL & "vlEmpenhadoExtra = vlEmpenhadoExtra - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                End If

            ElseIf parCdTipoMovimento = 453 Then                                                               '*** INSERCAO DE BAIXA PAGAMENTO ***
                glbSQL = glbSQL & "vlPagoExtra = vlPagoExtra - " & supConverteNumeroFormatoAmericano(parvlMovimento)
            ElseIf parCdTipoMovimento = 454 Then                                                               '*** INSERCAO DE ESTORNO DE BAIXA PAGAMENTO ***
                glbSQL = glbSQL & "vlPagoExtra = vlPagoExtra + " & supConverteNumeroFormatoAmericano(parvlMovimento)
            End If

            ' The WHERE clause repeats the lookup key, so the update hits the same monthly row
            ' that was found.
            glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & parCdUnidadeGestora
            glbSQL = glbSQL & " And cdFornecedor = " & parcdFornecedor
            glbSQL = glbSQL & " AND dtMesMovimento = " & Month(pardtMovimento)

            ' If the update fails, the lookup recordset is closed before leaving with 0.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpQuery, glbPlataforma) Then
                rdoTabela.Close()
                Exit Function
            End If

        End If

        rdoTabela.Close()

        RecuperaSaldoFornecedor = -1

    End Function


    ''' <summary>
    ''' Adjusts the reserve record nrNotaReservaSaldo for movement types 411 and 412. It returns -1
    ''' on completion and 0 if any database call fails.
    ''' </summary>
    Private Function RecuperaReservaSaldo(ByVal parCdUnidadeGestora As Short, _
                                    ByVal parnrNotaReservaSaldo As Integer, ByVal parCdTipoMovimento As Short, _
                                    ByVal parnrEmpenho As String, ByVal parvlMovimento As Decimal) As Short

        Dim rdoTabela As DAORecordset

        RecuperaReservaSaldo = 0

        glbSQL = "Select * From ReservaSaldo Where cdUnidadeGestora = " & parCdUnidadeGestora & " And nrNotaReservaSaldo = " & parnrNotaReservaSaldo
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpTabela, glbPlataforma, rdoTabela) Then Exit Function

        If rdoTabela.EOF = False Then
            glbSQL = "UPDATE ReservaSaldo SET "

            If parCdTipoMovimento = 411 Then
                ' The string "000000" in parnrEmpenho picks the column. Type 411 with "000000"
                ' lowers vlReservaSaldo, and with any other number raises vlBaixaReserva.
                If parnrEmpenho = "000000" Then
                    glbSQL = glbSQL & "vlReservaSaldo = vlReservaSaldo - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                Else
                    glbSQL = glbSQL & "vlBaixaReserva = vlBaixaReserva + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                End If
            ElseIf parCdTipoMovimento = 412 Then
                ' Type 412 with a number other than "000000" lowers vlBaixaReserva, and with
                ' "000000" lowers vlEstornoReserva.
                If parnrEmpenho <> "000000" Then
                    glbSQL = glbSQL & "vlBaixaReserva = vlBaixaReserva - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                Else
                    glbSQL = glbSQL & "vlEstornoReserva = vlEstornoReserva - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                End If
            End If

            glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & parCdUnidadeGestora & " And nrNotaReservaSaldo = " & parnrNotaReservaSaldo
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpQuery, glbPlataforma) Then
                rdoTabela.Close()
                Exit Function
            End If

        End If

        rdoTabela.Close()

        ' The reserve is re-read after the update so that deletion depends on the new balance.
        ' This select is read through the shared glbSnapShot recordset, not rdoTabela.
        glbSQL = "SELECT vlReservaSaldo FROM ReservaSaldo "
        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & parCdUnidadeGestora
        glbSQL = glbSQL & " And nrNotaReservaSaldo = " & parnrNotaReservaSaldo
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpTabela, glbPlataforma) Then Exit Function

        If glbSnapShot.EOF = False Then
            ' Zero or negative means the reserve is used up. For example, vlReservaSaldo 100 with
            ' a 411 movement of 100 under "000000" leaves 0, and the row is deleted.
            If glbSnapShot("vlReservaSaldo").Value <= 0 Then
                glbSQL = "DELETE FROM ReservaSaldo "
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & parCdUnidadeGestora
                glbSQL = glbSQL & " And nrNotaReservaSaldo = " & parnrNotaReservaSaldo
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpQuery, glbPlataforma) Then Exit Function
            End If

        End If

        ' glbSnapShot is closed only on this path. A failed DELETE returns 0 before reaching it.
        glbSnapShot.Close()

        RecuperaReservaSaldo = -1

    End Function

End Class
