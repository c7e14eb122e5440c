' Connects three data grids on the form to shared grid helper routines and to one row array each:
' LocBaseCalculo, LocDecTerceiro and LocVlDevServPens. Each array element holds campo1 to campo4,
' which the Fetch handlers show as grid columns 1 to 4. The CellValidate handlers check a typed
' value and then write it back into the same array, so Fetch and CellValidate together keep the
' grid and the array in sync. The row routines IncluiNovaLinha and excluilinha take no grid
' argument, and the KeyDown handlers store a grid label in LocControle before calling them. Any
' exception in a handler goes to supTrataErro instead of reaching the grid control.
Imports Torravo.GP.modComum
Imports Torravo.GP.modRotinas
Imports Torravo.GP.modGPLIB
Imports SULibrary
Imports VBLibrary

Partial Friend Class frmSiprevVerbas
    Inherits frmBase


#Region "Grid de Base de Calculo"

    'Tela: BaseCalculo
    'Botao de ComboBox 
    Private Sub trgBaseCalculo_CellChange() Handles trgBaseCalculo.CellChange
        Try

            ' Cell-change bookkeeping is delegated to the shared helper for this grid.
            supTGCellChange(trgBaseCalculo)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub trgBaseCalculo_Click() Handles trgBaseCalculo.Click
        Try

            ' Column 2 holds the description that CellValidate fills from Procuraverba, so a click
            ' there moves the cursor back to the code column.
            If trgBaseCalculo.ColumnIndex = 2 Then trgBaseCalculo.ColumnIndex = 1

            ' Any click enables the Grava button, whether or not a value has changed.
            sbbButtonBar.ButtonEnabled("Grava") = True

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgBaseCalculo_ButtonClick() Handles trgBaseCalculo.ButtonClick
        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The lookup returns the chosen item through glbItemSelect, which stays empty when the
            ' user picks nothing.
            Call ConsultaTabela("Verba", "")

            If glbItemSelect <> "" Then

                ' The selection is copied into the current cell, and a TAB keystroke is then sent
                ' to move past it.
                supTGItemSelect(trgBaseCalculo)
                SendKeys("{TAB}", False)

                ' The global is reset after use so a later lookup that returns nothing is not read
                ' as this selection.
                glbItemSelect = VB6VariantMethods.Null6
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgBaseCalculo_RowDelete(ByVal Row As Integer) Handles trgBaseCalculo.RowDelete
        Try
            ' Deletion goes through the shared routine, which receives no row number from this
            ' handler.
            Call excluilinha()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub trgBaseCalculo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgBaseCalculo.Fetch
        Try

            ' The guard tests the grid's current RowIndex, not the Row being fetched; while it is
            ' 0, no cell gets a value.
            If trgBaseCalculo.RowIndex = 0 Then
                Exit Sub
            End If

            Select Case col
                Case 1
                    Value = LocBaseCalculo(Row).campo1
                Case 2
                    Value = LocBaseCalculo(Row).campo2
                Case 3
                    Value = LocBaseCalculo(Row).campo3
                Case 4
                    ' The indicator is stored as "I" or "M" and shown in long form, so "M"
                    ' displays as "Mensal". Values already stored as "Integral" or "Mensal" pass
                    ' through unchanged. Any other content leaves Value as it came in.
                    If LocBaseCalculo(Row).campo4 = "I" Then Value = "Integral"
                    If LocBaseCalculo(Row).campo4 = "M" Then Value = "Mensal"
                    If LocBaseCalculo(Row).campo4 = "Integral" Or LocBaseCalculo(Row).campo4 = "Mensal" Then Value = LocBaseCalculo(Row).campo4
            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgBaseCalculo_Enter() Handles trgBaseCalculo.Enter
        Try

            supTGGotFocus(trgBaseCalculo)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub trgBaseCalculo_RowInsert(ByVal Row As Integer) Handles trgBaseCalculo.RowInsert
        Try
            Call IncluiNovaLinha()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub trgBaseCalculo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgBaseCalculo.KeyDown
        Try
            ' This label is stored before dispatch so the shared row routines called below run
            ' with this grid's name in LocControle.
            LocControle = "BaseCalculo"

            ' supTGKeyDown turns the keystroke into an action code. 800 returns to the Limpa
            ' button, 900 to the button bar, 1000 inserts a row, 1100 deletes one, and 1200 opens
            ' the lookup as if the cell button had been pressed.
            Select Case supTGKeyDown(trgBaseCalculo, KeyCode, Shift)
                Case 800
                    supVoltaCampo(sbbButtonBar.Buttons("Limpa"))
                Case 900
                    supVoltaCampo(sbbButtonBar)
                Case 1000
                    Call IncluiNovaLinha()
                Case 1100
                    Call excluilinha()
                Case 1200
                    trgBaseCalculo_ButtonClick()
            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub trgBaseCalculo_keyPress(ByRef KeyAscii As Short) Handles trgBaseCalculo.KeyPress
        Try
            supTGKeyPress(trgBaseCalculo, KeyAscii)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub trgBaseCalculo_Leave() Handles trgBaseCalculo.Leave
        Try

            ' A result of 1 from the lost-focus helper sends focus back through the tab control,
            ' using this grid's value 7.
            If supTGLostFocus(trgBaseCalculo) = 1 Then
                supVoltaCampoComSSTab(picTabs, trgBaseCalculo, 7)
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub trgBaseCalculo_RowChange() Handles trgBaseCalculo.RowChange
        Try

            supTGRowChange(trgBaseCalculo)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub trgBaseCalculo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgBaseCalculo.CellValidate
        Try

            ' When supValidaCampo returns false, no column rule below runs and the array is not
            ' updated.
            If Not supValidaCampo(trgBaseCalculo) Then Exit Sub

            Select Case col
                Case 1
                    ' A code of "0" is refused when any other field of the row is non-null. For
                    ' example, "0" typed over a row that already has "+" in campo3 shows the
                    ' mandatory-field message and cancels the edit.
                    If Value = "0" AndAlso (Not IsNull(LocBaseCalculo(Row).campo2) Or Not IsNull(LocBaseCalculo(Row).campo3) Or Not IsNull(LocBaseCalculo(Row).campo4)) Then
                        supSMsgBox("Campo de Conteúdo Obrigatório!", vbExclamation + vbOKOnly)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Clearing the code on any row before the last deletes that row. On the last
                    ' row, the empty value falls through and is stored in campo1 at the end.
                    If Value = "" Then
                        If Row < VB6ArrayMethods.UBound6(LocBaseCalculo, 1) Then
                            Cancel = False
                            Call excluilinha()
                            Exit Sub
                        End If
                    Else
                        ' Duplicates are compared numerically with Val, so "012" and "12" clash.
                        ' The row being edited is skipped by the x <> Row test.
                        For x = 1 To VB6ArrayMethods.UBound6(LocBaseCalculo, 1)
                            If Val(LocBaseCalculo(x).campo1) = Val(Value) And x <> Row Then
                                supSMsgBox("Verba já informada!", vbExclamation + vbOKOnly)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        Next

                        ' The code is normalised through Val before the lookup ("012" becomes
                        ' "12"). The description found goes into campo2, which column 2 displays.
                        LocBaseCalculo(Row).campo2 = Procuraverba(CStr(Val(Value)), " ")

                        ' An empty description means the code is unknown, so the edit is
                        ' cancelled. The description field is left empty in that case.
                        If LocBaseCalculo(Row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", vbExclamation + vbOKOnly)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                        ' The refresh makes the newly looked-up description appear in the grid.
                        trgBaseCalculo.Refresh(0)

                    End If
                    ' The raw typed text is stored, not the Val-normalised form, so "012" stays
                    ' "012" in campo1.
                    LocBaseCalculo(Row).campo1 = Value

                Case 3
                    ' An empty operation is accepted without storing anything on rows before the
                    ' last. On the last row, an empty value reaches the check below and is
                    ' refused.
                    If Value = "" AndAlso Row < VB6ArrayMethods.UBound6(LocBaseCalculo, 1) Then
                        Cancel = False
                        Exit Sub
                    End If

                    ' Only exactly "+" or "-" passes; the check is a plain string comparison, so "
                    ' +" with a space is refused.
                    If Value <> "-" And Value <> "+" Then
                        supSMsgBox("Valor da Operação inválido! Os valores aceitos são somente os caracteres ' + ' e ' - '  ", vbExclamation + vbOKOnly)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If
                    LocBaseCalculo(Row).campo3 = Value
                    trgBaseCalculo.Refresh(0)
                Case 4
                    If Value = "" AndAlso Row < VB6ArrayMethods.UBound6(LocBaseCalculo, 1) Then
                        Cancel = False
                        Exit Sub
                    End If

                    ' The comparison is case-insensitive, and the value is stored as a single
                    ' letter. For example, "integral" is saved as "I", and Fetch later shows it as
                    ' "Integral".
                    If UCase(Value) <> "MENSAL" And UCase(Value) <> "INTEGRAL" Then
                        supSMsgBox("Indicador Valor inválido!", vbExclamation + vbOKOnly)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If
                    If UCase(Value) = "INTEGRAL" Then
                        LocBaseCalculo(Row).campo4 = "I"
                    End If
                    If UCase(Value) = "MENSAL" Then
                        LocBaseCalculo(Row).campo4 = "M"
                    End If
                    trgBaseCalculo.Refresh(0)
            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

#End Region

#Region "Grid de 13 Salário"

    'Tela:13º Salario
    'Botao de ComboBox 
    Private Sub trgDecimoTerceiro_CellChange() Handles trgDecimoTerceiro.CellChange
        Try

            ' The 13º Salário grid mirrors the base grid handler by handler, but it works on
            ' LocDecTerceiro.
            supTGCellChange(trgDecimoTerceiro)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub trgDecimoTerceiro_Click() Handles trgDecimoTerceiro.Click
        Try

            ' As in the base grid, column 2 is filled by the verba lookup, so clicks there are
            ' moved to column 1.
            If trgDecimoTerceiro.ColumnIndex = 2 Then trgDecimoTerceiro.ColumnIndex = 1

            sbbButtonBar.ButtonEnabled("Grava") = True

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub trgDecimoTerceiro_ButtonClick() Handles trgDecimoTerceiro.ButtonClick
        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' This uses the same Verba lookup as the base grid. Results arrive through
            ' glbItemSelect, and the global is reset once it has been applied.
            Call ConsultaTabela("Verba", "")

            If glbItemSelect <> "" Then

                supTGItemSelect(trgDecimoTerceiro)
                SendKeys("{TAB}", False)

                glbItemSelect = VB6VariantMethods.Null6
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgDecimoTerceiro_RowDelete(ByVal Row As Integer) Handles trgDecimoTerceiro.RowDelete
        Try
            ' Row removal is shared with the other grids, and LocControle tells them apart.
            Call excluilinha()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub trgDecimoTerceiro_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgDecimoTerceiro.Fetch
        Try

            ' Rows are served from LocDecTerceiro, with the same I/M to Integral/Mensal expansion
            ' in column 4.
            If trgDecimoTerceiro.RowIndex = 0 Then
                Exit Sub
            End If

            Select Case col
                Case 1
                    Value = LocDecTerceiro(Row).campo1
                Case 2
                    Value = LocDecTerceiro(Row).campo2
                Case 3
                    Value = LocDecTerceiro(Row).campo3
                Case 4
                    If LocDecTerceiro(Row).campo4 = "I" Then Value = "Integral"
                    If LocDecTerceiro(Row).campo4 = "M" Then Value = "Mensal"
                    If LocDecTerceiro(Row).campo4 = "Integral" Or LocDecTerceiro(Row).campo4 = "Mensal" Then Value = LocDecTerceiro(Row).campo4
            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgDecimoTerceiro_Enter() Handles trgDecimoTerceiro.Enter
        Try

            supTGGotFocus(trgDecimoTerceiro)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub trgDecimoTerceiro_RowInsert(ByVal Row As Integer) Handles trgDecimoTerceiro.RowInsert
        Try
            Call IncluiNovaLinha()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub trgDecimoTerceiro_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgDecimoTerceiro.KeyDown
        Try
            ' This label differs from the base grid's, and it is what IncluiNovaLinha and
            ' excluilinha find in LocControle when called from this grid.
            LocControle = "13º Salario"

            ' The action codes mean the same as in the base grid's KeyDown; only the grid passed
            ' in differs.
            Select Case supTGKeyDown(trgDecimoTerceiro, KeyCode, Shift)
                Case 800
                    supVoltaCampo(sbbButtonBar.Buttons("Limpa"))
                Case 900
                    supVoltaCampo(sbbButtonBar)
                Case 1000
                    Call IncluiNovaLinha()
                Case 1100
                    Call excluilinha()
                Case 1200
                    trgDecimoTerceiro_ButtonClick()
            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub trgDecimoTerceiro_keyPress(ByRef KeyAscii As Short) Handles trgDecimoTerceiro.KeyPress
        Try
            supTGKeyPress(trgDecimoTerceiro, KeyAscii)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub trgDecimoTerceiro_Leave() Handles trgDecimoTerceiro.Leave
        Try

            If supTGLostFocus(trgDecimoTerceiro) = 1 Then
                ' Focus is returned through the tab control with this grid's value 8.
                supVoltaCampoComSSTab(picTabs, trgDecimoTerceiro, 8)
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub trgDecimoTerceiro_RowChange() Handles trgDecimoTerceiro.RowChange
        Try

            supTGRowChange(trgDecimoTerceiro)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub trgDecimoTerceiro_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgDecimoTerceiro.CellValidate
        Try

            ' The validation rules match the base grid column for column, but they check and
            ' update LocDecTerceiro.
            If Not supValidaCampo(trgDecimoTerceiro) Then Exit Sub

            Select Case col
                Case 1
                    ' A code of "0" is refused while any other field in the row is still filled.
                    If Value = "0" AndAlso (Not IsNull(LocDecTerceiro(Row).campo2) Or Not IsNull(LocDecTerceiro(Row).campo3) Or Not IsNull(LocDecTerceiro(Row).campo4)) Then
                        supSMsgBox("Campo de Conteúdo Obrigatório!", vbExclamation + vbOKOnly)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If

                    If Value = "" Then
                        ' An empty code deletes a row before the last, and the last row keeps the
                        ' empty code.
                        If Row < VB6ArrayMethods.UBound6(LocDecTerceiro, 1) Then
                            Cancel = False
                            Call excluilinha()
                            Exit Sub
                        End If
                    Else
                        ' The duplicate search covers every row from 1 to the array's upper bound
                        ' and compares codes numerically.
                        For x = 1 To VB6ArrayMethods.UBound6(LocDecTerceiro, 1)
                            If Val(LocDecTerceiro(x).campo1) = Val(Value) And x <> Row Then
                                supSMsgBox("Verba já informada!", vbExclamation + vbOKOnly)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        Next

                        ' A description that comes back empty from Procuraverba cancels the edit,
                        ' as in the base grid.
                        LocDecTerceiro(Row).campo2 = Procuraverba(CStr(Val(Value)), " ")

                        If LocDecTerceiro(Row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", vbExclamation + vbOKOnly)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                        trgDecimoTerceiro.Refresh(0)

                    End If
                    ' The typed text is kept as entered, even though the lookup used its numeric
                    ' form.
                    LocDecTerceiro(Row).campo1 = Value

                Case 3
                    ' Blank operations are let through on rows before the last without updating
                    ' campo3.
                    If Value = "" AndAlso Row < VB6ArrayMethods.UBound6(LocDecTerceiro, 1) Then
                        Cancel = False
                        Exit Sub
                    End If

                    If Value <> "-" And Value <> "+" Then
                        supSMsgBox("Valor da Operação inválido! Os valores aceitos são somente os caracteres ' + ' e ' - '  ", vbExclamation + vbOKOnly)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If
                    LocDecTerceiro(Row).campo3 = Value
                    trgDecimoTerceiro.Refresh(0)
                Case 4
                    If Value = "" AndAlso Row < VB6ArrayMethods.UBound6(LocDecTerceiro, 1) Then
                        Cancel = False
                        Exit Sub
                    End If

                    ' Mensal or Integral is accepted in any letter case and stored as M or I.
                    If UCase(Value) <> "MENSAL" And UCase(Value) <> "INTEGRAL" Then
                        supSMsgBox("Indicador Valor inválido!", vbExclamation + vbOKOnly)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If
                    If UCase(Value) = "INTEGRAL" Then
                        LocDecTerceiro(Row).campo4 = "I"
                    End If
                    If UCase(Value) = "MENSAL" Then
                        LocDecTerceiro(Row).campo4 = "M"
                    End If
                    trgDecimoTerceiro.Refresh(0)
            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

#End Region

#Region "Grid de Devolução Contrib."

    'Tela:VlDevContrib
    'Botao de ComboBox 
    Private Sub trgDevContServPens_CellChange() Handles trgDevContServPens.CellChange

    End Sub

    ''' <summary>
    ''' In the devolução grid, a click also redirects column 2 to column 1 and enables Grava.
    ''' </summary>
    Private Sub trgDevContServPens_Click() Handles trgDevContServPens.Click
        Try

            If trgDevContServPens.ColumnIndex = 2 Then trgDevContServPens.ColumnIndex = 1

            sbbButtonBar.ButtonEnabled("Grava") = True

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub trgDevContServPens_ButtonClick() Handles trgDevContServPens.ButtonClick
        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The cell button opens the same Verba lookup used by the other two grids.
            Call ConsultaTabela("Verba", "")

            If glbItemSelect <> "" Then

                supTGItemSelect(trgDevContServPens)
                SendKeys("{TAB}", False)

                ' Clearing the global here keeps a stale selection from reaching the next lookup.
                glbItemSelect = VB6VariantMethods.Null6
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgDevContServPens_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgDevContServPens.Fetch
        Try

            If trgDevContServPens.RowIndex = 0 Then
                Exit Sub
            End If

            Select Case col
                Case 1
                    Value = LocVlDevServPens(Row).campo1
                Case 2
                    Value = LocVlDevServPens(Row).campo2
                Case 3
                    Value = LocVlDevServPens(Row).campo3
                Case 4
                    If LocVlDevServPens(Row).campo4 = "I" Then Value = "Integral"
                    If LocVlDevServPens(Row).campo4 = "M" Then Value = "Mensal"
                    If LocVlDevServPens(Row).campo4 = "Integral" Or LocVlDevServPens(Row).campo4 = "Mensal" Then Value = LocVlDevServPens(Row).campo4
            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Unlike the other two grids, entering this grid does not call supTGGotFocus.
    ''' </summary>
    Private Sub trgDevContServPens_Enter() Handles trgDevContServPens.Enter
    End Sub

    Private Sub trgDevContServPens_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgDevContServPens.KeyDown
        Try
            ' The label "VlDevContrib" is set before the key is translated, so the shared row
            ' routines run with it in LocControle.
            LocControle = "VlDevContrib"

            ' The action codes are handled exactly as in the other grids' KeyDown handlers.
            Select Case supTGKeyDown(trgDevContServPens, KeyCode, Shift)
                Case 800
                    supVoltaCampo(sbbButtonBar.Buttons("Limpa"))
                Case 900
                    supVoltaCampo(sbbButtonBar)
                Case 1000
                    Call IncluiNovaLinha()
                Case 1100
                    Call excluilinha()
                Case 1200
                    trgDevContServPens_ButtonClick()
            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub trgDevContServPens_RowInsert(ByVal Row As Integer) Handles trgDevContServPens.RowInsert
        Try
            ' Inserting a row from the grid uses the same shared routine as the keyboard action
            ' code 1000.
            Call IncluiNovaLinha()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub trgDevContServPens_RowDelete(ByVal Row As Integer) Handles trgDevContServPens.RowDelete
        Try
            ' Deleting a row from the grid goes to excluilinha, like action code 1100.
            Call excluilinha()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

#End Region


End Class
