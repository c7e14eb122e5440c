' Computes net revenue totals for the fiscal report annexes by running two queries against the
' movement database: a gross-revenue pass, then a deduction pass. Each routine picks the SQL
' builder by the year of glbDtMovimento, with 2018 onward using the _2018 variant, and stores the
' text in the shared glbSQL. One recordset variable is reused and is closed before the second
' query opens. The deduction pass is nested so it runs only after the revenue pass opened,
' subtracting from totals that pass already filled. Results come back through ByRef parameters.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports SoftwareLegado = GARMETIX.Financeira.Aplicacao.Utils
Imports VBLibrary
Imports SULibrary

Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB

Partial Public Module modAnexo03_RREO


    ''' <summary>
    ''' Fills slots 1 to 4 of parlocvlRCL. Slot 1 is the net total of prior-year rows. Slots 2 to 4
    ''' become twelve-month windows closing at each period end: semesters when
    ''' parglfImprimeSemestral is True, four-month periods otherwise. Returns -1 only when both
    ''' queries opened. On 0 the first query failed and every slot is zero, or the second failed and
    ''' the slots hold gross, undeducted period sums.
    ''' </summary>
    Public Function subCalculaRCL_RGFAnexo03(ByVal parCdUG As Int16, ByVal parUGRPPS As String, ByVal pardtMesInicial As Int16, ByVal pardtMesFinal As Int16, ByVal parglfImprimeSemestral As Boolean, ByRef parlocvlRCL() As Decimal, Optional ByVal parGeraRelatorio As Boolean = True) As Int16
        Dim lclrsCD01 As DAORecordset
        Dim lclRE, lclDE As Decimal
        Dim lclRetorno As Int16

        ' ReDim replaces the caller's array with indices 0 to 4, and index 0 is never written.
        ReDim parlocvlRCL(4)
        lclRetorno = 0
        Select Case glbParametroDTO.idTipoInstituicao
            Case "2"
            Case Else

        End Select


        parlocvlRCL(1) = 0
        parlocvlRCL(2) = 0
        parlocvlRCL(3) = 0
        parlocvlRCL(4) = 0
        lclRE = 0
        lclDE = 0

        ' The revenue query and the deduction query take the same argument list. Only the first
        ' argument differs: 1 here, 2 for deductions.
        If Year(glbDtMovimento) >= 2018 Then
            glbSQL = FunMontaSQLAnexo3RREO_2018(1, 9999, parUGRPPS, Val(pardtMesFinal), Val(pardtMesFinal), Year(glbDtMovimento) - 1, 540, -1, parGeraRelatorio, False)
        Else
            glbSQL = FunMontaSQLAnexo3RREO(1, 9999, parUGRPPS, Val(pardtMesFinal), Val(pardtMesFinal), Year(glbDtMovimento) - 1, 540, -1, parGeraRelatorio, False, True)
        End If

        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, lclrsCD01) Then
            Do While Not lclrsCD01.EOF
                ' Current-year rows are put into period buckets by month. In semesters, months 1-6
                ' go to slot 2 and 7 onward to slot 3. Otherwise 1-4 go to slot 2, 5-8 to slot 3
                ' and 9 onward to slot 4. Month values below 1 match no branch.
                If lclrsCD01.Item("dtAno").Value = Year(glbDtMovimento) Then
                    If parglfImprimeSemestral Then
                        If lclrsCD01.Item("dtMes").Value >= 1 And lclrsCD01.Item("dtMes").Value <= 6 Then
                            parlocvlRCL(2) = parlocvlRCL(2) + IIf(IsNull(lclrsCD01.Item("vlArrecadada").Value), 0, lclrsCD01.Item("vlArrecadada").Value)
                        ElseIf lclrsCD01.Item("dtMes").Value >= 7 Then
                            parlocvlRCL(3) = parlocvlRCL(3) + IIf(IsNull(lclrsCD01.Item("vlArrecadada").Value), 0, lclrsCD01.Item("vlArrecadada").Value)
                        End If
                    Else
                        If lclrsCD01.Item("dtMes").Value >= 1 And lclrsCD01.Item("dtMes").Value <= 4 Then
                            parlocvlRCL(2) = parlocvlRCL(2) + IIf(IsNull(lclrsCD01.Item("vlArrecadada").Value), 0, lclrsCD01.Item("vlArrecadada").Value)
                        ElseIf lclrsCD01.Item("dtMes").Value >= 5 And lclrsCD01.Item("dtMes").Value <= 8 Then
                            parlocvlRCL(3) = parlocvlRCL(3) + IIf(IsNull(lclrsCD01.Item("vlArrecadada").Value), 0, lclrsCD01.Item("vlArrecadada").Value)
                        ElseIf lclrsCD01.Item("dtMes").Value >= 9 Then
                            parlocvlRCL(4) = parlocvlRCL(4) + IIf(IsNull(lclrsCD01.Item("vlArrecadada").Value), 0, lclrsCD01.Item("vlArrecadada").Value)
                        End If
                    End If
                ElseIf lclrsCD01.Item("dtAno").Value < Year(glbDtMovimento) Then
                    ' Every prior-year row feeds slot 1 and, by month, the carry-overs that
                    ' complete the rolling windows. lclRE holds the prior-year tail for the first
                    ' window: months 7-12 in semesters, 5-12 otherwise. lclDE holds months 9-12
                    ' for the second four-month window.
                    parlocvlRCL(1) = parlocvlRCL(1) + IIf(IsNull(lclrsCD01.Item("vlArrecadada").Value), 0, lclrsCD01.Item("vlArrecadada").Value)
                    If parglfImprimeSemestral Then
                        If lclrsCD01.Item("dtMes").Value >= 7 Then
                            lclRE = lclRE + IIf(IsNull(lclrsCD01.Item("vlArrecadada").Value), 0, lclrsCD01.Item("vlArrecadada").Value)
                        End If
                    Else
                        If lclrsCD01.Item("dtMes").Value > 8 Then
                            lclDE = lclDE + IIf(IsNull(lclrsCD01.Item("vlArrecadada").Value), 0, lclrsCD01.Item("vlArrecadada").Value)
                            lclRE = lclRE + IIf(IsNull(lclrsCD01.Item("vlArrecadada").Value), 0, lclrsCD01.Item("vlArrecadada").Value)
                        ElseIf lclrsCD01.Item("dtMes").Value > 4 And lclrsCD01.Item("dtMes").Value <= 8 Then
                            lclRE = lclRE + IIf(IsNull(lclrsCD01.Item("vlArrecadada").Value), 0, lclrsCD01.Item("vlArrecadada").Value)
                        End If
                    End If
                End If
                lclrsCD01.MoveNext()
            Loop
            lclrsCD01.Close()

            '2ª) SELECT para deduzir os valores das deduções e obtém o valor a deduzir do RE
            If Year(glbDtMovimento) >= 2018 Then
                glbSQL = FunMontaSQLAnexo3RREO_2018(2, 9999, parUGRPPS, Val(pardtMesFinal), Val(pardtMesFinal), Year(glbDtMovimento) - 1, 540, -1, parGeraRelatorio, False)
            Else
                glbSQL = FunMontaSQLAnexo3RREO(2, 9999, parUGRPPS, Val(pardtMesFinal), Val(pardtMesFinal), Year(glbDtMovimento) - 1, 540, -1, parGeraRelatorio, False, True)
            End If
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, lclrsCD01) Then
                Do While Not lclrsCD01.EOF
                    Dim RE As Decimal
                    ' Uses the informed value when it is nonzero, else the collected value. The
                    ' amount is subtracted from the same bucket and carry-over its revenue rows
                    ' were added to, so every total becomes net.
                    If lclrsCD01.Item("vlInformado").Value <> 0 Then
                        RE = IIf(IsNull(lclrsCD01.Item("vlInformado").Value), 0, lclrsCD01.Item("vlInformado").Value)
                    Else
                        RE = IIf(IsNull(lclrsCD01.Item("vlArrecadada").Value), 0, lclrsCD01.Item("vlArrecadada").Value)
                    End If

                    If lclrsCD01.Item("dtAno").Value = Year(glbDtMovimento) Then
                        If parglfImprimeSemestral Then
                            If lclrsCD01.Item("dtMes").Value >= 1 And lclrsCD01.Item("dtMes").Value <= 6 Then
                                parlocvlRCL(2) = parlocvlRCL(2) - RE
                            ElseIf lclrsCD01.Item("dtMes").Value >= 7 Then
                                parlocvlRCL(3) = parlocvlRCL(3) - RE
                            End If
                        Else
                            If lclrsCD01.Item("dtMes").Value >= 1 And lclrsCD01.Item("dtMes").Value <= 4 Then
                                parlocvlRCL(2) = parlocvlRCL(2) - RE
                            ElseIf lclrsCD01.Item("dtMes").Value >= 5 And lclrsCD01.Item("dtMes").Value <= 8 Then
                                parlocvlRCL(3) = parlocvlRCL(3) - RE
                            ElseIf lclrsCD01.Item("dtMes").Value >= 9 Then
                                parlocvlRCL(4) = parlocvlRCL(4) - RE
                            End If
                        End If
                    ElseIf lclrsCD01.Item("dtAno").Value < Year(glbDtMovimento) Then
                        parlocvlRCL(1) = parlocvlRCL(1) - RE
                        If parglfImprimeSemestral Then
                            If lclrsCD01.Item("dtMes").Value >= 7 Then
                                lclRE = lclRE - RE
                            End If
                        Else
                            If lclrsCD01.Item("dtMes").Value > 8 Then
                                lclRE = lclRE - RE
                                lclDE = lclDE - RE
                            ElseIf lclrsCD01.Item("dtMes").Value > 4 And lclrsCD01.Item("dtMes").Value <= 8 Then
                                lclRE = lclRE - RE
                            End If
                        End If
                    End If
                    lclrsCD01.MoveNext()
                Loop
                lclrsCD01.Close()

                ' Slot 2 becomes current first half plus prior second half, twelve months to June.
                ' Slot 3 becomes the full current year, using lclDESem1 captured before slot 2
                ' changes. With a June cutoff the second semester has not occurred, so slot 3 is
                ' zeroed.
                If parglfImprimeSemestral Then
                    Dim lclDESem1 As Decimal = parlocvlRCL(2)
                    parlocvlRCL(2) = parlocvlRCL(2) + lclRE
                    parlocvlRCL(3) = parlocvlRCL(3) + lclDESem1
                    If Val(pardtMesFinal) = 6 Then
                        parlocvlRCL(3) = 0
                    End If
                Else
                    ' Both period values are saved before slot 2 is overwritten. Example: net Q1
                    ' 100, Q2 120, Q3 90, prior months 5-8 80 and 9-12 70 give lclRE 150 and lclDE
                    ' 70. Then slot 2 = 100+150 = 250, slot 3 = 120+70+100 = 290 and slot 4 =
                    ' 90+100+120 = 310.
                    Dim lclDESem1 As Decimal = parlocvlRCL(2)
                    Dim lclDESem2 As Decimal = parlocvlRCL(3)
                    parlocvlRCL(2) = parlocvlRCL(2) + lclRE
                    parlocvlRCL(3) = parlocvlRCL(3) + (lclDE + lclDESem1)
                    parlocvlRCL(4) = parlocvlRCL(4) + (lclDESem1 + lclDESem2)
                    ' Windows closing after the final month are cleared. An April cutoff keeps
                    ' only slot 2, and an August cutoff keeps slots 2 and 3.
                    If Val(pardtMesFinal) = 4 Then
                        parlocvlRCL(3) = 0
                        parlocvlRCL(4) = 0
                    ElseIf Val(pardtMesFinal) = 8 Then
                        parlocvlRCL(4) = 0
                    End If
                End If
                ' Success is flagged only here, after both passes and the combination finished.
                lclRetorno = -1

            End If

        End If


        subCalculaRCL_RGFAnexo03 = lclRetorno


    End Function
    ''' <summary>
    ''' Returns three net figures by reference. parlocVlReceitaAtu covers current-year months
    ''' pardtMesInicial to pardtMesFinal inclusive, and parlocVlReceitaAno covers all current-year
    ''' rows. parlocVlReceitaAnt covers rows of other years. Outputs start at zero, stay zero if the
    ''' first query fails, and stay gross if the second fails.
    ''' </summary>
    Public Sub subCalculaRCL_RGFAnexo04(ByVal parCdUG As Int16, ByVal pardtMesInicial As Int16, ByVal pardtMesFinal As Int16, ByRef parlocVlReceitaAtu As Decimal, ByRef parlocVlReceitaAnt As Decimal, ByRef parlocVlReceitaAno As Decimal, Optional ByVal parGeraRelatorio As Boolean = True)
        'Chama a rotina que monta o select da receita corrente liquidada ajustada
        Dim lclrsCD01 As DAORecordset
        Dim lclRE, lclDE As Decimal
        ' Keeps "0" unless funRetornaUGsRPPS returns text of nonzero length; in that case the
        ' function is called again and its result is used.
        Dim lclUGRPPS As String = "0"
        If VB6Methods.Len6(funRetornaUGsRPPS()) > 0 Then lclUGRPPS = funRetornaUGsRPPS()
        lclRE = 0
        parlocVlReceitaAtu = 0
        parlocVlReceitaAnt = 0
        parlocVlReceitaAno = 0
        lclDE = 0

        If Year(glbDtMovimento) >= 2018 Then
            ' Differs from the Anexo03 queries in its arguments: it passes the caller's UG, then
            ' pardtMesFinal and pardtMesFinal + 1 as the month arguments, and 528.
            glbSQL = FunMontaSQLAnexo3RREO_2018(1, parCdUG, lclUGRPPS, Val(pardtMesFinal), Val(pardtMesFinal + 1), Year(glbDtMovimento) - 1, 528, -1, parGeraRelatorio, False)
        Else
            glbSQL = FunMontaSQLAnexo3RREO(1, parCdUG, lclUGRPPS, Val(pardtMesFinal), Val(pardtMesFinal + 1), Year(glbDtMovimento) - 1, 528, -1, parGeraRelatorio, False, True)
        End If
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, lclrsCD01) Then
            Do While Not lclrsCD01.EOF
                ' Here any non-current year, later years included, counts as previous. The
                ' deduction pass sends only earlier years to parlocVlReceitaAnt.
                If lclrsCD01.Item("dtAno").Value = Year(glbDtMovimento) Then
                    parlocVlReceitaAno = parlocVlReceitaAno + IIf(IsNull(lclrsCD01.Item("vlArrecadada").Value), 0, lclrsCD01.Item("vlArrecadada").Value)
                    If lclrsCD01.Item("dtMes").Value >= Val(pardtMesInicial) And lclrsCD01.Item("dtMes").Value <= Val(pardtMesFinal) Then
                        parlocVlReceitaAtu = parlocVlReceitaAtu + IIf(IsNull(lclrsCD01.Item("vlArrecadada").Value), 0, lclrsCD01.Item("vlArrecadada").Value)
                    End If
                Else
                    parlocVlReceitaAnt = parlocVlReceitaAnt + IIf(IsNull(lclrsCD01.Item("vlArrecadada").Value), 0, lclrsCD01.Item("vlArrecadada").Value)
                End If
                lclrsCD01.MoveNext()
            Loop
            lclrsCD01.Close()

            '2ª) SELECT para deduzir os valores das deduções e obtém o valor a deduzir do RE
            If Year(glbDtMovimento) >= 2018 Then
                glbSQL = FunMontaSQLAnexo3RREO_2018(2, parCdUG, lclUGRPPS, Val(pardtMesFinal), Val(pardtMesFinal + 1), Year(glbDtMovimento) - 1, 528, -1, parGeraRelatorio, False)
            Else
                glbSQL = FunMontaSQLAnexo3RREO(2, parCdUG, lclUGRPPS, Val(pardtMesFinal), Val(pardtMesFinal + 1), Year(glbDtMovimento) - 1, 528, -1, parGeraRelatorio, False, True)
            End If
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, lclrsCD01) Then

                Do While Not lclrsCD01.EOF
                    ' Prior-year deductions come straight off parlocVlReceitaAnt. Current-year
                    ' ones are gathered in lclDE for all months and in lclRE for in-range months
                    ' only, then applied once after the loop.
                    If lclrsCD01.Item("vlInformado").Value <> 0 Then 'Cadastra campo duas deduções - 10/09/2018
                        If lclrsCD01.Item("dtAno").Value < Year(glbDtMovimento) Then
                            parlocVlReceitaAnt = parlocVlReceitaAnt - IIf(IsNull(lclrsCD01.Item("vlInformado").Value), 0, lclrsCD01.Item("vlInformado").Value)
                        Else
                            lclDE = lclDE + IIf(IsNull(lclrsCD01.Item("vlInformado").Value), 0, lclrsCD01.Item("vlInformado").Value)
                            If lclrsCD01.Item("dtMes").Value >= Val(pardtMesInicial) And lclrsCD01.Item("dtMes").Value <= Val(pardtMesFinal) Then
                                lclRE = lclRE + IIf(IsNull(lclrsCD01.Item("vlInformado").Value), 0, lclrsCD01.Item("vlInformado").Value)
                            End If
                        End If
                    ElseIf lclrsCD01.Item("dtAno").Value < Year(glbDtMovimento) Then
                        parlocVlReceitaAnt = parlocVlReceitaAnt - IIf(IsNull(lclrsCD01.Item("vlArrecadada").Value), 0, lclrsCD01.Item("vlArrecadada").Value)
                    Else
                        lclDE = lclDE + IIf(IsNull(lclrsCD01.Item("vlArrecadada").Value), 0, lclrsCD01.Item("vlArrecadada").Value)
                        If lclrsCD01.Item("dtMes").Value >= Val(pardtMesInicial) And lclrsCD01.Item("dtMes").Value <= Val(pardtMesFinal) Then
                            lclRE = lclRE + IIf(IsNull(lclrsCD01.Item("vlArrecadada").Value), 0, lclrsCD01.Item("vlArrecadada").Value)
                        End If
                    End If
                    lclrsCD01.MoveNext()
                Loop
                lclrsCD01.Close()

                ' Example: gross Ano 1000 and Atu 300 for months 3-4. With current-year deductions
                ' of 200, of which 50 fall in months 3-4, the results are Atu 250 and Ano 800.
                parlocVlReceitaAtu = parlocVlReceitaAtu - lclRE
                parlocVlReceitaAno = parlocVlReceitaAno - lclDE
            End If

        End If


    End Sub

End Module
