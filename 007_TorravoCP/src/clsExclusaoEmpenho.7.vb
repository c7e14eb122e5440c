' Reverses the effect of one sequence of revenue-identifier movements on the stored balances. For
' each row in MovimentoIdentificadorReceita for the given unit and sequence, it finds the matching
' SaldoIdentificadorReceita row and takes the movement's value off the debit or credit column. If
' no balance row exists, it inserts one holding the negated value. It then deletes the balance row
' if both columns have reached zero. Every statement is built in the shared glbSQL string, so each
' one must run before the next is built over it.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.TipoRecordset
Imports SULibrary.modPublicadorMenus
Imports SULibrary.Menu
Imports SULibrary.modSUSTR

Partial Public Class clsExclusaoEmpenho

    Private Function RecuperaSaldoIdentificadorReceita(parCdUnidadeGestora As Short, parNrSequencia As Integer, paridBcteFinanceiro As String, pardtMesEmissaoEmpenho As Short) As Boolean
        ' Every early Exit Function leaves this False. Only a full pass over the movements returns
        ' True, and that includes the case where the sequence has no movements.
        RecuperaSaldoIdentificadorReceita = False
        Dim rstMvto As DAORecordset
        Dim rstSaldoLocal As DAORecordset
        Dim mesBasearAtualizacao As String = ""
        glbSQL = "Select * FROM MovimentoIdentificadorReceita "
        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & parCdUnidadeGestora
        glbSQL = glbSQL & " AND nrSequencia = " & parNrSequencia
        ' The block is entered when the negated return value equals zero, which is the success
        ' case. A failed query skips the loop and returns False.
        If (Not supCreateRecordset(glbSQL, False, glbDatabaseMvto, glbDatabaseMvtoODBC,
                Recordset_CursorDelUpd, glbPlataforma, rstMvto)) = 0 Then
            Do While Not rstMvto.EOF


                ' Erro de deslocamento na contabilização, erro na rotina de RP quando o restos é baseado em receita.
                If paridBcteFinanceiro = "P" And pardtMesEmissaoEmpenho = 13 Then ' tratamento exclusivo para o mês 13 - Restos
                    ' For financial type "P" with emission month 13, all balances are keyed to
                    ' month 13. Otherwise the month comes from each movement's date; for example,
                    ' a March dtMovimento gives "3".
                    mesBasearAtualizacao = "13"
                Else
                    mesBasearAtualizacao = CStr(Month(rstMvto("dtMovimento").Value))
                End If

                glbSQL = "Select * FROM SaldoIdentificadorReceita "
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & rstMvto("cdUnidadeGestora").Value
                ' The balance account is the debit account unless that is 0, in which case the
                ' credit account is used. The INSERT, UPDATE and DELETE below repeat this same
                ' choice so that all of them address the same row.
                glbSQL = glbSQL & " AND cdContaContabil = " & If(rstMvto("cdContaDebito").Value = 0, rstMvto("cdContaCredito").Value, rstMvto("cdContaDebito").Value)
                Select Case rstMvto("cdTipoMovimento").Value
                    ' Movement types 460 to 463 are always kept under month 0, whatever
                    ' mesBasearAtualizacao holds. The same split is repeated in every statement
                    ' that follows.
                    Case 460, 461, 462, 463
                        glbSQL = glbSQL & " AND dtMesMovimento = 0"
                    Case Else
                        glbSQL = glbSQL & " AND dtMesMovimento = " & mesBasearAtualizacao
                End Select


                glbSQL = glbSQL & " AND cdCategoriaEconomica = " & rstMvto("cdCategoriaEconomica").Value
                glbSQL = glbSQL & " AND cdReceita = " & rstMvto("cdReceita").Value

                If (Not supCreateRecordset(glbSQL, False, glbDatabaseMvto, glbDatabaseMvtoODBC,
             Recordset_CursorDelUpd, glbPlataforma, rstSaldoLocal)) = 0 Then
                    ' With no balance row to subtract from, a new row is created that holds the
                    ' reversal as a negative amount.
                    If rstSaldoLocal.EOF Then
                        glbSQL = "INSERT INTO SaldoIdentificadorReceita ("
                        glbSQL = glbSQL & "cdUnidadeGestora, "
                        glbSQL = glbSQL & "cdContaContabil, "
                        glbSQL = glbSQL & "dtMesMovimento, "
                        glbSQL = glbSQL & "cdCategoriaEconomica, "
                        glbSQL = glbSQL & "cdReceita, "
                        glbSQL = glbSQL & "vlDebito, "
                        glbSQL = glbSQL & "vlCredito) "
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & rstMvto("cdUnidadeGestora").Value
                        glbSQL = glbSQL & ", " & If(rstMvto("cdContaDebito").Value = 0, rstMvto("cdContaCredito").Value, rstMvto("cdContaDebito").Value)

                        Select Case rstMvto("cdTipoMovimento").Value
                            Case 460, 461, 462, 463
                                glbSQL = glbSQL & ", 0"
                            Case Else
                                glbSQL = glbSQL & ", " & mesBasearAtualizacao
                        End Select
                        glbSQL = glbSQL & ", " & rstMvto("cdCategoriaEconomica").Value
                        glbSQL = glbSQL & ", " & rstMvto("cdReceita").Value
                        ' The value goes into the column of the side that carried it. For example,
                        ' vlMovimento 100 with cdContaDebito 0 inserts vlDebito 0 and vlCredito
                        ' -100.
                        If rstMvto("cdContaDebito").Value <> 0 Then
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(rstMvto("vlMovimento").Value * -1)
                            glbSQL = glbSQL & ", 0"
                        Else
                            glbSQL = glbSQL & ", 0"
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(rstMvto("vlMovimento").Value * -1)
                        End If
                        glbSQL = glbSQL & ")"
                    Else

                        ' An existing row is reduced in place. With the example above, vlCredito
                        ' becomes vlCredito - 100.
                        glbSQL = "UPDATE SaldoIdentificadorReceita SET "
                        If rstMvto("cdContaDebito").Value <> 0 Then
                            glbSQL = glbSQL & "vlDebito = vlDebito - " & supConverteNumeroFormatoAmericano(rstMvto("vlMovimento").Value)
                        Else
                            glbSQL = glbSQL & "vlCredito = vlCredito - " & supConverteNumeroFormatoAmericano(rstMvto("vlMovimento").Value)
                        End If
                        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & rstMvto("cdUnidadeGestora").Value
                        Select Case rstMvto("cdTipoMovimento").Value
                            Case 460, 461, 462, 463
                                glbSQL = glbSQL & " AND dtMesMovimento = 0"
                            Case Else
                                glbSQL = glbSQL & " AND dtMesMovimento = " & mesBasearAtualizacao
                        End Select
                        glbSQL = glbSQL & " AND cdContaContabil = " & If(rstMvto("cdContaDebito").Value = 0, rstMvto("cdContaCredito").Value, rstMvto("cdContaDebito").Value)
                        glbSQL = glbSQL & " AND cdCategoriaEconomica = " & rstMvto("cdCategoriaEconomica").Value
                        glbSQL = glbSQL & " AND cdReceita = " & rstMvto("cdReceita").Value
                    End If
                    ' The lookup recordset is closed before glbSQL, which now holds the INSERT or
                    ' UPDATE, is executed.
                    rstSaldoLocal.Close()

                    ' If the write fails, the function stops with False. Balances adjusted for
                    ' earlier movements in the loop are not restored.
                    If (Not supCreateRecordset(glbSQL, False, glbDatabaseMvto, glbDatabaseMvtoODBC,
                Recordset_ExecuteSQL, glbPlataforma)) <> 0 Then
                        rstMvto.Close()
                        Exit Function
                    End If

                    ' The row is removed only once both columns are exactly zero. A row still
                    ' holding a nonzero value on either side is kept.
                    glbSQL = "DELETE FROM SaldoIdentificadorReceita"
                    glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & rstMvto("cdUnidadeGestora").Value
                    glbSQL = glbSQL & " AND cdContaContabil = " & If(rstMvto("cdContaDebito").Value = 0, rstMvto("cdContaCredito").Value, rstMvto("cdContaDebito").Value)
                    Select Case rstMvto("cdTipoMovimento").Value
                        Case 460, 461, 462, 463
                            glbSQL = glbSQL & " AND dtMesMovimento = 0"
                        Case Else
                            glbSQL = glbSQL & " AND dtMesMovimento = " & mesBasearAtualizacao
                    End Select
                    glbSQL = glbSQL & " AND cdCategoriaEconomica = " & rstMvto("cdCategoriaEconomica").Value
                    glbSQL = glbSQL & " AND cdReceita = " & rstMvto("cdReceita").Value
                    glbSQL = glbSQL & " AND vlDebito = 0 and vlCredito = 0"
                    If (Not supCreateRecordset(glbSQL, False, glbDatabaseMvto, glbDatabaseMvtoODBC,
                Recordset_ExecuteSQL, glbPlataforma)) <> 0 Then
                        Exit Function
                    End If

                Else
                    ' This is reached when the balance lookup itself fails. The function stops
                    ' with False and skips the remaining movements.
                    rstMvto.Close()
                    Exit Function
                End If

                ' Each movement is applied on its own with its own statements, so the rows are
                ' processed in the order the recordset returns them.
                rstMvto.MoveNext()
            Loop
            rstMvto.Close()
            RecuperaSaldoIdentificadorReceita = True

        End If

    End Function


End Class
