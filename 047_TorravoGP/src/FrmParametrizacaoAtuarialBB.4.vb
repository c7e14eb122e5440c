' Event handlers for a form's three editable grids (tgrNOR, tgrPRO and tgrPensionista) and its tab
' strip. Each grid shows an in-memory array: LocTabelaNOR, LocTabelaPRO or LocTabelaPensionista,
' indexed from 1, with fields campo1 to campo4. Fetch reads the array into cells, and CellValidate
' checks an edit before writing it back. NOR and PRO hold job codes ("cargo"), and a code may sit
' in only one of the two grids. Every handler wraps its work in Try and sends failures to
' supTrataErro. Tab changes are refused unless zzzTrocaTab marked the change or focus is already
' on the tab strip.
Imports SULibrary
Imports VBLibrary

Partial Class frmParametrizacaoAtuarialBB
	Inherits frmBase

    'Required by the Visual Basic Form Designer

    '-------------------------------------------------------------------------------------------------
    '   tgrNOR
    '-------------------------------------------------------------------------------------------------
    Private Sub tgrNOR_RowDelete(ByVal Row As Integer) Handles tgrNOR.RowDelete

        Try

            ' A row delete on the NOR grid drops the matching LocTabelaNOR entry, so the array
            ' stays aligned with the grid's rows.
            ExcluiLinhaCargoNOR()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    Private Sub tgrNOR_KeyPress(ByRef KeyAscii As Short) Handles tgrNOR.KeyPress

        Try

            ' The shared helper filters or changes the typed key, since KeyAscii is passed by
            ' reference.
            Call supTGKeyPress(tgrNOR, KeyAscii)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    Private Sub tgrNOR_Leave() Handles tgrNOR.Leave

        Try

            ' A result of 1 from supTGLostFocus means the grid must not lose focus yet, so focus
            ' is sent back to it.
            If supTGLostFocus(tgrNOR) = 1 Then
                Call supVoltaCampo(tgrNOR)
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    Private Sub tgrNOR_RowChange() Handles tgrNOR.RowChange

        Try

            ' The same helper is used by all three grids, so the row-change behaviour is shared.
            Call supTGRowChange(tgrNOR)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    Private Sub tgrNOR_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrNOR.CellValidate

        Try

            ' If the shared field check fails, the handler exits with Cancel unchanged and none of
            ' the checks below run.
            If supValidaCampo(tgrNOR) = False Then Exit Sub

            Select Case Col

                Case 1   'Código Cargo

                    ' A blank code on any row before the array's last index deletes that row. With
                    ' UBound 5, clearing row 3 deletes it. Clearing row 5 falls through to the
                    ' assignment at the end and stores "".
                    If Value = "" Then
                        If Row < VB6ArrayMethods.UBound6(LocTabelaNOR, 1) Then
                            ' Cancel is Boolean, so 0 means False and the edit is accepted. The 1
                            ' used below means True and keeps the cell in edit.
                            Cancel = 0
                            ExcluiLinhaCargoNOR()
                            Exit Sub
                        End If

                    Else

                        ' Codes are compared through Val, so "007" and "7" count as duplicates.
                        ' The edited row itself is skipped with x <> Row.
                        For x = 1 To VB6ArrayMethods.UBound6(LocTabelaNOR, 1)
                            If Val(LocTabelaNOR(x).campo1) = Val(Value) And x <> Row Then
                                Call supSMsgBox("Cargo já informado!", vbExclamation)
                                Call modRotinas.SendKeys("{HOME}", False)
                                Cancel = 1
                                Exit Sub
                            End If
                        Next

                        ' This cross-check against LocTabelaPRO keeps a code out of both grids. No
                        ' row is skipped here because it is a different array.
                        For x = 1 To VB6ArrayMethods.UBound6(LocTabelaPRO, 1)
                            If Val(LocTabelaPRO(x).campo1) = Val(Value) Then
                                Call supSMsgBox("Cargo já informado no tipo PRO!", vbExclamation)
                                Call modRotinas.SendKeys("{HOME}", False)
                                Cancel = 1
                                Exit Sub
                            End If
                        Next

                        ' The description is written before it is checked. If the code is
                        ' rejected, campo2 is left holding the empty lookup result.
                        LocTabelaNOR(Row).campo2 = LeituraCargo(Val(Value))
                        If LocTabelaNOR(Row).campo2 = "" Then
                            Call supSMsgBox("Cargo não cadastrado!", vbExclamation)
                            Call modRotinas.SendKeys("{HOME}", False)
                            Cancel = 1
                            Exit Sub
                        End If

                        ' The redraw makes the new description in column 2 appear at once.
                        tgrNOR.Refresh(0)

                    End If

                    ' The code is stored only after every check above has passed. A blank value
                    ' reaches this line only on the last row.
                    LocTabelaNOR(Row).campo1 = Value

            End Select

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    '-------------------------------------------------------------------------------------------------
    '   TgrPensionista
    '-------------------------------------------------------------------------------------------------
    Private Sub TgrPensionista_CellChange() Handles tgrPensionista.CellChange

        Try

            ' Cell changes on the pensioner grid go through the same shared helper as the other
            ' grids.
            Call supTGCellChange(tgrPensionista)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    Private Sub TgrPensionista_Click() Handles tgrPensionista.Click

        Try

            ' Column 2 shows the looked-up description, so a click there moves the cursor to the
            ' code in column 1.
            If tgrPensionista.ColumnIndex = 2 Then
                tgrPensionista.ColumnIndex = 1
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    Private Sub TgrPensionista_ButtonClick() Handles tgrPensionista.ButtonClick

        Try

            ' The hourglass covers the lookup window opened by ConsultaTabela.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call ConsultaTabela("Verba", "")

            ' ConsultaTabela leaves the chosen item in glbItemSelect, and an empty value means
            ' nothing was picked.
            If glbItemSelect <> "" Then
                ' supTGItemSelect copies the chosen item into the grid. TAB then moves on, which
                ' triggers the usual cell validation.
                Call supTGItemSelect(tgrPensionista)
                Call modRotinas.SendKeys("{TAB}", False)
                ' Resetting the global means a later lookup that picks nothing is not mistaken for
                ' this selection.
                glbItemSelect = VB6VariantMethods.Null6
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    Private Sub TgrPensionista_ColumnChange() Handles tgrPensionista.ColumnChange

        Try

            ' Each column gets its own help topic, so context help follows the cursor.
            Select Case tgrPensionista.ColumnIndex

                Case 1
                    tgrPensionista.HelpContextID = 225051

                Case 2
                    tgrPensionista.HelpContextID = 225052

                Case 3
                    tgrPensionista.HelpContextID = 225053

                Case 4
                    tgrPensionista.HelpContextID = 225054

            End Select

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    Private Sub TgrPensionista_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrPensionista.Fetch

        Try

            ' When the grid reports RowIndex 0, no value is supplied and the cell keeps whatever
            ' Value arrived with.
            If tgrPensionista.RowIndex = 0 Then Exit Sub

            ' Column numbers map directly to fields: column 1 is campo1 and column 4 is campo4.
            Select Case Col

                Case 1
                    Value = LocTabelaPensionista(Row).campo1

                Case 2
                    Value = LocTabelaPensionista(Row).campo2

                Case 3
                    Value = LocTabelaPensionista(Row).campo3

                Case 4
                    Value = LocTabelaPensionista(Row).campo4

            End Select

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    Private Sub TgrPensionista_Enter() Handles tgrPensionista.Enter

        Try

            ' Entering the grid runs the shared focus setup.
            Call supTGGotFocus(tgrPensionista)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    Private Sub TgrPensionista_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrPensionista.KeyDown

        Try

            ' supTGKeyDown turns the key into an action code. Codes not listed here do nothing.
            Select Case supTGKeyDown(tgrPensionista, KeyCode, Shift)

                Case cwLimpaCampo
                    ' The clear action sends focus to the toolbar's Limpa button.
                    Call supVoltaCampo(sbbButtonBar.Buttons("Limpa"))

                Case cwZOOM
                    Call supVoltaCampo(sbbButtonBar)

                Case cwIncluiNovaLinha
                    ' Inserting and deleting rows use the same routines as the RowInsert and
                    ' RowDelete events below, so all paths change the array the same way.
                    Call IncluiNovaLinha2()

                Case cwExcluiLinha
                    Call excluilinha2()

                Case cwChamaTabela
                    ' The lookup key runs the same code as the cell button.
                    Call TgrPensionista_ButtonClick()

            End Select

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    Private Sub TgrPensionista_RowInsert(ByVal Row As Integer) Handles tgrPensionista.RowInsert

        Try

            ' Row inserts are passed to IncluiNovaLinha2, which keeps LocTabelaPensionista in step
            ' with the grid.
            Call IncluiNovaLinha2()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    Private Sub TgrPensionista_RowDelete(ByVal Row As Integer) Handles tgrPensionista.RowDelete

        Try

            ' Row deletes remove the matching entry from LocTabelaPensionista.
            Call excluilinha2()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    Private Sub TgrPensionista_KeyPress(ByRef KeyAscii As Short) Handles tgrPensionista.KeyPress

        Try

            ' Key presses use the same shared filter as the other grids.
            Call supTGKeyPress(tgrPensionista, KeyAscii)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    Private Sub TgrPensionista_Leave() Handles tgrPensionista.Leave

        Try

            ' As on the other grids, a result of 1 keeps focus on the grid.
            If supTGLostFocus(tgrPensionista) = 1 Then
                Call supVoltaCampo(tgrPensionista)
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    Private Sub TgrPensionista_RowChange() Handles tgrPensionista.RowChange

        Try

            ' Row changes go through the shared helper.
            Call supTGRowChange(tgrPensionista)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    Private Sub TgrPensionista_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrPensionista.CellValidate

        Try

            ' A failed shared check exits before any column rules run.
            If supValidaCampo(tgrPensionista) = False Then Exit Sub

            Select Case Col

                Case 1   'Código Verba

                    ' A blank code deletes any row before the last, the same rule as the job-code
                    ' grids.
                    If Value = "" Then
                        If Row < VB6ArrayMethods.UBound6(LocTabelaPensionista, 1) Then
                            Cancel = 0
                            Call excluilinha2()
                            Exit Sub
                        End If

                    Else

                        ' Pay-item codes ("verba") must be unique within this grid only. Comparing
                        ' with Val treats "010" and "10" as equal.
                        For x = 1 To VB6ArrayMethods.UBound6(LocTabelaPensionista, 1)
                            If Val(LocTabelaPensionista(x).campo1) = Val(Value) And x <> Row Then
                                Call supSMsgBox("Verba já informada!", vbExclamation)
                                Call modRotinas.SendKeys("{HOME}", False)
                                Cancel = 1
                                Exit Sub
                            End If
                        Next

                        ' Procuraverba is called with a space as its second argument. An empty
                        ' result means the code is not registered.
                        LocTabelaPensionista(Row).campo2 = Procuraverba(Val(Value), " ")
                        If LocTabelaPensionista(Row).campo2 = "" Then
                            Call supSMsgBox("Verba não cadastrada!", vbExclamation)
                            Call modRotinas.SendKeys("{HOME}", False)
                            Cancel = 1
                            Exit Sub
                        End If

                        tgrPensionista.Refresh(0)

                    End If

                    ' The code is stored only after the uniqueness and lookup checks pass.
                    LocTabelaPensionista(Row).campo1 = Value

                ' The operation must be "-" or "+". A blank on a row before the last is accepted
                ' without being stored, so campo3 keeps its previous value.
                Case 3   'Operação

                    If Value = "" AndAlso Row < VB6ArrayMethods.UBound6(LocTabelaPensionista, 1) Then
                        Cancel = 0
                        Exit Sub
                    End If

                    ' On the last row a blank is not exempt. For example, leaving the operation
                    ' empty there shows "Operação inválida!" and keeps the cell in edit.
                    If Not (Value = "-" Or Value = "+") Then
                        Call supSMsgBox("Operação inválida!", vbExclamation)
                        Call modRotinas.SendKeys("{HOME}", False)
                        Cancel = 1
                        Exit Sub
                    End If

                    LocTabelaPensionista(Row).campo3 = Value
                    tgrPensionista.Refresh(0)

                ' The value indicator accepts M or I. UCase makes the check case-insensitive.
                Case 4   'Indicador Valor

                    If Value = "" AndAlso Row < VB6ArrayMethods.UBound6(LocTabelaPensionista, 1) Then
                        Cancel = 0
                        Exit Sub
                    End If

                    If Not (UCase(Value) = "M" Or UCase(Value) = "I") Then
                        Call supSMsgBox("Indicador Valor inválido!", vbExclamation)
                        Call modRotinas.SendKeys("{HOME}", False)
                        Cancel = 1
                        Exit Sub
                    End If

                    ' The value is stored as typed, so "m" is kept in lower case even though it
                    ' passed as "M".
                    LocTabelaPensionista(Row).campo4 = Value
                    tgrPensionista.Refresh(0)

            End Select

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    '-------------------------------------------------------------------------------------------------
    '   tgrPRO
    '-------------------------------------------------------------------------------------------------
    Private Sub tgrPRO_CellChange() Handles tgrPRO.CellChange

        Try

            ' Cell changes on the PRO grid go through the shared helper.
            Call supTGCellChange(tgrPRO)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    Private Sub tgrPRO_Click() Handles tgrPRO.Click

        Try

            ' As on the pensioner grid, a click on the description column moves the cursor to the
            ' code column.
            If tgrPRO.ColumnIndex = 2 Then
                tgrPRO.ColumnIndex = 1
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    Private Sub TgrPRO_ButtonClick() Handles tgrPRO.ButtonClick

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The lookup is opened on the "Cargo" table, so the choice is a job code. It is then
            ' checked by tgrPRO_CellValidate after the TAB.
            Call ConsultaTabela("Cargo", "")

            If glbItemSelect <> "" Then
                Call supTGItemSelect(tgrPRO)
                Call modRotinas.SendKeys("{TAB}", False)
                ' The global selection is cleared so it is not reused by the next lookup.
                glbItemSelect = VB6VariantMethods.Null6
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    Private Sub tgrPRO_ColumnChange() Handles tgrPRO.ColumnChange

        Try

            ' Only two help topics are set because this grid has two columns.
            Select Case tgrPRO.ColumnIndex

                Case 1
                    tgrPRO.HelpContextID = 225561

                Case 2
                    tgrPRO.HelpContextID = 225562

            End Select

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    Private Sub tgrPRO_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrPRO.Fetch

        Try

            ' No value is supplied while the grid reports RowIndex 0.
            If tgrPRO.RowIndex = 0 Then Exit Sub

            Select Case Col

                Case 1
                    Value = LocTabelaPRO(Row).campo1

                Case 2
                    Value = LocTabelaPRO(Row).campo2

            End Select

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    Private Sub tgrPRO_Enter() Handles tgrPRO.Enter

        Try

            ' Entering the grid runs the shared focus setup.
            Call supTGGotFocus(tgrPRO)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    Private Sub tgrPRO_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrPRO.KeyDown

        Try

            ' The action codes match the other grids, but rows are added and removed through the
            ' PRO routines.
            Select Case supTGKeyDown(tgrPRO, KeyCode, Shift)

                Case cwLimpaCampo
                    Call supVoltaCampo(sbbButtonBar.Buttons("Limpa"))

                Case cwZOOM
                    Call supVoltaCampo(sbbButtonBar)

                Case cwIncluiNovaLinha
                    Call IncluiNovaLinhaPRO()

                Case cwExcluiLinha
                    Call ExcluiLinhaCargoPRO()

                Case cwChamaTabela
                    ' The lookup key opens the same "Cargo" lookup as the cell button.
                    Call TgrPRO_ButtonClick()

            End Select

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    Private Sub tgrPRO_RowInsert(ByVal Row As Integer) Handles tgrPRO.RowInsert

        Try

            ' Row inserts grow LocTabelaPRO through IncluiNovaLinhaPRO.
            Call IncluiNovaLinhaPRO()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    Private Sub tgrPRO_RowDelete(ByVal Row As Integer) Handles tgrPRO.RowDelete

        Try

            ' Row deletes shrink LocTabelaPRO so it stays aligned with the grid.
            Call ExcluiLinhaCargoPRO()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    Private Sub tgrPRO_KeyPress(ByRef KeyAscii As Short) Handles tgrPRO.KeyPress

        Try

            ' Key presses use the shared filter.
            Call supTGKeyPress(tgrPRO, KeyAscii)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    Private Sub tgrPRO_Leave() Handles tgrPRO.Leave

        Try

            ' A result of 1 from the helper sends focus back to the grid.
            If supTGLostFocus(tgrPRO) = 1 Then
                Call supVoltaCampo(tgrPRO)
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    Private Sub tgrPRO_RowChange() Handles tgrPRO.RowChange

        Try

            ' Row changes go through the shared helper.
            Call supTGRowChange(tgrPRO)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    Private Sub tgrPRO_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrPRO.CellValidate

        Try

            ' A failed shared check exits before the code rules run.
            If supValidaCampo(tgrPRO) = False Then Exit Sub

            Select Case Col

                Case 1   'Código Cargo

                    ' A blank code on any row before the last deletes that row. On the last row
                    ' the blank is stored.
                    If Value = "" Then
                        If Row < VB6ArrayMethods.UBound6(LocTabelaPRO, 1) Then
                            Cancel = 0
                            Call ExcluiLinhaCargoPRO()
                            Exit Sub
                        End If

                    Else

                        ' Codes must be unique within PRO, compared by Val and skipping the edited
                        ' row.
                        For x = 1 To VB6ArrayMethods.UBound6(LocTabelaPRO, 1)
                            If Val(LocTabelaPRO(x).campo1) = Val(Value) And x <> Row Then
                                Call supSMsgBox("Cargo já informado!", vbExclamation)
                                Call modRotinas.SendKeys("{HOME}", False)
                                Cancel = 1
                                Exit Sub
                            End If
                        Next

                        ' This check mirrors the one in tgrNOR_CellValidate, so a code cannot
                        ' appear in both grids.
                        For x = 1 To VB6ArrayMethods.UBound6(LocTabelaNOR, 1)
                            If Val(LocTabelaNOR(x).campo1) = Val(Value) Then
                                Call supSMsgBox("Cargo já informado no tipo NOR!", vbExclamation)
                                Call modRotinas.SendKeys("{HOME}", False)
                                Cancel = 1
                                Exit Sub
                            End If
                        Next

                        ' The description is looked up with LeituraCargo. An empty result rejects
                        ' the code.
                        LocTabelaPRO(Row).campo2 = LeituraCargo(Val(Value))
                        If LocTabelaPRO(Row).campo2 = "" Then
                            Call supSMsgBox("Cargo não cadastrado!", vbExclamation)
                            Call modRotinas.SendKeys("{HOME}", False)
                            Cancel = 1
                            Exit Sub
                        End If

                        ' The redraw shows the new description straight away.
                        tgrPRO.Refresh(0)

                    End If

                    ' The code is written last, after every check has passed.
                    LocTabelaPRO(Row).campo1 = Value

            End Select

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub


    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing

        Try

            ' Cancelling here leaves the current tab in place when zzzValidaTab refuses the
            ' change.
            If Not zzzValidaTab(Me, picTabs) Then
                Cancel = True
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    Private Sub zzzTrocaTab(ByVal parTab As SUControls.SUTab, ByVal parIndice As Short)

        ' The marker is set only when the tab will really change. Otherwise no Changing event
        ' would clear it, and it would later let through a change that should be refused.
        If parTab.Tab <> parIndice Then
            ' Setting Tag before Tab matters: the Changing event fired by the next line sees the
            ' marker and allows the switch.
            parTab.Tag = "#TROCA#"
            parTab.Tab = parIndice
        End If

    End Sub
    Private Function zzzValidaTab(ByVal parForm As VB6Form, ByVal parTab As SUControls.SUTab) As Boolean

        ' DoEvents lets pending messages, such as a focus move from a click, run before
        ' ActiveControl6 is read.
        VB6Methods.DoEvents6()

        ' The marker lasts for one change. It is cleared as soon as it has allowed that change.
        If parTab.Tag <> "" Then
            parTab.Tag = ""
        ElseIf parForm.ActiveControl6 IsNot picTabs Then
            zzzValidaTab = False
            Exit Function
        End If

        zzzValidaTab = True

    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base class is disposed even if disposing the components
        ' fails.
        Try
            If disposing Then
                ' The component container is disposed only when disposing is True and the
                ' container exists.
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
