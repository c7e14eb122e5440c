' Handles editing events for four unbound grids on the form, each backed by a form-level array
' whose rows hold a code in campo1, the text returned by Procuraverba in campo2, a sign in campo3
' and an M/I indicator in campo4. Fetch handlers copy array fields into cells when the grid asks
' for them, and CellValidate handlers check typed values and write accepted ones back into the
' same array before refreshing the grid. The lookup button runs a table query and passes the
' chosen item into the current cell through the global glbItemSelect, which is cleared afterwards.
' KeyDown records the active grid in LocControle, and the row insert and delete handlers call
' shared routines that take no grid argument.
Imports VBLibrary
Imports SULibrary

Partial Class frmSicapVerbas
    Inherits Torravo.GP.frmBase

    ''' <summary>
    ''' Validates an edit in tgrBaseEncargos and commits it to LocBasePatronal; Cancel = True
    ''' rejects the edit. A blank cell in any row before the last one (UBound6) is accepted without
    ''' touching the array. For example, with an upper bound of 5, a blank in row 3 just exits,
    ''' while a blank in row 5 goes on to the column checks.
    ''' </summary>
    Private Sub tgrBaseEncargos_CellValidate(ByRef row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrBaseEncargos.CellValidate
        Try
            ' When the shared supValidaCampo check fails, the handler returns with Cancel
            ' untouched, so neither the array nor the grid is changed.
            If Not supValidaCampo(Me.tgrBaseEncargos) Then Exit Sub

            Select Case col

                Case 1
                    ' A blank code on the last row is not rejected: it skips the lookup, clears
                    ' campo1, and still receives the default sign and indicator below.
                    If Value = "" Then
                        If row < VB6ArrayMethods.UBound6(LocBasePatronal, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    Else
                        ' Codes are compared numerically with Val against every row except the one
                        ' being edited. Typing "015" while another row holds "15" is therefore
                        ' reported as a duplicate.
                        For x = 1 To VB6ArrayMethods.UBound6(LocBasePatronal, 1)
                            If Val(LocBasePatronal(x).campo1) = Val(Value) And x <> row Then
                                supSMsgBox("Verba já informada!", MsgBoxStyle.Exclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next x

                        ' The lookup result is written to campo2 before it is checked, so a code
                        ' that is not found leaves campo2 blank while campo1 keeps its previous
                        ' value.
                        LocBasePatronal(row).campo2 = Procuraverba(Val(Value), " ")
                        If LocBasePatronal(row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", MsgBoxStyle.Exclamation)
                            Cancel = True : Exit Sub
                        End If
                    End If

                    LocBasePatronal(row).campo1 = Value
                    ' The defaults fill only a blank sign, so changing the code of a row that
                    ' already has a sign keeps its sign and indicator.
                    If Trim(LocBasePatronal(row).campo3) = "" Then
                        LocBasePatronal(row).campo3 = "+"
                        LocBasePatronal(row).campo4 = "M"
                    End If

                Case 3
                    ' On the last row a blank is not exempt and fails the next check, so the sign
                    ' there must be + or -.
                    If Value = "" Then
                        If row < VB6ArrayMethods.UBound6(LocBasePatronal, 1) Then Cancel = False : Exit Sub
                    End If
                    If (Value <> "-" And Value <> "+") Then
                        supSMsgBox("Operação inválida!", MsgBoxStyle.Exclamation)
                        Cancel = True : Exit Sub
                    End If
                    LocBasePatronal(row).campo3 = Value
                Case 4
                    If Value = "" Then
                        If row < VB6ArrayMethods.UBound6(LocBasePatronal, 1) Then Cancel = False : Exit Sub
                    End If
                    ' The indicator check ignores case, but the value is stored as typed, so "i"
                    ' is kept in lowercase.
                    If (UCase(Value) <> "M" And UCase(Value) <> "I") Then
                        supSMsgBox("Indicador Valor inválido!", MsgBoxStyle.Exclamation)
                        Cancel = True : Exit Sub
                    End If
                    LocBasePatronal(row).campo4 = Value

            End Select
            ' Only edits that reached the array get here; every rejection and every blank-row skip
            ' returns before this refresh.
            tgrBaseEncargos.Refresh(0)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrEncargos_CellChange() Handles TgrEncargos.CellChange
        Try
            supTGCellChange(TgrEncargos)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrEncargos_Click() Handles TgrEncargos.Click
        Try

            ' Column 2 is only ever filled from the code lookup in CellValidate, so a click on it
            ' moves the cursor to the code column instead.
            If TgrEncargos.ColumnIndex = 2 Then
                TgrEncargos.ColumnIndex = 1
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrEncargos_ButtonClick() Handles TgrEncargos.ButtonClick
        Try

            ' The hourglass covers the table query, and the pointer is reset at the end whether or
            ' not an item was chosen.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ConsultaTabela("Verba", "")

            ' ConsultaTabela leaves the chosen item in the global glbItemSelect, and an empty
            ' value means nothing was picked. After the item is placed in the current cell, a Tab
            ' key is sent and the global is reset to Null6, so a later lookup does not reuse the
            ' old item.
            If glbItemSelect <> "" Then
                supTGItemSelect(TgrEncargos)
                modRotinas.SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrEncargos_ColumnChange() Handles TgrEncargos.ColumnChange
        Try

            ' Columns 1 and 2 share one help topic ID, and columns 3 and 4 each have their own.
            ' Any other column index leaves the previous HelpContextID in place.
            Select Case TgrEncargos.ColumnIndex
                Case 1
                    TgrEncargos.HelpContextID = 235210
                Case 2
                    TgrEncargos.HelpContextID = 235210
                Case 3
                    TgrEncargos.HelpContextID = 235220
                Case 4
                    TgrEncargos.HelpContextID = 235230
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies cell text from locEncargos, mapping columns 1 to 4 onto campo1 to campo4 for the
    ''' requested row. The array therefore needs an entry for every row the grid asks about. Nothing
    ''' is returned while the grid's current row index is 0.
    ''' </summary>
    Private Sub tgrEncargos_Fetch(ByRef row As Integer, ByRef col As Short, ByRef Value As String) Handles TgrEncargos.Fetch
        Try
            If TgrEncargos.RowIndex = 0 Then
                Exit Sub
            End If

            Select Case col

                Case 1
                    Value = locEncargos(row).campo1

                Case 2
                    Value = locEncargos(row).campo2

                Case 3
                    Value = locEncargos(row).campo3

                Case 4
                    Value = locEncargos(row).campo4

            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrEncargos_Enter() Handles TgrEncargos.Enter
        Try

            supTGGotFocus(TgrEncargos)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Any key press in this grid sets the form-level LocControle to "Beneficio". The row insert
    ''' and delete handlers call routines with no grid argument, and this value is the only
    ''' grid-specific state these handlers set.
    ''' </summary>
    Private Sub tgrEncargos_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles TgrEncargos.KeyDown
        Try
            LocControle = "Beneficio"
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Row insertion is handed to IncluiNovaLinha, which receives neither the grid nor the row
    ''' number passed by the event.
    ''' </summary>
    Private Sub tgrEncargos_RowInsert(ByVal row As Integer) Handles TgrEncargos.RowInsert
        Try

            IncluiNovaLinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrEncargos_RowDelete(ByVal row As Integer) Handles TgrEncargos.RowDelete
        Try

            excluilinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrEncargos_Leave() Handles TgrEncargos.Leave
        Try
            ' The save button is enabled once the first row holds a code. It is never disabled
            ' here, so clearing the grid later leaves it enabled.
            If locEncargos(1).campo1 <> "" Then sbbButtonBar.ButtonEnabled("Grava") = True

            ' A result of 1 from supTGLostFocus makes supVoltaCampo act on this same grid.
            If supTGLostFocus(TgrEncargos) = 1 Then supVoltaCampo(TgrEncargos)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub tgrEncargos_RowChange() Handles TgrEncargos.RowChange
        Try
            supTGRowChange(TgrEncargos)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Applies the same rules as the LocBasePatronal grid to locEncargos: a unique numeric code
    ''' that must pass the lookup, a sign of + or -, an indicator of M or I, and blanks allowed only
    ''' above the last row.
    ''' </summary>
    Private Sub tgrEncargos_CellValidate(ByRef row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles TgrEncargos.CellValidate
        Try


            If Not supValidaCampo(Me.TgrEncargos) Then Exit Sub

            Select Case col

                Case 1
                    If Value = "" Then
                        If row < VB6ArrayMethods.UBound6(locEncargos, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    Else
                        For x = 1 To VB6ArrayMethods.UBound6(locEncargos, 1)
                            If Val(locEncargos(x).campo1) = Val(Value) And x <> row Then
                                supSMsgBox("Verba já informada!", MsgBoxStyle.Exclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next x

                        ' As with the other grids, campo2 is overwritten by the lookup before the
                        ' not-found check runs.
                        locEncargos(row).campo2 = Procuraverba(Val(Value), " ")
                        If locEncargos(row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", MsgBoxStyle.Exclamation)
                            Cancel = True : Exit Sub
                        End If
                    End If

                    locEncargos(row).campo1 = Value
                    If Trim(locEncargos(row).campo3) = "" Then
                        locEncargos(row).campo3 = "+"
                        locEncargos(row).campo4 = "M"
                    End If

                Case 3
                    If Value = "" Then
                        If row < VB6ArrayMethods.UBound6(locEncargos, 1) Then Cancel = False : Exit Sub
                    End If
                    If (Value <> "-" And Value <> "+") Then
                        supSMsgBox("Operação inválida!", MsgBoxStyle.Exclamation)
                        Cancel = True : Exit Sub
                    End If
                    locEncargos(row).campo3 = Value
                    TgrEncargos.Refresh(0)
                Case 4
                    If Value = "" Then
                        If row < VB6ArrayMethods.UBound6(locEncargos, 1) Then Cancel = False : Exit Sub
                    End If
                    If (UCase(Value) <> "M" And UCase(Value) <> "I") Then
                        supSMsgBox("Indicador Valor inválido!", MsgBoxStyle.Exclamation)
                        Cancel = True : Exit Sub
                    End If
                    ' The stored indicator keeps the case the user typed, even though validation
                    ' accepted it in either case.
                    locEncargos(row).campo4 = Value

            End Select
            TgrEncargos.Refresh(0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub tgrBaseCalculo_CellChange() Handles tgrBaseCalculo.CellChange
        Try

            ' Cell changes in tgrBaseCalculo go through the same shared supTGCellChange helper as
            ' the other grids.
            supTGCellChange(tgrBaseCalculo)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrBaseCalculo_Click() Handles tgrBaseCalculo.Click
        Try

            ' As in the other grids, a click on the lookup-filled column 2 hands focus back to
            ' column 1.
            If tgrBaseCalculo.ColumnIndex = 2 Then
                tgrBaseCalculo.ColumnIndex = 1
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrBaseCalculo_ButtonClick() Handles tgrBaseCalculo.ButtonClick
        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Uses the same lookup flow as the other grids, and the picked item reaches this grid
            ' only through glbItemSelect.
            ConsultaTabela("Verba", "")

            If glbItemSelect <> "" Then
                supTGItemSelect(tgrBaseCalculo)
                modRotinas.SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrBaseCalculo_ColumnChange() Handles tgrBaseCalculo.ColumnChange
        Try

            ' The help IDs for this grid lie in a separate range from TgrEncargos but follow the
            ' same column pattern, with columns 1 and 2 sharing a topic.
            Select Case tgrBaseCalculo.ColumnIndex
                Case 1
                    tgrBaseCalculo.HelpContextID = 235710
                Case 2
                    tgrBaseCalculo.HelpContextID = 235710
                Case 3
                    tgrBaseCalculo.HelpContextID = 235720
                Case 4
                    tgrBaseCalculo.HelpContextID = 235730
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reads from locbaseCalculo, the array that tgrBaseCalculo_CellValidate writes, so both must
    ''' stay indexed by the same row numbers.
    ''' </summary>
    Private Sub tgrBaseCalculo_Fetch(ByRef row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrBaseCalculo.Fetch
        Try
            If tgrBaseCalculo.RowIndex = 0 Then
                Exit Sub
            End If

            Select Case col

                Case 1
                    Value = locbaseCalculo(row).campo1

                Case 2
                    Value = locbaseCalculo(row).campo2

                Case 3
                    Value = locbaseCalculo(row).campo3

                Case 4
                    Value = locbaseCalculo(row).campo4

            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrBaseCalculo_Enter() Handles tgrBaseCalculo.Enter
        Try

            supTGGotFocus(tgrBaseCalculo)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub tgrBaseCalculo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrBaseCalculo.KeyDown
        Try
            ' Marks this grid as the active one by setting LocControle to "Patronal" on every key
            ' press.
            LocControle = "Patronal"
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrBaseCalculo_RowInsert(ByVal row As Integer) Handles tgrBaseCalculo.RowInsert
        Try

            ' Like the other grids, this hands row insertion to the shared routine without
            ' identifying which grid raised the event.
            IncluiNovaLinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrBaseCalculo_RowDelete(ByVal row As Integer) Handles tgrBaseCalculo.RowDelete
        Try

            excluilinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrBaseCalculo_Leave() Handles tgrBaseCalculo.Leave
        Try
            ' Enables saving once locbaseCalculo holds a code in its first row.
            If locbaseCalculo(1).campo1 <> "" Then sbbButtonBar.ButtonEnabled("Grava") = True

            ' The focus-return rule is the same as for TgrEncargos: supVoltaCampo runs only when
            ' the helper returns 1.
            If supTGLostFocus(tgrBaseCalculo) = 1 Then supVoltaCampo(tgrBaseCalculo)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub tgrBaseCalculo_RowChange() Handles tgrBaseCalculo.RowChange
        Try
            supTGRowChange(tgrBaseCalculo)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Applies the column 1, 3 and 4 rules to locbaseCalculo. An accepted edit ends with a refresh
    ''' of this grid, while every rejection or blank-row skip returns before it.
    ''' </summary>
    Private Sub tgrBaseCalculo_CellValidate(ByRef row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrBaseCalculo.CellValidate
        Try


            If Not supValidaCampo(Me.tgrBaseCalculo) Then Exit Sub

            Select Case col

                Case 1
                    If Value = "" Then
                        If row < VB6ArrayMethods.UBound6(locbaseCalculo, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    Else
                        ' Row 0 is never scanned. With an upper bound of 4, the loop checks rows 1
                        ' to 4 and skips only the row being edited.
                        For x = 1 To VB6ArrayMethods.UBound6(locbaseCalculo, 1)
                            If Val(locbaseCalculo(x).campo1) = Val(Value) And x <> row Then
                                supSMsgBox("Verba já informada!", MsgBoxStyle.Exclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next x

                        locbaseCalculo(row).campo2 = Procuraverba(Val(Value), " ")
                        If locbaseCalculo(row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", MsgBoxStyle.Exclamation)
                            Cancel = True : Exit Sub
                        End If
                    End If

                    locbaseCalculo(row).campo1 = Value
                    ' A blank sign gets "+" and the indicator is forced to "M" at the same time,
                    ' even if an indicator was already present.
                    If Trim(locbaseCalculo(row).campo3) = "" Then
                        locbaseCalculo(row).campo3 = "+"
                        locbaseCalculo(row).campo4 = "M"
                    End If

                Case 3
                    If Value = "" Then
                        If row < VB6ArrayMethods.UBound6(locbaseCalculo, 1) Then Cancel = False : Exit Sub
                    End If
                    If (Value <> "-" And Value <> "+") Then
                        supSMsgBox("Operação inválida!", MsgBoxStyle.Exclamation)
                        Cancel = True : Exit Sub
                    End If
                    locbaseCalculo(row).campo3 = Value
                Case 4
                    If Value = "" Then
                        If row < VB6ArrayMethods.UBound6(locbaseCalculo, 1) Then Cancel = False : Exit Sub
                    End If
                    If (UCase(Value) <> "M" And UCase(Value) <> "I") Then
                        supSMsgBox("Indicador Valor inválido!", MsgBoxStyle.Exclamation)
                        Cancel = True : Exit Sub
                    End If
                    locbaseCalculo(row).campo4 = Value

            End Select
            tgrBaseCalculo.Refresh(0)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub tgrContribuicao_CellChange() Handles tgrContribuicao.CellChange
        Try

            ' Cell changes in tgrContribuicao use the same shared helper as the other grids.
            supTGCellChange(tgrContribuicao)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrContribuicao_Click() Handles tgrContribuicao.Click
        Try

            ' Column 2 of this grid is also redirected to column 1 on click.
            If tgrContribuicao.ColumnIndex = 2 Then
                tgrContribuicao.ColumnIndex = 1
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrContribuicao_ButtonClick() Handles tgrContribuicao.ButtonClick
        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The chosen item is pushed into this grid only when glbItemSelect is not empty after
            ' the query.
            ConsultaTabela("Verba", "")

            If glbItemSelect <> "" Then
                supTGItemSelect(tgrContribuicao)
                modRotinas.SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrContribuicao_ColumnChange() Handles tgrContribuicao.ColumnChange
        Try

            ' This grid has its own help ID range, with columns 1 and 2 sharing a topic as in the
            ' other grids.
            Select Case tgrContribuicao.ColumnIndex
                Case 1
                    tgrContribuicao.HelpContextID = 235810
                Case 2
                    tgrContribuicao.HelpContextID = 235810
                Case 3
                    tgrContribuicao.HelpContextID = 235820
                Case 4
                    tgrContribuicao.HelpContextID = 235830
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies cell text from locContribuicao, with columns 1 to 4 mapped onto campo1 to campo4 of
    ''' the requested row.
    ''' </summary>
    Private Sub tgrContribuicao_Fetch(ByRef row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrContribuicao.Fetch
        Try
            If tgrContribuicao.RowIndex = 0 Then
                Exit Sub
            End If

            Select Case col

                Case 1
                    Value = locContribuicao(row).campo1

                Case 2
                    Value = locContribuicao(row).campo2

                Case 3
                    Value = locContribuicao(row).campo3

                Case 4
                    Value = locContribuicao(row).campo4

            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrContribuicao_Enter() Handles tgrContribuicao.Enter
        Try

            supTGGotFocus(tgrContribuicao)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub tgrContribuicao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrContribuicao.KeyDown
        Try
            ' Sets LocControle to "Pessoal" so that form state names this grid after any key press
            ' in it.
            LocControle = "Pessoal"
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrContribuicao_RowInsert(ByVal row As Integer) Handles tgrContribuicao.RowInsert
        Try

            ' Row insertion is handed to the same parameterless IncluiNovaLinha used by the other
            ' grids.
            IncluiNovaLinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrContribuicao_RowDelete(ByVal row As Integer) Handles tgrContribuicao.RowDelete
        Try

            ' Row deletion goes through the shared excluilinha, which, like the insert routine,
            ' receives no grid or row argument.
            excluilinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


End Class
