' Handles the events of the trgMovimento grid, which gets its cell text from the two-dimensional
' LocMovimento store. In that store the first index is a field slot and the second is the grid
' row. The fetch handler maps grid columns to slots. The column-change handler checks what must be
' filled before the cursor may move, fills default dates and reasons into slots, then refreshes
' the row. The remaining handlers pass row insert and delete on, block typing in locked rows, and
' validate on leave.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System

Imports VB = Microsoft.VisualBasic

Imports VBLibrary
Imports SUControls
Imports SULibrary.modSULIB

Partial Public Class clrBloqueiaCredito
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' The checks run in order. First the cursor goes back to a required cell if one is missing.
    ''' Then column 12 or column 5 is filled with a default and the handler exits. Otherwise the
    ''' employee state is checked.
    ''' </summary>
    Public Sub trgMovimento_ColumnChange()
        Try

            VB6Methods.DoEvents6()

            ' Row index 0 is skipped, so data rows count from 1.
            If trgMovimento.Rows = 0 Then Exit Sub
            If trgMovimento.RowIndex = 0 Then Exit Sub

            Select Case trgMovimento.ColumnIndex
                ' Columns 5 to 8 need a date in slot 4. Without one, the cursor returns to column
                ' 4 in matricula mode, otherwise to column 1.
                Case 5, 6, 7, 8
                    If Not VB6Methods.IsDate6(LocMovimento(4, trgMovimento.RowIndex)) Then
                        If optMatricula.Value Then
                            trgMovimento.ColumnIndex = 4
                        Else
                            trgMovimento.ColumnIndex = 1
                        End If
                        Exit Sub
                    End If
                Case Else
                    If optMatricula.Value Then
                        If Not VB6Methods.IsDate6(LocMovimento(4, trgMovimento.RowIndex)) Then
                            trgMovimento.ColumnIndex = 4
                            Exit Sub
                        End If
                    ElseIf (LocMovimento(1, trgMovimento.RowIndex) = "") Or (Val(LocMovimento(1, trgMovimento.RowIndex)) = 0) Then
                        trgMovimento.ColumnIndex = 1
                        Exit Sub
                    End If
            End Select

            ' Column 12 shows slot 8. A blank reason takes the text box value, or else the
            ' previous row's reason. On row 1 with an empty text box nothing is filled and
            ' execution falls through.
            If trgMovimento.ColumnIndex = 12 Then
                If Trim(trgMovimento.ColumnText(12)) = "" Then
                    If Trim(txtDsMotivo_000.Text) <> "" Then
                        LocMovimento(8, trgMovimento.RowIndex) = txtDsMotivo_000.Text
                        trgMovimento.Text = LocMovimento(8, trgMovimento.RowIndex)
                        trgMovimento.Refresh(trgMovimento.RowIndex)
                        Exit Sub
                    Else
                        If trgMovimento.RowIndex > 1 Then
                            LocMovimento(8, trgMovimento.RowIndex) = LocMovimento(8, trgMovimento.RowIndex - 1)
                            trgMovimento.Text = LocMovimento(8, trgMovimento.RowIndex)
                            trgMovimento.Refresh(trgMovimento.RowIndex)
                            Exit Sub
                        End If
                    End If
                End If
            End If

            If trgMovimento.ColumnIndex = 5 Then
                ' A blank or zero start date is filled here. Column 5 shows slot 11, column 6 slot
                ' 12 and column 7 slot 13.
                If trgMovimento.ColumnText(5) = "" Or Val(trgMovimento.ColumnText(5)) = 0 Then
                    If VB6Methods.IsDate6(mskDtInicio.Text) Then
                        LocMovimento(11, trgMovimento.RowIndex) = mskDtInicio.Text
                        If VB6Methods.IsDate6(mskDtFim.Text) Then
                            LocMovimento(12, trgMovimento.RowIndex) = mskDtFim.Text
                            ' The day count includes both ends: 01/03 to 10/03 gives DateDiff 9,
                            ' plus 1 is 10.
                            LocMovimento(13, trgMovimento.RowIndex) = VB6VariantMethods.DateDiff6("d", LocMovimento(11, trgMovimento.RowIndex), _
                                LocMovimento(12, trgMovimento.RowIndex), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                        End If
                    ElseIf trgMovimento.RowIndex > 1 Then
                        ' When the previous row's start date equals this row's slot 4, its start,
                        ' end and day count are copied. Otherwise only the start is set, from slot
                        ' 4.
                        If LocMovimento(4, trgMovimento.RowIndex) = LocMovimento(11, trgMovimento.RowIndex - 1) Then
                            LocMovimento(11, trgMovimento.RowIndex) = LocMovimento(11, trgMovimento.RowIndex - 1)
                            LocMovimento(12, trgMovimento.RowIndex) = LocMovimento(12, trgMovimento.RowIndex - 1)
                            LocMovimento(13, trgMovimento.RowIndex) = LocMovimento(13, trgMovimento.RowIndex - 1)
                        Else
                            LocMovimento(11, trgMovimento.RowIndex) = VB6Methods.Format6(LocMovimento(4, trgMovimento.RowIndex), "dd/mm/yyyy", 0, 0)
                        End If
                    Else
                        LocMovimento(11, trgMovimento.RowIndex) = VB6Methods.Format6(LocMovimento(4, trgMovimento.RowIndex), "dd/mm/yyyy", 0, 0)
                    End If
                    ' Exiting here skips the employee checks below for this change.
                    trgMovimento.Text = LocMovimento(11, trgMovimento.RowIndex)
                    trgMovimento.Refresh(trgMovimento.RowIndex)
                    Exit Sub
                End If
            End If

            ' Runs only with a nonzero matricula and a filled slot 3.
            If LocCdMatricula <> 0 Then
                If LocMovimento(3, trgMovimento.RowIndex) <> "" Then
                    ' A non-empty result for "dtRescisao" shows a warning (style 48) and clears
                    ' slots 1 to 3 of the row.
                    If BuscaInformacaoFuncionario(CStr(LocCdMatricula), CStr(CInt(glbSqContrato)), "dtRescisao") <> "" Then
                        supSMsgBox("Funcionário demitido.", 48)
                        LocMovimento(1, trgMovimento.RowIndex) = ""
                        LocMovimento(2, trgMovimento.RowIndex) = ""
                        LocMovimento(3, trgMovimento.RowIndex) = ""
                        trgMovimento.Refresh(trgMovimento.RowIndex)
                    End If
                    ' After that clearing slot 3 is empty, so the second check runs only for rows
                    ' that survived it, and only in column 2. glbDtRef is passed as both period
                    ' dates, and a result of 0 triggers the warning.
                    If LocMovimento(3, trgMovimento.RowIndex) <> "" And _
                       trgMovimento.ColumnIndex = 2 Then
                        '        Verifica se o Funcionário está afastado
                        If VerificaFuncAfastamento(LocCdMatricula, glbSqContrato, glbDtRef, glbDtRef) = 0 Then
                            supSMsgBox("Funcionário Afastado.", 48)
                            trgMovimento.Refresh(trgMovimento.RowIndex)
                        End If
                    End If

                End If
            End If

        Catch ex As Exception

            ' Every handler here sends failures to supTrataErro with the Err object instead of
            ' raising them.
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Columns 8 and 11 show "S" only when slot 10 or 16 is 1. Column 10 returns slot 15 without
    ''' trimming. Columns outside 1 to 12 leave Value as passed in.
    ''' </summary>
    Public Sub trgMovimento_fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgMovimento.Fetch

        Try

            Select Case col
                Case 1
                    Value = Trim(LocMovimento(1, Row))
                Case 2
                    Value = Trim(LocMovimento(2, Row))
                Case 3
                    Value = Trim(LocMovimento(3, Row))
                Case 4
                    Value = VB6Methods.Format6(LocMovimento(4, Row), "MM/YYYY", 0, 0)
                Case 5 ' Informação do Dt. Ini. do Afastamento
                    Value = Trim(LocMovimento(11, Row))
                Case 6 ' Informação do Dt. Fim. do Afastamento
                    Value = Trim(LocMovimento(12, Row))
                Case 7 ' Informação dos dias do Afastamento
                    Value = Trim(LocMovimento(13, Row))
                Case 8 ' Informação se 1a. Parcela é Paga na Empresa
                    Value = Trim(If(Val(LocMovimento(10, Row)) = 1, "S", ""))
                Case 9 ' Informação dos outros dias do Empregado
                    Value = Trim(LocMovimento(9, Row))
                Case 10 ' Informações se é Alteração
                    Value = LocMovimento(15, Row)
                Case 11 ' Informação se permite Alteração
                    Value = Trim(If(Val(LocMovimento(16, Row)) = 1, "S", ""))
                Case 12 ' Informação do Motivo do Afastamento
                    Value = Trim(LocMovimento(8, Row))

            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)


        End Try

    End Sub

    ''' <summary>
    ''' The Row argument is not used. IncluiNovaLinha decides where and how the row is added.
    ''' </summary>
    Public Sub trgMovimento_RowInsert(Row As Integer)

        Try

            IncluiNovaLinha()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgMovimento_RowDelete(Row As Integer)

        Try

            ' Deleting is allowed only while the "Exclui" toolbar button is enabled.
            If Not sbbButtonBar.Buttons("Exclui").Enabled Then Exit Sub

            ExcluiLinha()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgMovimento_KeyPress(ByRef KeyAscii As Short)

        Try

            ' Rows whose slot 15 is "Sim" or "Mov" are read-only. The key is dropped by setting
            ' KeyAscii to 0, and a Tab moves the cursor to the next cell.
            If LocMovimento(15, trgMovimento.RowIndex) = "Sim" Or LocMovimento(15, trgMovimento.RowIndex) = "Mov" Then
                KeyAscii = 0
                SendKeys("{TAB}", False)
                Exit Sub
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgMovimento_Leave()

        Try

            ' Leaving the grid runs the shared field validation on it.
            supValidaCampo(trgMovimento)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

End Class
