' Posts the current movement row in snpMovimento into the SaldoDisponibilidadeFinanceira balance
' table. Only movement types 460, 461, 464 and 465 are processed; every other type returns True at
' once. For those types, when the year of glbDtMovimento is 2006 or later and glbUsaAudesp is set,
' the amount may be split by the parent record's reserved value into two postings under different
' resource sources. Each posting first selects the balance row for its key, then builds an INSERT
' when none exists or an UPDATE that accumulates debit or credit, and runs it. The shared globals
' glbSQL, snpMovimentacao and glbRetorno carry the SQL text, the lookup recordset and the error
' message.
Imports System
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Module modRecuperacaoSaldos

    ''' <summary>
    ''' Returns True when nothing needs posting or every posting ran, and False when a query failed
    ''' or the type has no debit/credit rule.
    ''' </summary>
    Private Function RecuperaSaldoDisponibilidadeFinanceira() As Boolean

        'se Não Tiver Efeito Monetario
        If Not (snpMovimento("cdTipoMovimento").Value = 460 _
                Or snpMovimento("cdTipoMovimento").Value = 461 _
                Or snpMovimento("cdTipoMovimento").Value = 464 _
                Or snpMovimento("cdTipoMovimento").Value = 465) Then

            ' A type outside the four listed causes no posting, so this counts as success.
            RecuperaSaldoDisponibilidadeFinanceira = True
        Else
            ' Defaults to False so any jump to the exit label reports failure, unless True was set
            ' first as on the bank-account shortcut below.
            RecuperaSaldoDisponibilidadeFinanceira = False

            'Recuperar SRF
            If (Year(glbDtMovimento) >= 2006) And (glbUsaAudesp) Then

                'Recuperar Saldo Bancário nas Pontas
                If TabContaContabil(snpMovimento("cdContaContabil").Value).cdContaContabil = snpMovimento("cdContaContabil").Value Then
                    ' The equality check confirms the TabContaContabil entry at this index is
                    ' really this account; when it is and idContaCorrente is not 1, the movement
                    ' is accepted without touching the balance table.
                    If TabContaContabil(snpMovimento("cdContaContabil").Value).idContaCorrente <> 1 Then
                        RecuperaSaldoDisponibilidadeFinanceira = True
                        GoTo Sair_RecuperaSaldoDisponibilidadeFinanceira
                    End If
                End If

                Dim lVlResevado As Decimal
                Dim iNumReg As Short, iLoop As Short
                Dim lFonte As Integer, cVlSomado As Decimal

                ' The parent record's reserved amount decides whether the movement is split.
                lVlResevado = snpMovimento("vlReservadoRegPai").Value

                iNumReg = 1
                ' Two passes only when a positive reserved amount differs from the movement value;
                ' a reserved amount equal to the movement value posts the whole value once under
                ' the original source.
                If (lVlResevado > 0) And (lVlResevado <> snpMovimento("vlMovimento").Value) Then
                    iNumReg = 2
                End If

                For iLoop = 1 To iNumReg
                    ' Reloaded on every pass because the second pass may raise it by 90, and the
                    ' first pass must use the original source.
                    lFonte = snpMovimento("cdFonteRecurso").Value

                    ' Example: vlMovimento 1000, reserved 300, source 1 gives pass 1 posting 700
                    ' under source 1 and pass 2 posting 300 under source 91. With source 95, both
                    ' passes post to 95 because no shift is applied.
                    If iLoop = 1 Then
                        cVlSomado = snpMovimento("vlMovimento").Value
                        If (lVlResevado > 0) And (lVlResevado <> snpMovimento("vlMovimento").Value) Then
                            cVlSomado = snpMovimento("vlMovimento").Value - lVlResevado
                        End If
                    Else
                        If lFonte < 91 Then lFonte = lFonte + 90
                        cVlSomado = lVlResevado
                    End If

                    ' Looks for an existing balance row under the same key the INSERT or UPDATE
                    ' will use: unit, account, month, application and source.
                    glbSQL = "Select 1 From SaldoDisponibilidadeFinanceira" & _
                    " Where cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value & _
                    " And cdContaContabil = " & snpMovimento("cdContaContabil").Value
                    ' Types 460 to 463 are kept in a single row with month 0; other types, such as
                    ' 464 and 465, are kept per calendar month of dtMovimento.
                    If (snpMovimento("cdTipoMovimento").Value >= 460 And _
                        snpMovimento("cdTipoMovimento").Value <= 463) Then
                        glbSQL = glbSQL & " And dtMesMovimento = 0"
                    Else
                        glbSQL = glbSQL & " And dtMesMovimento = " & Month(snpMovimento("dtMovimento").Value)
                    End If
                    glbSQL = glbSQL & " AND cdAplicacao = " & snpMovimento("cdAplicacao").Value
                    glbSQL = glbSQL & " AND cdFonteRecurso = " & lFonte

                    ' A failed lookup leaves the result False.
                    If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TP_SOMENTELEITURA, glbPlataforma, snpMovimentacao) Then GoTo Sair_RecuperaSaldoDisponibilidadeFinanceira

                    ' No matching row, so a new one is inserted with the amount placed in either
                    ' the debit or the credit column.
                    If snpMovimentacao.EOF Then
                        glbSQL = "INSERT INTO SaldoDisponibilidadeFinanceira ("
                        glbSQL = glbSQL & "cdUnidadeGestora, "
                        glbSQL = glbSQL & "cdContaContabil, "
                        glbSQL = glbSQL & "dtMesMovimento, "
                        glbSQL = glbSQL & "cdFonteRecurso, "
                        glbSQL = glbSQL & "cdAplicacao, "
                        glbSQL = glbSQL & "vlDebito, "
                        glbSQL = glbSQL & "vlCredito) "
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & snpMovimento("cdUnidadeGestora").Value
                        glbSQL = glbSQL & ", " & snpMovimento("cdContaContabil").Value
                        If (snpMovimento("cdTipoMovimento").Value >= 460 And _
                            snpMovimento("cdTipoMovimento").Value <= 463) Then
                            glbSQL = glbSQL & ", 0"
                        Else
                            glbSQL = glbSQL & ", " & Month(snpMovimento("dtMovimento").Value)
                        End If
                        glbSQL = glbSQL & "," & lFonte
                        glbSQL = glbSQL & "," & snpMovimento("cdAplicacao").Value

                        ' Of the types that reach this point, 460 and 464 land here and post the
                        ' amount as a debit.
                        If (snpMovimento("cdTipoMovimento").Value >= 402 And _
                               snpMovimento("cdTipoMovimento").Value <= 404) Or _
                               snpMovimento("cdTipoMovimento").Value = 453 Or _
                               snpMovimento("cdTipoMovimento").Value = 460 Or _
                               snpMovimento("cdTipoMovimento").Value = 464 Or _
                               snpMovimento("cdTipoMovimento").Value = 472 Or _
                               snpMovimento("cdTipoMovimento").Value = 412 Or _
                               snpMovimento("cdTipoMovimento").Value = 414 Or _
                               snpMovimento("cdTipoMovimento").Value = 447 Or _
                               snpMovimento("cdTipoMovimento").Value = 446 Or _
                               snpMovimento("cdTipoMovimento").Value = 467 Or _
                               snpMovimento("cdTipoMovimento").Value = 475 Then
                            ' The helper turns the decimal into the text written into the SQL; the
                            ' other column gets 0.
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano( _
                                     cVlSomado)

                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano( _
                                     0)

                        ElseIf snpMovimento("cdTipoMovimento").Value = 462 Or _
                            snpMovimento("cdTipoMovimento").Value = 448 Then

                            ' These types record a debit reversal as a negative debit.
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano( _
                                     cVlSomado * -1)

                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano( _
                                     0)

                        ElseIf snpMovimento("cdTipoMovimento").Value >= 405 And _
                            snpMovimento("cdTipoMovimento").Value <= 408 Or _
                            snpMovimento("cdTipoMovimento").Value = 445 Or _
                            snpMovimento("cdTipoMovimento").Value = 461 Or _
                            snpMovimento("cdTipoMovimento").Value = 465 Or _
                            snpMovimento("cdTipoMovimento").Value = 474 Or _
                            snpMovimento("cdTipoMovimento").Value = 411 Or _
                            snpMovimento("cdTipoMovimento").Value = 413 Or _
                            snpMovimento("cdTipoMovimento").Value = 466 Or _
                            snpMovimento("cdTipoMovimento").Value = 454 Or _
                            snpMovimento("cdTipoMovimento").Value = 473 Then

                            ' Of the types that reach this point, 461 and 465 land here and post
                            ' the amount as a credit.
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano( _
                            0)

                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano( _
                                     cVlSomado)

                        ElseIf snpMovimento("cdTipoMovimento").Value = 463 Then

                            ' Type 463 records a credit reversal as a negative credit.
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano( _
                            0)

                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano( _
                                     cVlSomado * -1)
                        Else
                            ' The lookup recordset is closed before leaving, since the normal
                            ' close below is skipped.
                            snpMovimentacao.Close()
                            supSMsgBox("Tipo de Movimento " & snpMovimento("cdTipoMovimento").Value & _
                                                        " não está sendo tratado na recuperação de contas contábeis !", 84)
                            ' glbRetorno carries the same message as the dialog so callers can
                            ' read why the function returned False.
                            glbRetorno = "Tipo de Movimento " & snpMovimento("cdTipoMovimento").Value & " não está sendo tratado na recuperação de contas contábeis !"
                            GoTo Sair_RecuperaSaldoDisponibilidadeFinanceira
                        End If

                        ' Closes the VALUES list opened above.
                        glbSQL = glbSQL & ")"
                    Else
                        ' A row already exists, so the amount is added to or subtracted from its
                        ' running debit or credit instead of replacing it.
                        glbSQL = "UPDATE SaldoDisponibilidadeFinanceira SET "

                        If (snpMovimento("cdTipoMovimento").Value >= 402 And _
                               snpMovimento("cdTipoMovimento").Value <= 404) Or _
                               snpMovimento("cdTipoMovimento").Value = 453 Or _
                               snpMovimento("cdTipoMovimento").Value = 460 Or _
                               snpMovimento("cdTipoMovimento").Value = 464 Or _
                               snpMovimento("cdTipoMovimento").Value = 472 Or _
                               snpMovimento("cdTipoMovimento").Value = 412 Or _
                               snpMovimento("cdTipoMovimento").Value = 414 Or _
                               snpMovimento("cdTipoMovimento").Value = 447 Or _
                               snpMovimento("cdTipoMovimento").Value = 446 Or _
                               snpMovimento("cdTipoMovimento").Value = 467 Or _
                               snpMovimento("cdTipoMovimento").Value = 475 Then
                            glbSQL = glbSQL & "vlDebito = vlDebito + " & supConverteNumeroFormatoAmericano( _
                                     cVlSomado)

                        ElseIf snpMovimento("cdTipoMovimento").Value = 462 Or _
                            snpMovimento("cdTipoMovimento").Value = 448 Then

                            ' Subtracting from vlDebito here matches the negative debit used on
                            ' insert for the same types.
                            glbSQL = glbSQL & "vlDebito = vlDebito - " & supConverteNumeroFormatoAmericano( _
                                     cVlSomado)

                        ElseIf snpMovimento("cdTipoMovimento").Value >= 405 And _
                            snpMovimento("cdTipoMovimento").Value <= 408 Or _
                            snpMovimento("cdTipoMovimento").Value = 445 Or _
                            snpMovimento("cdTipoMovimento").Value = 461 Or _
                            snpMovimento("cdTipoMovimento").Value = 465 Or _
                            snpMovimento("cdTipoMovimento").Value = 474 Or _
                            snpMovimento("cdTipoMovimento").Value = 411 Or _
                            snpMovimento("cdTipoMovimento").Value = 413 Or _
                            snpMovimento("cdTipoMovimento").Value = 466 Or _
                            snpMovimento("cdTipoMovimento").Value = 454 Or _
                            snpMovimento("cdTipoMovimento").Value = 473 Then

                            glbSQL = glbSQL & "vlCredito = vlCredito + " & supConverteNumeroFormatoAmericano( _
                                     cVlSomado)

                        ElseIf snpMovimento("cdTipoMovimento").Value = 463 Then

                            ' Subtracting from vlCredito matches the negative credit used on
                            ' insert for type 463.
                            glbSQL = glbSQL & "vlCredito = vlCredito - " & supConverteNumeroFormatoAmericano( _
                                     cVlSomado)

                        Else
                            ' Same handling as the insert branch: close the lookup, show and store
                            ' the message, and exit with False.
                            snpMovimentacao.Close()
                            supSMsgBox("Tipo de Movimento " & snpMovimento("cdTipoMovimento").Value & _
                                       " não está sendo tratado na recuperação de contas contábeis !", 84)

                            glbRetorno = "Tipo de Movimento " & snpMovimento("cdTipoMovimento").Value & " não está sendo tratado na recuperação de contas contábeis !"

                            GoTo Sair_RecuperaSaldoDisponibilidadeFinanceira
                        End If
                        ' The WHERE clause repeats the lookup key, including the month 0 rule, so
                        ' the UPDATE hits the row the SELECT found.
                        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value _
                                        & " And cdContaContabil = " & snpMovimento("cdContaContabil").Value
                        If (snpMovimento("cdTipoMovimento").Value >= 460 And _
                            snpMovimento("cdTipoMovimento").Value <= 463) Then
                            glbSQL = glbSQL & " AND dtMesMovimento = 0"
                        Else
                            glbSQL = glbSQL & " AND dtMesMovimento = " & Month(snpMovimento("dtMovimento").Value)
                        End If
                        glbSQL = glbSQL & " AND cdAplicacao = " & snpMovimento("cdAplicacao").Value
                        ' lFonte is this pass's source, which may be the shifted value on the
                        ' second pass.
                        glbSQL = glbSQL & " AND cdFonteRecurso = " & lFonte
                    End If

                    ' The read recordset is closed before the write runs, and again on each pass
                    ' since the next pass reopens it.
                    snpMovimentacao.Close()

                    ' Runs the built INSERT or UPDATE. If this fails on the second pass, the first
                    ' pass's write has already run and is not undone here.
                    If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TP_EXECUTASQL, glbPlataforma) Then GoTo Sair_RecuperaSaldoDisponibilidadeFinanceira
                Next
            End If

            ' Reached after all passes, and also when the year or glbUsaAudesp condition skipped
            ' posting entirely, which also reports success.
            RecuperaSaldoDisponibilidadeFinanceira = True
        End If

' Every early exit lands here, so the return value is whatever was set last.
Sair_RecuperaSaldoDisponibilidadeFinanceira:

    End Function

End Module
