' Event handlers for the form's tab strip and for three virtual grids, tgrAtivo, TgrInativo and
' tgrNOR. Each grid takes its cell text from a form-level array (LocTabelaAtivo, LocTabelaInativo,
' LocTabelaNOR) through its Fetch handler. CellValidate writes checked values back into that same
' array. Focus, key and row events go to shared sup-prefixed helpers, and the numeric codes those
' helpers return choose the follow-up action. The grids' lookup buttons open ConsultaTabela and
' read the chosen item back from the global glbItemSelect. Every handler wraps its body in Try and
' passes Err to supTrataErro on failure.
Imports SULibrary
Imports VBLibrary

Partial Friend Class frmParametrizacaoAtuarialBB
    Inherits frmBase

    Private Sub optCargoPRO_Leave() Handles optCargoPRO.Leave
        Try
            ' The Boolean that supValidaCampo returns is ignored here, so leaving the option never
            ' blocks focus.
            Call supValidaCampo(optCargoPRO)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub optVerba_Click() Handles optVerba.Click
        Try
            ' Only the Verba frame stays visible. picTabs_Click reads optVerba.Value on the third
            ' tab to pick which grid gets focus, so the visible frame and that choice stay in
            ' step.
            fraCargoPRO.Visible = False
            fraCargoNOR.Visible = False
            fraVerba.Visible = True
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click
        Try
            ' Tab is zero-based, so adding 1 maps it onto Cases 1 to 4. For example, Tab = 2
            ' becomes Case 3. Any other value matches no case and focus is left alone.
            Select Case picTabs.Tab + 1
                Case 1
                    Call supVoltaCampo(cboMeses)
                Case 2
                    Call supVoltaCampo(TgrInativo)
                Case 3
                    ' On the third tab, tgrAtivo is chosen when optVerba is set. Otherwise tgrNOR
                    ' is chosen when optCargoNOR is True, and tgrPRO is the fallback.
                    If optVerba.Value Then
                        Call supVoltaCampo(tgrAtivo)
                    Else
                        If optCargoNOR.Value = True Then
                            Call supVoltaCampo(tgrNOR)
                        Else
                            Call supVoltaCampo(tgrPRO)
                        End If

                    End If
                Case 4
                    Call supVoltaCampo(tgrPensionista)
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    '************************************************
    '*** Tabela para folha do Ativo de Verbas ***
    '************************************************
    Private Sub tgrAtivo_CellChange() Handles tgrAtivo.CellChange
        Try
            Call supTGCellChange(tgrAtivo)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrAtivo_Click() Handles tgrAtivo.Click
        Try
            ' Column 2 holds the text that Procuraverba fills in during CellValidate, so a click
            ' on it moves the user to the code in column 1.
            If tgrAtivo.ColumnIndex = 2 Then
                tgrAtivo.ColumnIndex = 1
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub tgrAtivo_ButtonClick() Handles tgrAtivo.ButtonClick
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' A "Verba" lookup with an empty second argument. The only result read back afterwards
            ' is glbItemSelect.
            Call ConsultaTabela("Verba", "")

            ' An empty glbItemSelect after the lookup leaves the grid as it was.
            If glbItemSelect <> "" Then
                Call supTGItemSelect(tgrAtivo)
                ' The Tab keystroke moves the grid off the cell that supTGItemSelect just filled.
                Call SendKeys("{TAB}", False)
                ' Clearing the global keeps a stale selection from being applied by the next
                ' lookup on any grid.
                glbItemSelect = VB6VariantMethods.Null6
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub tgrAtivo_ColumnChange() Handles tgrAtivo.ColumnChange
        Try
            Select Case tgrAtivo.ColumnIndex
                Case 1
                    ' Each column sets its own help topic. A column outside 1 to 4 keeps whatever
                    ' HelpContextID was set last.
                    tgrAtivo.HelpContextID = 225061
                Case 2
                    tgrAtivo.HelpContextID = 225062
                Case 3
                    tgrAtivo.HelpContextID = 225063
                Case 4
                    tgrAtivo.HelpContextID = 225064
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrAtivo_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrAtivo.Fetch
        Try
            ' The test uses the grid's current RowIndex, not the Row argument. While the grid sits
            ' on row 0, every cell is left without a value.
            If tgrAtivo.RowIndex = 0 Then Exit Sub

            ' Row indexes LocTabelaAtivo directly, matching the 1-based loops in CellValidate. A
            ' Col outside 1 to 4 leaves Value unchanged.
            Select Case Col
                Case 1
                    Value = LocTabelaAtivo(Row).campo1
                Case 2
                    Value = LocTabelaAtivo(Row).campo2
                Case 3
                    Value = LocTabelaAtivo(Row).campo3
                Case 4
                    Value = LocTabelaAtivo(Row).campo4
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrAtivo_Enter() Handles tgrAtivo.Enter
        Try
            Call supTGGotFocus(tgrAtivo)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrAtivo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrAtivo.KeyDown
        Try
            ' The codes from supTGKeyDown mean: 800 focuses the "Limpa" button, 900 focuses the
            ' button bar, 1000 adds a row and 1100 deletes one. Code 1200 runs the same lookup as
            ' the cell button. Any other code does nothing.
            Select Case supTGKeyDown(tgrAtivo, KeyCode, Shift)
                Case 800
                    Call supVoltaCampo(sbbButtonBar.Buttons("Limpa"))
                Case 900
                    Call supVoltaCampo(sbbButtonBar)
                Case 1000
                    Call IncluiNovaLinha()
                Case 1100
                    Call excluilinha()
                Case 1200
                    Call tgrAtivo_ButtonClick()
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrAtivo_RowInsert(ByVal Row As Integer) Handles tgrAtivo.RowInsert
        Try
            ' The grid's own row insert goes through the same procedure as key code 1000. The Row
            ' argument is not used.
            Call IncluiNovaLinha()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrAtivo_RowDelete(ByVal Row As Integer) Handles tgrAtivo.RowDelete
        Try
            ' Row deletion shares excluilinha with key code 1100 and with clearing the code cell
            ' in CellValidate. The Row argument is not used.
            Call excluilinha()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrAtivo_KeyPress(ByRef KeyAscii As Short) Handles tgrAtivo.KeyPress
        Try
            Call supTGKeyPress(tgrAtivo, KeyAscii)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrAtivo_Leave() Handles tgrAtivo.Leave
        Try
            ' A result of 1 from supTGLostFocus sends focus straight back to the grid. Other
            ' results let it leave.
            Select Case supTGLostFocus(tgrAtivo)
                Case 1
                    Call supVoltaCampo(tgrAtivo)
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrAtivo_RowChange() Handles tgrAtivo.RowChange
        Try
            Call supTGRowChange(tgrAtivo)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrAtivo_CellValidate(ByRef row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrAtivo.CellValidate
        Try
            ' When supValidaCampo returns False, the handler exits without setting Cancel or
            ' touching LocTabelaAtivo, so the typed value is not stored.
            If supValidaCampo(tgrAtivo) = False Then Exit Sub

            Select Case Col
                Case 1
                    ' An empty code deletes the row instead of storing it, but only on rows before
                    ' UBound. With UBound 5, clearing row 3 calls excluilinha, while clearing row
                    ' 5 falls through and stores "" in campo1.
                    If Value = "" Then
                        If row < VB6ArrayMethods.UBound6(LocTabelaAtivo, 1) Then
                            Cancel = False
                            excluilinha()
                            Exit Sub
                        End If
                    Else
                        ' Duplicates are compared with Val, so "012" typed on row 4 clashes with
                        ' "12" on row 2. The row being edited is skipped so that re-entering its
                        ' own code passes.
                        For x = 1 To VB6ArrayMethods.UBound6(LocTabelaAtivo, 1)
                            If (Val(LocTabelaAtivo(x).campo1) = Val(Value) And x <> row) Then
                                Call supSMsgBox("Verba já informada!", vbOKOnly + vbExclamation)
                                Call SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        Next x
                        ' The lookup result goes into campo2 before campo1 is written. An unknown
                        ' code therefore leaves campo2 empty while the edit is cancelled.
                        LocTabelaAtivo(row).campo2 = Procuraverba(Val(Value), " ")
                        If LocTabelaAtivo(row).campo2 = "" Then
                            Call supSMsgBox("Verba não cadastrada!", vbOKOnly + vbExclamation)
                            Call SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                        ' The refresh shows the new column 2 text, which was set in the array
                        ' rather than typed into the grid.
                        tgrAtivo.Refresh(0)
                    End If
                    ' Reached after a successful lookup, or with an empty Value on the last row.
                    LocTabelaAtivo(row).campo1 = Value
                Case 3
                    ' An empty operator is accepted without being stored only on rows before
                    ' UBound. On the last row, "" goes on to the check below and is rejected,
                    ' since it is neither "-" nor "+".
                    If Value = "" Then
                        If row < VB6ArrayMethods.UBound6(LocTabelaAtivo, 1) Then 'Permite não informar o ultimo campo se a linha for deletada
                            Cancel = False
                            Exit Sub
                        End If
                    End If

                    ' Only a single "+" or "-" is accepted. For example, "+ " or "plus" raises the
                    ' message and cancels the edit.
                    If Not (Value = "-" Or Value = "+") Then
                        Call supSMsgBox("Operação inválida!", vbOKOnly + vbExclamation)
                        Call SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If

                    LocTabelaAtivo(row).campo3 = Value
                    tgrAtivo.Refresh(0)
                Case 4
                    ' Same rule as column 3: an empty indicator is tolerated only above the last
                    ' row.
                    If Value = "" Then
                        If row < VB6ArrayMethods.UBound6(LocTabelaAtivo, 1) Then 'Permite não informar o ultimo campo se a linha for deletada
                            Cancel = False
                            Exit Sub
                        End If
                    End If

                    ' The check ignores case, but the value is stored as typed, so "m" is saved in
                    ' lowercase.
                    If Not (UCase(Value) = "M" Or UCase(Value) = "I") Then
                        Call supSMsgBox("Indicador Valor inválido!", vbOKOnly + vbExclamation)
                        Call SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Column 2 has no case in this Select, so any edit there is neither checked
                    ' nor written to the array.
                    LocTabelaAtivo(row).campo4 = Value
                    tgrAtivo.Refresh(0)
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    '*****************************************************
    '*** Tabela para folha do Inativo de Verbas ***
    '*****************************************************

    Private Sub TgrInativo_CellChange() Handles TgrInativo.CellChange
        Try
            ' The inactive grid repeats the tgrAtivo handlers over LocTabelaInativo. Its row
            ' changes use IncluiNovaLinha1 and excluilinha1.
            Call supTGCellChange(TgrInativo)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub TgrInativo_Click() Handles TgrInativo.Click
        Try
            ' As in tgrAtivo, column 2 holds Procuraverba's text, so a click there goes to column
            ' 1.
            If TgrInativo.ColumnIndex = 2 Then
                TgrInativo.ColumnIndex = 1
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub TgrInativo_ButtonClick() Handles TgrInativo.ButtonClick
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Uses the same "Verba" lookup as tgrAtivo and the same single global glbItemSelect.
            Call ConsultaTabela("Verba", "")

            If glbItemSelect <> "" Then
                Call supTGItemSelect(TgrInativo)
                Call SendKeys("{TAB}", False)
                ' Reset so the next lookup starts from a cleared global.
                glbItemSelect = VB6VariantMethods.Null6
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub TgrInativo_ColumnChange() Handles TgrInativo.ColumnChange
        Try
            Select Case TgrInativo.ColumnIndex
                Case 1
                    ' Help topics for this grid run 225051 to 225054. Columns outside 1 to 4 keep
                    ' the previous ID.
                    TgrInativo.HelpContextID = 225051
                Case 2
                    TgrInativo.HelpContextID = 225052
                Case 3
                    TgrInativo.HelpContextID = 225053
                Case 4
                    TgrInativo.HelpContextID = 225054
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub TgrInativo_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles TgrInativo.Fetch
        Try
            ' As in tgrAtivo_Fetch, this checks the grid's RowIndex rather than the Row argument.
            If TgrInativo.RowIndex = 0 Then Exit Sub

            Select Case Col
                Case 1
                    Value = LocTabelaInativo(Row).campo1
                Case 2
                    Value = LocTabelaInativo(Row).campo2
                Case 3
                    Value = LocTabelaInativo(Row).campo3
                Case 4
                    Value = LocTabelaInativo(Row).campo4
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub TgrInativo_Enter() Handles TgrInativo.Enter
        Try
            Call supTGGotFocus(TgrInativo)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub TgrInativo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles TgrInativo.KeyDown
        Try
            ' Same return codes as tgrAtivo, with row insert and delete going to IncluiNovaLinha1
            ' and excluilinha1.
            Select Case supTGKeyDown(TgrInativo, KeyCode, Shift)
                Case 800
                    Call supVoltaCampo(sbbButtonBar.Buttons("Limpa"))
                Case 900
                    Call supVoltaCampo(sbbButtonBar)
                Case 1000
                    Call IncluiNovaLinha1()
                Case 1100
                    Call excluilinha1()
                Case 1200
                    Call TgrInativo_ButtonClick()
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub TgrInativo_RowInsert(ByVal Row As Integer) Handles TgrInativo.RowInsert
        Try
            ' The Row argument is ignored here, as in the tgrAtivo row handlers.
            Call IncluiNovaLinha1()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub TgrInativo_RowDelete(ByVal Row As Integer) Handles TgrInativo.RowDelete
        Try
            Call excluilinha1()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub TgrInativo_KeyPress(ByRef KeyAscii As Short) Handles TgrInativo.KeyPress
        Try
            Call supTGKeyPress(TgrInativo, KeyAscii)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub TgrInativo_Leave() Handles TgrInativo.Leave
        Try
            ' A result of 1 keeps focus on TgrInativo.
            Select Case supTGLostFocus(TgrInativo)
                Case 1
                    Call supVoltaCampo(TgrInativo)
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub TgrInativo_RowChange() Handles TgrInativo.RowChange
        Try
            Call supTGRowChange(TgrInativo)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub TgrInativo_CellValidate(ByRef row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles TgrInativo.CellValidate
        Try
            ' A False result from supValidaCampo leaves LocTabelaInativo and Cancel untouched.
            If supValidaCampo(TgrInativo) = False Then Exit Sub

            Select Case Col
                Case 1
                    ' Clearing the code on any row before UBound calls excluilinha1. On the last
                    ' row, "" is stored in campo1.
                    If Value = "" Then
                        If row < VB6ArrayMethods.UBound6(LocTabelaInativo, 1) Then
                            Cancel = False
                            excluilinha1()
                            Exit Sub
                        End If
                    Else
                        ' The duplicate check is numeric through Val and skips the row being
                        ' edited. It only scans LocTabelaInativo, so the same code may also appear
                        ' in LocTabelaAtivo.
                        For x = 1 To VB6ArrayMethods.UBound6(LocTabelaInativo, 1)
                            If (Val(LocTabelaInativo(x).campo1) = Val(Value) And x <> row) Then
                                Call supSMsgBox("Verba já informada!", vbOKOnly + vbExclamation)
                                Call SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        Next x
                        ' An unknown code leaves campo2 empty and cancels the edit.
                        LocTabelaInativo(row).campo2 = Procuraverba(Val(Value), " ")
                        If LocTabelaInativo(row).campo2 = "" Then
                            Call supSMsgBox("Verba não cadastrada!", vbOKOnly + vbExclamation)
                            Call SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                        TgrInativo.Refresh(0)
                    End If
                    LocTabelaInativo(row).campo1 = Value
                Case 3
                    If Value = "" Then
                        ' Same rule as the active grid: an empty operator is skipped only above
                        ' the last row.
                        If row < VB6ArrayMethods.UBound6(LocTabelaInativo, 1) Then 'Permite não informar o ultimo campo se a linha for deletada
                            Cancel = False
                            Exit Sub
                        End If
                    End If

                    ' Only "+" or "-" is accepted here.
                    If Not (Value = "-" Or Value = "+") Then
                        Call supSMsgBox("Operação inválida!", vbOKOnly + vbExclamation)
                        Call SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If

                    LocTabelaInativo(row).campo3 = Value
                    TgrInativo.Refresh(0)
                Case 4
                    If Value = "" Then
                        If row < VB6ArrayMethods.UBound6(LocTabelaInativo, 1) Then 'Permite não informar o ultimo campo se a linha for deletada
                            Cancel = False
                            Exit Sub
                        End If
                    End If

                    ' Case-insensitive test; campo4 keeps the original casing.
                    If Not (UCase(Value) = "M" Or UCase(Value) = "I") Then
                        Call supSMsgBox("Indicador Valor inválido!", vbOKOnly + vbExclamation)
                        Call SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Column 2 edits are not handled in this Select either.
                    LocTabelaInativo(row).campo4 = Value
                    TgrInativo.Refresh(0)
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrNOR_CellChange() Handles tgrNOR.CellChange
        Try
            ' tgrNOR follows the same pattern with two columns over LocTabelaNOR. It has no
            ' CellValidate handler in this file.
            Call supTGCellChange(tgrNOR)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub TgrNOR_Click() Handles tgrNOR.Click
        Try
            ' Column 2 is skipped on click, as in the other two grids.
            If tgrNOR.ColumnIndex = 2 Then
                tgrNOR.ColumnIndex = 1
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub TgrNOR_ButtonClick() Handles tgrNOR.ButtonClick
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The NOR grid looks up "Cargo" rather than "Verba". Its result also comes back
            ' through glbItemSelect.
            Call ConsultaTabela("Cargo", "")

            If glbItemSelect <> "" Then
                Call supTGItemSelect(tgrNOR)
                Call SendKeys("{TAB}", False)
                ' Cleared after use, so a later lookup on another grid does not reuse this
                ' selection.
                glbItemSelect = VB6VariantMethods.Null6
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub tgrNOR_ColumnChange() Handles tgrNOR.ColumnChange
        Try
            Select Case tgrNOR.ColumnIndex
                Case 1
                    ' Only two help topics exist here, because the grid has just two columns.
                    tgrNOR.HelpContextID = 225461
                Case 2
                    tgrNOR.HelpContextID = 225462
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrNOR_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrNOR.Fetch
        Try
            ' Same RowIndex test as the other Fetch handlers. Col values other than 1 and 2 leave
            ' Value unchanged.
            If tgrNOR.RowIndex = 0 Then Exit Sub

            Select Case Col
                Case 1
                    Value = LocTabelaNOR(Row).campo1
                Case 2
                    Value = LocTabelaNOR(Row).campo2
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrNOR_Enter() Handles tgrNOR.Enter
        Try
            Call supTGGotFocus(tgrNOR)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrNOR_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrNOR.KeyDown
        Try
            ' Same codes as the other grids, except that 1000 calls IncluiNovaLinhaNOR and 1100
            ' calls ExcluiLinhaCargoNOR.
            Select Case supTGKeyDown(tgrNOR, KeyCode, Shift)
                Case 800
                    Call supVoltaCampo(sbbButtonBar.Buttons("Limpa"))
                Case 900
                    Call supVoltaCampo(sbbButtonBar)
                Case 1000
                    Call IncluiNovaLinhaNOR()
                Case 1100
                    Call ExcluiLinhaCargoNOR()
                Case 1200
                    Call TgrNOR_ButtonClick()
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrNOR_RowInsert(ByVal Row As Integer) Handles tgrNOR.RowInsert
        Try
            ' Row insertion goes through the same procedure as key code 1000. The Row argument is
            ' not used.
            Call IncluiNovaLinhaNOR()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
