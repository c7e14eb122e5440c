' Totals the payroll-record amounts of topic codes 12 to 16 for the employee row currently in
' snpFunc, keeping each topic's sum and the earliest and latest month that fed it in class-level
' fields. ApuraContribuicaoSindicatos reads them in two passes over snpFicha. The first takes
' category "D" rows of calculation type 9, or of type 1 when type 9 yields nothing and the
' termination date falls in the base year or the one before. The second adds category "P" rows of
' type 1 when the termination and its calculation date differ. snpFunc, locArrayCategoria,
' glfDtInicio, glfDtFim and glfAnoBase must be set before the call, and the five sums end up added
' to locVlTotal.
Imports VBLibrary

Partial Public Class clrAtualizacaoRotinasDirf
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Fills five accumulator pairs, one per topic code (12 Associativa1, 13 Associativa2, 14
    ''' Sindical, 15 Assistencial, 16 Confederativa), each with a value and a first/last month. It
    ''' works by setting snpFicha.Filter, opening a snapshot and walking it, and it leaves the last
    ''' criterion on snpFicha.Filter when it returns. Rows from both passes go into the same
    ''' accumulators, so a topic's value and month range can mix category "D" and "P" amounts. The
    ''' only effect outside the locVl/locMes fields is the final addition to locVlTotal.
    ''' </summary>
    Private Sub ApuraContribuicaoSindicatos()
        ' Holds the filter text, rebuilt from scratch before each query because each pass differs
        ' only in tpCalculo.
        Dim vCriterio As String = ""

        ' Sums start at zero on every call, so values from a previous employee never carry over.
        ' locVlTotal is the exception and is not reset here.
        locVlContAssociativa1 = 0
        locVlContAssociativa2 = 0
        locVlContSindical = 0
        locVlContAssistencial = 0
        locVlContConfederativa = 0

        ' Zero marks "no month seen yet". Month() returns 1 to 12, so a real month can never be
        ' mistaken for the sentinel. A topic with no matching rows keeps both its first and last
        ' month at 0.
        locMesiniAssociativa1 = 0
        locMesIniAssociativa2 = 0
        locMesIniSindical = 0
        locMesIniAssistencial = 0
        locMesIniConfederativa = 0

        ' The last-month fields use the same zero sentinel as the first-month fields above, and
        ' both are updated together for every row counted.
        locMesFimAssociativa1 = 0
        locMesFimAssociativa2 = 0
        locMesFimSindical = 0
        locMesFimAssistencial = 0
        locMesFimConfederativa = 0

        '================ "REGIME COMUM" ==================

        vCriterio = "  (cdTopico IN(12,13,14,15,16)) "
        ' Calculation type 9 is read first. Type 1 is used only as the fallback below, or in the
        ' second pass.
        vCriterio = vCriterio & _
                    "  and (tpCalculo = 9)"

        ' Dates are written month-first between # signs, the Jet/Access SQL date-literal form, so
        ' day 3 of month 2 becomes 02/03 followed by the year whatever the machine's locale is.
        ' BETWEEN includes both ends, so rows dated exactly glfDtInicio or glfDtFim are kept.
        vCriterio = vCriterio & _
                    String.Format("  and (dtCompetencia between #{0}# and #{1}#) ", VB6Methods.Format6(glfDtInicio, "mm/dd/yyyy", 0, 0), VB6Methods.Format6(glfDtFim, "mm/dd/yyyy", 0, 0))

        ' The filter is applied to snpFicha itself and only takes effect on the recordset opened
        ' from it on the next line.
        snpFicha.Filter = vCriterio
        ' Opens a read-only snapshot of the filtered snpFicha rows. The same rsFicha variable is
        ' reused for every query in this method.
        Dim rsFicha As DAORecordset = snpFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
        ' MoveLast then MoveFirst makes DAO fetch the whole snapshot before the loop starts
        ' reading from the first row. The EOF guard is needed because moving on an empty recordset
        ' raises an error.
        If (rsFicha.EOF = False) Then
            rsFicha.MoveLast(0)
            rsFicha.MoveFirst()
        End If

        ' Fallback rule: switch to calculation type 1 only when type 9 returned nothing and the
        ' termination date is in glfAnoBase or glfAnoBase - 1. With glfAnoBase = B, a termination
        ' in B - 1 switches, one in B - 2 does not, and then the loop below reads nothing. If type
        ' 9 returned any row, type 1 rows are never read in this pass.
        If (rsFicha.EOF = True) AndAlso (IsNull(snpFunc!dtRescisao.Value) = False) AndAlso ((Year(snpFunc!dtRescisao.Value) = glfAnoBase) Or (Year(snpFunc!dtRescisao.Value) = glfAnoBase - 1)) Then

            ' Closes the empty type 9 snapshot before rsFicha is pointed at the new one, so it is
            ' not left open.
            rsFicha.Close()
            '----------------------------------------------------------

            vCriterio = "  (cdTopico IN(12,13,14,15,16)) "
            vCriterio = vCriterio & _
                        "  and (tpCalculo = 1)"

            vCriterio = vCriterio & _
                        String.Format("  and (dtCompetencia between #{0}# and #{1}#) ", VB6Methods.Format6(glfDtInicio, "mm/dd/yyyy", 0, 0), VB6Methods.Format6(glfDtFim, "mm/dd/yyyy", 0, 0))

            ' The criterion is identical to the first except for tpCalculo = 1, so the topic and
            ' period limits stay the same.
            snpFicha.Filter = vCriterio

            ' After this line rsFicha holds the type 1 snapshot. The loop and the Close after it
            ' work on whichever snapshot was opened last.
            rsFicha = snpFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
            ' Same guard as before: populate only when there is at least one row.
            If rsFicha.EOF = False Then
                rsFicha.MoveLast(0)
                rsFicha.MoveFirst()
            End If
        End If

        ' Runs over the type 9 rows, or over the type 1 fallback rows. When neither query found
        ' anything the body never runs and all five sums stay at 0 from this pass.
        While (rsFicha.EOF = False)

            ' Looks up the row's category by its cdVerba code. Only the returned letter matters
            ' here: "D" rows are counted in this pass and "P" rows in the second pass.
            locTpCategoria.Value = locArrayCategoria(rsFicha!cdVerba.Value).Value

            ' locMes starts as the competence month of the row. It may be moved back to the
            ' termination month just below, and that adjusted value is what gets matched against
            ' nrMes and recorded in the month ranges.
            locMes = Month(rsFicha!DtCompetencia.Value)

            ' Condition for the adjustment: a termination date exists, it falls in the base year
            ' or the year before, and the row's competence month comes after the termination
            ' month. Because only months are compared, a termination in the previous year with
            ' month 3 still moves a row from month 5 of the base year.
            If (IsNull(snpFunc!dtRescisao.Value) = False AndAlso _
               ((Year(snpFunc!dtRescisao.Value) = glfAnoBase) Or (Year(snpFunc!dtRescisao.Value) = glfAnoBase - 1)) AndAlso _
               (locMes > Month(snpFunc!dtRescisao.Value))) Then


                ' The move happens only when the termination calculation date is present and
                ' differs from the termination date. When the two are equal, or the calculation
                ' date is null, locMes keeps the competence month.
                If (IsNull(snpFunc!dtCalcRescisao.Value) = False AndAlso (VB6Methods.CDate6(snpFunc!dtRescisao.Value) <> VB6Methods.CDate6(snpFunc!dtCalcRescisao.Value))) Then


                    ' Example: termination in month 3, calculation date different, row competence
                    ' month 5. locMes becomes 3, so the amount is recorded in month 3, and only
                    ' rows with nrMes 0 or 3 are counted below.
                    locMes = Month(snpFunc!dtRescisao.Value)

                End If

            End If

            ' Only category "D" rows contribute in this pass. Any other category falls through to
            ' MoveNext without touching the sums or months.
            If (locTpCategoria.Value = "D") Then


                ' A row with nrMes 0 is counted whatever month locMes holds. Otherwise nrMes must
                ' equal locMes after the adjustment, and any other nrMes is skipped.
                If (rsFicha!nrMes.Value = 0) Then
                    ' Three-way sign rule on inOperacao: null adds, "-" subtracts, and any other
                    ' value adds exactly like null.
                    If (IsNull(rsFicha!inOperacao.Value)) Then
                        ' The filter limits cdTopico to 12 to 16, so each row lands in exactly one
                        ' of these five cases. The same topic-to-accumulator mapping is repeated
                        ' in every branch below.
                        Select Case rsFicha!cdTopico.Value
                            Case 12
                                ' Adds vlMensal as it is. With the "-" branch, rows of +100 and
                                ' -30 for the same topic leave a sum of 70.
                                locVlContAssociativa1 += rsFicha!vlMensal.Value
                                ' Keeps the earliest month. Example: months 4, 2 and 7 in that
                                ' order give 4 (replacing the 0 sentinel), then 2, and 7 leaves it
                                ' at 2.
                                If (locMes < locMesiniAssociativa1) Or (locMesiniAssociativa1 = 0) Then
                                    locMesiniAssociativa1 = locMes
                                End If

                                ' Keeps the latest month. For the same months 4, 2 and 7 this
                                ' gives 4, stays 4, then 7, so the range ends up 2 to 7.
                                If (locMes > locMesFimAssociativa1) Or (locMesFimAssociativa1 = 0) Then
                                    locMesFimAssociativa1 = locMes
                                End If
                            ' Topic 13 follows the same add-and-widen pattern into the
                            ' Associativa2 fields.
                            Case 13
                                locVlContAssociativa2 += rsFicha!vlMensal.Value
                                If (locMes < locMesIniAssociativa2) Or (locMesIniAssociativa2 = 0) Then
                                    locMesIniAssociativa2 = locMes
                                End If

                                If (locMes > locMesFimAssociativa2) Or (locMesFimAssociativa2 = 0) Then
                                    locMesFimAssociativa2 = locMes
                                End If
                            ' Topic 14 uses the Sindical fields.
                            Case 14
                                locVlContSindical += rsFicha!vlMensal.Value
                                If (locMes < locMesIniSindical) Or (locMesIniSindical = 0) Then
                                    locMesIniSindical = locMes
                                End If

                                If (locMes > locMesFimSindical) Or (locMesFimSindical = 0) Then
                                    locMesFimSindical = locMes
                                End If
                            ' Topic 15 uses the Assistencial fields.
                            Case 15
                                locVlContAssistencial += rsFicha!vlMensal.Value
                                If (locMes < locMesIniAssistencial) Or (locMesIniAssistencial = 0) Then
                                    locMesIniAssistencial = locMes
                                End If

                                If (locMes > locMesFimAssistencial) Or (locMesFimAssistencial = 0) Then
                                    locMesFimAssistencial = locMes
                                End If
                            ' Topic 16 uses the Confederativa fields.
                            Case 16
                                locVlContConfederativa += rsFicha!vlMensal.Value
                                If (locMes < locMesIniConfederativa) Or (locMesIniConfederativa = 0) Then
                                    locMesIniConfederativa = locMes
                                End If

                                If (locMes > locMesFimConfederativa) Or (locMesFimConfederativa = 0) Then
                                    locMesFimConfederativa = locMes
                                End If
                        End Select
                    ElseIf (rsFicha!inOperacao.Value = "-") Then

                        ' A "-" row subtracts its amount but still widens the topic's month range.
                        ' A month can enter the range even when the sum nets to zero or below.
                        Select Case rsFicha!cdTopico.Value
                            Case 12
                                ' Subtraction can push the sum below zero when reversals outweigh
                                ' the additions; nothing here clamps it.
                                locVlContAssociativa1 -= rsFicha!vlMensal.Value
                                If (locMes < locMesiniAssociativa1) Or (locMesiniAssociativa1 = 0) Then
                                    locMesiniAssociativa1 = locMes
                                End If

                                If (locMes > locMesFimAssociativa1) Or (locMesFimAssociativa1 = 0) Then
                                    locMesFimAssociativa1 = locMes
                                End If
                            Case 13
                                locVlContAssociativa2 -= rsFicha!vlMensal.Value
                                If (locMes < locMesIniAssociativa2) Or (locMesIniAssociativa2 = 0) Then
                                    locMesIniAssociativa2 = locMes
                                End If

                                If (locMes > locMesFimAssociativa2) Or (locMesFimAssociativa2 = 0) Then
                                    locMesFimAssociativa2 = locMes
                                End If
                            Case 14
                                locVlContSindical -= rsFicha!vlMensal.Value
                                If (locMes < locMesIniSindical) Or (locMesIniSindical = 0) Then
                                    locMesIniSindical = locMes
                                End If

                                If (locMes > locMesFimSindical) Or (locMesFimSindical = 0) Then
                                    locMesFimSindical = locMes
                                End If
                            Case 15
                                locVlContAssistencial -= rsFicha!vlMensal.Value
                                If (locMes < locMesIniAssistencial) Or (locMesIniAssistencial = 0) Then
                                    locMesIniAssistencial = locMes
                                End If

                                If (locMes > locMesFimAssistencial) Or (locMesFimAssistencial = 0) Then
                                    locMesFimAssistencial = locMes
                                End If
                            Case 16
                                locVlContConfederativa -= rsFicha!vlMensal.Value
                                If (locMes < locMesIniConfederativa) Or (locMesIniConfederativa = 0) Then
                                    locMesIniConfederativa = locMes
                                End If

                                If (locMes > locMesFimConfederativa) Or (locMesFimConfederativa = 0) Then
                                    locMesFimConfederativa = locMes
                                End If
                        End Select

                    Else

                        ' Reached for any inOperacao value other than null or "-". Its effect is
                        ' identical to the null branch.
                        Select Case rsFicha!cdTopico.Value
                            Case 12
                                locVlContAssociativa1 += rsFicha!vlMensal.Value
                                If (locMes < locMesiniAssociativa1) Or (locMesiniAssociativa1 = 0) Then
                                    locMesiniAssociativa1 = locMes
                                End If

                                If (locMes > locMesFimAssociativa1) Or (locMesFimAssociativa1 = 0) Then
                                    locMesFimAssociativa1 = locMes
                                End If
                            Case 13
                                locVlContAssociativa2 += rsFicha!vlMensal.Value
                                If (locMes < locMesIniAssociativa2) Or (locMesIniAssociativa2 = 0) Then
                                    locMesIniAssociativa2 = locMes
                                End If

                                If (locMes > locMesFimAssociativa2) Or (locMesFimAssociativa2 = 0) Then
                                    locMesFimAssociativa2 = locMes
                                End If
                            Case 14
                                locVlContSindical += rsFicha!vlMensal.Value
                                If (locMes < locMesIniSindical) Or (locMesIniSindical = 0) Then
                                    locMesIniSindical = locMes
                                End If

                                If (locMes > locMesFimSindical) Or (locMesFimSindical = 0) Then
                                    locMesFimSindical = locMes
                                End If
                            Case 15
                                locVlContAssistencial += rsFicha!vlMensal.Value
                                If (locMes < locMesIniAssistencial) Or (locMesIniAssistencial = 0) Then
                                    locMesIniAssistencial = locMes
                                End If

                                If (locMes > locMesFimAssistencial) Or (locMesFimAssistencial = 0) Then
                                    locMesFimAssistencial = locMes
                                End If
                            Case 16
                                locVlContConfederativa += rsFicha!vlMensal.Value
                                If (locMes < locMesIniConfederativa) Or (locMesIniConfederativa = 0) Then
                                    locMesIniConfederativa = locMes
                                End If

                                If (locMes > locMesFimConfederativa) Or (locMesFimConfederativa = 0) Then
                                    locMesFimConfederativa = locMes
                                End If
                        End Select

                    End If

                ElseIf (rsFicha!nrMes.Value = locMes) Then
                    ' This branch is reached when nrMes matches the possibly adjusted locMes. The
                    ' sign rule and updates are the same as for nrMes 0.
                    If (IsNull(rsFicha!inOperacao.Value)) Then
                        ' Same topic mapping as the nrMes 0 case: null inOperacao adds vlMensal
                        ' and widens the month range.
                        Select Case rsFicha!cdTopico.Value
                            Case 12
                                locVlContAssociativa1 += rsFicha!vlMensal.Value
                                If (locMes < locMesiniAssociativa1) Or (locMesiniAssociativa1 = 0) Then
                                    locMesiniAssociativa1 = locMes
                                End If

                                If (locMes > locMesFimAssociativa1) Or (locMesFimAssociativa1 = 0) Then
                                    locMesFimAssociativa1 = locMes
                                End If
                            Case 13
                                locVlContAssociativa2 += rsFicha!vlMensal.Value
                                If (locMes < locMesIniAssociativa2) Or (locMesIniAssociativa2 = 0) Then
                                    locMesIniAssociativa2 = locMes
                                End If

                                If (locMes > locMesFimAssociativa2) Or (locMesFimAssociativa2 = 0) Then
                                    locMesFimAssociativa2 = locMes
                                End If
                            Case 14
                                locVlContSindical += rsFicha!vlMensal.Value
                                If (locMes < locMesIniSindical) Or (locMesIniSindical = 0) Then
                                    locMesIniSindical = locMes
                                End If

                                If (locMes > locMesFimSindical) Or (locMesFimSindical = 0) Then
                                    locMesFimSindical = locMes
                                End If
                            Case 15
                                locVlContAssistencial += rsFicha!vlMensal.Value
                                If (locMes < locMesIniAssistencial) Or (locMesIniAssistencial = 0) Then
                                    locMesIniAssistencial = locMes
                                End If

                                If (locMes > locMesFimAssistencial) Or (locMesFimAssistencial = 0) Then
                                    locMesFimAssistencial = locMes
                                End If
                            Case 16
                                locVlContConfederativa += rsFicha!vlMensal.Value
                                If (locMes < locMesIniConfederativa) Or (locMesIniConfederativa = 0) Then
                                    locMesIniConfederativa = locMes
                                End If

                                If (locMes > locMesFimConfederativa) Or (locMesFimConfederativa = 0) Then
                                    locMesFimConfederativa = locMes
                                End If
                        End Select
                    ElseIf (rsFicha!inOperacao.Value = "-") Then
                        ' Month-matched "-" rows subtract, exactly as in the nrMes 0 branch.
                        Select Case rsFicha!cdTopico.Value
                            Case 12
                                locVlContAssociativa1 -= rsFicha!vlMensal.Value
                                If (locMes < locMesiniAssociativa1) Or (locMesiniAssociativa1 = 0) Then
                                    locMesiniAssociativa1 = locMes
                                End If

                                If (locMes > locMesFimAssociativa1) Or (locMesFimAssociativa1 = 0) Then
                                    locMesFimAssociativa1 = locMes
                                End If
                            Case 13
                                locVlContAssociativa2 -= rsFicha!vlMensal.Value
                                If (locMes < locMesIniAssociativa2) Or (locMesIniAssociativa2 = 0) Then
                                    locMesIniAssociativa2 = locMes
                                End If

                                If (locMes > locMesFimAssociativa2) Or (locMesFimAssociativa2 = 0) Then
                                    locMesFimAssociativa2 = locMes
                                End If
                            Case 14
                                locVlContSindical -= rsFicha!vlMensal.Value
                                If (locMes < locMesIniSindical) Or (locMesIniSindical = 0) Then
                                    locMesIniSindical = locMes
                                End If

                                If (locMes > locMesFimSindical) Or (locMesFimSindical = 0) Then
                                    locMesFimSindical = locMes
                                End If
                            Case 15
                                locVlContAssistencial -= rsFicha!vlMensal.Value
                                If (locMes < locMesIniAssistencial) Or (locMesIniAssistencial = 0) Then
                                    locMesIniAssistencial = locMes
                                End If

                                If (locMes > locMesFimAssistencial) Or (locMesFimAssistencial = 0) Then
                                    locMesFimAssistencial = locMes
                                End If
                            Case 16
                                locVlContConfederativa -= rsFicha!vlMensal.Value
                                If (locMes < locMesIniConfederativa) Or (locMesIniConfederativa = 0) Then
                                    locMesIniConfederativa = locMes
                                End If

                                If (locMes > locMesFimConfederativa) Or (locMesFimConfederativa = 0) Then
                                    locMesFimConfederativa = locMes
                                End If
                        End Select

                    Else

                        ' Month-matched rows with any other inOperacao value add, the same as
                        ' null.
                        Select Case rsFicha!cdTopico.Value
                            Case 12
                                locVlContAssociativa1 += rsFicha!vlMensal.Value
                                If (locMes < locMesiniAssociativa1) Or (locMesiniAssociativa1 = 0) Then
                                    locMesiniAssociativa1 = locMes
                                End If

                                If (locMes > locMesFimAssociativa1) Or (locMesFimAssociativa1 = 0) Then
                                    locMesFimAssociativa1 = locMes
                                End If
                            Case 13
                                locVlContAssociativa2 += rsFicha!vlMensal.Value
                                If (locMes < locMesIniAssociativa2) Or (locMesIniAssociativa2 = 0) Then
                                    locMesIniAssociativa2 = locMes
                                End If

                                If (locMes > locMesFimAssociativa2) Or (locMesFimAssociativa2 = 0) Then
                                    locMesFimAssociativa2 = locMes
                                End If
                            Case 14
                                locVlContSindical += rsFicha!vlMensal.Value
                                If (locMes < locMesIniSindical) Or (locMesIniSindical = 0) Then
                                    locMesIniSindical = locMes
                                End If

                                If (locMes > locMesFimSindical) Or (locMesFimSindical = 0) Then
                                    locMesFimSindical = locMes
                                End If
                            Case 15
                                locVlContAssistencial += rsFicha!vlMensal.Value
                                If (locMes < locMesIniAssistencial) Or (locMesIniAssistencial = 0) Then
                                    locMesIniAssistencial = locMes
                                End If

                                If (locMes > locMesFimAssistencial) Or (locMesFimAssistencial = 0) Then
                                    locMesFimAssistencial = locMes
                                End If
                            Case 16
                                locVlContConfederativa += rsFicha!vlMensal.Value
                                If (locMes < locMesIniConfederativa) Or (locMesIniConfederativa = 0) Then
                                    locMesIniConfederativa = locMes
                                End If
                                If (locMes > locMesFimConfederativa) Or (locMesFimConfederativa = 0) Then
                                    locMesFimConfederativa = locMes
                                End If

                        End Select
                    End If
                End If

            End If

            ' Advancing happens for every row, counted or not. Skipped categories and unmatched
            ' nrMes values still move the cursor, so the loop always ends.
            rsFicha.MoveNext()
        End While
        ' Closes whichever snapshot the first pass used: the type 9 one or the type 1 fallback.
        rsFicha.Close()

        '================ "incidencia ! Regime Comum" ==================

        If (IsNull(snpFunc!dtRescisao.Value) = False AndAlso _
           IsNull(snpFunc!dtCalcRescisao.Value) = False AndAlso _
           ((VB6Methods.CDate6(snpFunc!dtRescisao.Value) <> VB6Methods.CDate6(snpFunc!dtCalcRescisao.Value)) AndAlso _
            (Year(snpFunc!dtCalcRescisao.Value) <= glfAnoBase))) Then

            ' Second pass, reached only when both termination dates are present, they differ, and
            ' the calculation date's year is not after glfAnoBase. Unlike the first pass, the
            ' termination date's own year is not checked here. Type 1 rows are read even if the
            ' type 9 query found rows earlier.
            vCriterio = "  (cdTopico IN(12,13,14,15,16)) "
            vCriterio = vCriterio & _
                        "  and (tpCalculo = 1)"

            vCriterio = vCriterio & _
                        String.Format("  and (dtCompetencia between #{0}# and #{1}#) ", VB6Methods.Format6(glfDtInicio, "mm/dd/yyyy", 0, 0), VB6Methods.Format6(glfDtFim, "mm/dd/yyyy", 0, 0))

            ' Overwrites the snpFicha filter. This criterion stays on snpFicha after the method
            ' returns.
            snpFicha.Filter = vCriterio
            ' Reopens from snpFicha with the type 1 criterion, reusing rsFicha, which was closed
            ' at the end of the first pass.
            rsFicha = snpFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
            ' Here the loop sits inside the EOF guard, so an empty type 1 snapshot goes straight
            ' to Close with nothing added.
            If (rsFicha.EOF = False) Then
                rsFicha.MoveLast(0)
                rsFicha.MoveFirst()
                ' Walks the type 1 rows, adding to the same accumulators the first pass filled.
                ' Nothing is reset between passes.
                While (rsFicha.EOF = False)

                    ' The category is looked up again per row, because this pass keeps only "P"
                    ' rows.
                    locTpCategoria.Value = locArrayCategoria(rsFicha!cdVerba.Value).Value

                    ' The competence month is taken afresh for each row before the same
                    ' termination-month adjustment as in the first pass.
                    locMes = Month(rsFicha!DtCompetencia.Value)

                    ' The adjustment condition is identical to the first pass: termination in the
                    ' base year or the year before, and a competence month after the termination
                    ' month.
                    If (IsNull(snpFunc!dtRescisao.Value) = False AndAlso _
                       ((Year(snpFunc!dtRescisao.Value) = glfAnoBase) Or (Year(snpFunc!dtRescisao.Value) = glfAnoBase - 1)) AndAlso _
                       (locMes > Month(snpFunc!dtRescisao.Value))) Then


                        ' Inside this pass the dates are already known to differ, so this check
                        ' always holds once the outer condition does. locMes then becomes the
                        ' termination month.
                        If (IsNull(snpFunc!dtCalcRescisao.Value) = False AndAlso (VB6Methods.CDate6(snpFunc!dtRescisao.Value) <> VB6Methods.CDate6(snpFunc!dtCalcRescisao.Value))) Then


                            locMes = Month(snpFunc!dtRescisao.Value)

                        End If

                    End If

                    ' Only category "P" rows count here. "D" rows in the type 1 snapshot are
                    ' ignored, so a row is never counted under both categories.
                    If (locTpCategoria.Value = "P") Then


                        ' Same month rule as the first pass: nrMes 0 is always accepted, and any
                        ' other value must equal the adjusted locMes.
                        If (rsFicha!nrMes.Value = 0) Then
                            ' Null inOperacao adds the amount to the topic's sum already carried
                            ' over from the first pass.
                            If (IsNull(rsFicha!inOperacao.Value)) Then
                                ' Topic dispatch as before. The month ranges keep their first-pass
                                ' values, so a "P" row can only widen them.
                                Select Case rsFicha!cdTopico.Value
                                    Case 12
                                        locVlContAssociativa1 += rsFicha!vlMensal.Value
                                        If (locMes < locMesiniAssociativa1) Or (locMesiniAssociativa1 = 0) Then
                                            locMesiniAssociativa1 = locMes
                                        End If

                                        If (locMes > locMesFimAssociativa1) Or (locMesFimAssociativa1 = 0) Then
                                            locMesFimAssociativa1 = locMes
                                        End If
                                    Case 13
                                        locVlContAssociativa2 += rsFicha!vlMensal.Value
                                        If (locMes < locMesIniAssociativa2) Or (locMesIniAssociativa2 = 0) Then
                                            locMesIniAssociativa2 = locMes
                                        End If

                                        If (locMes > locMesFimAssociativa2) Or (locMesFimAssociativa2 = 0) Then
                                            locMesFimAssociativa2 = locMes
                                        End If
                                    Case 14
                                        locVlContSindical += rsFicha!vlMensal.Value
                                        If (locMes < locMesIniSindical) Or (locMesIniSindical = 0) Then
                                            locMesIniSindical = locMes
                                        End If

                                        If (locMes > locMesFimSindical) Or (locMesFimSindical = 0) Then
                                            locMesFimSindical = locMes
                                        End If
                                    Case 15
                                        locVlContAssistencial += rsFicha!vlMensal.Value
                                        If (locMes < locMesIniAssistencial) Or (locMesIniAssistencial = 0) Then
                                            locMesIniAssistencial = locMes
                                        End If

                                        If (locMes > locMesFimAssistencial) Or (locMesFimAssistencial = 0) Then
                                            locMesFimAssistencial = locMes
                                        End If
                                    Case 16
                                        locVlContConfederativa += rsFicha!vlMensal.Value
                                        If (locMes < locMesIniConfederativa) Or (locMesIniConfederativa = 0) Then
                                            locMesIniConfederativa = locMes
                                        End If

                                        If (locMes > locMesFimConfederativa) Or (locMesFimConfederativa = 0) Then
                                            locMesFimConfederativa = locMes
                                        End If
                                End Select
                            ElseIf (rsFicha!inOperacao.Value = "-") Then

                                ' "-" rows subtract from the combined "D" and "P" sum for the
                                ' topic.
                                Select Case rsFicha!cdTopico.Value
                                    Case 12
                                        locVlContAssociativa1 -= rsFicha!vlMensal.Value
                                        If (locMes < locMesiniAssociativa1) Or (locMesiniAssociativa1 = 0) Then
                                            locMesiniAssociativa1 = locMes
                                        End If

                                        If (locMes > locMesFimAssociativa1) Or (locMesFimAssociativa1 = 0) Then
                                            locMesFimAssociativa1 = locMes
                                        End If
                                    Case 13
                                        locVlContAssociativa2 -= rsFicha!vlMensal.Value
                                        If (locMes < locMesIniAssociativa2) Or (locMesIniAssociativa2 = 0) Then
                                            locMesIniAssociativa2 = locMes
                                        End If

                                        If (locMes > locMesFimAssociativa2) Or (locMesFimAssociativa2 = 0) Then
                                            locMesFimAssociativa2 = locMes
                                        End If
                                    Case 14
                                        locVlContSindical -= rsFicha!vlMensal.Value
                                        If (locMes < locMesIniSindical) Or (locMesIniSindical = 0) Then
                                            locMesIniSindical = locMes
                                        End If

                                        If (locMes > locMesFimSindical) Or (locMesFimSindical = 0) Then
                                            locMesFimSindical = locMes
                                        End If
                                    Case 15
                                        locVlContAssistencial -= rsFicha!vlMensal.Value
                                        If (locMes < locMesIniAssistencial) Or (locMesIniAssistencial = 0) Then
                                            locMesIniAssistencial = locMes
                                        End If

                                        If (locMes > locMesFimAssistencial) Or (locMesFimAssistencial = 0) Then
                                            locMesFimAssistencial = locMes
                                        End If
                                    Case 16
                                        locVlContConfederativa -= rsFicha!vlMensal.Value
                                        If (locMes < locMesIniConfederativa) Or (locMesIniConfederativa = 0) Then
                                            locMesIniConfederativa = locMes
                                        End If

                                        If (locMes > locMesFimConfederativa) Or (locMesFimConfederativa = 0) Then
                                            locMesFimConfederativa = locMes
                                        End If
                                End Select

                            Else

                                ' Any other inOperacao value adds, the same as null.
                                Select Case rsFicha!cdTopico.Value
                                    Case 12
                                        locVlContAssociativa1 += rsFicha!vlMensal.Value
                                        If (locMes < locMesiniAssociativa1) Or (locMesiniAssociativa1 = 0) Then
                                            locMesiniAssociativa1 = locMes
                                        End If

                                        If (locMes > locMesFimAssociativa1) Or (locMesFimAssociativa1 = 0) Then
                                            locMesFimAssociativa1 = locMes
                                        End If
                                    Case 13
                                        locVlContAssociativa2 += rsFicha!vlMensal.Value
                                        If (locMes < locMesIniAssociativa2) Or (locMesIniAssociativa2 = 0) Then
                                            locMesIniAssociativa2 = locMes
                                        End If

                                        If (locMes > locMesFimAssociativa2) Or (locMesFimAssociativa2 = 0) Then
                                            locMesFimAssociativa2 = locMes
                                        End If
                                    Case 14
                                        locVlContSindical += rsFicha!vlMensal.Value
                                        If (locMes < locMesIniSindical) Or (locMesIniSindical = 0) Then
                                            locMesIniSindical = locMes
                                        End If

                                        If (locMes > locMesFimSindical) Or (locMesFimSindical = 0) Then
                                            locMesFimSindical = locMes
                                        End If
                                    Case 15
                                        locVlContAssistencial += rsFicha!vlMensal.Value
                                        If (locMes < locMesIniAssistencial) Or (locMesIniAssistencial = 0) Then
                                            locMesIniAssistencial = locMes
                                        End If

                                        If (locMes > locMesFimAssistencial) Or (locMesFimAssistencial = 0) Then
                                            locMesFimAssistencial = locMes
                                        End If
                                    Case 16
                                        locVlContConfederativa += rsFicha!vlMensal.Value
                                        If (locMes < locMesIniConfederativa) Or (locMesIniConfederativa = 0) Then
                                            locMesIniConfederativa = locMes
                                        End If
                                        If (locMes > locMesFimConfederativa) Or (locMesFimConfederativa = 0) Then
                                            locMesFimConfederativa = locMes
                                        End If

                                End Select
                            End If

                        ElseIf (rsFicha!nrMes.Value = locMes) Then
                            ' Month-matched "P" rows with null inOperacao add their amount.
                            If (IsNull(rsFicha!inOperacao.Value)) Then
                                Select Case rsFicha!cdTopico.Value
                                    Case 12
                                        locVlContAssociativa1 += rsFicha!vlMensal.Value
                                        If (locMes < locMesiniAssociativa1) Or (locMesiniAssociativa1 = 0) Then
                                            locMesiniAssociativa1 = locMes
                                        End If

                                        If (locMes > locMesFimAssociativa1) Or (locMesFimAssociativa1 = 0) Then
                                            locMesFimAssociativa1 = locMes
                                        End If
                                    Case 13
                                        locVlContAssociativa2 += rsFicha!vlMensal.Value
                                        If (locMes < locMesIniAssociativa2) Or (locMesIniAssociativa2 = 0) Then
                                            locMesIniAssociativa2 = locMes
                                        End If

                                        If (locMes > locMesFimAssociativa2) Or (locMesFimAssociativa2 = 0) Then
                                            locMesFimAssociativa2 = locMes
                                        End If
                                    Case 14
                                        locVlContSindical += rsFicha!vlMensal.Value
                                        If (locMes < locMesIniSindical) Or (locMesIniSindical = 0) Then
                                            locMesIniSindical = locMes
                                        End If

                                        If (locMes > locMesFimSindical) Or (locMesFimSindical = 0) Then
                                            locMesFimSindical = locMes
                                        End If
                                    Case 15
                                        locVlContAssistencial += rsFicha!vlMensal.Value
                                        If (locMes < locMesIniAssistencial) Or (locMesIniAssistencial = 0) Then
                                            locMesIniAssistencial = locMes
                                        End If

                                        If (locMes > locMesFimAssistencial) Or (locMesFimAssistencial = 0) Then
                                            locMesFimAssistencial = locMes
                                        End If
                                    Case 16
                                        locVlContConfederativa += rsFicha!vlMensal.Value
                                        If (locMes < locMesIniConfederativa) Or (locMesIniConfederativa = 0) Then
                                            locMesIniConfederativa = locMes
                                        End If

                                        If (locMes > locMesFimConfederativa) Or (locMesFimConfederativa = 0) Then
                                            locMesFimConfederativa = locMes
                                        End If
                                End Select
                            ElseIf (rsFicha!inOperacao.Value = "-") Then
                                ' Month-matched "P" rows marked "-" subtract their amount.
                                Select Case rsFicha!cdTopico.Value
                                    Case 12
                                        locVlContAssociativa1 -= rsFicha!vlMensal.Value
                                        If (locMes < locMesiniAssociativa1) Or (locMesiniAssociativa1 = 0) Then
                                            locMesiniAssociativa1 = locMes
                                        End If

                                        If (locMes > locMesFimAssociativa1) Or (locMesFimAssociativa1 = 0) Then
                                            locMesFimAssociativa1 = locMes
                                        End If
                                    Case 13
                                        locVlContAssociativa2 -= rsFicha!vlMensal.Value
                                        If (locMes < locMesIniAssociativa2) Or (locMesIniAssociativa2 = 0) Then
                                            locMesIniAssociativa2 = locMes
                                        End If

                                        If (locMes > locMesFimAssociativa2) Or (locMesFimAssociativa2 = 0) Then
                                            locMesFimAssociativa2 = locMes
                                        End If
                                    Case 14
                                        locVlContSindical -= rsFicha!vlMensal.Value
                                        If (locMes < locMesIniSindical) Or (locMesIniSindical = 0) Then
                                            locMesIniSindical = locMes
                                        End If

                                        If (locMes > locMesFimSindical) Or (locMesFimSindical = 0) Then
                                            locMesFimSindical = locMes
                                        End If
                                    Case 15
                                        locVlContAssistencial -= rsFicha!vlMensal.Value
                                        If (locMes < locMesIniAssistencial) Or (locMesIniAssistencial = 0) Then
                                            locMesIniAssistencial = locMes
                                        End If

                                        If (locMes > locMesFimAssistencial) Or (locMesFimAssistencial = 0) Then
                                            locMesFimAssistencial = locMes
                                        End If
                                    Case 16
                                        locVlContConfederativa -= rsFicha!vlMensal.Value
                                        If (locMes < locMesIniConfederativa) Or (locMesIniConfederativa = 0) Then
                                            locMesIniConfederativa = locMes
                                        End If

                                        If (locMes > locMesFimConfederativa) Or (locMesFimConfederativa = 0) Then
                                            locMesFimConfederativa = locMes
                                        End If
                                End Select

                            Else

                                ' Month-matched "P" rows with any other inOperacao value add their
                                ' amount.
                                Select Case rsFicha!cdTopico.Value
                                    Case 12
                                        locVlContAssociativa1 += rsFicha!vlMensal.Value
                                        If (locMes < locMesiniAssociativa1) Or (locMesiniAssociativa1 = 0) Then
                                            locMesiniAssociativa1 = locMes
                                        End If

                                        If (locMes > locMesFimAssociativa1) Or (locMesFimAssociativa1 = 0) Then
                                            locMesFimAssociativa1 = locMes
                                        End If
                                    Case 13
                                        locVlContAssociativa2 += rsFicha!vlMensal.Value
                                        If (locMes < locMesIniAssociativa2) Or (locMesIniAssociativa2 = 0) Then
                                            locMesIniAssociativa2 = locMes
                                        End If

                                        If (locMes > locMesFimAssociativa2) Or (locMesFimAssociativa2 = 0) Then
                                            locMesFimAssociativa2 = locMes
                                        End If
                                    Case 14
                                        locVlContSindical += rsFicha!vlMensal.Value
                                        If (locMes < locMesIniSindical) Or (locMesIniSindical = 0) Then
                                            locMesIniSindical = locMes
                                        End If

                                        If (locMes > locMesFimSindical) Or (locMesFimSindical = 0) Then
                                            locMesFimSindical = locMes
                                        End If
                                    Case 15
                                        locVlContAssistencial += rsFicha!vlMensal.Value
                                        If (locMes < locMesIniAssistencial) Or (locMesIniAssistencial = 0) Then
                                            locMesIniAssistencial = locMes
                                        End If

                                        If (locMes > locMesFimAssistencial) Or (locMesFimAssistencial = 0) Then
                                            locMesFimAssistencial = locMes
                                        End If
                                    Case 16
                                        locVlContConfederativa += rsFicha!vlMensal.Value
                                        If (locMes < locMesIniConfederativa) Or (locMesIniConfederativa = 0) Then
                                            locMesIniConfederativa = locMes
                                        End If
                                        If (locMes > locMesFimConfederativa) Or (locMesFimConfederativa = 0) Then
                                            locMesFimConfederativa = locMes
                                        End If

                                End Select
                            End If
                        End If

                    End If

                    ' Advances for every row so the loop ends whatever the category or nrMes.
                    rsFicha.MoveNext()
                End While
            End If
            ' Closes the second-pass snapshot. It sits inside the outer If because nothing was
            ' opened when the condition fails.
            rsFicha.Close()
        End If

        ' locVlTotal is not reset here, so these five sums are added to whatever it already holds.
        ' Calling the method twice for the same employee counts the amounts twice.
        locVlTotal += locVlContAssociativa1
        locVlTotal += locVlContAssociativa2
        locVlTotal += locVlContSindical
        locVlTotal += locVlContAssistencial
        ' After this line only the locVl and locMes fields and locVlTotal hold the results. The
        ' snapshots are closed, but snpFicha still carries the last filter.
        locVlTotal += locVlContConfederativa

    End Sub

End Class
