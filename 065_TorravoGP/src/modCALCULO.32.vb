' Reads the daily schedule rows for one work schedule (cdMatricula = 0) over a date range from
' HistoricoCalendarioDia, or from HistoricoCalendarioDia_Historico when
' locUtilizaTabelasRetroativas is set. It copies each row's day type, holiday flag and hour
' quantities into a day-indexed slot of a module matrix: MatrizCalendarioFaltas,
' MatrizCalendarioFaltasVTrans or MatrizCalendario. The three routines share module state: glbSQL,
' glbSnapShot, locPeriodoHrsDe/Ate and the counters x and Y. A caller must size the target matrix
' before calling, because rows are written by position. The slot is the day offset from PDataDe
' plus a per-row adjustment, and loading stops once that passes 31.
Option Strict Off
Option Explicit On

Imports GP.Extensoes
Imports GP.Global
Imports SULibrary
Imports VBLibrary

Partial Public Module modCALCULO



    ''' <summary>
    ''' Fills column 1 of MatrizCalendarioFaltas. Slots not matched by a row keep whatever the
    ''' matrix held before the call.
    ''' </summary>
    Sub Calendario_B1_HrsEscalaFalta(PcdFilial As Object, pcdEscalaTrabalho As Object, PDataDe As Object, PDataAte As Object, PnrSequenciaIndicador As Object)
        ' The dates are formatted month-first because they are embedded between # delimiters in
        ' the SQL text.
        locPeriodoHrsDe = VB6Methods.Format6(PDataDe, "mm/dd/yyyy", 0, 0)
        locPeriodoHrsAte = VB6Methods.Format6(PDataAte, "mm/dd/yyyy", 0, 0)


        If locUtilizaTabelasRetroativas = True Then
            glbSQL = "Select * From HistoricoCalendarioDia_Historico"
        Else
            glbSQL = "Select * From HistoricoCalendarioDia"
        End If
        ' The parameters are concatenated directly into the SQL, so they must already be numeric
        ' values that render as valid literals.
        glbSQL = glbSQL & " Where cdMatricula = 0 "
        glbSQL = glbSQL & " and sqContrato =" & pcdEscalaTrabalho
        glbSQL = glbSQL & " and tpCalendario =" & PcdFilial
        glbSQL = glbSQL & " and nrSequenciaIndicador =" & PnrSequenciaIndicador
        glbSQL = glbSQL & " and (dtAfastAusen Between #" & locPeriodoHrsDe & "# and #" & locPeriodoHrsAte & "#)"

        If locUtilizaTabelasRetroativas = True Then
            ' In the history table, rows are also filtered by the month and year of PDataDe.
            glbSQL = glbSQL & "   and nrMes =" & Month(VB6Methods.Format6(PDataDe, "dd/mm/yyyy", 0, 0))
            glbSQL = glbSQL & "   and nrAno =" & Year(VB6Methods.Format6(PDataDe, "dd/mm/yyyy", 0, 0))
        End If

        ' Rows with a nonzero nrSequenciaDiaAjuste are kept only when they fall in February. Every
        ' other month contributes only unadjusted rows.
        glbSQL = glbSQL & " and (month(dtAfastAusen) = 2 or nrSequenciaDiaAjuste = 0)"

        glbSQL = glbSQL & " order by dtAfastAusen"
        ' With Option Strict Off, a True result makes Not True compare equal to 0, so this block
        ' runs when the recordset was opened.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma)) = 0 Then
            ' If the first query returns nothing, the current table is queried again with no
            ' nrMes/nrAno filter. When the current table was already the source, this repeats the
            ' same query.
            If glbSnapShot.EOF Then

                glbSQL = "Select * From HistoricoCalendarioDia"
                glbSQL = glbSQL & " Where cdMatricula = 0 "
                glbSQL = glbSQL & " and sqContrato =" & pcdEscalaTrabalho
                glbSQL = glbSQL & " and tpCalendario =" & PcdFilial
                glbSQL = glbSQL & " and nrSequenciaIndicador =" & PnrSequenciaIndicador
                glbSQL = glbSQL & " and (dtAfastAusen Between #" & locPeriodoHrsDe & "# and #" & locPeriodoHrsAte & "#)"

                glbSQL = glbSQL & " and (month(dtAfastAusen) = 2 or nrSequenciaDiaAjuste = 0)"
                glbSQL = glbSQL & " order by dtAfastAusen"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then
                    Exit Sub
                End If
            End If
            ' x is reset once, not per row. After a row with an adjustment of 1 or 2, every later
            ' row in date order is shifted by that same amount.
            x = 0
            Do While Not glbSnapShot.EOF
                ' Rows whose adjustment is above 2 are skipped entirely.
                If Not glbSnapShot("nrSequenciaDiaAjuste").Value > 2 Then
                    If glbSnapShot("nrSequenciaDiaAjuste").Value > 0 Then
                        x = CShort(glbSnapShot("nrSequenciaDiaAjuste").Value)
                    End If
                    ' For example, with PDataDe of Feb 1, a row on Feb 28 with no prior adjustment
                    ' lands in slot 27 + 1 + 0 = 28. A following row with adjustment 1 on Feb 28
                    ' lands in slot 29.
                    Y = VB6VariantMethods.DateDiff6("d", PDataDe, glbSnapShot("dtAfastAusen").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1 + x
                    ' Slots are limited to 1..31. Because rows are ordered by date, the first
                    ' overflow ends the loop.
                    If Y > 31 Then Exit Do
                    MatrizCalendarioFaltas(Y, 1).tpDia_F.Value = glbSnapShot("tpDia").Value
                    ' NrDias_F marks the slot as loaded. The lost-rest and lost-holiday counts
                    ' start at 0 for later steps to fill.
                    MatrizCalendarioFaltas(Y, 1).NrDias_F = 1
                    MatrizCalendarioFaltas(Y, 1).inFeriado_F.Value = glbSnapShot("inFeriado").Value
                    MatrizCalendarioFaltas(Y, 1).nrDiasPerdeRepouso_F = 0
                    MatrizCalendarioFaltas(Y, 1).nrDiasPerdeFeriado_F = 0
                    MatrizCalendarioFaltas(Y, 1).qtUnicoHorasDia_F = glbSnapShot("qtUnicoHorasDia").Value
                    MatrizCalendarioFaltas(Y, 1).qtUnicoHorasNot_F = glbSnapShot("qtUnicoHorasNot").Value
                    MatrizCalendarioFaltas(Y, 1).qtUnicoHorasExced_F = glbSnapShot("qtUnicoHorasExced").Value
                    MatrizCalendarioFaltas(Y, 1).qtUnicoHorasNotExced_F = glbSnapShot("qtUnicoHorasNotExced").Value
                    MatrizCalendarioFaltas(Y, 1).qtRealHorasDia_F = glbSnapShot("qtRealHorasDia").Value
                    MatrizCalendarioFaltas(Y, 1).qtRealHorasNot_F = glbSnapShot("qtRealHorasNot").Value
                    MatrizCalendarioFaltas(Y, 1).qtRealHorasExced_F = glbSnapShot("qtRealHorasExced").Value
                    MatrizCalendarioFaltas(Y, 1).qtRealHorasNotExced_F = glbSnapShot("qtRealHorasNotExced").Value
                End If
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()


        End If
    End Sub

    ''' <summary>
    ''' Same load as Calendario_B1_HrsEscalaFalta, but into MatrizCalendarioFaltasVTrans. It has no
    ''' fallback query, and each row's adjustment is added on its own instead of being carried
    ''' forward.
    ''' </summary>
    Sub Calendario_B1_HrsEscalaFaltaVTrans(PcdFilial As Object, pcdEscalaTrabalho As Object, PDataDe As Object, PDataAte As Object, PnrSequenciaIndicador As Object)
        locPeriodoHrsDe = VB6Methods.Format6(PDataDe, "mm/dd/yyyy", 0, 0)
        locPeriodoHrsAte = VB6Methods.Format6(PDataAte, "mm/dd/yyyy", 0, 0)


        If locUtilizaTabelasRetroativas = True Then
            glbSQL = "Select * From HistoricoCalendarioDia_Historico"
        Else
            glbSQL = "Select * From HistoricoCalendarioDia"
        End If
        glbSQL = glbSQL & " Where cdMatricula = 0 "
        glbSQL = glbSQL & " and sqContrato =" & pcdEscalaTrabalho
        glbSQL = glbSQL & " and tpCalendario =" & PcdFilial
        glbSQL = glbSQL & " and nrSequenciaIndicador =" & PnrSequenciaIndicador
        glbSQL = glbSQL & " and (dtAfastAusen Between #" & locPeriodoHrsDe & "# and #" & locPeriodoHrsAte & "#)"

        If locUtilizaTabelasRetroativas = True Then
            ' Here the history filter uses the month and year of glcDataCalculo rather than
            ' PDataDe.
            glbSQL = glbSQL & "   and nrMes =" & Month(glcDataCalculo)
            glbSQL = glbSQL & "   and nrAno =" & Year(glcDataCalculo)
        End If

        glbSQL = glbSQL & " and (month(dtAfastAusen) = 2 or nrSequenciaDiaAjuste = 0)"

        glbSQL = glbSQL & " order by dtAfastAusen"
        ' If the recordset cannot be opened, the routine leaves without touching the matrix or
        ' closing glbSnapShot.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then
            Exit Sub
        End If
        Do While Not glbSnapShot.EOF
            If Not glbSnapShot("nrSequenciaDiaAjuste").Value > 2 Then
                ' The offset uses this row's nrSequenciaDiaAjuste only. For example, an adjustment
                ' of 2 on Feb 28, counted from Feb 1, gives slot 30.
                Y = VB6VariantMethods.DateDiff6("d", PDataDe, glbSnapShot("dtAfastAusen").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1 + glbSnapShot("nrSequenciaDiaAjuste").Value
                If Y > 31 Then Exit Do
                MatrizCalendarioFaltasVTrans(Y, 1).tpDia_F.Value = glbSnapShot("tpDia").Value
                MatrizCalendarioFaltasVTrans(Y, 1).NrDias_F = 1
                MatrizCalendarioFaltasVTrans(Y, 1).inFeriado_F.Value = glbSnapShot("inFeriado").Value
                MatrizCalendarioFaltasVTrans(Y, 1).nrDiasPerdeRepouso_F = 0
                MatrizCalendarioFaltasVTrans(Y, 1).nrDiasPerdeFeriado_F = 0
                MatrizCalendarioFaltasVTrans(Y, 1).qtUnicoHorasDia_F = glbSnapShot("qtUnicoHorasDia").Value
                MatrizCalendarioFaltasVTrans(Y, 1).qtUnicoHorasNot_F = glbSnapShot("qtUnicoHorasNot").Value
                MatrizCalendarioFaltasVTrans(Y, 1).qtUnicoHorasExced_F = glbSnapShot("qtUnicoHorasExced").Value
                MatrizCalendarioFaltasVTrans(Y, 1).qtUnicoHorasNotExced_F = glbSnapShot("qtUnicoHorasNotExced").Value
                MatrizCalendarioFaltasVTrans(Y, 1).qtRealHorasDia_F = glbSnapShot("qtRealHorasDia").Value
                MatrizCalendarioFaltasVTrans(Y, 1).qtRealHorasNot_F = glbSnapShot("qtRealHorasNot").Value
                MatrizCalendarioFaltasVTrans(Y, 1).qtRealHorasExced_F = glbSnapShot("qtRealHorasExced").Value
                MatrizCalendarioFaltasVTrans(Y, 1).qtRealHorasNotExced_F = glbSnapShot("qtRealHorasNotExced").Value
            End If
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

    End Sub

    ''' <summary>
    ''' Loads MatrizCalendario like the other routines, carrying the adjustment forward as in the
    ''' Falta variant. It then projects a monthly total from the average daily hours and may rescale
    ''' the day values slightly.
    ''' </summary>
    Sub Calendario_B1_HrsEscalaPonto(PcdFilial As Object, pcdEscalaTrabalho As Object, PDataDe As Object, PDataAte As Object, PnrSequenciaIndicador As Object)
        Dim ContDias As Short
        Dim Tot_HTRABALHADAS As Double
        Dim i As Short

        locPeriodoHrsDe = VB6Methods.Format6(PDataDe, "mm/dd/yyyy", 0, 0)
        locPeriodoHrsAte = VB6Methods.Format6(PDataAte, "mm/dd/yyyy", 0, 0)

        If locUtilizaTabelasRetroativas = True Then
            glbSQL = "Select * From HistoricoCalendarioDia_Historico"
        Else
            glbSQL = "Select * From HistoricoCalendarioDia"
        End If

        glbSQL = glbSQL & " Where (cdMatricula = 0 and sqContrato =" & pcdEscalaTrabalho & ")"
        glbSQL = glbSQL & " and (dtAfastAusen Between #" & locPeriodoHrsDe & "# and #" & locPeriodoHrsAte & "#)"
        If locUtilizaTabelasRetroativas = True Then
            glbSQL = glbSQL & "   and nrMes =" & Month(glcDataCalculo)
            glbSQL = glbSQL & "   and nrAno =" & Year(glcDataCalculo)
        End If
        glbSQL = glbSQL & " and (month(dtAfastAusen) = 2 or nrSequenciaDiaAjuste = 0)"
        glbSQL = glbSQL & " and (tpCalendario =" & PcdFilial & ")"
        glbSQL = glbSQL & " and (nrSequenciaIndicador =" & PnrSequenciaIndicador & ")"
        glbSQL = glbSQL & " order by dtAfastAusen"

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma)) = 0 Then
            x = 0
            ' ContDias counts the rows actually stored. It sets the divisor and the range of slots
            ' that is averaged.
            ContDias = 0
            Do While Not glbSnapShot.EOF
                If Not glbSnapShot("nrSequenciaDiaAjuste").Value > 2 Then
                    If glbSnapShot("nrSequenciaDiaAjuste").Value > 0 Then
                        x = CShort(glbSnapShot("nrSequenciaDiaAjuste").Value)
                    End If
                    Y = VB6VariantMethods.DateDiff6("d", PDataDe, glbSnapShot("dtAfastAusen").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1 + x
                    If Y > 31 Then Exit Do
                    MatrizCalendario(Y, 1).tpDia.Value = glbSnapShot("tpDia").Value
                    MatrizCalendario(Y, 1).nrDias = 1
                    MatrizCalendario(Y, 1).inFeriado.Value = glbSnapShot("inFeriado").Value
                    MatrizCalendario(Y, 1).nrDiasPerdeRepouso = 0
                    MatrizCalendario(Y, 1).nrDiasPerdeFeriado = 0
                    MatrizCalendario(Y, 1).qtUnicoHorasDia = glbSnapShot("qtUnicoHorasDia").Value
                    MatrizCalendario(Y, 1).qtUnicoHorasNot = glbSnapShot("qtUnicoHorasNot").Value
                    MatrizCalendario(Y, 1).qtUnicoHorasExced = glbSnapShot("qtUnicoHorasExced").Value
                    MatrizCalendario(Y, 1).qtUnicoHorasNotExced = glbSnapShot("qtUnicoHorasNotExced").Value
                    MatrizCalendario(Y, 1).qtRealHorasDia = glbSnapShot("qtRealHorasDia").Value
                    MatrizCalendario(Y, 1).qtRealHorasNot = glbSnapShot("qtRealHorasNot").Value
                    MatrizCalendario(Y, 1).qtRealHorasExced = glbSnapShot("qtRealHorasExced").Value
                    MatrizCalendario(Y, 1).qtRealHorasNotExced = glbSnapShot("qtRealHorasNotExced").Value
                    ContDias = ContDias + 1
                End If
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()


            If ContDias > 0 Then
                Tot_HTRABALHADAS = 0
                ' The average takes slots 1..ContDias. It matches the loaded rows only when those
                ' rows filled consecutive slots starting at 1.
                For i = 1 To ContDias
                    Tot_HTRABALHADAS = Tot_HTRABALHADAS + MatrizCalendario(i, 1).qtUnicoHorasDia
                Next i
                ' This projects the month as the average daily hours times glcUltimoDiaMes. For
                ' example, 5 days totalling 36.667 hours in a 30-day month gives 7.3334 × 30 =
                ' 220.002.
                Tot_HTRABALHADAS = (Tot_HTRABALHADAS / ContDias) * glcUltimoDiaMes
                ' The correction runs only when the digits beyond two decimals amount to more than
                ' 0.0009 and less than 0.01. In the example, 220.002 − 220.00 = 0.002 qualifies,
                ' while an excess of 0.0005 or of 0 does not.
                If (Tot_HTRABALHADAS) > TruncaDecimal(Tot_HTRABALHADAS, 2) And (Tot_HTRABALHADAS - TruncaDecimal(Tot_HTRABALHADAS, 2)) < 0.01 And (Tot_HTRABALHADAS - TruncaDecimal(Tot_HTRABALHADAS, 2)) > 0.0009 Then
                    ' This pass covers every row of the matrix's first dimension, including slots
                    ' this call did not load, but it changes only slots with positive hours.
                    For i = 1 To VB6ArrayMethods.UBound6(MatrizCalendario, 1)
                        If MatrizCalendario(i, 1).qtUnicoHorasDia > 0 Then
                            ' Each positive day is reduced by the excess times its share of the
                            ' projected total. With 7.3334 hours, the reduction is 0.002 × 7.3334
                            ' / 220.002 ≈ 0.0000667.
                            MatrizCalendario(i, 1).qtUnicoHorasDia = MatrizCalendario(i, 1).qtUnicoHorasDia - (Tot_HTRABALHADAS - TruncaDecimal(Tot_HTRABALHADAS, 2)) * MatrizCalendario(i, 1).qtUnicoHorasDia / Tot_HTRABALHADAS
                        End If
                    Next i
                End If
            End If
        End If
    End Sub

End Module
