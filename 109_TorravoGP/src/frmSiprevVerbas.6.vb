' Handles the events of three editable grids (patronal, pessoal and remuneração). Each grid shows
' an array of records. In each record, campo1 holds the verba code, campo2 its looked-up
' description, campo3 a "+" or "-" sign and campo4 an indicator stored as "I" or "M". Fetch
' handlers copy array fields into cells, and CellValidate handlers check each edit, write it back
' to the array and refresh the grid. Row insert, row delete and some key codes call
' IncluiNovaLinha and excluilinha, which take no grid argument, after LocControle has been set to
' the active grid's name. Every handler catches exceptions and passes Err to supTrataErro.
Imports SULibrary
Imports VBLibrary

Partial Friend Class frmSiprevVerbas
    Inherits frmBase

    ''' <summary>
    ''' Button bar whose buttons are reached by name: the Click handlers enable "Grava", and the
    ''' KeyDown handlers can send focus to "Limpa" or to the bar itself.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

#Region " Variaveis do form "

#End Region

#Region " Patronal "

    ''' <summary>
    ''' Passes each typed character to supTGKeyPress with this grid; KeyAscii is ByRef, so the
    ''' helper receives the caller's variable.
    ''' </summary>
    Private Sub tgrPatronal_KeyPress(ByRef KeyAscii As Short) Handles tgrPatronal.KeyPress
        Try
            supTGKeyPress(tgrPatronal, KeyAscii)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Row changes are handed to supTGRowChange for this grid, the same as in the other two grids.
    ''' </summary>
    Private Sub tgrPatronal_RowChange() Handles tgrPatronal.RowChange
        Try
            supTGRowChange(tgrPatronal)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Validates an edited cell in the patronal grid, with Row indexing LocPatronal directly;
    ''' setting Cancel to True rejects the edit, and column 2 (the description) has no case, so
    ''' edits there pass through without checks.
    ''' </summary>
    Private Sub tgrPatronal_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrPatronal.CellValidate
        Try

            ' When supValidaCampo returns False, no check runs, and neither Cancel nor the array
            ' is touched.
            If Not supValidaCampo(tgrPatronal) Then Exit Sub

            Select Case col

                Case 1 'Verba
                    ' A code of "0" is refused only when the row already has a description, sign
                    ' or indicator; on an otherwise empty row, "0" goes on to the duplicate and
                    ' lookup checks below.
                    If Value = "0" AndAlso (Not IsNull(LocPatronal(Row).campo2) Or Not IsNull(LocPatronal(Row).campo3) Or Not IsNull(LocPatronal(Row).campo4)) Then
                        supSMsgBox("Campo de Conteúdo Obrigatório!", MsgBoxStyle.Exclamation)
                        ' Each rejection sends the Home key and sets Cancel before leaving, so the
                        ' user stays on the cell.
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub

                    ElseIf Value = "" Then  'Verifica se a Verba deve ser Excluída
                        'Somente pode ser Excluída se Não for a Última Linha - o Grid sempre tem uma Última Linha para o Client poder Informar
                        If Row < VB6ArrayMethods.UBound6(LocPatronal, 1) Then
                            ' Blanking the code on any row above the last one deletes that row. On
                            ' the last row, the blank falls through and is stored as an empty
                            ' campo1 below, because that row is kept for new entries.
                            Cancel = False
                            excluilinha()
                            Exit Sub

                        End If

                    Else
                        'Incluir ou Alterar uma Verba

                        'Verifica se a VERBA já Existe no vetor
                        For x = 1 To VB6ArrayMethods.UBound6(LocPatronal, 1)
                            ' Codes are compared by Val, so "012" typed on row 3 counts as a
                            ' duplicate of "12" on row 1. A blank campo1 gives Val 0, so "0"
                            ' collides with any other empty row.
                            If Val(LocPatronal(x).campo1) = Val(Value) And x <> Row Then
                                supSMsgBox("Verba já informada!", MsgBoxStyle.Exclamation)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub

                            End If

                        Next

                        'Verifica se a VERBA é uma verba cadastrada
                        LocPatronal(Row).campo2 = Procuraverba(Val(Value), " ")
                        ' Procuraverba's result is written into campo2 before it is tested. When
                        ' the lookup returns "", the row's description is already empty at the
                        ' moment the edit is cancelled.
                        If LocPatronal(Row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", MsgBoxStyle.Exclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub

                        End If

                        ' Refreshes the grid after campo2 gets the new description.
                        tgrPatronal.Refresh(0)

                    End If

                    ' The typed code is stored only after every check has passed. This line is
                    ' also reached for a blank on the last row.
                    LocPatronal(Row).campo1 = Value


                Case 3 'Valor da Verba
                    ' A blank sign on a row above the last is accepted and campo3 keeps its
                    ' earlier value. On the last row, a blank reaches the check below and is
                    ' rejected.
                    If Value = "" AndAlso Row < VB6ArrayMethods.UBound6(LocPatronal, 1) Then
                        Cancel = False
                        Exit Sub

                    End If

                    ' Only the exact one-character strings are accepted; "+1" or " -" are
                    ' rejected.
                    If Value <> "-" And Value <> "+" Then
                        supSMsgBox("Valor da Operação inválido! Os valores aceitos são somente os caracteres ' + ' e ' - '  ", MsgBoxStyle.Exclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub

                    End If

                    'Atualiza o Vetor
                    LocPatronal(Row).campo3 = Value

                    tgrPatronal.Refresh(0)

                Case 4 'Indicador Valor (Integral ou Mensal)
                    ' As with the sign column, a blank indicator is accepted without change only
                    ' above the last row.
                    If Value = "" AndAlso Row < VB6ArrayMethods.UBound6(LocPatronal, 1) Then
                        Cancel = False
                        Exit Sub

                    End If

                    ' The comparison ignores case, so "mensal" or "MENSAL" both pass, while
                    ' "Mensais" is rejected.
                    If UCase(Value) <> "MENSAL" And UCase(Value) <> "INTEGRAL" Then
                        supSMsgBox("Indicador Valor inválido!", MsgBoxStyle.Exclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub

                    ElseIf UCase(Value) = "INTEGRAL" Then
                        ' The indicator is stored as a single letter; the Fetch handlers turn "I"
                        ' and "M" back into the full words for display.
                        LocPatronal(Row).campo4 = "I"

                    End If

                    If UCase(Value) = "MENSAL" Then
                        LocPatronal(Row).campo4 = "M"

                    End If

                    tgrPatronal.Refresh(0)

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

#End Region

#Region " Pessoal "

    ''' <summary>
    ''' Cell edits in the pessoal grid are passed to supTGCellChange.
    ''' </summary>
    Private Sub tgrPessoal_CellChange() Handles tgrPessoal.CellChange
        Try
            'Atualiza o Buffer
            supTGCellChange(tgrPessoal)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' A click on column 2 (the description) moves the cursor to column 1, and any click enables
    ''' the "Grava" button.
    ''' </summary>
    Private Sub tgrPessoal_Click() Handles tgrPessoal.Click
        Try
            If tgrPessoal.ColumnIndex = 2 Then
                tgrPessoal.ColumnIndex = 1
            End If

            sbbButtonBar.ButtonEnabled("Grava") = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Opens the verba lookup with an hourglass pointer. When an item was chosen, it is put into
    ''' the grid by supTGItemSelect.
    ''' </summary>
    Private Sub tgrPessoal_ButtonClick() Handles tgrPessoal.ButtonClick
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ConsultaTabela("Verba", "")

            ' Runs only when ConsultaTabela left a selection. It then sends Tab to leave the cell
            ' and resets glbItemSelect to Null6, so no selection stays pending for the next
            ' lookup.
            If glbItemSelect <> "" Then supTGItemSelect(tgrPessoal) : SendKeys("{TAB}", False) : glbItemSelect = VB6VariantMethods.Null6

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Supplies the display text for a cell from LocPessoal, using Row as the array index.
    ''' </summary>
    Private Sub tgrPessoal_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrPessoal.Fetch
        Try
            ' The guard tests the grid's current RowIndex, not the Row argument, so no cell gets a
            ' value while the grid sits on row 0.
            If tgrPessoal.RowIndex = 0 Then Exit Sub

            Select Case col

                Case 1
                    Value = LocPessoal(Row).campo1 'verba

                Case 2
                    Value = LocPessoal(Row).campo2 'descricao verba

                Case 3
                    Value = LocPessoal(Row).campo3 'Valor da Verba

                Case 4
                    ' "I" shows as "Integral" and "M" as "Mensal". Full words already stored pass
                    ' through unchanged, and any other content leaves Value as it came in.
                    If LocPessoal(Row).campo4 = "I" Then
                        Value = "Integral"
                    End If

                    If LocPessoal(Row).campo4 = "M" Then
                        Value = "Mensal"
                    End If

                    If LocPessoal(Row).campo4 = "Integral" Or LocPessoal(Row).campo4 = "Mensal" Then
                        Value = LocPessoal(Row).campo4
                    End If

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub tgrPessoal_Enter() Handles tgrPessoal.Enter
        Try
            ' Focus entry is passed to supTGGotFocus; this grid sets LocControle only in KeyDown,
            ' not here.
            supTGGotFocus(tgrPessoal)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub tgrPessoal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrPessoal.KeyDown
        Try
            ' LocControle is set before the dispatch below, because IncluiNovaLinha and
            ' excluilinha receive no grid argument.
            LocControle = "Pessoal"

            ' The return code from supTGKeyDown chooses the action. 800 sends focus to the "Limpa"
            ' button, 900 to the button bar, 1000 adds a row, 1100 deletes one, and 1200 opens the
            ' verba lookup as a button click would.
            Select Case supTGKeyDown(tgrPessoal, KeyCode, Shift)
                Case 800 : supVoltaCampo(sbbButtonBar.Buttons("Limpa")) 'Dá Continuidade
                Case 900 : supVoltaCampo(sbbButtonBar) 'Move para o BarraBotões
                Case 1000 : IncluiNovaLinha()
                Case 1100 : excluilinha()
                Case 1200 : tgrPessoal_ButtonClick()

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' The Row argument is not used; adding the row is left entirely to IncluiNovaLinha.
    ''' </summary>
    Private Sub tgrPessoal_RowInsert(ByVal Row As Integer) Handles tgrPessoal.RowInsert
        Try
            'Inclui uma nova linha na ultima
            IncluiNovaLinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' The Row argument is not used here either; excluilinha decides which row to remove.
    ''' </summary>
    Private Sub tgrPessoal_RowDelete(ByVal Row As Integer) Handles tgrPessoal.RowDelete
        Try
            'Exclui uma linha
            excluilinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub tgrPessoal_KeyPress(ByRef KeyAscii As Short) Handles tgrPessoal.KeyPress
        Try
            ' Key presses go through supTGKeyPress, as in the patronal grid.
            supTGKeyPress(tgrPessoal, KeyAscii)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub tgrPessoal_Leave() Handles tgrPessoal.Leave
        Try
            ' Only when supTGLostFocus returns 1 is focus routed through supVoltaCampoComSSTab
            ' with picTabs and 2; the remuneração grid passes 0 instead.
            If supTGLostFocus(tgrPessoal) = 1 Then
                supVoltaCampoComSSTab(picTabs, tgrPessoal, 2)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub tgrPessoal_RowChange() Handles tgrPessoal.RowChange
        Try
            ' Row changes are handed to supTGRowChange.
            supTGRowChange(tgrPessoal)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Follows the same rules as the patronal validation, against LocPessoal. This includes
    ''' deleting a row on a blank code above the last row and storing the indicator as "I" or "M".
    ''' </summary>
    Private Sub tgrPessoal_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrPessoal.CellValidate
        Try
            If Not supValidaCampo(tgrPessoal) Then Exit Sub

            Select Case col

                Case 1 'Verba
                    ' "0" is refused only when the row already has other content; the IsNull tests
                    ' cover campo2 to campo4.
                    If Value = "0" AndAlso (Not IsNull(LocPessoal(Row).campo2) Or Not IsNull(LocPessoal(Row).campo3) Or Not IsNull(LocPessoal(Row).campo4)) Then
                        supSMsgBox("Campo de Conteúdo Obrigatório!", MsgBoxStyle.Exclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub

                    ElseIf Value = "" Then  'Verifica se a Verba deve ser Excluída
                        'Somente pode ser Excluída se Não for a Última Linha - o Grid sempre tem uma Última Linha para o Client poder Informar
                        If Row < VB6ArrayMethods.UBound6(LocPessoal, 1) Then
                            Cancel = False
                            excluilinha()
                            Exit Sub

                        End If

                    Else
                        'Incluir ou Alterar uma Verba

                        'Verifica se a VERBA já Existe no vetor
                        For x = 1 To VB6ArrayMethods.UBound6(LocPessoal, 1)
                            ' Codes are compared by Val, so leading zeros or trailing non-digits
                            ' do not make two codes distinct.
                            If Val(LocPessoal(x).campo1) = Val(Value) And x <> Row Then
                                supSMsgBox("Verba já informada!", MsgBoxStyle.Exclamation)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub

                            End If

                        Next

                        'Verifica se a VERBA é uma verba cadastrada
                        LocPessoal(Row).campo2 = Procuraverba(Val(Value), " ")
                        ' campo2 already holds the empty lookup result when the edit is cancelled.
                        If LocPessoal(Row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", MsgBoxStyle.Exclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub

                        End If

                        tgrPessoal.Refresh(0)

                    End If

                    LocPessoal(Row).campo1 = Value

                Case 3 'Valor da Verba
                    ' A blank sign is accepted untouched above the last row. On the last row it
                    ' must still be "+" or "-".
                    If Value = "" AndAlso Row < VB6ArrayMethods.UBound6(LocPessoal, 1) Then
                        Cancel = False
                        Exit Sub

                    End If

                    If Value <> "-" And Value <> "+" Then
                        supSMsgBox("Valor da Operação inválido! Os valores aceitos são somente os caracteres ' + ' e ' - '  ", MsgBoxStyle.Exclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub

                    End If

                    'Atualiza o Vetor
                    LocPessoal(Row).campo3 = Value

                    tgrPessoal.Refresh(0)

                Case 4 'Indicador Valor (Integral ou Mensal)
                    If Value = "" AndAlso Row < VB6ArrayMethods.UBound6(LocPessoal, 1) Then
                        Cancel = False
                        Exit Sub

                    End If

                    ' The check ignores case; only the words Mensal and Integral pass, stored as
                    ' "M" or "I".
                    If UCase(Value) <> "MENSAL" And UCase(Value) <> "INTEGRAL" Then
                        supSMsgBox("Indicador Valor inválido!", MsgBoxStyle.Exclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub

                    ElseIf UCase(Value) = "INTEGRAL" Then
                        LocPessoal(Row).campo4 = "I"

                    End If

                    If UCase(Value) = "MENSAL" Then
                        LocPessoal(Row).campo4 = "M"

                    End If

                    tgrPessoal.Refresh(0)

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

#End Region

#Region " Remuneracao "

    ''' <summary>
    ''' Cell changes in the remuneração grid trigger no action; the pessoal grid's handler calls
    ''' supTGCellChange.
    ''' </summary>
    Private Sub TgrRemuneracao_CellChange() Handles tgrRemuneracao.CellChange
    End Sub

    Private Sub TgrRemuneracao_Click() Handles tgrRemuneracao.Click
        Try
            ' A click on the description column is moved to the code column, and "Grava" is
            ' enabled.
            If tgrRemuneracao.ColumnIndex = 2 Then
                tgrRemuneracao.ColumnIndex = 1
            End If

            sbbButtonBar.ButtonEnabled("Grava") = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub TgrRemuneracao_ButtonClick() Handles tgrRemuneracao.ButtonClick
        Try
            ' Same lookup flow as the pessoal grid: an hourglass pointer while ConsultaTabela
            ' runs, then the selection goes into this grid.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ConsultaTabela("Verba", "")

            If glbItemSelect <> "" Then supTGItemSelect(tgrRemuneracao) : SendKeys("{TAB}", False) : glbItemSelect = VB6VariantMethods.Null6

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub TgrRemuneracao_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrRemuneracao.Fetch
        Try
            ' As in the pessoal grid, the guard checks the grid's RowIndex rather than Row.
            If tgrRemuneracao.RowIndex = 0 Then Exit Sub

            Select Case col

                Case 1
                    Value = LocRemuneracao(Row).campo1 'verba

                Case 2
                    Value = LocRemuneracao(Row).campo2 'descricao verba

                Case 3
                    Value = LocRemuneracao(Row).campo3 'Valor da Verba

                Case 4

                    ' Letters are expanded to "Integral" or "Mensal", and full words are shown as
                    ' stored.
                    If LocRemuneracao(Row).campo4 = "I" Then
                        Value = "Integral"
                    End If

                    If LocRemuneracao(Row).campo4 = "M" Then
                        Value = "Mensal"
                    End If

                    If LocRemuneracao(Row).campo4 = "Integral" Or LocRemuneracao(Row).campo4 = "Mensal" Then
                        Value = LocRemuneracao(Row).campo4
                    End If

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub TgrRemuneracao_Enter() Handles tgrRemuneracao.Enter
        Try
            supTGGotFocus(tgrRemuneracao)

            ' Unlike the pessoal grid, this grid also records LocControle as soon as it gains
            ' focus.
            LocControle = "Remuneracao"

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub TgrRemuneracao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrRemuneracao.KeyDown
        Try
            LocControle = "Remuneracao"

            ' Same return codes as the pessoal grid, with 1200 opening this grid's lookup.
            Select Case supTGKeyDown(tgrRemuneracao, KeyCode, Shift)
                Case 800 : supVoltaCampo(sbbButtonBar.Buttons("Limpa")) 'Dá Continuidade
                Case 900 : supVoltaCampo(sbbButtonBar) 'Move para o BarraBotões
                Case 1000 : IncluiNovaLinha()
                Case 1100 : excluilinha()
                Case 1200 : TgrRemuneracao_ButtonClick()

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Row insert ignores Row and relies on IncluiNovaLinha.
    ''' </summary>
    Private Sub TgrRemuneracao_RowInsert(ByVal Row As Integer) Handles tgrRemuneracao.RowInsert
        Try
            'Inclui uma nova linha na ultima
            IncluiNovaLinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Row delete ignores Row and relies on excluilinha.
    ''' </summary>
    Private Sub TgrRemuneracao_RowDelete(ByVal Row As Integer) Handles tgrRemuneracao.RowDelete
        Try
            'Exclui uma linha
            excluilinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub TgrRemuneracao_KeyPress(ByRef KeyAscii As Short) Handles tgrRemuneracao.KeyPress
        Try
            ' Key presses are passed to supTGKeyPress for this grid.
            supTGKeyPress(tgrRemuneracao, KeyAscii)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub TgrRemuneracao_Leave() Handles tgrRemuneracao.Leave
        Try
            If supTGLostFocus(tgrRemuneracao) = 1 Then
                ' Passes 0 where the pessoal grid passes 2.
                supVoltaCampoComSSTab(picTabs, tgrRemuneracao, 0)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub TgrRemuneracao_RowChange() Handles tgrRemuneracao.RowChange
        Try
            ' Row changes are handed to supTGRowChange.
            supTGRowChange(tgrRemuneracao)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Validates remuneração cells against LocRemuneracao. Emptiness is tested with &lt;&gt; ""
    ''' instead of IsNull, and codes whose Val is 0 skip both the duplicate check and the lookup.
    ''' </summary>
    Private Sub TgrRemuneracao_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrRemuneracao.CellValidate
        Try
            If Not supValidaCampo(tgrRemuneracao) Then Exit Sub

            Select Case col

                Case 1 'Verba
                    ' Refuses "0" only when campo2, campo3 or campo4 is a non-empty string.
                    If Value = "0" AndAlso (LocRemuneracao(Row).campo2 <> "" Or LocRemuneracao(Row).campo3 <> "" Or LocRemuneracao(Row).campo4 <> "") Then
                        supSMsgBox("Campo de Conteúdo Obrigatório!", MsgBoxStyle.Exclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub

                    ElseIf Value = "" Then   'Verifica se a Verba deve ser Excluída
                        If Row < VB6ArrayMethods.UBound6(LocRemuneracao, 1) Then
                            Cancel = False
                            excluilinha()
                            Exit Sub

                        End If

                    Else
                        'Incluir ou Alterar uma Verba

                        'Verifica se a VERBA já Existe no vetor
                        For x = 1 To VB6ArrayMethods.UBound6(LocRemuneracao, 1)
                            ' With Val(Value) = 0, as for "0" or "abc", no duplicate is reported.
                            ' A code such as "abc" on an empty row is therefore stored in campo1
                            ' with no description.
                            If Val(Value) <> 0 AndAlso (Val(LocRemuneracao(x).campo1) = Val(Value) And x <> Row) Then
                                supSMsgBox("Verba já informada!", MsgBoxStyle.Exclamation)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub

                            End If

                        Next

                        'Verifica se a VERBA é uma verba cadastrada
                        If Val(Value) <> 0 Then
                            ' The lookup runs only for codes with a nonzero Val, so campo2 keeps
                            ' its earlier text when a zero code is typed.
                            LocRemuneracao(Row).campo2 = Procuraverba(Val(Value), " ")
                            If LocRemuneracao(Row).campo2 = "" Then
                                supSMsgBox("Verba não cadastrada!", MsgBoxStyle.Exclamation)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub

                            End If

                        End If

                        tgrRemuneracao.Refresh(0)

                    End If

                    LocRemuneracao(Row).campo1 = Value

                Case 3 'Valor da Verba
                    If Value = "" AndAlso Row < VB6ArrayMethods.UBound6(LocRemuneracao, 1) Then
                        ' There is no exit after accepting the blank, so it still reaches the sign
                        ' check below and is rejected on any row.
                        Cancel = False

                    End If

                    ' Only "+" or "-" is stored in campo3.
                    If Value <> "-" And Value <> "+" Then
                        supSMsgBox("Valor da Operação inválido! Os valores aceitos são somente os caracteres ' + ' e ' - '  ", MsgBoxStyle.Exclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub

                    End If

                    'Atualiza o Vetor
                    LocRemuneracao(Row).campo3 = Value

                    tgrRemuneracao.Refresh(0)

                Case 4 'Indicador Valor (Integral ou Mensal)
                    If Value = "" AndAlso Row < VB6ArrayMethods.UBound6(LocRemuneracao, 1) Then
                        ' Again there is no exit, so a blank indicator meets the Mensal or
                        ' Integral check and is rejected.
                        Cancel = False

                    End If

                    If UCase(Value) <> "MENSAL" And UCase(Value) <> "INTEGRAL" Then
                        supSMsgBox("Indicador Valor inválido!", MsgBoxStyle.Exclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub

                    ElseIf UCase(Value) = "INTEGRAL" Then
                        ' Stored as "I"; TgrRemuneracao_Fetch shows it as "Integral".
                        LocRemuneracao(Row).campo4 = "I"

                    End If

                    If UCase(Value) = "MENSAL" Then
                        ' Stored as "M", which Fetch shows as "Mensal".
                        LocRemuneracao(Row).campo4 = "M"
                    End If

                    ' Refreshes the grid once the indicator is saved.
                    tgrRemuneracao.Refresh(0)

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

#End Region

End Class
