' Handles editing events for three unbound grids, tgrBeneficio, tgrPatronal and TgrPensao, each
' backed by a form-level array of rows with fields campo1 to campo4. Fetch handlers copy array
' fields into the grid cells. CellValidate handlers check typed values and write the accepted ones
' back into the array before refreshing the grid. Row insert and delete go to the shared routines
' IncluiNovaLinha and excluilinha, which get no grid or row argument. LocControle is shared state
' written by KeyDown and by the pension Fetch. Every handler sends any exception to supTrataErro
' instead of letting it escape the event.
Imports SULibrary
Imports VBLibrary
Partial Friend Class frmFuPrVerbas
    Inherits frmBase

    ''' <summary>
    ''' Picks the help context for the column the cursor moved to. Columns 1 and 2 share one ID, and
    ''' any other column index keeps the previous ID.
    ''' </summary>
    Private Sub tgrBeneficio_ColumnChange() Handles tgrBeneficio.ColumnChange
        Try
            Select Case tgrBeneficio.ColumnIndex
                Case 1
                    Me.tgrBeneficio.HelpContextID = 274410
                Case 2
                    Me.tgrBeneficio.HelpContextID = 274410
                Case 3
                    Me.tgrBeneficio.HelpContextID = 274420
                Case 4
                    Me.tgrBeneficio.HelpContextID = 274430
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' Unbound-grid callback that fills cell (Row, col) from LocBeneficio(Row). A column outside 1
    ''' to 4 leaves Value untouched, and Row indexes the array directly.
    ''' </summary>
    Private Sub tgrBeneficio_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrBeneficio.Fetch
        Try

            Select Case col

                Case 1
                    Value = LocBeneficio(Row).campo1
                Case 2
                    Value = LocBeneficio(Row).campo2
                Case 3
                    Value = LocBeneficio(Row).campo3
                Case 4
                    Value = LocBeneficio(Row).campo4

            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Runs the shared grid focus routine each time the grid gains focus.
    ''' </summary>
    Private Sub tgrBeneficio_Enter() Handles tgrBeneficio.Enter
        Try

            Call supTGGotFocus(tgrBeneficio)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Any key press in this grid records "Beneficio" in the form-level LocControle. It is the only
    ''' shown link between a grid and that value before an insert or delete.
    ''' </summary>
    Private Sub tgrBeneficio_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrBeneficio.KeyDown
        Try

            LocControle = "Beneficio"

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' The Row argument is not passed on, so IncluiNovaLinha has no parameter telling it which grid
    ''' or position raised the insert.
    ''' </summary>
    Private Sub tgrBeneficio_RowInsert(ByVal Row As Integer) Handles tgrBeneficio.RowInsert
        Try
            Call IncluiNovaLinha()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Like the insert handler, this forwards neither the grid nor the deleted Row to excluilinha.
    ''' </summary>
    Private Sub tgrBeneficio_RowDelete(ByVal Row As Integer) Handles tgrBeneficio.RowDelete
        Try
            Call excluilinha()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' Validates one cell edit against LocBeneficio. Cancel = True keeps the grid in the cell after
    ''' a message. Accepted values are stored in the array here, because the Fetch handler
    ''' redisplays from the array, not from the typed text.
    ''' </summary>
    Private Sub tgrBeneficio_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrBeneficio.CellValidate
        Try


            ' When supValidaCampo rejects the grid, the handler returns without setting Cancel or
            ' touching the array.
            If Not supValidaCampo(tgrBeneficio) Then
                Exit Sub
            End If

            Select Case col

                Case 1

                    ' An empty code on any row before the last deletes that row through
                    ' excluilinha. On the last array row it is simply accepted with no change.
                    If Value = "" Then

                        If Row < VB6ArrayMethods.UBound6(LocBeneficio, 1) Then
                            Cancel = False
                            Call excluilinha()
                            Exit Sub
                        End If

                        Exit Sub
                    Else

                        ' Duplicate check over the whole array, skipping the row being edited. The
                        ' comparison uses Val, so "010" typed while another row holds "10" counts
                        ' as a duplicate (10 = 10).
                        For x = 1 To VB6ArrayMethods.UBound6(LocBeneficio, 1)

                            If Val(LocBeneficio(x).campo1) = Val(Value) And x <> Row Then
                                Call supSMsgBox("Verba já informada!", MsgBoxStyle.Exclamation)
                                Call SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub

                            End If

                        Next


                        ' The description is looked up from the numeric code and written to campo2
                        ' first. An empty result is then treated as an unknown code, which leaves
                        ' campo2 already blank for that row.
                        LocBeneficio(Row).campo2 = Procuraverba(Val(Value), " ")


                        If LocBeneficio(Row).campo2 = "" Then

                            Call supSMsgBox("Verba não cadastrada!", MsgBoxStyle.Exclamation)
                            Call SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub

                        Else

                            ' The code is stored as typed, not as its Val form, so leading zeros
                            ' survive in campo1.
                            LocBeneficio(Row).campo1 = Value


                            ' Defaults apply only when the operation column is still blank, so
                            ' re-entering a code on an edited row keeps its earlier "+"/"-" and
                            ' indicator.
                            If LocBeneficio(Row).campo3 = "" Then
                                LocBeneficio(Row).campo3 = "+"
                                LocBeneficio(Row).campo4 = "M"

                            End If

                            ' Redraws the grid from the array so the looked-up description and the
                            ' defaults appear in columns 2 and 3 to 4.
                            tgrBeneficio.Refresh(0)

                        End If

                    End If


                ' Column 2 has no validation case. It is filled only by the lookup above, and the
                ' Click handler moves the cursor out of it.
                Case 3

                    ' A blank operation on a row before the last is accepted and leaves campo3
                    ' unchanged. On the last row a blank falls through and fails the "+"/"-" test
                    ' below.
                    If Value = "" Then

                        If Row < VB6ArrayMethods.UBound6(LocBeneficio, 1) Then
                            Cancel = False
                            Exit Sub
                        End If

                    End If

                    If Value <> "-" And Value <> "+" Then

                        Call supSMsgBox("Operação inválida!", MsgBoxStyle.Exclamation)
                        Call SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    Else

                        LocBeneficio(Row).campo3 = Value
                        tgrBeneficio.Refresh(0)
                    End If

                ' Indicator column accepts only "M" or "I", in either case. A blank is passed only
                ' on rows before the last.
                Case 4

                    If Value = "" Then
                        If Row < VB6ArrayMethods.UBound6(LocBeneficio, 1) Then
                            Cancel = False
                            Exit Sub
                        End If

                    End If

                    ' Value is ByRef, so upper-casing it here also changes what the grid keeps,
                    ' for example "m" becomes "M".
                    Value = UCase(Value)

                    If UCase(Value) <> "M" And UCase(Value) <> "I" Then

                        Call supSMsgBox("Indicador Valor inválido!", MsgBoxStyle.Exclamation)
                        Call SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub

                    Else

                        LocBeneficio(Row).campo4 = Value
                        tgrBeneficio.Refresh(0)

                    End If
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Forwards every cell change to the shared supTGCellChange routine.
    ''' </summary>
    Private Sub tgrPatronal_CellChange() Handles tgrPatronal.CellChange
        Try
            Call supTGCellChange(tgrPatronal)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Clicking the description column moves the cursor back to the code column, so column 2 cannot
    ''' be chosen directly.
    ''' </summary>
    Private Sub tgrPatronal_Click() Handles tgrPatronal.Click
        Try
            If Me.tgrPatronal.ColumnIndex = 2 Then

                Me.tgrPatronal.ColumnIndex = 1

            End If


        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Opens the "Verba" lookup with an hourglass cursor. A non-empty glbItemSelect means an item
    ''' was picked; it is put into the grid, TAB moves to the next cell, and glbItemSelect is reset
    ''' to Null6 so a later lookup does not reuse it.
    ''' </summary>
    Private Sub tgrPatronal_ButtonClick() Handles tgrPatronal.ButtonClick
        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call ConsultaTabela("Verba", "")

            If glbItemSelect <> "" Then

                Call supTGItemSelect(tgrPatronal)
                Call SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6

            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try


    End Sub

    ''' <summary>
    ''' Same column-to-help mapping as the benefit grid, using this grid's own IDs.
    ''' </summary>
    Private Sub tgrPatronal_ColumnChange() Handles tgrPatronal.ColumnChange
        Try
            Select Case tgrPatronal.ColumnIndex
                Case 1
                    Me.tgrPatronal.HelpContextID = 274710
                Case 2
                    Me.tgrPatronal.HelpContextID = 274710
                Case 3
                    Me.tgrPatronal.HelpContextID = 274720
                Case 4
                    Me.tgrPatronal.HelpContextID = 274730
            End Select


        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Fills cells from LocPatronal(Row), in the same column order used by the patronal
    ''' CellValidate.
    ''' </summary>
    Private Sub tgrPatronal_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrPatronal.Fetch
        Try

            Select Case col

                Case 1
                    Value = LocPatronal(Row).campo1
                Case 2
                    Value = LocPatronal(Row).campo2
                Case 3
                    Value = LocPatronal(Row).campo3
                Case 4
                    Value = LocPatronal(Row).campo4

            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub tgrPatronal_Enter() Handles tgrPatronal.Enter
        Try
            Call supTGGotFocus(tgrPatronal)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Sets LocControle to "Patronal" on any key press in this grid.
    ''' </summary>
    Private Sub tgrPatronal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrPatronal.KeyDown

        Try

            LocControle = "Patronal"

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    Private Sub tgrPatronal_RowInsert(ByVal Row As Integer) Handles tgrPatronal.RowInsert

        Try
            Call IncluiNovaLinha()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    Private Sub tgrPatronal_RowDelete(ByVal Row As Integer) Handles tgrPatronal.RowDelete
        Try


            Call excluilinha()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Same rules as the benefit CellValidate, applied to LocPatronal: blank code deletes non-last
    ''' rows, duplicate codes by Val are refused, unknown codes are cancelled, and new rows default
    ''' to "+" and "M".
    ''' </summary>
    Private Sub tgrPatronal_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrPatronal.CellValidate
        Try


            If Not supValidaCampo(tgrPatronal) Then
                Exit Sub
            End If

            Select Case col

                Case 1

                    If Value = "" Then

                        If Row < VB6ArrayMethods.UBound6(LocPatronal, 1) Then
                            Cancel = False
                            Call excluilinha()
                            Exit Sub
                        End If

                        Exit Sub
                    Else

                        For x = 1 To VB6ArrayMethods.UBound6(LocPatronal, 1)

                            ' The duplicate check is limited to LocPatronal, so a code already
                            ' used in another grid's array is not refused here.
                            If Val(LocPatronal(x).campo1) = Val(Value) And x <> Row Then
                                Call supSMsgBox("Verba já informada!", MsgBoxStyle.Exclamation)
                                Call SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub

                            End If

                        Next


                        LocPatronal(Row).campo2 = Procuraverba(Val(Value), " ")


                        If LocPatronal(Row).campo2 = "" Then

                            Call supSMsgBox("Verba não cadastrada!", MsgBoxStyle.Exclamation)
                            Call SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub

                        Else

                            LocPatronal(Row).campo1 = Value


                            If LocPatronal(Row).campo3 = "" Then
                                LocPatronal(Row).campo3 = "+"
                                LocPatronal(Row).campo4 = "M"

                            End If

                            tgrPatronal.Refresh(0)

                        End If

                    End If


                Case 3

                    If Value = "" Then

                        If Row < VB6ArrayMethods.UBound6(LocPatronal, 1) Then
                            Cancel = False
                            Exit Sub
                        End If

                    End If

                    If Value <> "-" And Value <> "+" Then

                        Call supSMsgBox("Operação inválida!", MsgBoxStyle.Exclamation)
                        Call SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    Else

                        LocPatronal(Row).campo3 = Value
                        tgrPatronal.Refresh(0)
                    End If

                Case 4

                    If Value = "" Then
                        If Row < VB6ArrayMethods.UBound6(LocPatronal, 1) Then
                            Cancel = False
                            Exit Sub
                        End If

                    End If

                    Value = UCase(Value)

                    If UCase(Value) <> "M" And UCase(Value) <> "I" Then

                        Call supSMsgBox("Indicador Valor inválido!", MsgBoxStyle.Exclamation)
                        Call SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub

                    Else

                        LocPatronal(Row).campo4 = Value
                        tgrPatronal.Refresh(0)

                    End If
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Forwards cell changes to supTGCellChange for the pension grid.
    ''' </summary>
    Private Sub tgrPensao_CellChange() Handles TgrPensao.CellChange
        Try
            Call supTGCellChange(TgrPensao)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' As in the other grids, keeps the cursor off the description column.
    ''' </summary>
    Private Sub tgrPensao_Click() Handles TgrPensao.Click
        Try

            If Me.TgrPensao.ColumnIndex = 2 Then

                Me.TgrPensao.ColumnIndex = 1

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Pension version of the verba lookup button, with the same glbItemSelect handshake: fill,
    ''' TAB, then reset to Null6.
    ''' </summary>
    Private Sub tgrPensao_ButtonClick() Handles TgrPensao.ButtonClick

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call ConsultaTabela("Verba", "")

            If glbItemSelect <> "" Then

                Call supTGItemSelect(TgrPensao)
                Call SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6

            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try


    End Sub

    ''' <summary>
    ''' Help IDs for the pension grid columns, with columns 1 and 2 sharing one ID.
    ''' </summary>
    Private Sub tgrPensao_ColumnChange() Handles TgrPensao.ColumnChange
        Try
            Select Case TgrPensao.ColumnIndex
                Case 1
                    Me.TgrPensao.HelpContextID = 274210
                Case 2
                    Me.TgrPensao.HelpContextID = 274210
                Case 3
                    Me.TgrPensao.HelpContextID = 274220
                Case 4
                    Me.TgrPensao.HelpContextID = 274230
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' One grid shows either of two arrays, chosen by optPenBruto at each cell fetch.
    ''' </summary>
    Private Sub tgrPensao_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles TgrPensao.Fetch
        Try
            ' This also rewrites LocControle on every fetch, so after the pension grid repaints,
            ' LocControle names a pension array even if another grid was keyed last.
            If optPenBruto.Value Then
                LocControle = "Pensao"
            Else
                LocControle = "PensaoLiquida"

            End If

            ' For example, with optPenBruto unchecked, column 3 of row 2 shows
            ' LocPensaoLiquida(2).campo3.
            If LocControle = "Pensao" Then

                Select Case col

                    Case 1
                        Value = LocPensao(Row).campo1
                    Case 2
                        Value = LocPensao(Row).campo2
                    Case 3
                        Value = LocPensao(Row).campo3
                    Case 4
                        Value = LocPensao(Row).campo4

                End Select

            Else

                Select Case col

                    Case 1
                        Value = LocPensaoLiquida(Row).campo1
                    Case 2
                        Value = LocPensaoLiquida(Row).campo2
                    Case 3
                        Value = LocPensaoLiquida(Row).campo3
                    Case 4
                        Value = LocPensaoLiquida(Row).campo4

                End Select

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Applies the shared focus routine to the pension grid.
    ''' </summary>
    Private Sub tgrPensao_Enter() Handles TgrPensao.Enter
        Try

            Call supTGGotFocus(TgrPensao)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Pension rows are added through the same IncluiNovaLinha routine as the other grids, without
    ''' a row argument.
    ''' </summary>
    Private Sub tgrPensao_RowInsert(ByVal Row As Integer) Handles TgrPensao.RowInsert

        Try
            Call IncluiNovaLinha()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try


    End Sub
    ''' <summary>
    ''' Pension rows are deleted through excluilinha, which receives no indication of which pension
    ''' array is active.
    ''' </summary>
    Private Sub tgrPensao_RowDelete(ByVal Row As Integer) Handles TgrPensao.RowDelete
        Try

            Call excluilinha()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

End Class
