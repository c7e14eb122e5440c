' When built with Producao = 0, this code keeps the debit and credit totals in the
' SaldoDispFinExercAnterior table in step with the current movement record held in snpMovimento.
' RecuperaSaldoDispFinExercAnterior first filters the movement by type, date, reserved value and
' account. It then runs a SELECT into snpMovimentacao keyed by management unit, account, month,
' application and fonte, inserts a row when none matches and otherwise adjusts the existing
' totals. Both statements are built in the shared glbSQL string and run through
' supCreateRecordset, so snpMovimento must already sit on a row and the glbDatabaseMvto connection
' globals must be set.
#If Producao = 0 Then
#If ModuloCompilacao = "CP_SNP" Then
Option Explicit On
#End If

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUARQ
Imports VBLibrary
Imports VBLibrary.modGO
Imports VBLibrary.modVB
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Module modRecuperacaoSaldos



    ''' <summary>
    ''' Returns True when the movement needs no work or was written. Returns False when a query
    ''' fails or the type has no branch, and in that last case glbRetorno also holds the message.
    ''' </summary>
    Private Function RecuperaSaldoDispFinExercAnterior() As Boolean

        Dim iFonteRecurso As Integer
        Dim cValorMovimento As Decimal

        ' Only types 460, 461, 464 and 465 go further. Any other type returns True at once, so the
        ' caller counts it as done without a write.
        If Not ((snpMovimento("cdTipoMovimento").Value = 460) _
        Or (snpMovimento("cdTipoMovimento").Value = 461) _
        Or (snpMovimento("cdTipoMovimento").Value = 464) _
        Or (snpMovimento("cdTipoMovimento").Value = 465)) Then
            RecuperaSaldoDispFinExercAnterior = True

        Else
            ' Starts as False so that each Exit Function below, taken after a failed query,
            ' reports failure.
            RecuperaSaldoDispFinExercAnterior = False

            ' The amount posted is the parent record's reserved value, not the movement's own
            ' value.
            Dim cValorReservado As Decimal = snpMovimento("vlReservadoRegPai").Value

            ' When any of these four tests fails, nothing is written and control falls through to
            ' the final True.
            If Year(glbDtMovimento) > 2008 And glbUsaAudesp And cValorReservado > 0 And snpMovimento("cdContaContabil").Value > 0 Then
                ' And binds tighter than Or here. The account qualifies when its level starts with
                ' 111 and idContaCorrente is 1, or idContaCorrente is 2, or its level is one of
                ' the two listed codes and idContaCorrente is 0. Any other account returns True
                ' with no write.
                If Not (Left(TabContaContabil(snpMovimento("cdContaContabil").Value).cdNivelContabil, 3) = "111" And TabContaContabil(snpMovimento("cdContaContabil").Value).idContaCorrente = 1 Or TabContaContabil(snpMovimento("cdContaContabil").Value).idContaCorrente = 2 Or (TabContaContabil(snpMovimento("cdContaContabil").Value).cdNivelContabil = "111149900000000" Or TabContaContabil(snpMovimento("cdContaContabil").Value).cdNivelContabil = "111140699000000") And TabContaContabil(snpMovimento("cdContaContabil").Value).idContaCorrente = 0) Then
                    RecuperaSaldoDispFinExercAnterior = True
                    Exit Function
                End If

                iFonteRecurso = snpMovimento("cdFonteRecurso").Value
                ' Fontes below 91 are shifted up by 90 before use, e.g. fonte 5 is looked up and
                ' stored as 95, while 91 and above stay as they are.
                If iFonteRecurso < 91 Then
                    iFonteRecurso = iFonteRecurso + 90
                End If

                cValorMovimento = cValorReservado

                ' Probes with the same key that the UPDATE's WHERE clause uses. Values are joined
                ' straight into the SQL text.
                glbSQL = "SELECT 1 FROM SaldoDispFinExercAnterior Where cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value & " And cdContaContabil = " & snpMovimento("cdContaContabil").Value
                ' Types 460 to 463 use month 0, a single row per key, while the others use the
                ' movement's month, e.g. a 464 dated in March goes to month 3.
                If snpMovimento("cdTipoMovimento").Value >= 460 And snpMovimento("cdTipoMovimento").Value <= 463 Then
                    glbSQL = glbSQL & " And dtMesMovimento = 0"
                Else
                    glbSQL = glbSQL & " And dtMesMovimento = " & Month(snpMovimento("dtMovimento").Value)
                End If
                glbSQL = glbSQL & " AND cdAplicacao = " & snpMovimento("cdAplicacao").Value
                glbSQL = glbSQL & " AND cdFonteRecurso = " & iFonteRecurso
                ' A failed query exits here with the False set earlier.
                If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC,
                            TipoRecordset.tpSnapShot,
                            glbPlataforma, snpMovimentacao) Then Exit Function

                ' EOF means no row matched the key, so a new row is inserted. Otherwise the
                ' existing totals are adjusted in place.
                If snpMovimentacao.EOF Then
                    glbSQL = "INSERT INTO SaldoDispFinExercAnterior ("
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
                    ' Must make the same month choice as the SELECT, or later probes would not
                    ' find the inserted row and would insert duplicates instead of updating.
                    If snpMovimento("cdTipoMovimento").Value >= 460 And snpMovimento("cdTipoMovimento").Value <= 463 Then
                        glbSQL = glbSQL & ", 0"
                    Else
                        glbSQL = glbSQL & ", " & Month(snpMovimento("dtMovimento").Value)
                    End If
                    glbSQL = glbSQL & "," & iFonteRecurso
                    glbSQL = glbSQL & "," & snpMovimento("cdAplicacao").Value

                    ' The movement type decides which column receives the amount. This group puts
                    ' it in vlDebito, e.g. a 460 with reserved value 150 inserts debit 150 and
                    ' credit 0.
                    If _
                        (snpMovimento("cdTipoMovimento").Value >= 402 And snpMovimento("cdTipoMovimento").Value <= 404) Or _
                        (snpMovimento("cdTipoMovimento").Value = 453) Or _
                        (snpMovimento("cdTipoMovimento").Value = 460) Or _
                        (snpMovimento("cdTipoMovimento").Value = 464) Or _
                        (snpMovimento("cdTipoMovimento").Value = 472) Or _
                        (snpMovimento("cdTipoMovimento").Value = 412) Or _
                        (snpMovimento("cdTipoMovimento").Value = 414) Or _
                        (snpMovimento("cdTipoMovimento").Value = 447) Or _
                        (snpMovimento("cdTipoMovimento").Value = 446) Or _
                        (snpMovimento("cdTipoMovimento").Value = 467) Or _
                        (snpMovimento("cdTipoMovimento").Value = 475) Then

                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(cValorMovimento)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)

                    ElseIf (snpMovimento("cdTipoMovimento").Value = 462 Or snpMovimento("cdTipoMovimento").Value = 448) Then

                        ' These types insert the amount negated as a debit, e.g. 150 becomes -150.
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(cValorMovimento * -1)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)

                    ElseIf _
                        (snpMovimento("cdTipoMovimento").Value >= 405 And snpMovimento("cdTipoMovimento").Value <= 408) Or _
                        (snpMovimento("cdTipoMovimento").Value = 445) Or _
                        (snpMovimento("cdTipoMovimento").Value = 461) Or _
                        (snpMovimento("cdTipoMovimento").Value = 465) Or _
                        (snpMovimento("cdTipoMovimento").Value = 474) Or _
                        (snpMovimento("cdTipoMovimento").Value = 411) Or _
                        (snpMovimento("cdTipoMovimento").Value = 413) Or _
                        (snpMovimento("cdTipoMovimento").Value = 466) Or _
                        (snpMovimento("cdTipoMovimento").Value = 454) Or _
                        (snpMovimento("cdTipoMovimento").Value = 473) Then

                        ' This group, which includes 461 and 465, puts the amount in vlCredito
                        ' with the debit set to 0.
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(cValorMovimento)

                    ElseIf snpMovimento("cdTipoMovimento").Value = 463 Then
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(cValorMovimento * -1)

                    Else
                        ' An unlisted type closes the probe recordset, shows the message and
                        ' stores it in glbRetorno, then returns False without writing.
                        snpMovimentacao.Close()

                        supSMsgBox("Tipo de Movimento " & snpMovimento("cdTipoMovimento").Value & " não está sendo tratado na recuperação de contas contábeis !", 84)
                        glbRetorno = "Tipo de Movimento " & snpMovimento("cdTipoMovimento").Value & " não está sendo tratado na recuperação de contas contábeis !"

                        Exit Function
                    End If

                    glbSQL = glbSQL & ")"
                Else
                    ' Uses the same type groups as the INSERT, but adds to or subtracts from the
                    ' current column so movements accumulate, e.g. a stored debit of 150 plus a
                    ' 464 worth 50 becomes 200.
                    glbSQL = "UPDATE SaldoDispFinExercAnterior SET "

                    If _
                        (snpMovimento("cdTipoMovimento").Value >= 402 And snpMovimento("cdTipoMovimento").Value <= 404) Or _
                        (snpMovimento("cdTipoMovimento").Value = 453) Or _
                        (snpMovimento("cdTipoMovimento").Value = 460) Or _
                        (snpMovimento("cdTipoMovimento").Value = 464) Or _
                        (snpMovimento("cdTipoMovimento").Value = 472) Or _
                        (snpMovimento("cdTipoMovimento").Value = 412) Or _
                        (snpMovimento("cdTipoMovimento").Value = 414) Or _
                        (snpMovimento("cdTipoMovimento").Value = 447) Or _
                        (snpMovimento("cdTipoMovimento").Value = 446) Or _
                        (snpMovimento("cdTipoMovimento").Value = 467) Or _
                        (snpMovimento("cdTipoMovimento").Value = 475) Then
                        glbSQL = glbSQL & "vlDebito = vlDebito + " & supConverteNumeroFormatoAmericano(cValorMovimento)

                    ElseIf (snpMovimento("cdTipoMovimento").Value = 462 Or snpMovimento("cdTipoMovimento").Value = 448) Then
                        glbSQL = glbSQL & "vlDebito = vlDebito - " & supConverteNumeroFormatoAmericano(cValorMovimento)

                    ElseIf _
                        (snpMovimento("cdTipoMovimento").Value >= 405 And snpMovimento("cdTipoMovimento").Value <= 408) Or _
                        (snpMovimento("cdTipoMovimento").Value = 445) Or _
                        (snpMovimento("cdTipoMovimento").Value = 461) Or _
                        (snpMovimento("cdTipoMovimento").Value = 465) Or _
                        (snpMovimento("cdTipoMovimento").Value = 474) Or _
                        (snpMovimento("cdTipoMovimento").Value = 411) Or _
                        (snpMovimento("cdTipoMovimento").Value = 413) Or _
                        (snpMovimento("cdTipoMovimento").Value = 466) Or _
                        (snpMovimento("cdTipoMovimento").Value = 454) Or _
                        (snpMovimento("cdTipoMovimento").Value = 473) Then

                        glbSQL = glbSQL & "vlCredito = vlCredito + " & supConverteNumeroFormatoAmericano(cValorMovimento)

                    ElseIf snpMovimento("cdTipoMovimento").Value = 463 Then
                        glbSQL = glbSQL & "vlCredito = vlCredito - " & supConverteNumeroFormatoAmericano(cValorMovimento)

                    Else
                        ' Same unlisted-type exit as in the INSERT branch: the recordset is closed
                        ' and False is returned, so no partial statement runs.
                        snpMovimentacao.Close()

                        supSMsgBox("Tipo de Movimento " & snpMovimento("cdTipoMovimento").Value & " não está sendo tratado na recuperação de contas contábeis !", 84)
                        glbRetorno = "Tipo de Movimento " & snpMovimento("cdTipoMovimento").Value & " não está sendo tratado na recuperação de contas contábeis !"

                        Exit Function
                    End If

                    ' Repeats the probe's key, including the month-0 rule and the shifted fonte,
                    ' so only the row found by the SELECT is changed.
                    glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value
                    glbSQL = glbSQL & " And cdContaContabil = " & snpMovimento("cdContaContabil").Value
                    If snpMovimento("cdTipoMovimento").Value >= 460 And snpMovimento("cdTipoMovimento").Value <= 463 Then
                        glbSQL = glbSQL & " AND dtMesMovimento = 0"
                    Else
                        glbSQL = glbSQL & " AND dtMesMovimento = " & Month(snpMovimento("dtMovimento").Value)
                    End If
                    glbSQL = glbSQL & " AND cdAplicacao = " & snpMovimento("cdAplicacao").Value
                    glbSQL = glbSQL & " AND cdFonteRecurso = " & iFonteRecurso
                End If

                ' The probe recordset is closed before the INSERT or UPDATE is executed.
                snpMovimentacao.Close()

                ' tpExecute runs the statement without reading rows back. If it fails, the
                ' function returns False.
                If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC,
                            TipoRecordset.tpExecute,
                            glbPlataforma) Then Exit Function
            End If

            ' Reached after a successful write, or when the date, Audesp, reserved-value or
            ' account test skipped the movement.
            RecuperaSaldoDispFinExercAnterior = True

        End If

    End Function
End Module
#End If
