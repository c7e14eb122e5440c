' Event handlers for three data grids on one form that edit lists of verba codes: a pension grid,
' a personnel grid and a remuneration grid. The grids hold no data of their own. Fetch handlers
' copy campo1 to campo5 of a form-level array entry into the cell the grid asks for, and
' CellValidate handlers check the typed value, write it back into that array, then refresh the
' grid. The pension and remuneration grids each switch between a gross and a net array according
' to an option button. The form-level LocControle string names the current array or grid; the
' pension validator, the personnel key handler and the remuneration fetch overwrite it, and the
' remuneration click reads it. Row insertion and deletion go to the form's IncluiNovaLinha and
' excluilinha, and the lookup buttons fill cells through the shared glbItemSelect value.
Imports VBLibrary
Imports SulibSystem = SULibrary.modSULIB
Imports SUGridSystem = SULibrary.modSUGRID

Partial Friend Class frmFuPrVerbas
    Inherits frmBase

    ''' <summary>
    ''' Validates an edit in the pension grid and stores it in LocPensao (gross) or LocPensaoLiquida
    ''' (net), chosen by optPenBruto. Column 1 takes the verba code, column 3 the sign and column 4
    ''' the M/I indicator, while column 2 is filled from the lookup. A rejection sets Cancel to True
    ''' and sends HOME so the caret returns to the start of the cell for retyping.
    ''' </summary>
    Private Sub tgrPensao_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles TgrPensao.CellValidate
        Try
            ' When the shared field check fails, the handler returns with Cancel untouched, so the
            ' edit is neither stored in the array nor rejected here.
            If Not SulibSystem.supValidaCampo(TgrPensao) Then Exit Sub

            ' LocControle is rewritten on every validation, so the branch below follows the option
            ' button as it stands at the moment of the edit, not whichever grid set the field
            ' last.
            If optPenBruto.Value Then
                LocControle = "Pensao"
            Else
                LocControle = "PensaoLiquida"
            End If
            Select Case LocControle
                Case "Pensao"
                    Select Case col
                        Case 1
                            ' Clearing the code on a row before the last array index accepts the
                            ' edit and hands the row to excluilinha. On the last index an empty
                            ' value gets no exemption and falls through to the checks below.
                            If Value = "" Then
                                If Row < VB6ArrayMethods.UBound6(LocPensao, 1) Then
                                    Cancel = False
                                    Call excluilinha()
                                    Exit Sub
                                End If
                            End If
                            ' Duplicates are compared numerically through Val, so "012" collides
                            ' with an existing "12", and "12a" does too because Val stops at the
                            ' first non-digit. The current row is skipped, so re-entering its own
                            ' code passes.
                            For x = 1 To VB6ArrayMethods.UBound6(LocPensao, 1)
                                If Val(LocPensao(x).campo1) = Val(Value) And Not x = Row Then
                                    SulibSystem.supSMsgBox("Verba já informada!", vbExclamation)
                                    modRotinas.SendKeys("{HOME}", False)
                                    Cancel = True
                                    Exit Sub
                                End If
                            Next x

                            ' The lookup result goes into column 2 before it is checked, and an
                            ' empty result is treated as an unregistered code. The code itself
                            ' reaches campo1 only after the lookup succeeds.
                            LocPensao(Row).campo2 = modComum.Procuraverba(Val(Value), " ")
                            If LocPensao(Row).campo2 = "" Then
                                SulibSystem.supSMsgBox("Verba não cadastrada!", vbExclamation)
                                modRotinas.SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            Else
                                TgrPensao.Refresh(0)
                            End If
                            LocPensao(Row).campo1 = Value
                            ' Defaults "+" and "M" are applied only while the sign is still empty,
                            ' so changing the code on a row that already has a sign keeps its sign
                            ' and indicator.
                            If LocPensao(Row).campo3 = "" Then
                                LocPensao(Row).campo3 = "+"
                                LocPensao(Row).campo4 = "M"
                            End If
                            TgrPensao.Refresh(0)
                        Case 3
                            ' An empty sign on an earlier row is accepted and leaves the stored
                            ' sign unchanged. Otherwise only the literal characters - and + pass.
                            If Value = "" Then
                                If Row < VB6ArrayMethods.UBound6(LocPensao, 1) Then
                                    Cancel = False
                                    Exit Sub
                                End If
                            End If
                            If Not (Value = "-" Or Value = "+") Then
                                SulibSystem.supSMsgBox("Operação inválida!", vbExclamation)
                                modRotinas.SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            Else
                                LocPensao(Row).campo3 = Value
                                TgrPensao.Refresh(0)
                            End If
                        Case 4
                            If Value = "" Then
                                If Row < VB6ArrayMethods.UBound6(LocPensao, 1) Then
                                    Cancel = False
                                    Exit Sub
                                End If
                            End If
                            Value = UCase(Value)
                            If Not (UCase(Value) = "M" Or UCase(Value) = "I") Then
                                SulibSystem.supSMsgBox("Indicador Valor inválido!", vbExclamation)
                                modRotinas.SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            Else
                                LocPensao(Row).campo4 = Value
                                TgrPensao.Refresh(0)
                            End If
                    End Select
                ' The net branch repeats the gross rules against LocPensaoLiquida, so a rule
                ' changed in one branch must be changed in the other.
                Case "PensaoLiquida"
                    Select Case col
                        Case 1
                            If Value = "" Then
                                If Row < VB6ArrayMethods.UBound6(LocPensaoLiquida, 1) Then
                                    Cancel = False
                                    Call excluilinha()
                                    Exit Sub
                                End If
                            End If
                            ' Duplicates are looked for only within the net array, so the same
                            ' code may appear once in the gross list and once in the net list.
                            For x = 1 To VB6ArrayMethods.UBound6(LocPensaoLiquida, 1)
                                If Val(LocPensaoLiquida(x).campo1) = Val(Value) And Not x = Row Then
                                    SulibSystem.supSMsgBox("Verba já informada!", vbExclamation)
                                    modRotinas.SendKeys("{HOME}", False)
                                    Cancel = True
                                    Exit Sub
                                End If
                            Next x
                            LocPensaoLiquida(Row).campo2 = modComum.Procuraverba(Val(Value), " ")
                            If LocPensaoLiquida(Row).campo2 = "" Then
                                SulibSystem.supSMsgBox("Verba não cadastrada!", vbExclamation)
                                modRotinas.SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            Else
                                TgrPensao.Refresh(0)
                            End If
                            LocPensaoLiquida(Row).campo1 = Value
                            If LocPensaoLiquida(Row).campo3 = "" Then
                                LocPensaoLiquida(Row).campo3 = "+"
                                LocPensaoLiquida(Row).campo4 = "M"
                            End If
                            TgrPensao.Refresh(0)
                        Case 3
                            If Value = "" Then
                                If Row < VB6ArrayMethods.UBound6(LocPensaoLiquida, 1) Then
                                    Cancel = False
                                    Exit Sub
                                End If
                            End If
                            If Not (Value = "-" Or Value = "+") Then
                                SulibSystem.supSMsgBox("Operação inválida!", vbExclamation)
                                modRotinas.SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            Else
                                LocPensaoLiquida(Row).campo3 = Value
                                TgrPensao.Refresh(0)
                            End If
                        Case 4
                            If Value = "" Then
                                If Row < VB6ArrayMethods.UBound6(LocPensaoLiquida, 1) Then
                                    Cancel = False
                                    Exit Sub
                                End If
                            End If
                            Value = UCase(Value)
                            If Not (UCase(Value) = "M" Or UCase(Value) = "I") Then
                                SulibSystem.supSMsgBox("Indicador Valor inválido!", vbExclamation)
                                modRotinas.SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            Else
                                LocPensaoLiquida(Row).campo4 = Value
                                TgrPensao.Refresh(0)
                            End If
                    End Select
            End Select
        Catch Ex As Exception
            ' Errors go to the shared error routine through Err, and Cancel keeps whatever value
            ' it had when the exception occurred.
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub


#Region "tgrPessoal"
    Private Sub tgrPessoal_CellChange() Handles tgrPessoal.CellChange
        Try
            ' Each cell change in the personnel grid is passed to the shared grid routine.
            SUGridSystem.supTGCellChange(tgrPessoal)
        Catch Ex As Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrPessoal_Click() Handles tgrPessoal.Click
        Try
            ' Clicking column 2, which CellValidate fills from the lookup, moves the cursor to
            ' column 1.
            If tgrPessoal.ColumnIndex = 2 Then
                tgrPessoal.ColumnIndex = 1
            End If
        Catch Ex As Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrPessoal_ButtonClick() Handles tgrPessoal.ButtonClick
        Try

            ' Only column 1 opens the verba lookup; buttons in other columns do nothing.
            Select Case tgrPessoal.ColumnIndex
                Case 1
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                    Call modGPLIB.ConsultaTabela("Verba", "")
                    ' An empty glbItemSelect means the lookup closed without a choice, so the grid
                    ' is left alone. After a choice, supTGItemSelect places it in the grid and TAB
                    ' leaves the cell.
                    If SulibSystem.glbItemSelect <> "" Then
                        SUGridSystem.supTGItemSelect(tgrPessoal)
                        modRotinas.SendKeys("{TAB}", False)
                        ' Resetting the shared selection to Null6 keeps a later lookup from
                        ' reusing this pick.
                        SulibSystem.glbItemSelect = VB6VariantMethods.Null6
                    End If
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End Select
        Catch Ex As Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrPessoal_ColumnChange() Handles tgrPessoal.ColumnChange
        Try
            ' Each column gets a help topic, but columns 1 and 2 share one, so the lookup-filled
            ' column shows the code column's help.
            Select Case tgrPessoal.ColumnIndex
                Case 1
                    tgrPessoal.HelpContextID = 274810
                Case 2
                    tgrPessoal.HelpContextID = 274810
                Case 3
                    tgrPessoal.HelpContextID = 274820
                Case 4
                    tgrPessoal.HelpContextID = 274830
            End Select
        Catch Ex As Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrPessoal_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrPessoal.Fetch
        Try
            ' Nothing is supplied while the grid's current RowIndex is 0, whatever Row is being
            ' asked for; otherwise column n reads campon of LocPessoal, for n from 1 to 5.
            If tgrPessoal.RowIndex = 0 Then Exit Sub
            Select Case col
                Case 1
                    Value = LocPessoal(Row).campo1
                Case 2
                    Value = LocPessoal(Row).campo2
                Case 3
                    Value = LocPessoal(Row).campo3
                Case 4
                    Value = LocPessoal(Row).campo4
                Case 5
                    Value = LocPessoal(Row).campo5
            End Select
        Catch Ex As Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub


    Private Sub tgrPessoal_Enter() Handles tgrPessoal.Enter
        Try
            ' Focus arriving at the personnel grid is passed to the shared grid routine.
            SUGridSystem.supTGGotFocus(tgrPessoal)
        Catch Ex As Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrPessoal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrPessoal.KeyDown
        Try
            ' Any key pressed here marks the personnel grid as current in LocControle, the same
            ' field the pension validator and the remuneration handlers set and read.
            LocControle = "Pessoal"
        Catch Ex As Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrPessoal_RowInsert(ByVal Row As Integer) Handles tgrPessoal.RowInsert
        Try
            ' IncluiNovaLinha takes no arguments, so the position reported in Row is not passed
            ' on.
            Call IncluiNovaLinha()
        Catch Ex As Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrPessoal_RowDelete(ByVal Row As Integer) Handles tgrPessoal.RowDelete
        Try
            ' excluilinha is likewise called without the deleted Row.
            Call excluilinha()
        Catch Ex As Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the pension rules for columns 1, 3 and 4 to LocPessoal alone, and adds column 5, an
    ''' N/S décimo indicator.
    ''' </summary>
    Private Sub tgrPessoal_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrPessoal.CellValidate
        Try

            If Not SulibSystem.supValidaCampo(tgrPessoal) Then Exit Sub

            Select Case col
                Case 1
                    If Value = "" Then
                        If Row < VB6ArrayMethods.UBound6(LocPessoal, 1) Then
                            Cancel = False
                            Call excluilinha()
                            Exit Sub
                        End If
                    End If
                    ' The duplicate scan covers every index of LocPessoal, the last included, and
                    ' skips only the row being edited.
                    For x = 1 To VB6ArrayMethods.UBound6(LocPessoal, 1)
                        If Val(LocPessoal(x).campo1) = Val(Value) And Not x = Row Then
                            SulibSystem.supSMsgBox("Verba já informada!", vbExclamation)
                            modRotinas.SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                    Next x
                    LocPessoal(Row).campo2 = modComum.Procuraverba(Val(Value), " ")
                    If LocPessoal(Row).campo2 = "" Then
                        SulibSystem.supSMsgBox("Verba não cadastrada!", vbExclamation)
                        modRotinas.SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    Else
                        ' Only here is the code stored into campo1; a failed lookup still leaves
                        ' its empty result in campo2.
                        LocPessoal(Row).campo1 = Value
                    End If
                    If LocPessoal(Row).campo3 = "" Then
                        LocPessoal(Row).campo3 = "+"
                        LocPessoal(Row).campo4 = "M"
                    End If
                    tgrPessoal.Refresh(0)
                Case 3
                    If Value = "" Then
                        If Row < VB6ArrayMethods.UBound6(LocPessoal, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    End If
                    If Not (Value = "-" Or Value = "+") Then
                        SulibSystem.supSMsgBox("Operação inválida!", vbExclamation)
                        modRotinas.SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    Else
                        LocPessoal(Row).campo3 = Value
                        tgrPessoal.Refresh(0)
                    End If
                Case 4
                    If Value = "" Then
                        If Row < VB6ArrayMethods.UBound6(LocPessoal, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    End If
                    Value = UCase(Value)
                    If Not (UCase(Value) = "M" Or UCase(Value) = "I") Then
                        SulibSystem.supSMsgBox("Indicador Valor inválido!", vbExclamation)
                        modRotinas.SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    Else
                        LocPessoal(Row).campo4 = Value
                        tgrPessoal.Refresh(0)
                    End If
                Case 5
                    ' Column 5 has no empty-value exemption, so an empty cell fails the N/S test
                    ' on every row. Unlike column 4, Value itself is not uppercased; only the copy
                    ' in campo5 is.
                    If Not (UCase(Value) = "N" Or UCase(Value) = "S") Then
                        SulibSystem.supSMsgBox("Indicador Décimo inválido!", vbExclamation)
                        modRotinas.SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    Else
                        LocPessoal(Row).campo5 = UCase(Value)
                        tgrPessoal.Refresh(0)
                    End If
            End Select
        Catch Ex As Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region "Grid TgrRemuneracao"

    Private Sub TgrRemuneracao_CellChange() Handles tgrRemuneracao.CellChange
        Try
            ' Each cell change in the remuneration grid is passed to the shared grid routine.
            SUGridSystem.supTGCellChange(tgrRemuneracao)
        Catch Ex As Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub TgrRemuneracao_Click() Handles tgrRemuneracao.Click
        Try
            ' Columns 2 to 4 cannot be entered on a row whose code is still empty; the click is
            ' moved back to column 1. The array comes from LocControle as TgrRemuneracao_Fetch
            ' last set it, and any other value, such as "Pessoal" from the personnel grid, selects
            ' the net array.
            If LocControle = "Remuneracao" Then
                Select Case tgrRemuneracao.ColumnIndex
                    Case 2 To 4
                        ' The grid's RowIndex is used directly as the array index of the row being
                        ' checked.
                        If LocRemuneracao(tgrRemuneracao.RowIndex).campo1 = "" Then
                            tgrRemuneracao.ColumnIndex = 1
                        End If
                End Select
            Else
                Select Case tgrRemuneracao.ColumnIndex
                    Case 2 To 4
                        If LocRemuneracaoLiquida(tgrRemuneracao.RowIndex).campo1 = "" Then
                            tgrRemuneracao.ColumnIndex = 1
                        End If
                End Select
            End If
        Catch Ex As Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub TgrRemuneracao_ButtonClick() Handles tgrRemuneracao.ButtonClick
        Try
            ' Unlike the personnel grid, this button opens the verba lookup from any column.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            Call modGPLIB.ConsultaTabela("Verba", "")
            ' The same select, TAB and reset sequence as the personnel lookup; an empty
            ' glbItemSelect leaves the grid unchanged.
            If SulibSystem.glbItemSelect <> "" Then
                SUGridSystem.supTGItemSelect(tgrRemuneracao)
                modRotinas.SendKeys("{TAB}", False)
                SulibSystem.glbItemSelect = VB6VariantMethods.Null6
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch Ex As Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub TgrRemuneracao_ColumnChange() Handles tgrRemuneracao.ColumnChange
        Try
            ' Columns 1 and 2 share a help topic here as well; columns 3 and 4 each have their
            ' own.
            Select Case tgrRemuneracao.ColumnIndex
                Case 1
                    tgrRemuneracao.HelpContextID = 274010
                Case 2
                    tgrRemuneracao.HelpContextID = 274010
                Case 3
                    tgrRemuneracao.HelpContextID = 274020
                Case 4
                    tgrRemuneracao.HelpContextID = 274030
            End Select
        Catch Ex As Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub TgrRemuneracao_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrRemuneracao.Fetch
        Try
            ' Every fetch re-reads optRemBruto and overwrites LocControle, so painting this grid
            ' changes the shared state the other handlers branch on.
            If optRemBruto.Value Then
                LocControle = "Remuneracao"
            Else
                LocControle = "RemuneracaoLiquida"
            End If
            If LocControle = "Remuneracao" Then
                ' Column n reads campon of the chosen array, for columns 1 to 4; other column
                ' numbers leave Value as the grid passed it.
                Select Case col
                    Case 1
                        Value = LocRemuneracao(Row).campo1
                    Case 2
                        Value = LocRemuneracao(Row).campo2
                    Case 3
                        Value = LocRemuneracao(Row).campo3
                    Case 4
                        Value = LocRemuneracao(Row).campo4
                End Select
            Else
                Select Case col
                    Case 1
                        Value = LocRemuneracaoLiquida(Row).campo1
                    Case 2
                        Value = LocRemuneracaoLiquida(Row).campo2
                    Case 3
                        Value = LocRemuneracaoLiquida(Row).campo3
                    Case 4
                        Value = LocRemuneracaoLiquida(Row).campo4
                End Select
            End If
        Catch Ex As Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub


    Private Sub TgrRemuneracao_Enter() Handles tgrRemuneracao.Enter
        Try
            ' Focus arriving at the remuneration grid is passed to the shared grid routine.
            SUGridSystem.supTGGotFocus(tgrRemuneracao)
        Catch Ex As Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub TgrRemuneracao_RowInsert(ByVal Row As Integer) Handles tgrRemuneracao.RowInsert
        Try
            ' As with the personnel grid, the inserted Row is not passed to IncluiNovaLinha.
            Call IncluiNovaLinha()
        Catch Ex As Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub TgrRemuneracao_RowDelete(ByVal Row As Integer) Handles tgrRemuneracao.RowDelete
        Try
            ' The deleted Row is not passed to excluilinha either.
            Call excluilinha()
        Catch Ex As Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

End Class
