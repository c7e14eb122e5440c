' Drives three verba grids on the form (base patronal, benefit and patronal), and each grid
' follows the same pattern. Each grid's Fetch reads its cells from its own array: LocBasePatronal,
' LocBeneficio or LocPatronal. The first two grids' CellValidate handlers check each edit and
' write it back into that array, so the arrays hold the data and the grids only display it. Keys
' go through supTGKeyDown, whose result code routes to focus moves, row insertion or deletion, or
' the verba lookup; the lookup result arrives in glbItemSelect, which is cleared after use. Every
' handler reports failures through supTrataErro.
Partial Friend Class frmSiprevVerbas
    Inherits Torravo.GP.frmBase

    ''' <summary>
    ''' Leaves all cell-change handling to the shared supTGCellChange routine.
    ''' </summary>
    Private Sub tgrBasePatronal_CellChange() Handles tgrBasePatronal.CellChange

        Try
            supTGCellChange(tgrBasePatronal)
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Moves a click on column 2 back to column 1, so the user types the verba code rather than the
    ''' description, which CellValidate fills in from Procuraverba.
    ''' </summary>
    Private Sub tgrBasePatronal_Click() Handles tgrBasePatronal.Click

        Try
            If tgrBasePatronal.ColumnIndex = 2 Then
                tgrBasePatronal.ColumnIndex = 1
            End If

            ' Any click on the grid counts as a possible edit, so saving is enabled from here on.
            sbbButtonBar.ButtonEnabled("Grava") = True
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the verba lookup under an hourglass cursor. The pick comes back through glbItemSelect,
    ''' and an empty value means nothing was chosen, so the grid stays unchanged.
    ''' </summary>
    Private Sub tgrBasePatronal_ButtonClick() Handles tgrBasePatronal.ButtonClick

        Try
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            Call ConsultaTabela("Verba", "")
            If glbItemSelect <> "" Then
                ' supTGItemSelect places the chosen value in the current cell, and TAB then moves
                ' on so that the grid's usual leave-cell processing runs.
                supTGItemSelect(tgrBasePatronal)
                SendKeys("{TAB}", False)
                ' Clearing the shared selection keeps a later lookup from reusing this pick when
                ' the user cancels it.
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            End If
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Supplies display text on demand from LocBasePatronal, indexed by the grid row, with columns
    ''' 1 to 4 mapped to campo1 to campo4. Any other column leaves Value as the grid passed it.
    ''' </summary>
    Private Sub tgrBasePatronal_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrBasePatronal.Fetch

        Try
            ' Returns without setting Value whenever the grid's current row index is 0, whatever
            ' Row is being fetched.
            If tgrBasePatronal.RowIndex = 0 Then
                Exit Sub
            End If

            Select Case col
                Case 1
                    Value = LocBasePatronal(Row).campo1
                Case 2
                    Value = LocBasePatronal(Row).campo2
                Case 3
                    Value = LocBasePatronal(Row).campo3
                Case 4
                    ' Column 4 is stored as a one-letter code. For example, "I" shows as
                    ' "Integral" and "M" as "Mensal", while a stored full word is shown as it
                    ' stands. Any other stored value leaves Value untouched.
                    If LocBasePatronal(Row).campo4 = "I" Then
                        Value = "Integral"
                    End If
                    If LocBasePatronal(Row).campo4 = "M" Then
                        Value = "Mensal"
                    End If
                    If LocBasePatronal(Row).campo4 = "Integral" Or LocBasePatronal(Row).campo4 = "Mensal" Then
                        Value = LocBasePatronal(Row).campo4
                    End If
            End Select
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Private Sub tgrBasePatronal_Enter() Handles tgrBasePatronal.Enter

        Try
            supTGGotFocus(tgrBasePatronal)
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub


    ''' <summary>
    ''' Lets supTGKeyDown turn the key into an action code: 800 and 900 return focus to the Limpa
    ''' button or the button bar, 1000 and 1100 add or remove a row, and 1200 opens the lookup. Any
    ''' other code does nothing here.
    ''' </summary>
    Private Sub tgrBasePatronal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrBasePatronal.KeyDown

        Try
            'Obtém código da tecla pressionada
            LocControle = "BasePatronal"
            ' LocControle is given this grid's name before the dispatch, so anything called below
            ' sees which grid raised the key.
            Select Case supTGKeyDown(tgrBasePatronal, KeyCode, Shift)

                Case 800
                    supVoltaCampo(sbbButtonBar.Buttons.Item("Limpa"))

                Case 900
                    supVoltaCampo(sbbButtonBar)

                Case 1000
                    IncluiNovaLinha()

                Case 1100
                    excluilinha()

                Case 1200
                    ' Runs the same path as the cell button, so the lookup behaves alike from the
                    ' mouse and the keyboard.
                    tgrBasePatronal_ButtonClick()

            End Select
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Row insertion and deletion from the grid go through the same routines that KeyDown codes
    ''' 1000 and 1100 use.
    ''' </summary>
    Private Sub tgrBasePatronal_RowInsert(ByVal Row As Integer) Handles tgrBasePatronal.RowInsert

        Try
            IncluiNovaLinha()
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Private Sub tgrBasePatronal_RowDelete(ByVal Row As Integer) Handles tgrBasePatronal.RowDelete

        Try
            excluilinha()
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Key characters are passed by reference, so supTGKeyPress can change or swallow KeyAscii
    ''' before the grid sees it.
    ''' </summary>
    Private Sub tgrBasePatronal_KeyPress(ByRef KeyAscii As Short) Handles tgrBasePatronal.KeyPress

        Try
            'Rotina de CheckBox Grid
            supTGKeyPress(tgrBasePatronal, KeyAscii)
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' A result of 1 from supTGLostFocus moves focus through supVoltaCampoComSSTab, using the tab
    ''' container picTabs and the value 4 for this grid.
    ''' </summary>
    Private Sub tgrBasePatronal_Leave() Handles tgrBasePatronal.Leave

        Try
            If supTGLostFocus(tgrBasePatronal) = 1 Then
                supVoltaCampoComSSTab(picTabs, tgrBasePatronal, 4)
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Private Sub tgrBasePatronal_RowChange() Handles tgrBasePatronal.RowChange

        Try
            ' Leaves row-change handling to the shared supTGRowChange routine.
            supTGRowChange(tgrBasePatronal)
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Checks an edited cell and copies accepted values into LocBasePatronal. Setting Cancel to
    ''' True keeps the user in the cell. Column 2 has no case, so edits to it are never stored.
    ''' </summary>
    Private Sub tgrBasePatronal_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrBasePatronal.CellValidate

        Try
            ' When supValidaCampo returns False, the handler exits without setting Cancel or
            ' touching the array.
            If Not supValidaCampo(tgrBasePatronal) Then
                Exit Sub
            End If

            Select Case col
                Case 1
                    ' A code of "0" is refused when the same row of LocRemuneracao has a non-null
                    ' value in any of campo2 to campo4.
                    If Value = "0" AndAlso (Not IsNull(LocRemuneracao(Row).campo2) Or _
                        Not IsNull(LocRemuneracao(Row).campo3) Or _
                        Not IsNull(LocRemuneracao(Row).campo4)) Then
                        supSMsgBox("Campo de Conteúdo Obrigatório!", vbExclamation + vbOKOnly)

                        ' After each rejection, Home puts the caret at the start of the refused
                        ' text while Cancel keeps the cell in edit.
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Clearing the code on any row above the last removes that row through
                    ' excluilinha. On the last row, the empty value falls through and is stored as
                    ' an empty campo1.
                    If Value = "" Then
                        If Row < VBLibrary.VB6ArrayMethods.UBound6(LocBasePatronal, 1) Then
                            Cancel = False
                            excluilinha()
                            Exit Sub
                        End If
                    Else

                        ' Codes are compared numerically and the edited row is skipped, so typing
                        ' "007" on row 3 is refused when row 1 already holds "7".
                        For x = 1 To VBLibrary.VB6ArrayMethods.UBound6(LocBasePatronal, 1)
                            If Val(LocBasePatronal(x).campo1) = Val(Value) And Not x = Row Then
                                supSMsgBox("Verba já informada!", vbExclamation + vbOKOnly)

                                SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        Next

                        ' The description is looked up with the normalized code, so "007" is sent
                        ' as "7". An empty result means the verba is unknown and the edit is
                        ' refused.
                        LocBasePatronal(Row).campo2 = Procuraverba(CStr(Val(Value)), " ")

                        If LocBasePatronal(Row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", vbExclamation + vbOKOnly)

                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                        ' Refreshing makes the grid fetch again, so column 2 shows the description
                        ' just stored.
                        tgrBasePatronal.Refresh(0)
                    End If
                    ' The code is stored exactly as typed, without the numeric normalization used
                    ' for the lookup.
                    LocBasePatronal(Row).campo1 = Value
                Case 3
                    ' An empty operation is accepted, and not stored, on rows above the last. On
                    ' the last row it fails the check below.
                    If Value = "" Then
                        If Row < VBLibrary.VB6ArrayMethods.UBound6(LocBasePatronal, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    End If
                    ' Only a single "+" or "-" is accepted. Spaces or any other character make the
                    ' edit fail.
                    If Not (Value = "-" Or Value = "+") Then
                        supSMsgBox("Valor da Operação inválido! Os valores aceitos são somente os caracteres ' + ' e ' - '  ", vbExclamation + vbOKOnly)

                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If

                    LocBasePatronal(Row).campo3 = Value
                    tgrBasePatronal.Refresh(0)
                Case 4
                    ' An empty value is handled as in column 3: it is let through on rows above
                    ' the last and refused on the last row.
                    If Value = "" Then
                        If Row < VBLibrary.VB6ArrayMethods.UBound6(LocBasePatronal, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    End If

                    ' The match ignores case, so "mensal" or "INTEGRAL" are accepted. They are
                    ' stored as "M" or "I", which Fetch turns back into "Mensal" or "Integral".
                    If Not (UCase(Value) = "MENSAL" Or UCase(Value) = "INTEGRAL") Then
                        supSMsgBox("Indicador Valor inválido!", vbExclamation + vbOKOnly)

                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    Else
                        If UCase(Value) = "INTEGRAL" Then
                            LocBasePatronal(Row).campo4 = "I"
                        End If
                        If UCase(Value) = "MENSAL" Then
                            LocBasePatronal(Row).campo4 = "M"
                        End If

                    End If
                    tgrBasePatronal.Refresh(0)

            End Select
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

#Region "tgrBeneficio"

    ''' <summary>
    ''' Same shared cell-change handling as the base patronal grid, here for the benefit grid.
    ''' </summary>
    Private Sub TgrBeneficio_CellChange() Handles TgrBeneficio.CellChange

        Try
            supTGCellChange(TgrBeneficio)
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' As in the base patronal grid, column 2 clicks are sent back to column 1 and saving is
    ''' enabled.
    ''' </summary>
    Private Sub TgrBeneficio_Click() Handles TgrBeneficio.Click

        Try
            If TgrBeneficio.ColumnIndex = 2 Then
                TgrBeneficio.ColumnIndex = 1
            End If

            sbbButtonBar.ButtonEnabled("Grava") = True
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Same lookup path as the base patronal grid, with the chosen verba placed into the benefit
    ''' grid.
    ''' </summary>
    Private Sub TgrBeneficio_ButtonClick() Handles TgrBeneficio.ButtonClick

        Try
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            Call ConsultaTabela("Verba", "")
            If glbItemSelect <> "" Then
                supTGItemSelect(TgrBeneficio)
                SendKeys("{TAB}", False)
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            End If
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the benefit grid's cells from LocBeneficio. Column 4 shows "I" and "M" as "Integral"
    ''' and "Mensal", and other values behave as in the base patronal grid.
    ''' </summary>
    Private Sub TgrBeneficio_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles TgrBeneficio.Fetch

        Try
            If TgrBeneficio.RowIndex = 0 Then
                Exit Sub
            End If

            Select Case col
                Case 1
                    Value = LocBeneficio(Row).campo1
                Case 2
                    Value = LocBeneficio(Row).campo2
                Case 3
                    Value = LocBeneficio(Row).campo3
                Case 4
                    If LocBeneficio(Row).campo4 = "I" Then
                        Value = "Integral"
                    End If
                    If LocBeneficio(Row).campo4 = "M" Then
                        Value = "Mensal"
                    End If
                    If LocBeneficio(Row).campo4 = "Integral" Or LocBeneficio(Row).campo4 = "Mensal" Then
                        Value = LocBeneficio(Row).campo4
                    End If
            End Select
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Private Sub TgrBeneficio_Enter() Handles TgrBeneficio.Enter

        Try
            supTGGotFocus(TgrBeneficio)
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Stores "Beneficio" in LocControle before dispatching the supTGKeyDown code. The
    ''' code-to-action mapping is the same as for the other grids.
    ''' </summary>
    Private Sub TgrBeneficio_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles TgrBeneficio.KeyDown

        Try
            'Obtém código da tecla pressionada
            LocControle = "Beneficio"
            Select Case supTGKeyDown(TgrBeneficio, KeyCode, Shift)

                Case 800
                    supVoltaCampo(sbbButtonBar.Buttons.Item("Limpa"))

                Case 900
                    supVoltaCampo(sbbButtonBar)

                Case 1000
                    IncluiNovaLinha()

                Case 1100
                    excluilinha()

                Case 1200
                    TgrBeneficio_ButtonClick()

            End Select
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Grid-initiated insertion and deletion call the same shared routines as the KeyDown codes.
    ''' </summary>
    Private Sub TgrBeneficio_RowInsert(ByVal Row As Integer) Handles TgrBeneficio.RowInsert

        Try
            IncluiNovaLinha()
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Private Sub TgrBeneficio_RowDelete(ByVal Row As Integer) Handles TgrBeneficio.RowDelete

        Try
            excluilinha()
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Private Sub TgrBeneficio_KeyPress(ByRef KeyAscii As Short) Handles TgrBeneficio.KeyPress

        Try
            'Rotina de CheckBox Grid
            supTGKeyPress(TgrBeneficio, KeyAscii)
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Leaving this grid passes the value 1, rather than 4, to supVoltaCampoComSSTab along with
    ''' picTabs.
    ''' </summary>
    Private Sub TgrBeneficio_Leave() Handles TgrBeneficio.Leave

        Try
            If supTGLostFocus(TgrBeneficio) = 1 Then
                supVoltaCampoComSSTab(picTabs, TgrBeneficio, 1)
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Private Sub TgrBeneficio_RowChange() Handles TgrBeneficio.RowChange

        Try
            supTGRowChange(TgrBeneficio)
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Validates edits to the benefit grid under the same rules as the base patronal grid, storing
    ''' accepted values in LocBeneficio.
    ''' </summary>
    Private Sub TgrBeneficio_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles TgrBeneficio.CellValidate

        Try
            If Not supValidaCampo(TgrBeneficio) Then
                Exit Sub
            End If

            Select Case col
                Case 1
                    ' As in the other grid, "0" is refused when the matching LocRemuneracao row
                    ' has a non-null value in campo2 to campo4.
                    If Value = "0" AndAlso (Not IsNull(LocRemuneracao(Row).campo2) Or _
                        Not IsNull(LocRemuneracao(Row).campo3) Or _
                        Not IsNull(LocRemuneracao(Row).campo4)) Then
                        supSMsgBox("Campo de Conteúdo Obrigatório!", vbExclamation + vbOKOnly)

                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Clearing the code above the last row removes that row. On the last row, the
                    ' empty value is stored.
                    If Value = "" Then
                        If Row < VBLibrary.VB6ArrayMethods.UBound6(LocBeneficio, 1) Then
                            Cancel = False
                            excluilinha()
                            Exit Sub
                        End If
                    Else

                        ' The duplicate check runs over all of LocBeneficio and compares numeric
                        ' values, skipping the edited row.
                        For x = 1 To VBLibrary.VB6ArrayMethods.UBound6(LocBeneficio, 1)
                            If Val(LocBeneficio(x).campo1) = Val(Value) And Not x = Row Then
                                supSMsgBox("Verba já informada!", vbExclamation + vbOKOnly)

                                SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        Next

                        ' The normalized code is passed to Procuraverba, and an empty description
                        ' refuses the edit.
                        LocBeneficio(Row).campo2 = Procuraverba(CStr(Val(Value)), " ")

                        If LocBeneficio(Row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", vbExclamation + vbOKOnly)

                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                        TgrBeneficio.Refresh(0)
                    End If
                    LocBeneficio(Row).campo1 = Value
                Case 3
                    ' Empty operations and indicators are allowed only above the last row.
                    ' Otherwise only "+", "-", "Mensal" or "Integral" (any case) pass.
                    If Value = "" Then
                        If Row < VBLibrary.VB6ArrayMethods.UBound6(LocBeneficio, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    End If
                    If Not (Value = "-" Or Value = "+") Then
                        supSMsgBox("Valor da Operação inválido! Os valores aceitos são somente os caracteres ' + ' e ' - '  ", vbExclamation + vbOKOnly)

                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If

                    LocBeneficio(Row).campo3 = Value
                    TgrBeneficio.Refresh(0)
                Case 4
                    If Value = "" Then
                        If Row < VBLibrary.VB6ArrayMethods.UBound6(LocBeneficio, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    End If

                    If Not (UCase(Value) = "MENSAL" Or UCase(Value) = "INTEGRAL") Then
                        supSMsgBox("Indicador Valor inválido!", vbExclamation + vbOKOnly)

                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    Else
                        If UCase(Value) = "INTEGRAL" Then
                            LocBeneficio(Row).campo4 = "I"
                        End If
                        If UCase(Value) = "MENSAL" Then
                            LocBeneficio(Row).campo4 = "M"
                        End If

                    End If
                    TgrBeneficio.Refresh(0)

            End Select
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

#End Region

#Region "tgrPatronal"
    ''' <summary>
    ''' Shared cell-change handling for the patronal grid.
    ''' </summary>
    Private Sub tgrPatronal_CellChange() Handles tgrPatronal.CellChange

        Try
            supTGCellChange(tgrPatronal)
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Sends column 2 clicks to column 1 and enables saving, as in the other two grids.
    ''' </summary>
    Private Sub tgrPatronal_Click() Handles tgrPatronal.Click

        Try
            If tgrPatronal.ColumnIndex = 2 Then
                tgrPatronal.ColumnIndex = 1
            End If

            sbbButtonBar.ButtonEnabled("Grava") = True
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Same lookup flow as the other grids, with the chosen verba placed into the patronal grid.
    ''' </summary>
    Private Sub tgrPatronal_ButtonClick() Handles tgrPatronal.ButtonClick

        Try
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            Call ConsultaTabela("Verba", "")
            If glbItemSelect <> "" Then
                supTGItemSelect(tgrPatronal)
                SendKeys("{TAB}", False)
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            End If
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Reads patronal grid cells from LocPatronal, with the same column 4 letter-to-word mapping as
    ''' the other grids.
    ''' </summary>
    Private Sub tgrPatronal_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrPatronal.Fetch

        Try
            If tgrPatronal.RowIndex = 0 Then
                Exit Sub
            End If

            Select Case col
                Case 1
                    Value = LocPatronal(Row).campo1
                Case 2
                    Value = LocPatronal(Row).campo2
                Case 3
                    Value = LocPatronal(Row).campo3
                Case 4
                    If LocPatronal(Row).campo4 = "I" Then
                        Value = "Integral"
                    End If
                    If LocPatronal(Row).campo4 = "M" Then
                        Value = "Mensal"
                    End If
                    If LocPatronal(Row).campo4 = "Integral" Or LocPatronal(Row).campo4 = "Mensal" Then
                        Value = LocPatronal(Row).campo4
                    End If
            End Select
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Private Sub tgrPatronal_Enter() Handles tgrPatronal.Enter

        Try
            supTGGotFocus(tgrPatronal)
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Stores "Patronal" in LocControle before acting on the supTGKeyDown code.
    ''' </summary>
    Private Sub tgrPatronal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrPatronal.KeyDown

        Try
            'Obtém código da tecla pressionada
            LocControle = "Patronal"
            Select Case supTGKeyDown(tgrPatronal, KeyCode, Shift)

                Case 800
                    supVoltaCampo(sbbButtonBar.Buttons.Item("Limpa"))

                Case 900
                    supVoltaCampo(sbbButtonBar)

                Case 1000
                    IncluiNovaLinha()

                Case 1100
                    excluilinha()

                Case 1200
                    tgrPatronal_ButtonClick()

            End Select
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Grid-initiated insertion and deletion use the shared row routines, as KeyDown codes 1000 and
    ''' 1100 do.
    ''' </summary>
    Private Sub tgrPatronal_RowInsert(ByVal Row As Integer) Handles tgrPatronal.RowInsert

        Try
            IncluiNovaLinha()
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Private Sub tgrPatronal_RowDelete(ByVal Row As Integer) Handles tgrPatronal.RowDelete

        Try
            excluilinha()
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

#End Region

End Class
