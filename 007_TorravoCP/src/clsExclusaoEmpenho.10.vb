' Adjusts the monthly SaldoReceita balance row for one management unit, revenue code and month by
' running a single UPDATE built from the movement type and system history code. The function first
' opens the matching row; only if it exists does it assemble the statement in the shared glbSQL
' variable and execute it against the movement database. One column among prevista, arrecadada or
' lancada is always adjusted first. Deduction columns are then appended after a comma. The Short
' result is -1 on completion and 0 when either database call fails.
Option Strict Off
Option Explicit On
Imports SULibrary
Partial Public Class clsExclusaoEmpenho

    ''' <summary>
    ''' Returns -1 when the select succeeds, whether or not a row was found and updated. Returns 0
    ''' when opening the row or executing the UPDATE fails. Only the month of pardtMovimento is
    ''' used, so no year is part of the match.
    ''' </summary>
    Function RecuperaSaldoReceita(ByVal parCdUnidadeGestora As Short, ByVal parCdHistoricoSistema As Short, ByVal parcdReceita As System.Int32, ByVal pardtMovimento As Date, ByVal parvlMovimento As Decimal, ByVal parCdTipoMovimento As Short) As Short

        Dim lobjSaldoReceita As VBLibrary.DAORecordset

        ' Preset to failure so every GoTo Sair exit reports 0.
        RecuperaSaldoReceita = 0

        ' The row is matched on month number only; for a movimento dated 15 March the filter is
        ' dtMesMovimento = 3.
        glbSQL = "Select * " & "From SaldoReceita " & "Where cdUnidadeGestora = " & parCdUnidadeGestora & " And cdReceita = " & parcdReceita & " And dtMesMovimento = " & Month(pardtMovimento)

        ' The Dynaset recordset is used only to test whether the row exists; its fields are never
        ' read.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma, lobjSaldoReceita) Then GoTo Sair

        With lobjSaldoReceita

            ' With no row for this unit, revenue and month, nothing is updated and the function
            ' still falls through to return -1.
            If Not .EOF Then
                glbSQL = "UPDATE SaldoReceita SET "

                ' Each branch appends exactly one base assignment with no leading comma, so it
                ' must stay first in the SET list.
                If parCdTipoMovimento = enuLancamentoReceita.enuPrevisaoReceita Then
                    ' History codes 582–609 and 760–787, and code 0 when glbidDeducaoReceita is
                    ' enuUtilizaDeducaoReceita, increase vlReceitaPrevista here; every other
                    ' history code decreases it.
                    If (parCdHistoricoSistema >= 582 And parCdHistoricoSistema <= 609) Or (parCdHistoricoSistema >= 760 And parCdHistoricoSistema <= 787) Or (parCdHistoricoSistema = 0 And glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita) Then
                        glbSQL = glbSQL & "vlReceitaPrevista = vlReceitaPrevista + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    Else
                        glbSQL = glbSQL & "vlReceitaPrevista = vlReceitaPrevista - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    End If
                ElseIf parCdTipoMovimento = enuLancamentoReceita.enuAnulaPrevisaoReceita Then
                    ' Same code ranges as the previsão branch but with the opposite signs, and
                    ' without the code-0 case. A code 0 therefore adds here.
                    If (parCdHistoricoSistema >= 582 And parCdHistoricoSistema <= 609) Or (parCdHistoricoSistema >= 760 And parCdHistoricoSistema <= 787) Then
                        glbSQL = glbSQL & "vlReceitaPrevista = vlReceitaPrevista - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    Else
                        glbSQL = glbSQL & "vlReceitaPrevista = vlReceitaPrevista + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    End If
                ElseIf parCdTipoMovimento = enuLancamentoReceita.enuArrecadacaoReceita Or parCdTipoMovimento = enuLancamentoReceita.enuAnulaDeducaoReceita Or parCdTipoMovimento = 453 Then
                    glbSQL = glbSQL & "vlReceitaArrecadada = vlReceitaArrecadada - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                ElseIf parCdTipoMovimento = enuLancamentoReceita.enuAnulaArrecadcaoReceita Or parCdTipoMovimento = enuLancamentoReceita.enuDeducaoReceita Or parCdTipoMovimento = 454 Then
                    glbSQL = glbSQL & "vlReceitaArrecadada = vlReceitaArrecadada + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                ElseIf parCdTipoMovimento = 476 Then
                    glbSQL = glbSQL & "vlReceitaLancada = vlReceitaLancada - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                ElseIf parCdTipoMovimento = 477 Then
                    glbSQL = glbSQL & "vlReceitaLancada = vlReceitaLancada + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                End If

                ' Limited to the six enum types handled above. For each of them a base assignment
                ' was already written, so the leading ", " always follows a column.
                If parCdTipoMovimento = enuLancamentoReceita.enuPrevisaoReceita Or parCdTipoMovimento = enuLancamentoReceita.enuAnulaPrevisaoReceita Or parCdTipoMovimento = enuLancamentoReceita.enuArrecadacaoReceita Or parCdTipoMovimento = enuLancamentoReceita.enuAnulaArrecadcaoReceita Or parCdTipoMovimento = enuLancamentoReceita.enuDeducaoReceita Or parCdTipoMovimento = enuLancamentoReceita.enuAnulaDeducaoReceita Then
                    ' Within 582–595, each even code subtracts from a deduction column and the
                    ' next odd code adds to it. Example: type enuPrevisaoReceita with history 584
                    ' gives "vlReceitaPrevista = vlReceitaPrevista + X, vlDedRestituicao =
                    ' vlDedRestituicao - X".
                    If parCdHistoricoSistema = 582 Then
                        glbSQL = glbSQL & ", vlDedRenuncia = vlDedRenuncia - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    ElseIf parCdHistoricoSistema = 583 Then
                        glbSQL = glbSQL & ", vlDedRenuncia = vlDedRenuncia + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    ElseIf parCdHistoricoSistema = 584 Then
                        glbSQL = glbSQL & ", vlDedRestituicao = vlDedRestituicao - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    ElseIf parCdHistoricoSistema = 585 Then
                        glbSQL = glbSQL & ", vlDedRestituicao = vlDedRestituicao + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    ElseIf parCdHistoricoSistema = 586 Then
                        glbSQL = glbSQL & ", vlDedDescontoConcedido = vlDedDescontoConcedido - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    ElseIf parCdHistoricoSistema = 587 Then
                        glbSQL = glbSQL & ", vlDedDescontoConcedido = vlDedDescontoConcedido + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    ElseIf parCdHistoricoSistema = 588 Then
                        glbSQL = glbSQL & ", vlDedCompensacao = vlDedCompensacao - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    ElseIf parCdHistoricoSistema = 589 Then
                        glbSQL = glbSQL & ", vlDedCompensacao = vlDedCompensacao + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    ElseIf parCdHistoricoSistema = 590 Then
                        glbSQL = glbSQL & ", vlDedOutrasDeducoes = vlDedOutrasDeducoes - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    ElseIf parCdHistoricoSistema = 591 Then
                        glbSQL = glbSQL & ", vlDedOutrasDeducoes = vlDedOutrasDeducoes + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    ElseIf parCdHistoricoSistema = 592 Then
                        glbSQL = glbSQL & ", vlDedFUNDEB = vlDedFUNDEB - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    ElseIf parCdHistoricoSistema = 593 Then
                        glbSQL = glbSQL & ", vlDedFUNDEB = vlDedFUNDEB + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    ElseIf parCdHistoricoSistema = 594 Then
                        glbSQL = glbSQL & ", vlDedRetificacao = vlDedRetificacao - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    ElseIf parCdHistoricoSistema = 595 Then
                        glbSQL = glbSQL & ", vlDedRetificacao = vlDedRetificacao + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    ElseIf parCdHistoricoSistema = 596 Or parCdHistoricoSistema = 760 Or parCdHistoricoSistema = 774 Then
                        glbSQL = glbSQL & ", vlPrevDedRenuncia = vlPrevDedRenuncia - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    ElseIf parCdHistoricoSistema = 597 Or parCdHistoricoSistema = 761 Or parCdHistoricoSistema = 775 Then
                        glbSQL = glbSQL & ", vlPrevDedRenuncia = vlPrevDedRenuncia + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    ElseIf parCdHistoricoSistema = 598 Or parCdHistoricoSistema = 762 Or (parCdHistoricoSistema = 0 And glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita) Or parCdHistoricoSistema = 776 Then
                        glbSQL = glbSQL & ", vlPrevDedRestituicao = vlPrevDedRestituicao - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    ElseIf parCdHistoricoSistema = 599 Or parCdHistoricoSistema = 763 Or parCdHistoricoSistema = 777 Then
                        glbSQL = glbSQL & ", vlPrevDedRestituicao = vlPrevDedRestituicao + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    ElseIf parCdHistoricoSistema = 600 Or parCdHistoricoSistema = 764 Or parCdHistoricoSistema = 778 Then
                        glbSQL = glbSQL & ", vlPrevDedDescontoConcedido = vlPrevDedDescontoConcedido - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    ElseIf parCdHistoricoSistema = 601 Or parCdHistoricoSistema = 765 Or parCdHistoricoSistema = 779 Then
                        glbSQL = glbSQL & ", vlPrevDedDescontoConcedido = vlPrevDedDescontoConcedido + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    ElseIf parCdHistoricoSistema = 602 Or parCdHistoricoSistema = 768 Or parCdHistoricoSistema = 782 Then
                        glbSQL = glbSQL & ", vlPrevDedCompensacao = vlPrevDedCompensacao - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    ElseIf parCdHistoricoSistema = 603 Or parCdHistoricoSistema = 769 Or parCdHistoricoSistema = 783 Then
                        glbSQL = glbSQL & ", vlPrevDedCompensacao = vlPrevDedCompensacao + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    ElseIf parCdHistoricoSistema = 604 Or parCdHistoricoSistema = 772 Or parCdHistoricoSistema = 786 Then
                        glbSQL = glbSQL & ", vlPrevDedOutrasDeducoes = vlPrevDedOutrasDeducoes - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    ElseIf parCdHistoricoSistema = 605 Or parCdHistoricoSistema = 773 Or parCdHistoricoSistema = 787 Then
                        glbSQL = glbSQL & ", vlPrevDedOutrasDeducoes = vlPrevDedOutrasDeducoes + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    ElseIf parCdHistoricoSistema = 606 Or parCdHistoricoSistema = 766 Or parCdHistoricoSistema = 780 Then
                        glbSQL = glbSQL & ", vlPrevDedFUNDEB = vlPrevDedFUNDEB - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    ElseIf parCdHistoricoSistema = 607 Or parCdHistoricoSistema = 767 Or parCdHistoricoSistema = 781 Then
                        glbSQL = glbSQL & ", vlPrevDedFUNDEB = vlPrevDedFUNDEB + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    ElseIf parCdHistoricoSistema = 608 Or parCdHistoricoSistema = 770 Or parCdHistoricoSistema = 784 Then
                        glbSQL = glbSQL & ", vlPrevDedRetificacao = vlPrevDedRetificacao - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    ElseIf parCdHistoricoSistema = 609 Or parCdHistoricoSistema = 771 Or parCdHistoricoSistema = 785 Then
                        glbSQL = glbSQL & ", vlPrevDedRetificacao = vlPrevDedRetificacao + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    End If
                End If

                ' The WHERE clause repeats the lookup filter, so the UPDATE targets the same month
                ' row that was found, across any year.
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & parCdUnidadeGestora & " And cdReceita = " & parcdReceita
                glbSQL = glbSQL & " AND dtMesMovimento = " & Month(pardtMovimento)

                ' The Execute mode runs the statement without a result set. On failure the open
                ' recordset is closed before leaving, and the result stays 0.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Execute, glbPlataforma) Then
                    lobjSaldoReceita.Close()
                    GoTo Sair
                End If
            End If

            ' Reached both when no row was found and after a successful UPDATE, so the recordset
            ' is closed on every path past the open.
            lobjSaldoReceita.Close()
        End With

        ' Set only after the optional UPDATE has succeeded or been skipped.
        RecuperaSaldoReceita = -1

' Shared exit: failures jump here with 0 still set, skipping the -1 assignment.
Sair:

    End Function


End Class
