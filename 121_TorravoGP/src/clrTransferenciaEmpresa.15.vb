' Deletes the selected row from one of several in-memory arrays that back the editable grids on
' this controller, then shrinks the array and resizes its grid to match. Each routine takes the
' grid's selected row number, moves every later array element down one slot field by field, drops
' the last slot with ReDim Preserve, and sets the grid's row count from the array's new upper
' bound before refreshing it. The grid row number is used directly as the array index, so a grid's
' Rows must stay equal to its array's upper bound for the shifting loop to stay inside the array.
' ExcluiLinhaCorr picks both its array and its grid from the combo box's selected index, while the
' other routines each serve one fixed grid and array.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports System.Windows.Forms

Partial Public Class clrTransferenciaEmpresa

    Inherits SUControlador

    ''' <summary>
    ''' WithEvents lets this class handle the grids' events through Handles clauses; the delete
    ''' routines below read RowIndex and Rows from these grids and write Rows back.
    ''' </summary>
    Public WithEvents TrgMatricula As ISUGrid
    Public WithEvents TrgFilial As ISUGrid
    Public WithEvents trgPeriodo As ISUGrid
    ''' <summary>
    ''' ListIndex of this combo box selects which array and grid ExcluiLinhaCorr works on.
    ''' </summary>
    Public WithEvents cboTabelas As ISUComboBox

    ''' <summary>
    ''' Shared grid for most of the tables chosen in cboTabelas, so it shows whichever array the
    ''' combo box currently points at.
    ''' </summary>
    Public WithEvents TrgCorr As ISUGrid

    ''' <summary>
    ''' Used by ExcluiLinhaCorr only when the combo box index is 9.
    ''' </summary>
    Public WithEvents trgLinhaTrans As ISUGrid
    Public WithEvents trgLotacao As ISUGrid

    ''' <summary>
    ''' Deletes the selected row of the table chosen in cboTabelas and always calls
    ''' IncluiNovaLinhaCorr afterwards, unlike the single-grid routines further down, which add a
    ''' row only when their array becomes empty.
    ''' </summary>
    Private Sub ExcluiLinhaCorr()
        ' There is no Case Else, so an index outside 0 to 15, such as -1 when nothing is selected,
        ' leaves every array and grid unchanged.
        Select Case cboTabelas.ListIndex
            Case 0
                ' With RowIndex 0 or below no row is removed; index 0 is also the only slot kept
                ' when the array is trimmed down to bounds 0 To 0.
                If Me.trgCorr1.RowIndex > 0 Then
                    ' Worked case: a grid of 4 rows over an array with bounds 0 To 4, deleting row
                    ' 2; i runs 3 to 4, copying slot 3 into 2 and slot 4 into 3, which leaves a
                    ' duplicate in slot 4 for the ReDim below to drop. Deleting the last row runs
                    ' the loop zero times.
                    For i = trgCorr1.RowIndex + 1 To trgCorr1.Rows
                        ' Only the fields named here are moved, so a field added to the element
                        ' structure must also be copied here, or it stays attached to the old
                        ' slot.
                        glfBairroCorr(i - 1).campo1 = glfBairroCorr(i).campo1
                        glfBairroCorr(i - 1).campo2 = glfBairroCorr(i).campo2
                        glfBairroCorr(i - 1).campo3 = glfBairroCorr(i).campo3
                        glfBairroCorr(i - 1).campo4 = glfBairroCorr(i).campo4
                    Next i

                    ' Preserve keeps slots 0 to the new upper bound and discards the last one,
                    ' which after the shift holds only a copy of its neighbour.
                    ReDim Preserve glfBairroCorr(0 To VB6ArrayMethods.UBound6(glfBairroCorr, 1) - 1)
                    ' Called after the trim and before Rows is set, so if this call grows the
                    ' array, the grid's row count below includes the new slot.
                    IncluiNovaLinhaCorr()
                    ' Keeps grid Rows equal to the array's upper bound, the condition the shifting
                    ' loop relies on the next time a row is deleted.
                    trgCorr1.Rows = VB6ArrayMethods.UBound6(glfBairroCorr, 1)
                    Call trgCorr1.Refresh(0)
                End If
            ' Index 1 uses the shared TrgCorr grid with four fields per element, like most cases
            ' that follow.
            Case 1
                If TrgCorr.RowIndex > 0 Then
                    For i = TrgCorr.RowIndex + 1 To TrgCorr.Rows
                        glfEscalaCorr(i - 1).campo1 = glfEscalaCorr(i).campo1
                        glfEscalaCorr(i - 1).campo2 = glfEscalaCorr(i).campo2
                        glfEscalaCorr(i - 1).campo3 = glfEscalaCorr(i).campo3
                        glfEscalaCorr(i - 1).campo4 = glfEscalaCorr(i).campo4
                    Next i

                    ReDim Preserve glfEscalaCorr(0 To VB6ArrayMethods.UBound6(glfEscalaCorr, 1) - 1)
                    IncluiNovaLinhaCorr()
                    TrgCorr.Rows = VB6ArrayMethods.UBound6(glfEscalaCorr, 1)
                    Call TrgCorr.Refresh(0)
                End If
            ' Index 2 uses trgFaixa and moves fourteen fields; the shifting matches
            ' ExcluiLinhaFaixa below, but the follow-up differs because this branch always calls
            ' IncluiNovaLinhaCorr.
            Case 2
                If trgFaixa.RowIndex > 0 Then
                    For i = trgFaixa.RowIndex + 1 To trgFaixa.Rows
                        glfFaixaCorr(i - 1).campo1 = glfFaixaCorr(i).campo1
                        glfFaixaCorr(i - 1).campo2 = glfFaixaCorr(i).campo2
                        glfFaixaCorr(i - 1).campo3 = glfFaixaCorr(i).campo3
                        glfFaixaCorr(i - 1).campo4 = glfFaixaCorr(i).campo4
                        glfFaixaCorr(i - 1).campo5 = glfFaixaCorr(i).campo5
                        glfFaixaCorr(i - 1).campo6 = glfFaixaCorr(i).campo6
                        glfFaixaCorr(i - 1).campo7 = glfFaixaCorr(i).campo7
                        glfFaixaCorr(i - 1).campo8 = glfFaixaCorr(i).campo8
                        glfFaixaCorr(i - 1).campo9 = glfFaixaCorr(i).campo9
                        glfFaixaCorr(i - 1).campo10 = glfFaixaCorr(i).campo10
                        glfFaixaCorr(i - 1).campo11 = glfFaixaCorr(i).campo11
                        glfFaixaCorr(i - 1).campo12 = glfFaixaCorr(i).campo12
                        glfFaixaCorr(i - 1).campo13 = glfFaixaCorr(i).campo13
                        glfFaixaCorr(i - 1).campo14 = glfFaixaCorr(i).campo14

                    Next i

                    ' Worked case: bounds 0 To 3 become 0 To 2 here, and trgFaixa.Rows is then
                    ' read from the bound after IncluiNovaLinhaCorr returns.
                    ReDim Preserve glfFaixaCorr(0 To VB6ArrayMethods.UBound6(glfFaixaCorr, 1) - 1)
                    IncluiNovaLinhaCorr()
                    trgFaixa.Rows = VB6ArrayMethods.UBound6(glfFaixaCorr, 1)
                    Call trgFaixa.Refresh(0)
                End If
            ' Indexes 3 through 7 all read the selected row from TrgCorr and differ only in the
            ' array being shifted.
            Case 3
                If TrgCorr.RowIndex > 0 Then
                    For i = TrgCorr.RowIndex + 1 To TrgCorr.Rows
                        glfTempoCorr(i - 1).campo1 = glfTempoCorr(i).campo1
                        glfTempoCorr(i - 1).campo2 = glfTempoCorr(i).campo2
                        glfTempoCorr(i - 1).campo3 = glfTempoCorr(i).campo3
                        glfTempoCorr(i - 1).campo4 = glfTempoCorr(i).campo4
                    Next i

                    ReDim Preserve glfTempoCorr(0 To VB6ArrayMethods.UBound6(glfTempoCorr, 1) - 1)
                    IncluiNovaLinhaCorr()
                    TrgCorr.Rows = VB6ArrayMethods.UBound6(glfTempoCorr, 1)
                    Call TrgCorr.Refresh(0)
                End If
            Case 4
                If TrgCorr.RowIndex > 0 Then
                    For i = TrgCorr.RowIndex + 1 To TrgCorr.Rows
                        glfFaltaCorr(i - 1).campo1 = glfFaltaCorr(i).campo1
                        glfFaltaCorr(i - 1).campo2 = glfFaltaCorr(i).campo2
                        glfFaltaCorr(i - 1).campo3 = glfFaltaCorr(i).campo3
                        glfFaltaCorr(i - 1).campo4 = glfFaltaCorr(i).campo4
                    Next i

                    ReDim Preserve glfFaltaCorr(0 To VB6ArrayMethods.UBound6(glfFaltaCorr, 1) - 1)
                    IncluiNovaLinhaCorr()
                    TrgCorr.Rows = VB6ArrayMethods.UBound6(glfFaltaCorr, 1)
                    Call TrgCorr.Refresh(0)
                End If
            Case 5
                If TrgCorr.RowIndex > 0 Then
                    For i = TrgCorr.RowIndex + 1 To TrgCorr.Rows
                        glfFilialCorr(i - 1).campo1 = glfFilialCorr(i).campo1
                        glfFilialCorr(i - 1).campo2 = glfFilialCorr(i).campo2
                        glfFilialCorr(i - 1).campo3 = glfFilialCorr(i).campo3
                        glfFilialCorr(i - 1).campo4 = glfFilialCorr(i).campo4
                    Next i

                    ReDim Preserve glfFilialCorr(0 To VB6ArrayMethods.UBound6(glfFilialCorr, 1) - 1)
                    IncluiNovaLinhaCorr()
                    TrgCorr.Rows = VB6ArrayMethods.UBound6(glfFilialCorr, 1)
                    Call TrgCorr.Refresh(0)
                End If
            Case 6
                If TrgCorr.RowIndex > 0 Then
                    For i = TrgCorr.RowIndex + 1 To TrgCorr.Rows
                        glfFundoCorr(i - 1).campo1 = glfFundoCorr(i).campo1
                        glfFundoCorr(i - 1).campo2 = glfFundoCorr(i).campo2
                        glfFundoCorr(i - 1).campo3 = glfFundoCorr(i).campo3
                        glfFundoCorr(i - 1).campo4 = glfFundoCorr(i).campo4
                    Next i

                    ReDim Preserve glfFundoCorr(0 To VB6ArrayMethods.UBound6(glfFundoCorr, 1) - 1)
                    IncluiNovaLinhaCorr()
                    TrgCorr.Rows = VB6ArrayMethods.UBound6(glfFundoCorr, 1)
                    Call TrgCorr.Refresh(0)
                End If
            Case 7
                If TrgCorr.RowIndex > 0 Then
                    For i = TrgCorr.RowIndex + 1 To TrgCorr.Rows
                        glfHorarioCorr(i - 1).campo1 = glfHorarioCorr(i).campo1
                        glfHorarioCorr(i - 1).campo2 = glfHorarioCorr(i).campo2
                        glfHorarioCorr(i - 1).campo3 = glfHorarioCorr(i).campo3
                        glfHorarioCorr(i - 1).campo4 = glfHorarioCorr(i).campo4
                    Next i

                    ReDim Preserve glfHorarioCorr(0 To VB6ArrayMethods.UBound6(glfHorarioCorr, 1) - 1)
                    IncluiNovaLinhaCorr()
                    TrgCorr.Rows = VB6ArrayMethods.UBound6(glfHorarioCorr, 1)
                    Call TrgCorr.Refresh(0)
                End If
            ' Index 8 uses trgPeriodo and moves ten fields per element.
            Case 8
                If trgPeriodo.RowIndex > 0 Then
                    For i = trgPeriodo.RowIndex + 1 To trgPeriodo.Rows
                        glfPeriodoCorr(i - 1).campo1 = glfPeriodoCorr(i).campo1
                        glfPeriodoCorr(i - 1).campo2 = glfPeriodoCorr(i).campo2
                        glfPeriodoCorr(i - 1).campo3 = glfPeriodoCorr(i).campo3
                        glfPeriodoCorr(i - 1).campo4 = glfPeriodoCorr(i).campo4
                        glfPeriodoCorr(i - 1).campo5 = glfPeriodoCorr(i).campo5
                        glfPeriodoCorr(i - 1).campo6 = glfPeriodoCorr(i).campo6
                        glfPeriodoCorr(i - 1).campo7 = glfPeriodoCorr(i).campo7
                        glfPeriodoCorr(i - 1).campo8 = glfPeriodoCorr(i).campo8
                        glfPeriodoCorr(i - 1).campo9 = glfPeriodoCorr(i).campo9
                        glfPeriodoCorr(i - 1).campo10 = glfPeriodoCorr(i).campo10

                    Next i

                    ReDim Preserve glfPeriodoCorr(0 To VB6ArrayMethods.UBound6(glfPeriodoCorr, 1) - 1)
                    IncluiNovaLinhaCorr()
                    trgPeriodo.Rows = VB6ArrayMethods.UBound6(glfPeriodoCorr, 1)
                    Call trgPeriodo.Refresh(0)
                End If
            ' Index 9 uses trgLinhaTrans and moves six fields per element.
            Case 9
                If trgLinhaTrans.RowIndex > 0 Then
                    For i = trgLinhaTrans.RowIndex + 1 To trgLinhaTrans.Rows
                        glfLinhaCorr(i - 1).campo1 = glfLinhaCorr(i).campo1
                        glfLinhaCorr(i - 1).campo2 = glfLinhaCorr(i).campo2
                        glfLinhaCorr(i - 1).campo3 = glfLinhaCorr(i).campo3
                        glfLinhaCorr(i - 1).campo4 = glfLinhaCorr(i).campo4
                        glfLinhaCorr(i - 1).campo5 = glfLinhaCorr(i).campo5
                        glfLinhaCorr(i - 1).campo6 = glfLinhaCorr(i).campo6
                    Next i

                    ReDim Preserve glfLinhaCorr(0 To VB6ArrayMethods.UBound6(glfLinhaCorr, 1) - 1)
                    IncluiNovaLinhaCorr()
                    trgLinhaTrans.Rows = VB6ArrayMethods.UBound6(glfLinhaCorr, 1)
                    Call trgLinhaTrans.Refresh(0)
                End If
            Case 10
                If TrgCorr.RowIndex > 0 Then
                    For i = TrgCorr.RowIndex + 1 To TrgCorr.Rows
                        glfLocalCorr(i - 1).campo1 = glfLocalCorr(i).campo1
                        glfLocalCorr(i - 1).campo2 = glfLocalCorr(i).campo2
                        glfLocalCorr(i - 1).campo3 = glfLocalCorr(i).campo3
                        glfLocalCorr(i - 1).campo4 = glfLocalCorr(i).campo4
                    Next i

                    ReDim Preserve glfLocalCorr(0 To VB6ArrayMethods.UBound6(glfLocalCorr, 1) - 1)
                    IncluiNovaLinhaCorr()
                    TrgCorr.Rows = VB6ArrayMethods.UBound6(glfLocalCorr, 1)
                    Call TrgCorr.Refresh(0)
                End If
            ' Index 11 shares trgCorr1 with index 0 but moves ten fields instead of four, so the
            ' two branches cannot share a loop body.
            Case 11
                If trgCorr1.RowIndex > 0 Then
                    For i = trgCorr1.RowIndex + 1 To trgCorr1.Rows
                        glfLogradCorr(i - 1).campo1 = glfLogradCorr(i).campo1
                        glfLogradCorr(i - 1).campo2 = glfLogradCorr(i).campo2
                        glfLogradCorr(i - 1).campo3 = glfLogradCorr(i).campo3
                        glfLogradCorr(i - 1).campo4 = glfLogradCorr(i).campo4
                        glfLogradCorr(i - 1).campo5 = glfLogradCorr(i).campo5
                        glfLogradCorr(i - 1).campo6 = glfLogradCorr(i).campo6
                        glfLogradCorr(i - 1).campo7 = glfLogradCorr(i).campo7
                        glfLogradCorr(i - 1).campo8 = glfLogradCorr(i).campo8
                        glfLogradCorr(i - 1).campo9 = glfLogradCorr(i).campo9
                        glfLogradCorr(i - 1).campo10 = glfLogradCorr(i).campo10

                    Next i

                    ReDim Preserve glfLogradCorr(0 To VB6ArrayMethods.UBound6(glfLogradCorr, 1) - 1)
                    IncluiNovaLinhaCorr()
                    trgCorr1.Rows = VB6ArrayMethods.UBound6(glfLogradCorr, 1)
                    Call trgCorr1.Refresh(0)
                End If
            ' Indexes 12 through 15 return to TrgCorr with four fields each.
            Case 12
                If TrgCorr.RowIndex > 0 Then
                    For i = TrgCorr.RowIndex + 1 To TrgCorr.Rows
                        glfSindicatoCorr(i - 1).campo1 = glfSindicatoCorr(i).campo1
                        glfSindicatoCorr(i - 1).campo2 = glfSindicatoCorr(i).campo2
                        glfSindicatoCorr(i - 1).campo3 = glfSindicatoCorr(i).campo3
                        glfSindicatoCorr(i - 1).campo4 = glfSindicatoCorr(i).campo4
                    Next i

                    ReDim Preserve glfSindicatoCorr(0 To VB6ArrayMethods.UBound6(glfSindicatoCorr, 1) - 1)
                    IncluiNovaLinhaCorr()
                    TrgCorr.Rows = VB6ArrayMethods.UBound6(glfSindicatoCorr, 1)
                    Call TrgCorr.Refresh(0)
                End If
            Case 13
                If TrgCorr.RowIndex > 0 Then
                    For i = TrgCorr.RowIndex + 1 To TrgCorr.Rows
                        glfTipoFeriasCorr(i - 1).campo1 = glfTipoFeriasCorr(i).campo1
                        glfTipoFeriasCorr(i - 1).campo2 = glfTipoFeriasCorr(i).campo2
                        glfTipoFeriasCorr(i - 1).campo3 = glfTipoFeriasCorr(i).campo3
                        glfTipoFeriasCorr(i - 1).campo4 = glfTipoFeriasCorr(i).campo4
                    Next i

                    ReDim Preserve glfTipoFeriasCorr(0 To VB6ArrayMethods.UBound6(glfTipoFeriasCorr, 1) - 1)
                    IncluiNovaLinhaCorr()
                    TrgCorr.Rows = VB6ArrayMethods.UBound6(glfTipoFeriasCorr, 1)
                    Call TrgCorr.Refresh(0)
                End If
            Case 14
                If TrgCorr.RowIndex > 0 Then
                    For i = TrgCorr.RowIndex + 1 To TrgCorr.Rows
                        glfVinculoEmprCorr(i - 1).campo1 = glfVinculoEmprCorr(i).campo1
                        glfVinculoEmprCorr(i - 1).campo2 = glfVinculoEmprCorr(i).campo2
                        glfVinculoEmprCorr(i - 1).campo3 = glfVinculoEmprCorr(i).campo3
                        glfVinculoEmprCorr(i - 1).campo4 = glfVinculoEmprCorr(i).campo4
                    Next i

                    ReDim Preserve glfVinculoEmprCorr(0 To VB6ArrayMethods.UBound6(glfVinculoEmprCorr, 1) - 1)
                    IncluiNovaLinhaCorr()
                    TrgCorr.Rows = VB6ArrayMethods.UBound6(glfVinculoEmprCorr, 1)
                    Call TrgCorr.Refresh(0)
                End If
            ' Index 15 is the highest index handled; a table added to the combo box needs its own
            ' branch here.
            Case 15
                If TrgCorr.RowIndex > 0 Then
                    For i = TrgCorr.RowIndex + 1 To TrgCorr.Rows
                        glfVerbaCorr(i - 1).campo1 = glfVerbaCorr(i).campo1
                        glfVerbaCorr(i - 1).campo2 = glfVerbaCorr(i).campo2
                        glfVerbaCorr(i - 1).campo3 = glfVerbaCorr(i).campo3
                        glfVerbaCorr(i - 1).campo4 = glfVerbaCorr(i).campo4
                    Next i

                    ReDim Preserve glfVerbaCorr(0 To VB6ArrayMethods.UBound6(glfVerbaCorr, 1) - 1)
                    IncluiNovaLinhaCorr()
                    TrgCorr.Rows = VB6ArrayMethods.UBound6(glfVerbaCorr, 1)
                    Call TrgCorr.Refresh(0)
                End If

        End Select

    End Sub
    ''' <summary>
    ''' Same shift-and-trim as index 2 of ExcluiLinhaCorr, but the follow-up depends on what is left
    ''' in the array.
    ''' </summary>
    Private Sub ExcluiLinhaFaixa()
        If trgFaixa.RowIndex > 0 Then
            For i = trgFaixa.RowIndex + 1 To trgFaixa.Rows
                glfFaixaCorr(i - 1).campo1 = glfFaixaCorr(i).campo1
                glfFaixaCorr(i - 1).campo2 = glfFaixaCorr(i).campo2
                glfFaixaCorr(i - 1).campo3 = glfFaixaCorr(i).campo3
                glfFaixaCorr(i - 1).campo4 = glfFaixaCorr(i).campo4
                glfFaixaCorr(i - 1).campo5 = glfFaixaCorr(i).campo5
                glfFaixaCorr(i - 1).campo6 = glfFaixaCorr(i).campo6
                glfFaixaCorr(i - 1).campo7 = glfFaixaCorr(i).campo7
                glfFaixaCorr(i - 1).campo8 = glfFaixaCorr(i).campo8
                glfFaixaCorr(i - 1).campo9 = glfFaixaCorr(i).campo9
                glfFaixaCorr(i - 1).campo10 = glfFaixaCorr(i).campo10
                glfFaixaCorr(i - 1).campo11 = glfFaixaCorr(i).campo11
                glfFaixaCorr(i - 1).campo12 = glfFaixaCorr(i).campo12
                glfFaixaCorr(i - 1).campo13 = glfFaixaCorr(i).campo13
                glfFaixaCorr(i - 1).campo14 = glfFaixaCorr(i).campo14

            Next i

            ' After the trim, an upper bound of 0 means the deleted row was the only one, because
            ' slot 0 is never shown as a row.
            ReDim Preserve glfFaixaCorr(0 To VB6ArrayMethods.UBound6(glfFaixaCorr, 1) - 1)
            ' In the empty case IncluiNovaLinhaFaixa is called and the Rows and Refresh lines are
            ' skipped, so trgFaixa is not resized in this routine; for example, bounds 0 To 1 with
            ' row 1 deleted lead here.
            If VB6ArrayMethods.UBound6(glfFaixaCorr, 1) = 0 Then
                IncluiNovaLinhaFaixa()
            Else
                ' Normal case: for example, bounds 0 To 3 trimmed to 0 To 2 give a grid of 2 rows.
                trgFaixa.Rows = VB6ArrayMethods.UBound6(glfFaixaCorr, 1)
                Call trgFaixa.Refresh(0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Removes the selected TrgFilial row from glfFilial, whose elements carry eight fields, and
    ''' follows the same empty-or-resize rule as ExcluiLinhaFaixa.
    ''' </summary>
    Private Sub ExcluiLinhaFilial()
        If TrgFilial.RowIndex > 0 Then
            For i = TrgFilial.RowIndex + 1 To TrgFilial.Rows
                glfFilial(i - 1).campo1 = glfFilial(i).campo1
                glfFilial(i - 1).campo2 = glfFilial(i).campo2
                glfFilial(i - 1).campo3 = glfFilial(i).campo3
                glfFilial(i - 1).campo4 = glfFilial(i).campo4
                glfFilial(i - 1).campo5 = glfFilial(i).campo5
                glfFilial(i - 1).campo6 = glfFilial(i).campo6
                glfFilial(i - 1).campo7 = glfFilial(i).campo7
                glfFilial(i - 1).campo8 = glfFilial(i).campo8

            Next i

            ReDim Preserve glfFilial(0 To VB6ArrayMethods.UBound6(glfFilial, 1) - 1)
            ' An upper bound of 0 means the last visible row has just been removed.
            If VB6ArrayMethods.UBound6(glfFilial, 1) = 0 Then
                IncluiNovaLinhaFilial()
            Else
                ' Rows is set only when at least one row is left, which keeps it equal to the
                ' array's upper bound.
                TrgFilial.Rows = VB6ArrayMethods.UBound6(glfFilial, 1)
                Call TrgFilial.Refresh(0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes the selected trgLotacao row from glfLotacao, moving six fields per element down one
    ''' slot.
    ''' </summary>
    Private Sub ExcluiLinhaLotacao()
        If trgLotacao.RowIndex > 0 Then
            For i = trgLotacao.RowIndex + 1 To trgLotacao.Rows
                glfLotacao(i - 1).campo1 = glfLotacao(i).campo1
                glfLotacao(i - 1).campo2 = glfLotacao(i).campo2
                glfLotacao(i - 1).campo3 = glfLotacao(i).campo3
                glfLotacao(i - 1).campo4 = glfLotacao(i).campo4
                glfLotacao(i - 1).campo5 = glfLotacao(i).campo5
                glfLotacao(i - 1).campo6 = glfLotacao(i).campo6
            Next i

            ' Drops the final slot, which after the shift duplicates the one before it.
            ReDim Preserve glfLotacao(0 To VB6ArrayMethods.UBound6(glfLotacao, 1) - 1)
            If VB6ArrayMethods.UBound6(glfLotacao, 1) = 0 Then
                IncluiNovaLinhaFilial()
            Else
                ' Worked case: 3 rows with row 1 deleted move slots 2 and 3 down, trim the bounds
                ' to 0 To 2, and leave trgLotacao with 2 rows.
                trgLotacao.Rows = VB6ArrayMethods.UBound6(glfLotacao, 1)
                Call trgLotacao.Refresh(0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Removes the selected TrgMatricula row from glfMatricula, moving eleven fields per element;
    ''' with RowIndex 0 or below nothing changes.
    ''' </summary>
    Private Sub ExcluiLinhaMatricula()
        If TrgMatricula.RowIndex > 0 Then
            For i = TrgMatricula.RowIndex + 1 To TrgMatricula.Rows
                glfMatricula(i - 1).campo1 = glfMatricula(i).campo1
                glfMatricula(i - 1).campo2 = glfMatricula(i).campo2
                glfMatricula(i - 1).campo3 = glfMatricula(i).campo3
                glfMatricula(i - 1).campo4 = glfMatricula(i).campo4
                glfMatricula(i - 1).campo5 = glfMatricula(i).campo5
                glfMatricula(i - 1).campo6 = glfMatricula(i).campo6
                glfMatricula(i - 1).campo7 = glfMatricula(i).campo7
                glfMatricula(i - 1).campo8 = glfMatricula(i).campo8
                glfMatricula(i - 1).campo9 = glfMatricula(i).campo9
                glfMatricula(i - 1).campo10 = glfMatricula(i).campo10
                glfMatricula(i - 1).campo11 = glfMatricula(i).campo11
            Next i

            ReDim Preserve glfMatricula(0 To VB6ArrayMethods.UBound6(glfMatricula, 1) - 1)
            ' When the only row has been deleted, IncluiNovaLinhaMatricula is called instead of
            ' setting the grid's Rows to 0.
            If VB6ArrayMethods.UBound6(glfMatricula, 1) = 0 Then
                IncluiNovaLinhaMatricula()
            Else
                ' For remaining rows, the grid count follows the trimmed upper bound and the grid
                ' is refreshed so the shifted values are shown.
                TrgMatricula.Rows = VB6ArrayMethods.UBound6(glfMatricula, 1)
                Call TrgMatricula.Refresh(0)
            End If
        End If
    End Sub


End Class
