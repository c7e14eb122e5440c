' Handles the events of four virtual grids on the verbas form: tgrContribuicao, tgrSalario,
' trgDevContServPens and trgDifContrib. Each grid is backed by a record array (locContribuicao,
' locSalario, LocVlDevServPens, LocVlDifContrib) whose campo1 to campo4 fill grid columns 1 to 4.
' Fetch handlers read cells from the arrays, and CellValidate handlers check the typed value and
' write it back. The verba column is checked for duplicates and looked up through Procuraverba,
' the operator column must be "+" or "-", and the indicator column must be M or I. Focus, row and
' cell changes go to the shared supTG helpers, and the Grava button is enabled once the first row
' has a verba.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports GP.Comum

Partial Friend Class frmSicapVerbas
    Inherits frmBase

#Region "Variaveis e Rotinas"

#End Region

    ''' <summary>
    ''' Runs when focus leaves the grid. Grava is enabled only when row 1 of locContribuicao holds a
    ''' verba, so an empty grid leaves the button as it was.
    ''' </summary>
    Private Sub tgrContribuicao_Leave() Handles tgrContribuicao.Leave
        Try
            If locContribuicao(1).campo1 <> "" Then
                sbbButtonBar.ButtonEnabled("Grava") = True
            End If

            ' A result of 1 from supTGLostFocus makes supVoltaCampo return to the grid. Any other
            ' result lets focus move on.
            If supTGLostFocus(tgrContribuicao) = 1 Then
                supVoltaCampo(tgrContribuicao)
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Passes row changes to the shared supTGRowChange helper, which takes the grid as its only
    ''' argument.
    ''' </summary>
    Private Sub tgrContribuicao_RowChange() Handles tgrContribuicao.RowChange
        Try
            supTGRowChange(tgrContribuicao)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Checks one edited cell, keyed by column, and copies accepted values into
    ''' locContribuicao(row). Setting Cancel to True keeps the edit open after a message is shown.
    ''' There is no Case 2, because the description column is filled only by the verba lookup.
    ''' </summary>
    Private Sub tgrContribuicao_CellValidate(ByRef row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrContribuicao.CellValidate
        Try
            ' When supValidaCampo returns False the handler leaves without touching Cancel or the
            ' array.
            If Not supValidaCampo(tgrContribuicao) Then Exit Sub
            Select Case col
                Case 1 'Verbas
                    ' An empty verba on any row above the last one (row < UBound) is accepted
                    ' without storing anything. On the last row, an empty value falls through and
                    ' is stored as an empty campo1.
                    If Value = "" Then
                        If row < VB6ArrayMethods.UBound6(locContribuicao, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    Else
                        '--- Checa verba já foi informada
                        For x = 1 To VB6ArrayMethods.UBound6(locContribuicao, 1)
                            ' The comparison is numeric through Val, so "010" and "10" count as
                            ' the same verba. For example, typing "12" on row 3 while row 1 holds
                            ' "12" gives 12 = 12 with x = 1 ≠ 3, and the edit is refused. The row
                            ' being edited is skipped so it can keep its own code.
                            If (Val(locContribuicao(x).campo1) = Val(Value)) And x <> row Then
                                supSMsgBox("Verba já informada!", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next

                        ' The description comes from Procuraverba and is saved before the check.
                        ' An empty result means the code is not registered, and the edit is
                        ' cancelled.
                        locContribuicao(row).campo2 = Procuraverba(Val(Value), " ")
                        If locContribuicao(row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    locContribuicao(row).campo1 = Value

                    ' The first time a verba is entered on a row, the row gets the defaults
                    ' operator "+" and indicator "M". Rows that already have an operator keep
                    ' their values.
                    If Trim(locContribuicao(row).campo3) = "" Then
                        locContribuicao(row).campo3 = "+"
                        locContribuicao(row).campo4 = "M"
                    End If

                Case 3 'operador

                    ' As with the verba column, an empty operator is skipped only above the last
                    ' row. On the last row, "" fails the test below and is rejected as an invalid
                    ' operation.
                    If Value = "" Then
                        If row < VB6ArrayMethods.UBound6(locContribuicao, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    End If

                    If Value <> "-" And Value <> "+" Then
                        supSMsgBox("Operação inválida!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    locContribuicao(row).campo3 = Value

                Case 4 'valor tipo
                    If Value = "" Then
                        If row < VB6ArrayMethods.UBound6(locContribuicao, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    End If
                    ' The M/I test ignores case through UCase, but campo4 stores Value exactly as
                    ' typed, so "m" is kept in lower case.
                    If UCase(Value) <> "M" And UCase(Value) <> "I" Then
                        supSMsgBox("Indicador Valor inválido!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    locContribuicao(row).campo4 = Value
            End Select
            ' Refresh(0) redraws the grid so that Fetch shows the updated array, including the
            ' description and defaults set above.
            tgrContribuicao.Refresh(0)

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Passes cell edits in the salary grid to the shared supTGCellChange helper.
    ''' </summary>
    Private Sub tgrsalario_CellChange() Handles tgrSalario.CellChange
        Try
            supTGCellChange(tgrSalario)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Column 2 shows the description from the lookup, so a click there moves the cursor back to
    ''' the verba column.
    ''' </summary>
    Private Sub tgrsalario_Click() Handles tgrSalario.Click
        Try
            If tgrSalario.ColumnIndex = 2 Then
                tgrSalario.ColumnIndex = 1
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the "Verba" lookup with an hourglass cursor. A non-empty glbItemSelect means an item
    ''' was chosen: it is placed in the grid and TAB is sent to move on. glbItemSelect is then reset
    ''' so a later lookup does not reuse it. Only this grid's button handler also enables Grava.
    ''' </summary>
    Private Sub tgrsalario_ButtonClick() Handles tgrSalario.ButtonClick
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ConsultaTabela("Verba", "")
            If glbItemSelect <> "" Then
                supTGItemSelect(tgrSalario)
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
                sbbButtonBar.ButtonEnabled("Grava") = True
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the help topic for the current column. Columns 1 and 2 share one topic.
    ''' </summary>
    Private Sub tgrsalario_ColumnChange() Handles tgrSalario.ColumnChange
        Try
            Select Case tgrSalario.ColumnIndex
                Case 1
                    Me.tgrSalario.HelpContextID = 235010
                Case 2
                    Me.tgrSalario.HelpContextID = 235010
                Case 3
                    Me.tgrSalario.HelpContextID = 235020
                Case 4
                    Me.tgrSalario.HelpContextID = 235030
            End Select
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies cell text from locSalario for the grid to draw. Nothing is returned while the
    ''' grid's RowIndex is 0, and columns outside 1 to 4 leave Value unchanged.
    ''' </summary>
    Private Sub tgrsalario_Fetch(ByRef row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrSalario.Fetch
        Try
            If tgrSalario.RowIndex = 0 Then Exit Sub
            Select Case col
                Case 1
                    Value = locSalario(row).campo1
                Case 2
                    Value = locSalario(row).campo2
                Case 3
                    Value = locSalario(row).campo3
                Case 4
                    Value = locSalario(row).campo4
            End Select

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Passes focus entry to the shared supTGGotFocus helper.
    ''' </summary>
    Private Sub tgrsalario_Enter() Handles tgrSalario.Enter
        Try
            supTGGotFocus(tgrSalario)

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Any key press stores "Remuneracao" in the shared LocControle field. The RowInsert and
    ''' RowDelete handlers call IncluiNovaLinha and excluilinha without naming a grid.
    ''' </summary>
    Private Sub tgrsalario_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrSalario.KeyDown
        Try

            LocControle = "Remuneracao"

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Row insertion is passed to IncluiNovaLinha, and the row argument is not used.
    ''' </summary>
    Private Sub tgrsalario_RowInsert(row As Integer) Handles tgrSalario.RowInsert
        Try
            IncluiNovaLinha()

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Row deletion is passed to excluilinha, and the row argument is not used.
    ''' </summary>
    Private Sub tgrsalario_RowDelete(row As Integer) Handles tgrSalario.RowDelete
        Try
            excluilinha()

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Same rule as the contribution grid: Grava is enabled when locSalario(1) has a verba, then
    ''' supTGLostFocus decides whether focus returns.
    ''' </summary>
    Private Sub tgrsalario_Leave() Handles tgrSalario.Leave
        Try
            If locSalario(1).campo1 <> "" Then
                sbbButtonBar.ButtonEnabled("Grava") = True
            End If

            If supTGLostFocus(tgrSalario) = 1 Then
                supVoltaCampo(tgrSalario)
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrsalario_RowChange() Handles tgrSalario.RowChange
        Try
            supTGRowChange(tgrSalario)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Follows the same column rules as the contribution grid, with two differences. Clearing a
    ''' verba above the last row also calls excluilinha. A valid operator that differs from the
    ''' stored one enables Grava.
    ''' </summary>
    Private Sub tgrsalario_CellValidate(ByRef row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrSalario.CellValidate
        Try
            If Not supValidaCampo(tgrSalario) Then Exit Sub
            Select Case col
                Case 1 'Verbas
                    If Value = "" Then
                        If row < VB6ArrayMethods.UBound6(locSalario, 1) Then
                            Cancel = False
                            ' Cancel stays False and excluilinha runs before the handler leaves.
                            ' The later steps, such as storing the value and Refresh, do not run
                            ' for this row.
                            excluilinha()
                            Exit Sub
                        End If
                    Else
                        '--- Checa verba já foi informada
                        For x = 1 To VB6ArrayMethods.UBound6(locSalario, 1)
                            If (Val(locSalario(x).campo1) = Val(Value)) And x <> row Then
                                supSMsgBox("Verba já informada!", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next

                        locSalario(row).campo2 = Procuraverba(Val(Value), " ")
                        If locSalario(row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    locSalario(row).campo1 = Value

                    If Trim(locSalario(row).campo3) = "" Then
                        locSalario(row).campo3 = "+"
                        locSalario(row).campo4 = "M"
                    End If

                Case 3 'operador

                    If Value = "" Then
                        If row < VB6ArrayMethods.UBound6(locSalario, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    End If

                    ' Grava is enabled only when the operator actually changes. For example,
                    ' replacing a stored "+" with "-" enables it, while typing "+" over "+" does
                    ' not.
                    If Value = "-" Or Value = "+" Then
                        If locSalario(row).campo3 <> Value Then
                            sbbButtonBar.ButtonEnabled("Grava") = True
                        End If
                    Else
                        supSMsgBox("Operação inválida!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    locSalario(row).campo3 = Value

                Case 4 'valor tipo
                    If Value = "" Then
                        If row < VB6ArrayMethods.UBound6(locSalario, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    End If
                    If UCase(Value) <> "M" And UCase(Value) <> "I" Then
                        supSMsgBox("Indicador Valor inválido!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    locSalario(row).campo4 = Value
            End Select
            tgrSalario.Refresh(0)

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The handlers for trgDevContServPens repeat the salary grid's pattern against
    ''' LocVlDevServPens. Cell edits go to supTGCellChange.
    ''' </summary>
    Private Sub trgDevContServPens_CellChange() Handles trgDevContServPens.CellChange
        Try
            supTGCellChange(trgDevContServPens)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the cursor from the description column back to the verba column.
    ''' </summary>
    Private Sub trgDevContServPens_Click() Handles trgDevContServPens.Click
        Try
            If trgDevContServPens.ColumnIndex = 2 Then
                trgDevContServPens.ColumnIndex = 1
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Works like the salary lookup button, but a selected item does not enable Grava here.
    ''' </summary>
    Private Sub trgDevContServPens_ButtonClick() Handles trgDevContServPens.ButtonClick
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ConsultaTabela("Verba", "")
            If glbItemSelect <> "" Then
                supTGItemSelect(trgDevContServPens)
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the help topic per column, with columns 1 and 2 sharing one topic.
    ''' </summary>
    Private Sub trgDevContServPens_ColumnChange() Handles trgDevContServPens.ColumnChange
        Try
            Select Case trgDevContServPens.ColumnIndex
                Case 1
                    Me.trgDevContServPens.HelpContextID = 235710
                Case 2
                    Me.trgDevContServPens.HelpContextID = 235710
                Case 3
                    Me.trgDevContServPens.HelpContextID = 235720
                Case 4
                    Me.trgDevContServPens.HelpContextID = 235730
            End Select
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reads cells from LocVlDevServPens, and skips the read while the grid's RowIndex is 0.
    ''' </summary>
    Private Sub trgDevContServPens_Fetch(ByRef row As Integer, ByRef col As Short, ByRef Value As String) Handles trgDevContServPens.Fetch
        Try
            If trgDevContServPens.RowIndex = 0 Then Exit Sub
            Select Case col
                Case 1
                    Value = LocVlDevServPens(row).campo1
                Case 2
                    Value = LocVlDevServPens(row).campo2
                Case 3
                    Value = LocVlDevServPens(row).campo3
                Case 4
                    Value = LocVlDevServPens(row).campo4
            End Select

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgDevContServPens_Enter() Handles trgDevContServPens.Enter
        Try
            supTGGotFocus(trgDevContServPens)

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Stores "VlDevContrib" in LocControle on any key press in this grid.
    ''' </summary>
    Private Sub trgDevContServPens_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgDevContServPens.KeyDown
        Try
            LocControle = "VlDevContrib"

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Passes row insertion to IncluiNovaLinha.
    ''' </summary>
    Private Sub trgDevContServPens_RowInsert(row As Integer) Handles trgDevContServPens.RowInsert
        Try
            IncluiNovaLinha()

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Passes row deletion to excluilinha.
    ''' </summary>
    Private Sub trgDevContServPens_RowDelete(row As Integer) Handles trgDevContServPens.RowDelete
        Try
            excluilinha()

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Grava is enabled when the first row of LocVlDevServPens has a verba. supTGLostFocus
    ''' returning 1 sends focus back.
    ''' </summary>
    Private Sub trgDevContServPens_Leave() Handles trgDevContServPens.Leave
        Try
            If LocVlDevServPens(1).campo1 <> "" Then
                sbbButtonBar.ButtonEnabled("Grava") = True
            End If

            If supTGLostFocus(trgDevContServPens) = 1 Then
                supVoltaCampo(trgDevContServPens)
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgDevContServPens_RowChange() Handles trgDevContServPens.RowChange
        Try
            supTGRowChange(trgDevContServPens)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Uses the same rules as the contribution grid on LocVlDevServPens. An empty value above the
    ''' last row is skipped without deleting the row, and operator edits do not enable Grava.
    ''' </summary>
    Private Sub trgDevContServPens_CellValidate(ByRef row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgDevContServPens.CellValidate
        Try
            If Not supValidaCampo(trgDevContServPens) Then Exit Sub
            Select Case col
                Case 1 'Verbas
                    If Value = "" Then
                        If row < VB6ArrayMethods.UBound6(LocVlDevServPens, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    Else
                        '--- Checa verba já foi informada
                        For x = 1 To VB6ArrayMethods.UBound6(LocVlDevServPens, 1)
                            If (Val(LocVlDevServPens(x).campo1) = Val(Value)) And x <> row Then
                                supSMsgBox("Verba já informada!", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next

                        LocVlDevServPens(row).campo2 = Procuraverba(Val(Value), " ")
                        If LocVlDevServPens(row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    LocVlDevServPens(row).campo1 = Value

                    If Trim(LocVlDevServPens(row).campo3) = "" Then
                        LocVlDevServPens(row).campo3 = "+"
                        LocVlDevServPens(row).campo4 = "M"
                    End If

                Case 3 'operador

                    If Value = "" Then
                        If row < VB6ArrayMethods.UBound6(LocVlDevServPens, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    End If

                    If Value <> "-" And Value <> "+" Then
                        supSMsgBox("Operação inválida!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    LocVlDevServPens(row).campo3 = Value

                Case 4 'valor tipo
                    If Value = "" Then
                        If row < VB6ArrayMethods.UBound6(LocVlDevServPens, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    End If
                    If UCase(Value) <> "M" And UCase(Value) <> "I" Then
                        supSMsgBox("Indicador Valor inválido!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    LocVlDevServPens(row).campo4 = Value
            End Select
            trgDevContServPens.Refresh(0)

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The trgDifContrib handlers follow the same pattern against LocVlDifContrib. Cell edits go to
    ''' supTGCellChange.
    ''' </summary>
    Private Sub trgDifContrib_CellChange() Handles trgDifContrib.CellChange
        Try
            supTGCellChange(trgDifContrib)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps clicks off the description column by moving them to column 1.
    ''' </summary>
    Private Sub trgDifContrib_Click() Handles trgDifContrib.Click
        Try
            If trgDifContrib.ColumnIndex = 2 Then
                trgDifContrib.ColumnIndex = 1
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the "Verba" lookup and places the chosen item in this grid, then resets glbItemSelect.
    ''' Grava is not enabled here.
    ''' </summary>
    Private Sub trgDifContrib_ButtonClick() Handles trgDifContrib.ButtonClick
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ConsultaTabela("Verba", "")
            If glbItemSelect <> "" Then
                supTGItemSelect(trgDifContrib)
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Assigns a help topic per column. Columns 1 and 2 share one topic.
    ''' </summary>
    Private Sub trgDifContrib_ColumnChange() Handles trgDifContrib.ColumnChange
        Try
            Select Case trgDifContrib.ColumnIndex
                Case 1
                    Me.trgDifContrib.HelpContextID = 235710
                Case 2
                    Me.trgDifContrib.HelpContextID = 235710
                Case 3
                    Me.trgDifContrib.HelpContextID = 235720
                Case 4
                    Me.trgDifContrib.HelpContextID = 235730
            End Select
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reads cell text from LocVlDifContrib by column, and skips the read while the grid's RowIndex
    ''' is 0.
    ''' </summary>
    Private Sub trgDifContrib_Fetch(ByRef row As Integer, ByRef col As Short, ByRef Value As String) Handles trgDifContrib.Fetch
        Try
            If trgDifContrib.RowIndex = 0 Then Exit Sub
            Select Case col
                Case 1
                    Value = LocVlDifContrib(row).campo1
                Case 2
                    Value = LocVlDifContrib(row).campo2
                Case 3
                    Value = LocVlDifContrib(row).campo3
                Case 4
                    Value = LocVlDifContrib(row).campo4
            End Select

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Passes focus entry to supTGGotFocus.
    ''' </summary>
    Private Sub trgDifContrib_Enter() Handles trgDifContrib.Enter
        Try
            supTGGotFocus(trgDifContrib)

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
