' Handles the option buttons, tab strip and grids that edit lists of verbas, where one grid can
' show either a gross array or a net (Liquida) array. A click on a gross/net option or on a tab
' picks the array, stores its name in the shared LocControle, sizes the grid from the array's
' upper bound, and calls IncluiNovaLinha to add a blank line when the array is empty. The grids
' then read cell text through Fetch and write edits back through CellValidate. CellValidate checks
' codes, signs and indicators before writing into the array that LocControle names. Every handler
' sends exceptions to supTrataErro.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Class frmFuPrVerbas
    Inherits frmBase


    ''' <summary>
    ''' Switches the retirement grid to the gross array: the frame caption and LocControle change
    ''' first, so that IncluiNovaLinha and later validation act on LocAposentadoria rather than on
    ''' the net array.
    ''' </summary>
    Private Sub optApoBruto_Click() Handles optApoBruto.Click

        Try
            fraAposentado.Caption = "Verbas de Aposentadoria(Bruto)"

            LocControle = "Aposentadoria"
            ' Clearing the rows before resizing makes the grid drop any rows left over from the
            ' net array, which can have a different length.
            tgrAposentadoria.Rows = 0

            ' The arrays are walked from index 1 in this file, so an upper bound of 0 means no
            ' entries; in that case a blank line is added instead, so the grid always offers a row
            ' to type into.
            If UBound6(LocAposentadoria, 1) > 0 Then
                tgrAposentadoria.Rows = UBound6(LocAposentadoria, 1)
            Else
                IncluiNovaLinha()
            End If
            tgrAposentadoria.Refresh(0)
            ' Moves the grid to its last row, where the newest or blank entry is.
            supTGPosicionaUltimaLinha(tgrAposentadoria)

        Catch ex As Exception
            supTrataErro(Err(), vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Runs the shared field validation when focus leaves the option; its Boolean result is not
    ''' used here.
    ''' </summary>
    Private Sub optApoBruto_Leave() Handles optApoBruto.Leave

        Try
            supValidaCampo(optApoBruto)
        Catch ex As Exception
            supTrataErro(Err(), vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Same steps as the gross option, but it targets LocAposentadoriaLiquida and the
    ''' "AposentadoriaLiquida" key, so both share the one grid and only the backing array changes.
    ''' </summary>
    Private Sub optApoLiquido_Click() Handles optApoLiquido.Click

        Try
            fraAposentado.Caption = "Verbas de Aposentadoria(Líquido)"

            LocControle = "AposentadoriaLiquida"
            tgrAposentadoria.Rows = 0

            If UBound6(LocAposentadoriaLiquida, 1) > 0 Then
                tgrAposentadoria.Rows = UBound6(LocAposentadoriaLiquida, 1)
            Else
                IncluiNovaLinha()
            End If
            tgrAposentadoria.Refresh(0)
            supTGPosicionaUltimaLinha(tgrAposentadoria)

        Catch ex As Exception
            supTrataErro(Err(), vbNullString)
        End Try

    End Sub

    Private Sub optApoLiquido_Leave() Handles optApoLiquido.Leave

        Try
            supValidaCampo(optApoLiquido)
        Catch ex As Exception
            supTrataErro(Err(), vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Pension counterpart of the gross retirement option; it binds TgrPensao to LocPensao through
    ''' the "Pensao" key.
    ''' </summary>
    Private Sub optPenBruto_Click() Handles optPenBruto.Click

        Try
            fraPensao.Caption = "Verbas de Pensão(Bruto)"

            LocControle = "Pensao"
            TgrPensao.Rows = 0

            If UBound6(LocPensao, 1) > 0 Then
                TgrPensao.Rows = UBound6(LocPensao, 1)
            Else
                IncluiNovaLinha()
            End If
            TgrPensao.Refresh(0)
            supTGPosicionaUltimaLinha(TgrPensao)

        Catch ex As Exception
            supTrataErro(Err(), vbNullString)
        End Try

    End Sub

    Private Sub optPenBruto_Leave() Handles optPenBruto.Leave

        Try
            supValidaCampo(optPenBruto)
        Catch ex As Exception
            supTrataErro(Err(), vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Binds TgrPensao to LocPensaoLiquida; the grid object is the same as for the gross pension
    ''' option, and LocControle is what tells the two apart.
    ''' </summary>
    Private Sub optPenLiquido_Click() Handles optPenLiquido.Click

        Try
            fraPensao.Caption = "Verbas de Pensão(Líquido)"

            LocControle = "PensaoLiquida"
            TgrPensao.Rows = 0

            If UBound6(LocPensaoLiquida, 1) > 0 Then
                TgrPensao.Rows = UBound6(LocPensaoLiquida, 1)
            Else
                IncluiNovaLinha()
            End If
            TgrPensao.Refresh(0)
            supTGPosicionaUltimaLinha(TgrPensao)

        Catch ex As Exception
            supTrataErro(Err(), vbNullString)
        End Try

    End Sub

    Private Sub optPenLiquido_Leave() Handles optPenLiquido.Leave

        Try
            supValidaCampo(optPenLiquido)
        Catch ex As Exception
            supTrataErro(Err(), vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Remuneration counterpart; it binds tgrRemuneracao to LocRemuneracao through the
    ''' "Remuneracao" key.
    ''' </summary>
    Private Sub optRemBruto_Click() Handles optRemBruto.Click

        Try
            fraRemuneracao.Caption = "Verbas de Remuneração(Bruto)"

            LocControle = "Remuneracao"
            tgrRemuneracao.Rows = 0

            If UBound6(LocRemuneracao, 1) > 0 Then
                tgrRemuneracao.Rows = UBound6(LocRemuneracao, 1)
            Else
                IncluiNovaLinha()
            End If
            tgrRemuneracao.Refresh(0)
            supTGPosicionaUltimaLinha(tgrRemuneracao)

        Catch ex As Exception
            supTrataErro(Err(), vbNullString)
        End Try

    End Sub

    Private Sub optRemBruto_Leave() Handles optRemBruto.Leave

        Try
            supValidaCampo(optRemBruto)
        Catch ex As Exception
            supTrataErro(Err(), vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Binds tgrRemuneracao to LocRemuneracaoLiquida; the steps match the other net options.
    ''' </summary>
    Private Sub optRemLiquido_Click() Handles optRemLiquido.Click

        Try
            fraRemuneracao.Caption = "Verbas de Remuneração(Líquido)"

            LocControle = "RemuneracaoLiquida"
            tgrRemuneracao.Rows = 0

            If UBound6(LocRemuneracaoLiquida, 1) > 0 Then
                tgrRemuneracao.Rows = UBound6(LocRemuneracaoLiquida, 1)
            Else
                IncluiNovaLinha()
            End If
            tgrRemuneracao.Refresh(0)
            supTGPosicionaUltimaLinha(tgrRemuneracao)

        Catch ex As Exception
            supTrataErro(Err(), vbNullString)
        End Try

    End Sub

    Private Sub optRemLiquido_Leave() Handles optRemLiquido.Leave

        Try
            supValidaCampo(optRemLiquido)
        Catch ex As Exception
            supTrataErro(Err(), vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Rebinds the grid of the newly shown tab. Tabs 1 to 3 redo the gross/net choice from the
    ''' current option values, because LocControle may have been changed by another tab. Tabs 4 to 7
    ''' only set LocControle and focus their grid, without resizing it.
    ''' </summary>
    Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click

        Try
            ' The Tab property is zero-based, so adding 1 makes the cases match the tab numbers 1
            ' to 7.
            Select Case picTabs.Tab + 1
                Case 1
                    ' The row count is reset before it is resized from the array; when the array
                    ' is empty, IncluiNovaLinha supplies the line.
                    tgrRemuneracao.Rows = 1
                    If optRemBruto.Value Then
                        LocControle = "Remuneracao"
                        If UBound6(LocRemuneracao, 1) > 0 Then
                            tgrRemuneracao.Rows = UBound6(LocRemuneracao, 1)
                        Else
                            IncluiNovaLinha()
                        End If
                    Else
                        LocControle = "RemuneracaoLiquida"
                        If UBound6(LocRemuneracaoLiquida, 1) > 0 Then
                            tgrRemuneracao.Rows = UBound6(LocRemuneracaoLiquida, 1)
                        Else
                            IncluiNovaLinha()
                        End If
                    End If
                    tgrRemuneracao.Refresh(0)
                    supTGPosicionaUltimaLinha(tgrRemuneracao)

                Case 2
                    tgrAposentadoria.Rows = 1
                    If optApoBruto.Value Then
                        LocControle = "Aposentadoria"
                        If UBound6(LocAposentadoria, 1) > 0 Then
                            tgrAposentadoria.Rows = UBound6(LocAposentadoria, 1)
                        Else
                            IncluiNovaLinha()
                        End If
                    Else
                        LocControle = "AposentadoriaLiquida"
                        If UBound6(LocAposentadoriaLiquida, 1) > 0 Then
                            tgrAposentadoria.Rows = UBound6(LocAposentadoriaLiquida, 1)
                        Else
                            IncluiNovaLinha()
                        End If
                    End If
                    tgrAposentadoria.Refresh(0)
                    ' Returns focus to the grid before it is positioned, which the remuneration
                    ' case does not do.
                    supVoltaCampo(tgrAposentadoria)
                    supTGPosicionaUltimaLinha(tgrAposentadoria)
                Case 3
                    ' For the pension tab the cursor row is also set to the last array index,
                    ' besides the row count.
                    TgrPensao.Rows = 0
                    If optPenBruto.Value Then
                        LocControle = "Pensao"
                        If UBound6(LocPensao, 1) > 0 Then
                            TgrPensao.Rows = UBound6(LocPensao, 1)
                            TgrPensao.RowIndex = UBound6(LocPensao, 1)
                        Else
                            IncluiNovaLinha()
                        End If
                    Else
                        LocControle = "PensaoLiquida"
                        If UBound6(LocPensaoLiquida, 1) > 0 Then
                            TgrPensao.Rows = UBound6(LocPensaoLiquida, 1)
                            TgrPensao.RowIndex = UBound6(LocPensaoLiquida, 1)
                        Else
                            IncluiNovaLinha()
                        End If
                    End If
                    TgrPensao.Refresh(0)
                    supVoltaCampo(TgrPensao)
                    supTGPosicionaUltimaLinha(TgrPensao)
                ' Tabs 4 to 7 change only the LocControle key. Their grids keep whatever row count
                ' they already had.
                Case 4
                    LocControle = "Pessoal"
                    supTGPosicionaUltimaLinha(tgrPessoal)
                    supVoltaCampo(tgrPessoal)
                Case 5
                    LocControle = "Patronal"
                    supTGPosicionaUltimaLinha(tgrPatronal)
                    supVoltaCampo(tgrPatronal)
                Case 6
                    LocControle = "Beneficio"
                    supTGPosicionaUltimaLinha(tgrBeneficio)
                    supVoltaCampo(tgrBeneficio)
                Case 7
                    LocControle = "Amortizacao"
                    supTGPosicionaUltimaLinha(trgAmortizacao)
                    supVoltaCampo(trgAmortizacao)
            End Select

        Catch ex As Exception
            supTrataErro(Err(), vbNullString)
        End Try

    End Sub


    ''' <summary>
    ''' Forwards every cell edit of the retirement grid to the shared grid helper.
    ''' </summary>
    Private Sub tgrAposentadoria_CellChange() Handles tgrAposentadoria.CellChange

        Try
            supTGCellChange(tgrAposentadoria)
        Catch ex As Exception
            supTrataErro(Err(), vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Column 2 holds the description that CellValidate fills from the verba code, so a click there
    ''' moves the user to column 1, the code.
    ''' </summary>
    Private Sub tgrAposentadoria_Click() Handles tgrAposentadoria.Click

        Try
            If tgrAposentadoria.ColumnIndex = 2 Then
                tgrAposentadoria.ColumnIndex = 1
            End If

        Catch ex As Exception
            supTrataErro(Err(), vbNullString)
        End Try

    End Sub


    ''' <summary>
    ''' Opens the verba lookup. A non-empty glbItemSelect after it returns means the user picked an
    ''' item.
    ''' </summary>
    Private Sub tgrAposentadoria_ButtonClick() Handles tgrAposentadoria.ButtonClick

        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ConsultaTabela("Verba", "")

            If glbItemSelect <> "" Then
                ' Places the picked item in the current cell. The TAB key then moves past it, and
                ' the global is reset so the next lookup does not reuse an old choice.
                supTGItemSelect(tgrAposentadoria)
                SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err(), vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Sets a help context for each column; columns 1 and 2 share a topic, since the description
    ''' belongs to the code.
    ''' </summary>
    Private Sub tgrAposentadoria_ColumnChange() Handles tgrAposentadoria.ColumnChange

        Try
            Select Case tgrAposentadoria.ColumnIndex
                Case 1
                    tgrAposentadoria.HelpContextID = 274610
                Case 2
                    tgrAposentadoria.HelpContextID = 274610
                Case 3
                    tgrAposentadoria.HelpContextID = 274620
                Case 4
                    tgrAposentadoria.HelpContextID = 274630
            End Select

        Catch ex As Exception
            supTrataErro(Err(), vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Supplies each cell's text from the array that matches the current gross/net option. This
    ''' overwrites the shared LocControle on every call, so after any repaint of this grid the key
    ''' names one of the two retirement arrays, whichever tab set it before.
    ''' </summary>
    Private Sub tgrAposentadoria_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrAposentadoria.Fetch

        Try
            If optApoBruto.Value Then
                LocControle = "Aposentadoria"
            Else
                LocControle = "AposentadoriaLiquida"
            End If

            ' Columns 1 to 4 map to campo1 to campo4 of the element whose index equals the grid
            ' row. Any other column leaves Value unchanged.
            If LocControle = "Aposentadoria" Then
                Select Case col
                    Case 1
                        Value = LocAposentadoria(Row).campo1
                    Case 2
                        Value = LocAposentadoria(Row).campo2
                    Case 3
                        Value = LocAposentadoria(Row).campo3
                    Case 4
                        Value = LocAposentadoria(Row).campo4
                End Select
            Else
                Select Case col
                    Case 1
                        Value = LocAposentadoriaLiquida(Row).campo1
                    Case 2
                        Value = LocAposentadoriaLiquida(Row).campo2
                    Case 3
                        Value = LocAposentadoriaLiquida(Row).campo3
                    Case 4
                        Value = LocAposentadoriaLiquida(Row).campo4
                End Select
            End If

        Catch ex As Exception
            supTrataErro(Err(), vbNullString)
        End Try

    End Sub

    Private Sub tgrAposentadoria_Enter() Handles tgrAposentadoria.Enter

        Try
            supTGGotFocus(tgrAposentadoria)
        Catch ex As Exception
            supTrataErro(Err(), vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' The Row argument is not used; adding the line is left to IncluiNovaLinha.
    ''' </summary>
    Private Sub tgrAposentadoria_RowInsert(ByVal Row As Integer) Handles tgrAposentadoria.RowInsert

        Try
            IncluiNovaLinha()
        Catch ex As Exception
            supTrataErro(Err(), vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' The Row argument is ignored here as well; removal is left to excluilinha.
    ''' </summary>
    Private Sub tgrAposentadoria_RowDelete(ByVal Row As Integer) Handles tgrAposentadoria.RowDelete

        Try
            excluilinha()
        Catch ex As Exception
            supTrataErro(Err(), vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Validates an edited retirement cell and copies it into the array named by LocControle.
    ''' Setting Cancel to True keeps the user in the cell. Column 2 has no case, since it is filled
    ''' only as a side effect of column 1.
    ''' </summary>
    Private Sub tgrAposentadoria_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrAposentadoria.CellValidate

        Try
            ' If the shared field check fails, the handler returns without touching Cancel or the
            ' array.
            If Not supValidaCampo(tgrAposentadoria) Then
                Exit Sub
            End If

            If LocControle = "Aposentadoria" Then
                Select Case col
                    Case 1
                        ' Erasing the code of any row but the last deletes that row. On the last
                        ' row the empty value is accepted as is, so a trailing blank line can
                        ' stay.
                        If Value = "" Then
                            If Row < UBound6(LocAposentadoria, 1) Then
                                Cancel = False
                                excluilinha()
                                Exit Sub
                            End If
                            Exit Select
                        End If
                        ' Duplicate check by numeric value: "012" and "12" both give Val 12 and
                        ' count as the same verba. The row being edited is skipped so that
                        ' re-entering its own code passes.
                        For x = 1 To UBound6(LocAposentadoria, 1)
                            If Val(LocAposentadoria(x).campo1) = Val(Value) And x <> Row Then
                                supSMsgBox("Verba já informada!", vbExclamation)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        Next x
                        ' The description is written before it is checked, so a failed lookup
                        ' leaves campo2 empty while campo1 keeps its old code.
                        LocAposentadoria(Row).campo2 = Procuraverba(Val(Value), " ")
                        If LocAposentadoria(Row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        Else
                            LocAposentadoria(Row).campo1 = Value
                            ' Default sign "+" and indicator "M" are filled only when the row has
                            ' no sign yet. Changing the code on an existing row keeps its earlier
                            ' sign and indicator.
                            If LocAposentadoria(Row).campo3 = "" Then
                                LocAposentadoria(Row).campo3 = "+"
                                LocAposentadoria(Row).campo4 = "M"
                            End If
                        End If
                        tgrAposentadoria.Refresh(0)

                    Case 3
                        ' An empty sign on a row before the last exits without storing anything.
                        ' On the last row the empty value falls through and is rejected as an
                        ' invalid operation.
                        If Value = "" Then
                            If Row < UBound6(LocAposentadoria, 1) Then
                                Cancel = False
                                Exit Sub
                            End If
                        End If
                        ' Only "+" or "-" are accepted as the operation sign.
                        If Value <> "-" And Value <> "+" Then
                            supSMsgBox("Operação inválida!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                        LocAposentadoria(Row).campo3 = Value
                        tgrAposentadoria.Refresh(0)
                    Case 4
                        If Value = "" Then
                            If Row < UBound6(LocAposentadoria, 1) Then
                                Cancel = False
                                Exit Sub
                            End If
                        End If
                        ' Value is ByRef, so the uppercase form also goes back to the grid: typing
                        ' "i" stores and shows "I". Only "M" or "I" pass.
                        Value = UCase(Value)
                        If UCase(Value) <> "M" And UCase(Value) <> "I" Then
                            supSMsgBox("Indicador Valor inválido!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                        LocAposentadoria(Row).campo4 = Value
                        tgrAposentadoria.Refresh(0)
                End Select
            Else
                ' Mirror of the gross branch, applied to LocAposentadoriaLiquida. Any change to
                ' the rules above has to be repeated here.
                Select Case col
                    Case 1
                        If Value = "" Then
                            If Row < UBound6(LocAposentadoriaLiquida, 1) Then
                                Cancel = False
                                excluilinha()
                                Exit Sub
                            End If
                            Exit Select
                        End If
                        ' Same duplicate test by Val, limited to the net array. The same code can
                        ' therefore appear in both the gross and the net lists.
                        For x = 1 To UBound6(LocAposentadoriaLiquida, 1)
                            If Val(LocAposentadoriaLiquida(x).campo1) = Val(Value) And x <> Row Then
                                supSMsgBox("Verba já informada!", vbExclamation)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        Next x
                        ' As in the gross branch, campo2 is overwritten before the check, so an
                        ' unknown code leaves the description empty.
                        LocAposentadoriaLiquida(Row).campo2 = Procuraverba(Val(Value), " ")
                        If LocAposentadoriaLiquida(Row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        Else
                            LocAposentadoriaLiquida(Row).campo1 = Value
                            If LocAposentadoriaLiquida(Row).campo3 = "" Then
                                LocAposentadoriaLiquida(Row).campo3 = "+"
                                LocAposentadoriaLiquida(Row).campo4 = "M"
                            End If
                        End If
                        tgrAposentadoria.Refresh(0)

                    Case 3
                        ' Same rule as the gross branch: an empty sign is accepted only when the
                        ' row is not the last.
                        If Value = "" Then
                            If Row < UBound6(LocAposentadoriaLiquida, 1) Then
                                Cancel = False
                                Exit Sub
                            End If
                        End If
                        If Value <> "-" And Value <> "+" Then
                            supSMsgBox("Operação inválida!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                        LocAposentadoriaLiquida(Row).campo3 = Value
                        tgrAposentadoria.Refresh(0)
                    Case 4
                        If Value = "" Then
                            If Row < UBound6(LocAposentadoriaLiquida, 1) Then
                                Cancel = False
                                Exit Sub
                            End If
                        End If
                        ' Uppercased in place for the grid as well, then limited to "M" or "I".
                        Value = UCase(Value)
                        If UCase(Value) <> "M" And UCase(Value) <> "I" Then
                            supSMsgBox("Indicador Valor inválido!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                        LocAposentadoriaLiquida(Row).campo4 = Value
                        tgrAposentadoria.Refresh(0)
                End Select
            End If

        Catch ex As Exception
            supTrataErro(Err(), vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' The benefit grid hands its cell edits to the same helper as the retirement grid.
    ''' </summary>
    Private Sub tgrBeneficio_CellChange() Handles tgrBeneficio.CellChange

        Try
            supTGCellChange(tgrBeneficio)
        Catch ex As Exception
            supTrataErro(Err(), vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Sends a click on column 2 back to column 1, as the retirement grid does.
    ''' </summary>
    Private Sub tgrBeneficio_Click() Handles tgrBeneficio.Click

        Try
            If tgrBeneficio.ColumnIndex = 2 Then
                tgrBeneficio.ColumnIndex = 1
            End If

        Catch ex As Exception
            supTrataErro(Err(), vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Same lookup flow as the retirement grid's button: the item picked in ConsultaTabela is
    ''' placed through supTGItemSelect, then glbItemSelect is cleared.
    ''' </summary>
    Private Sub tgrBeneficio_ButtonClick() Handles tgrBeneficio.ButtonClick

        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ConsultaTabela("Verba", "")

            If glbItemSelect <> "" Then
                supTGItemSelect(tgrBeneficio)
                SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err(), vbNullString)
        End Try

    End Sub
End Class
