' Subtracts recorded movement amounts back out of stored balance tables. Each method reads rows
' with supCreateRecordset, builds an UPDATE statement as text in the shared glbSQL, and runs it
' through supCreateRecordset as a dynamic recordset with no output recordset. Both methods rely on
' global settings: glbExercicio, glbUsaVencimento, glbUsaAudesp, the movement database handles and
' glbPlataforma. The maturity method works on every qualifying movement row of one sequence. The
' accounting method adjusts one account, and also its financial-account row when the movement is
' flagged "S".
Imports SULibrary
Imports VBLibrary

Partial Public Class clsExclusaoEmpenho
    ''' <summary>
    ''' For the movements of one unit and sequence, subtracts each qualifying amount from the
    ''' matching SaldoVencimentoEmpenho row. Returns False as soon as a query or update fails;
    ''' otherwise returns True.
    ''' </summary>
    Private Function RecuperaSaldoVencimentoEmpenho(ByVal parCdUnidadeGestora As Short, ByVal parNrSequencia As Integer) As Boolean
        Dim rdoAux As DAORecordset

        RecuperaSaldoVencimentoEmpenho = False
        ' Below exercise 2006, or with glbUsaVencimento off, nothing is touched and the function
        ' still returns True.
        If Val(glbExercicio) > 2005 And glbUsaVencimento = True Then
            glbSQL = "SELECT * FROM MovimentoVencimentoEmpenho WHERE cdUnidadeGestora = " & parCdUnidadeGestora
            glbSQL = glbSQL & " AND nrSequencia = " & parNrSequencia
            glbSQL = glbSQL & " AND inMovimento > 0"
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.rsOpenStatic, glbPlataforma, rdoAux) Then
                Exit Function
            Else
                ' The pairs tested in the two conditions below do not overlap, so a row updates
                ' vlDebito, vlCredito or neither. For example, idTipoMovimento 2 with inVencimento
                ' 4 hits vlDebito, 2 with inVencimento 3 hits vlCredito, and 5 with inVencimento 1
                ' hits neither.
                Do While Not rdoAux.EOF
                    ' And binds tighter than Or, so each idTipoMovimento test pairs only with the
                    ' inVencimento set in parentheses after it. Every operand is evaluated,
                    ' because And and Or do not short-circuit.
                    If rdoAux!idTipoMovimento.Value = 2 And _
                        (rdoAux!inVencimento.Value = 1 _
                        Or rdoAux!inVencimento.Value = 4) Or _
                        rdoAux!idTipoMovimento.Value = 1 And _
                        (rdoAux!inVencimento.Value = 2 Or rdoAux!inVencimento.Value = 3) Or _
                        rdoAux!idTipoMovimento.Value = 3 And _
                        (rdoAux!inVencimento.Value = 1 _
                        Or rdoAux!inVencimento.Value = 4) Or _
                        rdoAux!idTipoMovimento.Value = 4 And _
                        (rdoAux!inVencimento.Value = 2 Or rdoAux!inVencimento.Value = 3) Or _
                        rdoAux!idTipoMovimento.Value = 6 And _
                        (rdoAux!inVencimento.Value = 2 Or rdoAux!inVencimento.Value = 3) Then
                        glbSQL = "UPDATE SaldoVencimentoEmpenho SET "
                        ' The amount is passed through supConverteNumeroFormatoAmericano before it
                        ' goes into the SQL text.
                        glbSQL = glbSQL & "vlDebito = vlDebito - " & supConverteNumeroFormatoAmericano(rdoAux!vlMovimento.Value)
                        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & rdoAux!cdUnidadeGestora.Value
                        ' A movement dated in a year before glbExercicio is taken from the month-0
                        ' balance row. Otherwise its calendar month is used, so a movement in
                        ' March of the exercise year targets dtMesMovimento = 3.
                        If Year(CDate(rdoAux!dtMovimento.Value)) < Val(glbExercicio) Then
                            glbSQL = glbSQL & " AND dtMesMovimento = 0"
                        Else
                            glbSQL = glbSQL & " AND dtMesMovimento = " & Month(CDate(rdoAux!dtMovimento.Value))
                        End If
                        ' Single quotes in nrEmpenho are doubled so the value stays inside its
                        ' string literal. Appending "" makes a Null field an empty string.
                        glbSQL = glbSQL & " AND dtAnoEmissao = " & rdoAux!dtAnoEmissao.Value & " AND nrEmpenho = '" & Replace(rdoAux!nrEmpenho.Value & "", "'", "''") & "'"
                        glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & rdoAux!nrSequenciaSubEmpenho.Value
                        glbSQL = glbSQL & " AND inVencimento = " & rdoAux!inVencimento.Value
                        glbSQL = glbSQL & " AND nrSequenciaLiquidacao = " & rdoAux!nrSequenciaLiquidacao.Value
                        ' The due date is written as a month-first literal between # signs, and it
                        ' must match the stored dtVencimento exactly for the row to be updated.
                        glbSQL = glbSQL & " AND dtVencimento = #" & VB6Methods.Format6(rdoAux!dtVencimento.Value, "mm/dd/yyyy", 0, 0) & "#"
    
                        ' If the update fails, the open reader is closed and the function leaves
                        ' with False, so earlier updates in the loop stay applied.
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.rsOpenDynamic, glbPlataforma) Then
                            rdoAux.Close()
                            Exit Function
                        End If
                    End If
                    ' This block holds the credit-side pairs, mirroring the debit block above.
                    ' Type 5 appears only here and type 6 only there.
                    If rdoAux!idTipoMovimento.Value = 1 And _
                        (rdoAux!inVencimento.Value = 1 _
                        Or rdoAux!inVencimento.Value = 4) Or _
                        rdoAux!idTipoMovimento.Value = 2 And _
                        (rdoAux!inVencimento.Value = 2 Or rdoAux!inVencimento.Value = 3) Or _
                        rdoAux!idTipoMovimento.Value = 3 And _
                        (rdoAux!inVencimento.Value = 2 _
                        Or rdoAux!inVencimento.Value = 3) Or _
                        rdoAux!idTipoMovimento.Value = 4 And _
                        (rdoAux!inVencimento.Value = 1 Or rdoAux!inVencimento.Value = 4) Or _
                        rdoAux!idTipoMovimento.Value = 5 And _
                        (rdoAux!inVencimento.Value = 2 Or rdoAux!inVencimento.Value = 3) Then
                        glbSQL = "UPDATE SaldoVencimentoEmpenho SET "
                        glbSQL = glbSQL & "vlCredito = vlCredito - " & supConverteNumeroFormatoAmericano(rdoAux!vlMovimento.Value)
                        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & rdoAux!cdUnidadeGestora.Value
                        If Year(CDate(rdoAux!dtMovimento.Value)) < Val(glbExercicio) Then
                            glbSQL = glbSQL & " AND dtMesMovimento = 0"
                        Else
                            glbSQL = glbSQL & " AND dtMesMovimento = " & Month(CDate(rdoAux!dtMovimento.Value))
                        End If
                        glbSQL = glbSQL & " AND dtAnoEmissao = " & rdoAux!dtAnoEmissao.Value & " AND nrEmpenho = '" & Replace(rdoAux!nrEmpenho.Value & "", "'", "''") & "'"
                        glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & rdoAux!nrSequenciaSubEmpenho.Value
                        glbSQL = glbSQL & " AND inVencimento = " & rdoAux!inVencimento.Value
                        glbSQL = glbSQL & " AND nrSequenciaLiquidacao = " & rdoAux!nrSequenciaLiquidacao.Value
                        glbSQL = glbSQL & " AND dtVencimento = #" & VB6Methods.Format6(rdoAux!dtVencimento.Value, "mm/dd/yyyy", 0, 0) & "#"
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.rsOpenDynamic, glbPlataforma) Then
                            rdoAux.Close()
                            Exit Function
                        End If
                    End If
                    rdoAux.MoveNext()
                Loop
                rdoAux.Close()
            End If
        End If
        ' Reached after the loop, or directly when the exercise/vencimento gate was not met.
        RecuperaSaldoVencimentoEmpenho = True
    End Function

    ''' <summary>
    ''' Adjusts the SaldoContaContabil row for one account and month by a movement's amount, and the
    ''' SaldoContaFinanceira row when paridBcteFinanceiro is "S". Returns -1 on success. It returns
    ''' 0 when any query fails or the movement code has no rule.
    ''' </summary>
    Public Function RecuperaSaldoContaContabil(ByVal parCdTipoMovimento As Short, ByVal parCdUnidadeGestora As Short, ByVal parcdContaContabil As Integer, _
     ByVal paridBcteFinanceiro As String, ByVal pardtMesEmissaoEmpenho As Short, ByVal pardtMovimento As Date, ByVal parvlMovimento As Decimal) As Short

        Dim rdoAux As DAORecordset

        RecuperaSaldoContaContabil = 0
        ' Codes 460 to 463 always work on the month-0 row, both in this SELECT and in the UPDATE
        ' below.
        If parCdTipoMovimento >= 460 And parCdTipoMovimento <= 463 Then ' Tipo de Movimento de Saldo Inicial
            glbSQL = "Select * From SaldoContaContabil Where cdUnidadeGestora = " & parCdUnidadeGestora _
             & " And cdContaContabil = " & parcdContaContabil & " And dtMesMovimento = 0"
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.rsOpenStatic, glbPlataforma, rdoAux) Then
                Exit Function
            End If
        Else
            glbSQL = "Select * From SaldoContaContabil Where cdUnidadeGestora = " & parCdUnidadeGestora _
             & " And cdContaContabil = " & parcdContaContabil
            ' With glbUsaAudesp set, a "P" movement whose empenho month is 13, or any "M"
            ' movement, targets month 13 instead of the calendar month of pardtMovimento.
            If glbUsaAudesp = True And ((paridBcteFinanceiro = "P" And pardtMesEmissaoEmpenho = 13) Or (paridBcteFinanceiro = "M")) Then
                glbSQL = glbSQL & " AND dtMesMovimento = 13"
            Else
                glbSQL = glbSQL & " AND dtMesMovimento = " & Month(pardtMovimento)
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.rsOpenStatic, glbPlataforma, rdoAux) Then
                Exit Function
            End If
        End If

        ' A missing balance row is not an error. Nothing is updated and processing continues.
        If Not rdoAux.EOF Then
            glbSQL = "UPDATE SaldoContaContabil SET "
            ' Code groups: these subtract from vlDebito, 462 and 448 add to vlDebito, the third
            ' group subtracts from vlCredito, and 463 adds to vlCredito. So 460 and 461 decrease
            ' the debit and credit sides, while 462 and 463 increase them.
            If (parCdTipoMovimento >= 402 And parCdTipoMovimento <= 404) Or parCdTipoMovimento = 453 Or parCdTipoMovimento = 460 _
             Or parCdTipoMovimento = 464 Or parCdTipoMovimento = 472 Or parCdTipoMovimento = 412 Or parCdTipoMovimento = 414 _
             Or parCdTipoMovimento = 447 Or parCdTipoMovimento = 446 Or parCdTipoMovimento = 467 Or parCdTipoMovimento = 475 Then
                glbSQL = glbSQL & "vlDebito = vlDebito - " _
                 & supConverteNumeroFormatoAmericano(parvlMovimento)
            ElseIf parCdTipoMovimento = 462 Or parCdTipoMovimento = 448 Then
                glbSQL = glbSQL & "vlDebito = vlDebito + " _
                 & supConverteNumeroFormatoAmericano(parvlMovimento)
            ElseIf (parCdTipoMovimento >= 405 And parCdTipoMovimento <= 408) Or parCdTipoMovimento = 445 Or parCdTipoMovimento = 461 _
             Or parCdTipoMovimento = 465 Or parCdTipoMovimento = 474 Or parCdTipoMovimento = 411 Or parCdTipoMovimento = 413 _
             Or parCdTipoMovimento = 466 Or parCdTipoMovimento = 454 Or parCdTipoMovimento = 473 Then
                glbSQL = glbSQL & "vlCredito = vlCredito - " _
                 & supConverteNumeroFormatoAmericano((parvlMovimento))
            ElseIf parCdTipoMovimento = 463 Then
                glbSQL = glbSQL & "vlCredito = vlCredito + " _
                 & supConverteNumeroFormatoAmericano(parvlMovimento)
            Else
                ' An unlisted code stops before any update. It warns the user, leaves the text in
                ' glbRetorno and returns 0, so the financial account is not processed either.
                rdoAux.Close()
                supSMsgBox("Tipo de Movimento " & parCdTipoMovimento & " não está sendo tratado na recuperação de contas contábeis !", 48)
                glbRetorno = "Tipo de Movimento " & parCdTipoMovimento & " não está sendo tratado na recuperação de contas contábeis !"
                Exit Function
            End If
            glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & parCdUnidadeGestora _
             & " And cdContaContabil = " & parcdContaContabil
            ' The WHERE month rule repeats the one used in the SELECT, so the UPDATE hits the same
            ' row that was found.
            If parCdTipoMovimento >= 460 And parCdTipoMovimento <= 463 Then
                glbSQL = glbSQL & " AND dtMesMovimento = 0 "
            ElseIf glbUsaAudesp = True And ((paridBcteFinanceiro = "P" And pardtMesEmissaoEmpenho = 13) Or (paridBcteFinanceiro = "M")) Then
                glbSQL = glbSQL & " AND dtMesMovimento = 13"
            Else
                glbSQL = glbSQL & " AND dtMesMovimento = " & Month(pardtMovimento)
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.rsOpenDynamic, glbPlataforma) Then
                rdoAux.Close()
                Exit Function
            End If
        End If
        rdoAux.Close()

        ' Only movements flagged "S" also touch SaldoContaFinanceira. That table has no month-13
        ' rule here: it uses month 0 for codes 460 to 463, otherwise the calendar month.
        If paridBcteFinanceiro = "S" Then
            If parCdTipoMovimento >= 460 And parCdTipoMovimento <= 463 Then ' Tipo de Movimento de Saldo Inicial
                glbSQL = "Select * From SaldoContaFinanceira Where cdUnidadeGestora = " & parCdUnidadeGestora _
                 & " And cdContaContabil = " & parcdContaContabil & " And dtMesMovimento = 0"
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.rsOpenStatic, glbPlataforma, rdoAux) Then
                    Exit Function
                End If
            Else
                glbSQL = "Select * From SaldoContaFinanceira Where cdUnidadeGestora = " & parCdUnidadeGestora _
                 & " And cdContaContabil = " & parcdContaContabil & " And dtMesMovimento = " _
                 & Month(pardtMovimento)
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.rsOpenStatic, glbPlataforma, rdoAux) Then
                    Exit Function
                End If
            End If

            If Not rdoAux.EOF Then
                glbSQL = "UPDATE SaldoContaFinanceira SET "
                ' This uses the same code groups and signs as the accounting-account update above.
                If (parCdTipoMovimento >= 402 And parCdTipoMovimento <= 404) Or parCdTipoMovimento = 453 Or parCdTipoMovimento = 460 _
                    Or parCdTipoMovimento = 464 Or parCdTipoMovimento = 472 Or parCdTipoMovimento = 412 Or parCdTipoMovimento = 414 _
                    Or parCdTipoMovimento = 447 Or parCdTipoMovimento = 446 Or parCdTipoMovimento = 467 Or parCdTipoMovimento = 475 Then
                    glbSQL = glbSQL & "vlDebito = vlDebito - " _
                     & supConverteNumeroFormatoAmericano(parvlMovimento)
                ElseIf parCdTipoMovimento = 462 Or parCdTipoMovimento = 448 Then
                    glbSQL = glbSQL & "vlDebito = vlDebito + " _
                     & supConverteNumeroFormatoAmericano(parvlMovimento)
                ElseIf (parCdTipoMovimento >= 405 And parCdTipoMovimento <= 408) Or parCdTipoMovimento = 445 Or parCdTipoMovimento = 461 _
                    Or parCdTipoMovimento = 465 Or parCdTipoMovimento = 474 Or parCdTipoMovimento = 411 Or parCdTipoMovimento = 413 _
                    Or parCdTipoMovimento = 466 Or parCdTipoMovimento = 454 Or parCdTipoMovimento = 473 Then
                    glbSQL = glbSQL & "vlCredito = vlCredito - " _
                     & supConverteNumeroFormatoAmericano(parvlMovimento)
                ElseIf parCdTipoMovimento = 463 Then
                    glbSQL = glbSQL & "vlCredito = vlCredito + " _
                     & supConverteNumeroFormatoAmericano(parvlMovimento)
                End If
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & parCdUnidadeGestora _
                 & " And cdContaContabil = " & parcdContaContabil
                If parCdTipoMovimento >= 460 And parCdTipoMovimento <= 463 Then
                    glbSQL = glbSQL & " AND dtMesMovimento = 0 "
                Else
                    glbSQL = glbSQL & " AND dtMesMovimento = " & Month(pardtMovimento)
                End If
            End If
            ' The reader is closed before the statement held in glbSQL is executed.
            rdoAux.Close()
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.rsOpenDynamic, glbPlataforma) Then
                Exit Function
            End If
        End If

        ' -1 is the conventional VB True, which callers can test as a Boolean.
        RecuperaSaldoContaContabil = -1

    End Function
End Class
