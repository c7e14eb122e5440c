' Counts the months (avos) of a vacation period up to PDataFimCalculo. The loop walks month
' windows that begin on the period's start day. Each window ends on that day of the next month, or
' on the rescission date if it falls in that month. A window counts once its inclusive day span
' reaches PDiasMes. The total is capped at PMesesPeriodo.
Imports VBLibrary

Partial Public Module modCALCULO


    Public Function CalculaAvosFerias(ByVal PDataFimCalculo, ByVal PDataInicioPeriodo, ByVal PDataRescisao, ByVal PMesesPeriodo, ByVal PDiasMes) As Double

        Dim Meses As Short, di As String, DF As String, DT As String

        di = PDataInicioPeriodo
        ' DT holds the first day of each month, and only its month and year are used to build
        ' window ends.
        DT = "01/" & VB6Methods.Format6(PDataInicioPeriodo, "mm/yyyy", 0, 0)
        Do While True
            DT = VB6VariantMethods.DateAdd6("m", 1, DT)
            DF = AchaDataValida(Day(CDate(PDataInicioPeriodo)) & "/" & VB6Methods.Format6(DT, "mm/yyyy", 0, 0))
            If VB6Methods.IsDate6(PDataRescisao) Then
                If VB6Methods.Format6(PDataRescisao, "yyyy/mm", 0, 0) = VB6Methods.Format6(DT, "yyyy/mm", 0, 0) Then
                    DF = PDataRescisao
                End If
            End If
            ' A window from February into March gets one extra day, so a 13-day span scores 15
            ' here instead of 14.
            If Month(CDate(di)) = 2 And Month(CDate(DF)) = 3 Then
                If VB6VariantMethods.DateDiff6("d", di, DF, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 2 >= PDiasMes Then
                    Meses = Meses + 1
                End If
            Else
                If VB6VariantMethods.DateDiff6("d", di, DF, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1 >= PDiasMes Then
                    Meses = Meses + 1
                End If
            End If

            ' The year-first strings compare in calendar order, so this finds the end month; its
            ' last partial stretch is scored before exiting.
            If VB6Methods.Format6(DT, "yyyy/mm", 0, 0) >= VB6Methods.Format6(PDataFimCalculo, "yyyy/mm", 0, 0) Then
                di = AchaDataValida(Day(CDate(PDataInicioPeriodo)) & "/" & VB6Methods.Format6(DT, "mm/yyyy", 0, 0))
                If Month(CDate(di)) = 2 And Month(CDate(PDataFimCalculo)) = 3 Then
                    If VB6VariantMethods.DateDiff6("d", di, PDataFimCalculo, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 2 >= PDiasMes Then
                        Meses = Meses + 1
                    End If
                Else
                    If VB6VariantMethods.DateDiff6("d", di, PDataFimCalculo, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1 >= PDiasMes Then
                        Meses = Meses + 1
                    End If
                End If

                Exit Do
            End If
            di = DF

        Loop
        If Meses > Val(PMesesPeriodo) Then
            Meses = PMesesPeriodo
        End If
        CalculaAvosFerias = Meses
    End Function

End Module
