' Validates a form's three day/month intervals and its advance and final month fields as focus
' leaves each one. Each typed day/month has locAnoBase appended to form a full date. Each interval
' handler checks the date is real, that it doesn't fall inside another interval, and that its
' month lies within the months of locDtInicioTrab and locdtFimTrab. It then calls VerificaPeriodos
' to compare start with end. Any failure shows a message and calls supVoltaCampo on the field.
' mskqtDias keeps a running day total that the handlers adjust through locDias1 to locDias3.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrAcertoRais
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Validates the end of interval 3 and recomputes its day count. When a start exists and the
    ''' end still shows only the mask, the end defaults to 31/12, the last day of the base year.
    ''' </summary>
    Public Sub mskDtFim3_Leave()
        Try
            If Not supValidaCampo(mskDtFim3) Then Exit Sub
            If mskDtInicio3.Text <> "" Then
                If mskDtFim3.Text = "__/__" Then mskDtFim3.Text = "31/12"
            End If
            ' An interval with either side blank, or showing only the mask, is left unchecked and
            ' its day count is not recomputed.
            If (mskDtFim3.Text = "__/__") Or (mskDtFim3.Text = "") Then Exit Sub
            If (mskDtInicio3.Text = "__/__") Or (mskDtInicio3.Text = "") Then Exit Sub
            ' The month and day only form a date once the base year is appended, so an entry like
            ' 30/02 fails here whatever the year.
            If Not VB6Methods.IsDate6(mskDtFim3.FormattedText & "/" & locAnoBase) Then
                supSMsgBox("Data inválida " & mskDtFim3.FormattedText & "!", vbExclamation)
                supVoltaCampo(mskDtFim3)
                Exit Sub
            End If
            ' Only tests whether this end date falls inside interval 1, bounds included. The
            ' IsDate6 guard skips the test while interval 1 has no valid start.
            If VB6Methods.IsDate6(mskDtInicio1.FormattedText & "/" & locAnoBase) AndAlso (VB6Methods.CDate6(mskDtFim3.FormattedText & "/" & locAnoBase) >= VB6Methods.CDate6(mskDtInicio1.FormattedText & "/" & locAnoBase) And VB6Methods.CDate6(mskDtFim3.FormattedText & "/" & locAnoBase) <= VB6Methods.CDate6(mskDtFim1.FormattedText & "/" & locAnoBase)) Then
                supSMsgBox("Intervalo de data inválido. Conflito com intervalo 1!", vbExclamation)
                supVoltaCampo(mskDtFim3)
                Exit Sub
            End If
            ' Same inclusive containment test against interval 2.
            If VB6Methods.IsDate6(mskdtInicio2.FormattedText & "/" & locAnoBase) AndAlso (VB6Methods.CDate6(mskDtFim3.FormattedText & "/" & locAnoBase) >= VB6Methods.CDate6(mskdtInicio2.FormattedText & "/" & locAnoBase) And VB6Methods.CDate6(mskDtFim3.FormattedText & "/" & locAnoBase) <= VB6Methods.CDate6(mskdtFim2.FormattedText & "/" & locAnoBase)) Then
                supSMsgBox("Intervalo de data inválido. Conflito com intervalo 2!", vbExclamation)
                supVoltaCampo(mskDtFim3)
                Exit Sub
            End If
            If VB6Methods.IsDate6(mskDtFim3.FormattedText & "/" & locAnoBase) Then
                ' Compares month numbers only, so any day in the admission or dismissal month
                ' passes, even one before admission or after dismissal.
                If Not (Month(mskDtFim3.FormattedText & "/" & locAnoBase) >= Month(locDtInicioTrab) And Month(mskDtFim3.FormattedText & "/" & locAnoBase) <= Month(locdtFimTrab)) Then
                    supSMsgBox("Intervalo de data inválido. Conflito com Admissão/Desligamento!", vbExclamation)
                    supVoltaCampo(mskDtFim3)
                    Exit Sub
                End If
            End If
            ' Takes the previous count of interval 3 out of the total before recomputing it, so
            ' leaving this field again doesn't add the same days twice.
            mskqtDias.Text = Val(mskqtDias.Text) - locDias3
            ' Inclusive day count: start 10/01 and end 20/01 give a DateDiff of 10, plus 1, so 11
            ' days.
            locDias3 = VB6VariantMethods.DateDiff6("d", mskDtInicio3.FormattedText & "/" & locAnoBase, mskDtFim3.FormattedText & "/" & locAnoBase, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
            mskqtDias.Text = Val(mskqtDias.Text) + locDias3
            lblnrdias3.Caption = locDias3
            ' The total and label are already updated before start and end are compared. An end
            ' before its start, such as 20/01 to 10/01, stores -9 days and only then returns
            ' focus.
            If Not VerificaPeriodos(3) Then
                supVoltaCampo(mskDtFim3)
            End If
        Catch ex As Exception
            ' The VB Err object is passed to supTrataErro, not ex. Conversion failures in the
            ' comparisons above end up here.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks that the start of the interval numbered by PCampo (1 to 3) is not after its end, with
    ''' both read as dates in the base year. Only the block matching PCampo runs. Any other number
    ''' returns True. A blank start or end also returns True without a message, and equal dates
    ''' pass.
    ''' </summary>
    Private Function VerificaPeriodos(ByVal PCampo As Int16) As Boolean
        VerificaPeriodos = True
        ' And does not short-circuit, but all operands here are plain string tests, so every
        ' condition is evaluated without side effects.
        If PCampo = 1 And mskDtFim1.Text <> "" And mskDtInicio1.Text <> "" Then
            If VB6Methods.CDate6(mskDtInicio1.FormattedText & "/" & locAnoBase) > VB6Methods.CDate6(mskDtFim1.FormattedText & "/" & locAnoBase) Then
                VerificaPeriodos = False
                supSMsgBox("Valor final " & mskDtFim1.FormattedText & " não pode ser menor que valor inicial " & mskDtInicio1.FormattedText & " para o campo Data.", vbExclamation)
            End If
        End If
        If PCampo = 2 And mskdtFim2.Text <> "" And mskdtInicio2.Text <> "" Then
            If VB6Methods.CDate6(mskdtInicio2.FormattedText & "/" & locAnoBase) > VB6Methods.CDate6(mskdtFim2.FormattedText & "/" & locAnoBase) Then
                VerificaPeriodos = False
                supSMsgBox("Valor final " & mskdtFim2.FormattedText & " não pode ser menor que valor inicial " & mskdtInicio2.FormattedText & " para o campo Data.", vbExclamation)
            End If
        End If
        If PCampo = 3 And mskDtFim3.Text <> "" And mskDtInicio3.Text <> "" Then
            If VB6Methods.CDate6(mskDtInicio3.FormattedText & "/" & locAnoBase) > VB6Methods.CDate6(mskDtFim3.FormattedText & "/" & locAnoBase) Then
                VerificaPeriodos = False
                supSMsgBox("Valor final " & mskDtFim3.FormattedText & " não pode ser menor que valor inicial " & mskDtInicio3.FormattedText & " para o campo Data.", vbExclamation)
            End If
        End If
    End Function

    ''' <summary>
    ''' Validates the start of interval 1 against the other two intervals and the employment months.
    ''' </summary>
    Public Sub mskDtInicio1_Leave()
        Try
            If Not supValidaCampo(mskDtInicio1) Then Exit Sub
            ' Clearing the start blanks the end mask and takes interval 1's days out of mskqtDias,
            ' so the total no longer counts that interval.
            If (mskDtInicio1.Text = "__/__") Or (mskDtInicio1.Text = "") Then
                mskDtFim1.Text = "__/__"
                mskqtDias.Text = Val(mskqtDias.Text) - locDias1
                Exit Sub
            End If
            If Not VB6Methods.IsDate6(mskDtInicio1.FormattedText & "/" & locAnoBase) Then
                supSMsgBox("Data inválida " & mskDtInicio1.FormattedText & "!", vbExclamation)
                supVoltaCampo(mskDtInicio1)
                Exit Sub
            End If
            ' Interval 3 is checked first, then interval 2. Only this start date is tested for
            ' falling inside each one, bounds included.
            If VB6Methods.IsDate6(mskDtInicio3.FormattedText & "/" & locAnoBase) AndAlso (VB6Methods.CDate6(mskDtInicio1.FormattedText & "/" & locAnoBase) >= VB6Methods.CDate6(mskDtInicio3.FormattedText & "/" & locAnoBase) And VB6Methods.CDate6(mskDtInicio1.FormattedText & "/" & locAnoBase) <= VB6Methods.CDate6(mskDtFim3.FormattedText & "/" & locAnoBase)) Then
                supSMsgBox("Intervalo de data inválido. Conflito com intervalo 3!", vbExclamation)
                supVoltaCampo(mskDtInicio1)
                Exit Sub
            End If
            If VB6Methods.IsDate6(mskdtInicio2.FormattedText & "/" & locAnoBase) AndAlso (VB6Methods.CDate6(mskDtInicio1.FormattedText & "/" & locAnoBase) >= VB6Methods.CDate6(mskdtInicio2.FormattedText & "/" & locAnoBase) And VB6Methods.CDate6(mskDtInicio1.FormattedText & "/" & locAnoBase) <= VB6Methods.CDate6(mskdtFim2.FormattedText & "/" & locAnoBase)) Then
                supSMsgBox("Intervalo de data inválido. Conflito com intervalo 2!", vbExclamation)
                supVoltaCampo(mskDtInicio1)
                Exit Sub
            End If
            ' Already guaranteed by the earlier validity check, so the month test always runs
            ' here.
            If VB6Methods.IsDate6(mskDtInicio1.FormattedText & "/" & locAnoBase) Then
                ' Same month-only comparison as for the end date: the start's month must lie from
                ' the admission month to the dismissal month.
                If Not (Month(mskDtInicio1.FormattedText & "/" & locAnoBase) >= Month(locDtInicioTrab) And Month(mskDtInicio1.FormattedText & "/" & locAnoBase) <= Month(locdtFimTrab)) Then
                    supSMsgBox("Intervalo de data inválido. Conflito com Admissão/Desligamento!", vbExclamation)
                    supVoltaCampo(mskDtInicio1)
                    Exit Sub
                End If
            End If
            ' Start and end are compared last, after the overlap and month checks have passed.
            If Not VerificaPeriodos(1) Then
                supVoltaCampo(mskDtInicio1)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same checks as the start of interval 1, applied to interval 2 against intervals 1 and 3.
    ''' </summary>
    Public Sub mskdtInicio2_Leave()
        Try
            If Not supValidaCampo(mskdtInicio2) Then Exit Sub
            ' A blank start clears the end and removes locDias2 from the running total.
            If (mskdtInicio2.Text = "__/__") Or (mskdtInicio2.Text = "") Then
                mskdtFim2.Text = "__/__"
                mskqtDias.Text = Val(mskqtDias.Text) - locDias2
                Exit Sub
            End If
            If Not VB6Methods.IsDate6(mskdtInicio2.FormattedText & "/" & locAnoBase) Then
                supSMsgBox("Data inválida " & mskdtInicio2.FormattedText & "!", vbExclamation)
                supVoltaCampo(mskdtInicio2)
                Exit Sub
            End If
            ' Interval 1 is tested before interval 3. The first conflict found returns focus and
            ' stops.
            If VB6Methods.IsDate6(mskDtInicio1.FormattedText & "/" & locAnoBase) AndAlso (VB6Methods.CDate6(mskdtInicio2.FormattedText & "/" & locAnoBase) >= VB6Methods.CDate6(mskDtInicio1.FormattedText & "/" & locAnoBase) And VB6Methods.CDate6(mskdtInicio2.FormattedText & "/" & locAnoBase) <= VB6Methods.CDate6(mskDtFim1.FormattedText & "/" & locAnoBase)) Then
                supSMsgBox("Intervalo de data inválido. Conflito com intervalo 1!", vbExclamation)
                supVoltaCampo(mskdtInicio2)
                Exit Sub
            End If
            If VB6Methods.IsDate6(mskDtInicio3.FormattedText & "/" & locAnoBase) AndAlso (VB6Methods.CDate6(mskdtInicio2.FormattedText & "/" & locAnoBase) >= VB6Methods.CDate6(mskDtInicio3.FormattedText & "/" & locAnoBase) And VB6Methods.CDate6(mskdtInicio2.FormattedText & "/" & locAnoBase) <= VB6Methods.CDate6(mskDtFim3.FormattedText & "/" & locAnoBase)) Then
                supSMsgBox("Intervalo de data inválido. Conflito com intervalo 3!", vbExclamation)
                supVoltaCampo(mskdtInicio2)
                Exit Sub
            End If
            If VB6Methods.IsDate6(mskdtInicio2.FormattedText & "/" & locAnoBase) Then
                If Not (Month(mskdtInicio2.FormattedText & "/" & locAnoBase) >= Month(locDtInicioTrab) And Month(mskdtInicio2.FormattedText & "/" & locAnoBase) <= Month(locdtFimTrab)) Then
                    supSMsgBox("Intervalo de data inválido. Conflito com Admissão/Desligamento!", vbExclamation)
                    supVoltaCampo(mskdtInicio2)
                    Exit Sub
                End If
            End If
            ' A start after the end of interval 2 sends focus back to the start field.
            If Not VerificaPeriodos(2) Then
                supVoltaCampo(mskdtInicio2)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same checks for the start of interval 3, against intervals 1 and 2.
    ''' </summary>
    Public Sub mskDtInicio3_Leave()
        Try
            If Not supValidaCampo(mskDtInicio3) Then Exit Sub
            ' A blank start blanks the end and removes locDias3 from the total. mskDtFim3_Leave
            ' subtracts locDias3 again when it recomputes.
            If (mskDtInicio3.Text = "__/__") Or (mskDtInicio3.Text = "") Then
                mskDtFim3.Text = "__/__"
                mskqtDias.Text = Val(mskqtDias.Text) - locDias3
                Exit Sub
            End If
            If Not VB6Methods.IsDate6(mskDtInicio3.FormattedText & "/" & locAnoBase) Then
                supSMsgBox("Data de inválida " & mskDtInicio3.FormattedText & "!", vbExclamation)
                supVoltaCampo(mskDtInicio3)
                Exit Sub
            End If
            ' Inclusive containment test against interval 1. It is skipped while interval 1 has no
            ' valid start.
            If VB6Methods.IsDate6(mskDtInicio1.FormattedText & "/" & locAnoBase) AndAlso (VB6Methods.CDate6(mskDtInicio3.FormattedText & "/" & locAnoBase) >= VB6Methods.CDate6(mskDtInicio1.FormattedText & "/" & locAnoBase) And VB6Methods.CDate6(mskDtInicio3.FormattedText & "/" & locAnoBase) <= VB6Methods.CDate6(mskDtFim1.FormattedText & "/" & locAnoBase)) Then
                supSMsgBox("Intervalo de data inválido. Conflito com intervalo 1!", vbExclamation)
                supVoltaCampo(mskDtInicio3)
                Exit Sub
            End If
            If VB6Methods.IsDate6(mskdtInicio2.FormattedText & "/" & locAnoBase) AndAlso (VB6Methods.CDate6(mskDtInicio3.FormattedText & "/" & locAnoBase) >= VB6Methods.CDate6(mskdtInicio2.FormattedText & "/" & locAnoBase) And VB6Methods.CDate6(mskDtInicio3.FormattedText & "/" & locAnoBase) <= VB6Methods.CDate6(mskdtFim2.FormattedText & "/" & locAnoBase)) Then
                supSMsgBox("Intervalo de data inválido. Conflito com intervalo 2!", vbExclamation)
                supVoltaCampo(mskDtInicio3)
                Exit Sub
            End If
            If VB6Methods.IsDate6(mskDtInicio3.FormattedText & "/" & locAnoBase) Then
                If Not (Month(mskDtInicio3.FormattedText & "/" & locAnoBase) >= Month(locDtInicioTrab) And Month(mskDtInicio3.FormattedText & "/" & locAnoBase) <= Month(locdtFimTrab)) Then
                    supSMsgBox("Intervalo de data inválido. Conflito com Admissão/Desligamento!", vbExclamation)
                    supVoltaCampo(mskDtInicio3)
                    Exit Sub
                End If
            End If
            ' Only start versus end of interval 3 remains once every other test has passed.
            If Not VerificaPeriodos(3) Then
                supVoltaCampo(mskDtInicio3)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the advance month as a month number. A filled, nonzero month must be at most 12
    ''' and lie between the admission and dismissal months. With admission in month 3 and dismissal
    ''' in month 11, entering 2 or 12 is refused.
    ''' </summary>
    Public Sub mskdtMesAdto_Leave()
        Try
            If Not supValidaCampo(mskdtMesAdto) Then Exit Sub
            ' Val reads only leading digits, so text with no leading digits counts as 0 and takes
            ' the reset branch.
            If (mskdtMesAdto.Text <> "") And (Val(mskdtMesAdto.Text) <> 0) Then
                If Val(mskdtMesAdto.Text) > 12 Then
                    supSMsgBox("Mês inválido!", vbExclamation)
                    supVoltaCampo(mskdtMesAdto)
                    Exit Sub
                End If
                If Not (Val(mskdtMesAdto.Text) >= Month(locDtInicioTrab) And Val(mskdtMesAdto.Text) <= Month(locdtFimTrab)) Then
                    supSMsgBox("Mês inválido, verifique o intervalo de Admissão/Desligamento!", vbExclamation)
                    supVoltaCampo(mskdtMesAdto)
                    Exit Sub
                End If
            Else
                ' A blank or zero month stores "0" and zeroes the advance amount, written with a
                ' comma decimal separator.
                mskdtMesAdto.Text = "0"
                txtvlAdto.Text = "0,00"
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same month rules as the advance month, applied to the final month field.
    ''' </summary>
    Public Sub mskdtMesFinal_Leave()
        Try
            If Not supValidaCampo(mskdtMesFinal) Then Exit Sub
            ' A nonzero entry above 12 is refused before the employment-month range is tested.
            If (mskdtMesFinal.Text <> "") And (Val(mskdtMesFinal.Text) <> 0) Then
                If Val(mskdtMesFinal.Text) > 12 Then
                    supSMsgBox("Mês inválido!", vbExclamation)
                    supVoltaCampo(mskdtMesFinal)
                    Exit Sub
                End If
                If Not (Val(mskdtMesFinal.Text) >= Month(locDtInicioTrab) And Val(mskdtMesFinal.Text) <= Month(locdtFimTrab)) Then
                    supSMsgBox("Mês inválido, verifique o intervalo de Admissão/Desligamento!", vbExclamation)
                    supVoltaCampo(mskdtMesFinal)
                    Exit Sub
                End If
            Else
                ' A blank or zero final month stores "0" and resets txtvlDecimo to zero.
                mskdtMesFinal.Text = "0"
                txtvlDecimo.Text = "0,00"
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
