' Handles the events of two unbound grids on a payroll form: trgHabilitacaoCalculo lists
' calculation types and is backed by locArrayHabilitacaoCalculo, and trgDataPagamento lists a
' payment date per branch and is backed by locArrayDataPagamento. Both arrays are read from row 1
' upward, the grids pull cell text through their Fetch handlers, and edits are written back to the
' arrays in CellValidate and then repainted with Refresh. Clicking, leaving or changing a
' calculation row calls LeituraDataPagamento for that row, so the date grid follows the current
' calculation row. Date validation reads that row's type (campo1) to pick its rules.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmDataFolha
    Inherits frmBase

    Private Sub trgDataPagamento_Click() Handles trgDataPagamento.Click

        Try

            ' Column 2 holds the branch name, which the user cannot type, so a click there moves
            ' back to the code column. The date column is reachable only once the row's branch
            ' code is filled in.
            Select Case trgDataPagamento.ColumnIndex
                Case 2

                    trgDataPagamento.ColumnIndex = 1

                Case 3
                    If Trim(locArrayDataPagamento(trgDataPagamento.RowIndex).campo1) = "" Then

                        trgDataPagamento.ColumnIndex = 1
                        trgDataPagamento.Refresh(0)

                    End If

            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' The button in column 1 opens a branch lookup and the button in column 3 opens a calendar.
    ''' Both hand their results back through shared globals, not return values.
    ''' </summary>
    Private Sub trgDataPagamento_ButtonClick() Handles trgDataPagamento.ButtonClick

        Try

            ' ConsultaTabela reports the chosen item in glbItemSelect. Clearing it first means a
            ' stale value from an earlier lookup is not mistaken for a new choice when the user
            ' cancels.
            glbItemSelect = ""

            Select Case trgDataPagamento.ColumnIndex

                Case 1

                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                    ConsultaTabela("Filial", "")

                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                    If glbItemSelect <> "" Then

                        supTGItemSelect(trgDataPagamento)

                        ' The row stores both the picked code and its description from
                        ' LeituraFilial, so the name column fills in without a separate
                        ' validation.
                        locArrayDataPagamento(trgDataPagamento.RowIndex).campo1 = glbItemSelect

                        locArrayDataPagamento(trgDataPagamento.RowIndex).campo2 = LeituraFilial(glbItemSelect)

                        SendKeys("{TAB}", False)

                    End If

                Case 3
                    ' The calendar opens on the row's stored date, or else on day 01 of the
                    ' competence month. For example, a mask text in mm/yyyy form becomes
                    ' 01/mm/yyyy before formatting as dd/mm/yyyy.
                    If locArrayDataPagamento(trgDataPagamento.RowIndex).campo3 = "" Then
                        glbdtCalendario = VB6Methods.Format6("01/" + mskDataCompetencia.FormattedText, "dd/mm/yyyy", 0, 0)
                    Else
                        glbdtCalendario = locArrayDataPagamento(trgDataPagamento.RowIndex).campo3
                    End If

                    ' The top equals the form top plus the grid top plus CellRectHeight times
                    ' (RowIndex minus 2). For example, a row height of 20 on row 5 places the
                    ' calendar 60 below the grid top.
                    glbTopCalendario = Top + trgDataPagamento.Top + (trgDataPagamento.CellRectHeight * trgDataPagamento.RowIndex) - trgDataPagamento.CellRectHeight - trgDataPagamento.CellRectHeight
                    glbLeftCalendario = Left + trgDataPagamento.Width - trgDataPagamento.CellRectWidth

                    ' The first argument 1 opens the calendar modally, so the code below runs only
                    ' after it closes and has written back to glbdtCalendario.
                    GPForms.frmCalendario.Show(1, Nothing)

                    ' When the calendar returns no valid date, the row keeps its previous date.
                    ' Only a real date is stored in campo3 and shown in the cell.
                    If VB6Methods.IsDate6(glbdtCalendario) Then
                        locArrayDataPagamento(trgDataPagamento.RowIndex).campo3 = CStr(glbdtCalendario)
                        trgDataPagamento.Text = CStr(glbdtCalendario)
                        trgDataPagamento.RefreshRow = trgDataPagamento.RowIndex
                    End If

                    trgDataPagamento.ColumnIndex = 3
                    trgDataPagamento.Refresh(0)

            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' The grid asks for each visible cell here. Columns 1 to 3 map to branch code, branch name and
    ''' payment date (campo1 to campo3), and any other column leaves Value unchanged.
    ''' </summary>
    Private Sub trgDataPagamento_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgDataPagamento.Fetch

        Try

            Select Case Col
                Case 1 : Value = locArrayDataPagamento(Row).campo1
                Case 2 : Value = locArrayDataPagamento(Row).campo2
                Case 3 : Value = locArrayDataPagamento(Row).campo3

            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgDataPagamento_Enter() Handles trgDataPagamento.Enter

        Try

            supTGGotFocus(trgDataPagamento)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgDataPagamento_RowInsert(ByVal Row As Integer) Handles trgDataPagamento.RowInsert

        Try

            IncluiNovaLinha1()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgDataPagamento_RowDelete(ByVal Row As Integer) Handles trgDataPagamento.RowDelete

        Try

            ' Rows can be deleted only while the button bar's "Exclui" button is enabled, so
            ' deletion follows the form's current edit state.
            If Not sbbButtonBar.ButtonEnabled("Exclui") Then Exit Sub

            excluilinha1()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgDataPagamento_keyPress(ByRef KeyAscii As Short) Handles trgDataPagamento.KeyPress

        Try

            ' The key is discarded (KeyAscii = 0) while the selected row in the calculation grid
            ' has no type. This blocks typing in the date grid until a type is chosen.
            If locArrayHabilitacaoCalculo(trgHabilitacaoCalculo.RowIndex).campo1 = "" Then KeyAscii = 0

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgDataPagamento_Leave() Handles trgDataPagamento.Leave

        Try

            supValidaCampo(trgDataPagamento)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgDataPagamento_RowChange() Handles trgDataPagamento.RowChange

        Try

            trgDataPagamento.RefreshRow = trgDataPagamento.RowIndex

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Validates one edited cell. It sets Cancel and shows a warning on the first failed rule, and
    ''' stores the value in the array only when every check passes.
    ''' </summary>
    Private Sub trgDataPagamento_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgDataPagamento.CellValidate

        Try

            If supValidaCampo(trgDataPagamento) = False Then Exit Sub

            ' No checks run when focus is moving to cmdLibera.
            If ActiveControl6 Is cmdLibera Then Exit Sub

            ' The date rules below depend on the calculation type, so a type must be chosen before
            ' any date cell can be accepted.
            If locArrayHabilitacaoCalculo(trgHabilitacaoCalculo.RowIndex).campo1 = "" Then
                supSMsgBox("Informe o tipo de cálculo.", 48)
                Cancel = True
                Exit Sub
            End If

            Select Case Col
                Case 1

                    If Trim(Value) <> "" Then
                        ' A nonzero code must resolve to a branch name. A zero or non-numeric code
                        ' means every branch ("Todas") and is accepted only on the last row. On an
                        ' earlier row the edit is let through without being stored.
                        If Val(Value) <> 0 Then

                            glbSQL = LeituraFilial(Value)

                            If glbSQL = "" Then
                                supSMsgBox("Filial inválida.", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        Else
                            If Row < VB6ArrayMethods.UBound6(locArrayDataPagamento, 1) Then
                                Cancel = False
                                Exit Sub
                            Else
                                glbSQL = "Todas"
                            End If
                        End If

                        ' Duplicates are compared with Val, so "01" and "1" match. Because Val of
                        ' an empty code is 0, a zero entry also matches any other row that has no
                        ' branch.
                        If VB6ArrayMethods.UBound6(locArrayDataPagamento, 1) > 1 Then

                            For locContador = 1 To VB6ArrayMethods.UBound6(locArrayDataPagamento, 1)
                                If Val(locArrayDataPagamento(locContador).campo1) = Val(Value) And locContador <> Row Then
                                    supSMsgBox("Filial já informada.", 48)
                                    Cancel = True
                                    Exit Sub
                                End If
                            Next

                        End If

                        locArrayDataPagamento(Row).campo1 = Value
                        locArrayDataPagamento(Row).campo2 = glbSQL

                        trgDataPagamento.Refresh(0)

                    Else
                        ' Clearing the branch code also clears the branch name and the payment
                        ' date, so a date never stays on a row without a branch.
                        locArrayDataPagamento(Row).campo1 = ""
                        locArrayDataPagamento(Row).campo2 = ""
                        locArrayDataPagamento(Row).campo3 = ""

                        trgDataPagamento.Refresh(0)

                    End If

                Case 3

                    If Trim(Value) <> "" Then

                        If Not VB6Methods.IsDate6(Value) Then
                            supSMsgBox("Data de pagamento inválida " + Value + ".", 48)
                            Cancel = True
                            Exit Sub
                        End If

                        ' Weekday6 with first day 1 counts Sunday as 1 and Saturday as 7, so these
                        ' two checks reject weekends.
                        If VB6Support.Weekday6(CDate(Value), 1) = 1 Then
                            supSMsgBox("Data de pagamento não pode ser no Domingo " + Value + ".", 48)
                            Cancel = True
                            Exit Sub
                        End If

                        If VB6Support.Weekday6(CDate(Value), 1) = 7 Then
                            supSMsgBox("Data de pagamento não pode ser no Sábado " + Value + ".", 48)
                            Cancel = True
                            Exit Sub
                        End If

                        ' Dates are compared as yyyy/mm strings, which sort correctly as text
                        ' because the year comes first and both parts are zero-padded.
                        If VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) > VB6Methods.Format6(Value, "yyyy/mm", 0, 0) Then
                            supSMsgBox("Competência da data de pagamento não deve ser menor do que a competência da Folha " + VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) + ".", 48)
                            Cancel = True
                            Exit Sub

                        End If

                        ' A Complementar calculation requires the payment date to fall in exactly
                        ' the competence month and year of glbDtRef.
                        If locArrayHabilitacaoCalculo(trgHabilitacaoCalculo.RowIndex).campo1 = "Complementar" Then
                            If VB6Methods.Format6(Value, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Then
                                supSMsgBox("Para cálculo de Folha Complementar, a data de pagamento deve ser no mês/ano = " + VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) + ".", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        End If

                        ' For other types with a branch set, VerificaDataAnterior and
                        ' VerificaFeriado are checked against that branch. The first rejects a
                        ' date earlier than the last payment date, and the second rejects a
                        ' holiday.
                        If locArrayHabilitacaoCalculo(trgHabilitacaoCalculo.RowIndex).campo1 <> "Complementar" Then

                            If Trim(locArrayDataPagamento(Row).campo1) <> "" Then

                                If VerificaDataAnterior(Value, locArrayDataPagamento(Row).campo1) Then
                                    supSMsgBox("Data de pagamento deve ser maior ou igual à última data de pagamento.", 48)
                                    Cancel = True
                                    Exit Sub
                                End If

                                If VerificaFeriado(Value, locArrayDataPagamento(Row).campo1) Then
                                    supSMsgBox("Data de pagamento não pode ser Feriado.", 48)
                                    Cancel = True
                                    Exit Sub
                                End If

                            End If

                        End If

                        ' When locRegimeIr is "C", a Mensal date must fall in a later month than
                        ' the competence, and an Adiantamento date must fall in the same month.
                        ' Under any other regime, both types must fall in the competence month.
                        ' Other types are not checked here.
                        If Trim(locRegimeIr) = "C" Then
                            If locArrayHabilitacaoCalculo(trgHabilitacaoCalculo.RowIndex).campo1 = "Mensal" Then
                                If VB6Methods.Format6(Value, "yyyy/mm", 0, 0) <= VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                                    supSMsgBox("Data de pagamento deve ser maior que à competência da Folha devido ao regime caixa.", 48)
                                    Cancel = True
                                    trgDataPagamento.Refresh(0)
                                    Exit Sub
                                End If
                            ElseIf locArrayHabilitacaoCalculo(trgHabilitacaoCalculo.RowIndex).campo1 = "Adiantamento" Then
                                If VB6Methods.Format6(Value, "yyyy/mm", 0, 0) <> VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                                    supSMsgBox("Data de pagamento deve ser igual à competência da Folha devido ao regime caixa.", 48)
                                    Cancel = True
                                    trgDataPagamento.Refresh(0)
                                    Exit Sub
                                End If
                            End If
                        Else
                            If locArrayHabilitacaoCalculo(trgHabilitacaoCalculo.RowIndex).campo1 = "Mensal" Then
                                If VB6Methods.Format6(Value, "yyyy/mm", 0, 0) <> VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                                    supSMsgBox("Data de pagamento deve ser igual à competência da Folha devido ao regime de competência.", 48)
                                    Cancel = True
                                    trgDataPagamento.Refresh(0)
                                    Exit Sub
                                End If
                            ElseIf locArrayHabilitacaoCalculo(trgHabilitacaoCalculo.RowIndex).campo1 = "Adiantamento" Then
                                If VB6Methods.Format6(Value, "yyyy/mm", 0, 0) <> VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                                    supSMsgBox("Data de pagamento deve ser igual à competência da Folha devido ao regime de competência.", 48)
                                    Cancel = True
                                    trgDataPagamento.Refresh(0)
                                    Exit Sub
                                End If
                            End If
                        End If

                        locArrayDataPagamento(Row).campo3 = Value

                        trgDataPagamento.Refresh(0)

                    Else

                        locArrayDataPagamento(Row).campo3 = ""

                        trgDataPagamento.Refresh(0)

                    End If

            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgHabilitacaoCalculo_Click() Handles trgHabilitacaoCalculo.Click

        Try

            ' Any click moves the cursor to the type column, then the date grid reloads for the
            ' clicked row.
            If trgHabilitacaoCalculo.ColumnIndex <> 1 Then

                trgHabilitacaoCalculo.ColumnIndex = 1

            End If

            LeituraDataPagamento(trgHabilitacaoCalculo.RowIndex)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgHabilitacaoCalculo_ClickExt(ByVal Row As Integer, ByVal Col As Short, ByVal Botao As Short) Handles trgHabilitacaoCalculo.ClickExt

        Try

            ' Row 0 and rows beyond the array are ignored. Column 5 opens the parameter screen
            ' only for rows whose type is Complementar.
            If Row = 0 Then Exit Sub

            If Row > VB6ArrayMethods.UBound6(locArrayHabilitacaoCalculo, 1) Then Exit Sub

            Select Case Col
                Case 5

                    If locArrayHabilitacaoCalculo(trgHabilitacaoCalculo.RowIndex).campo1 = "Complementar" Then
                        subChamaParametrizacaoComplementar(Row)
                    End If

            End Select


        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgHabilitacaoCalculo_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgHabilitacaoCalculo.Fetch

        Try

            Select Case Col
                Case 1 : Value = locArrayHabilitacaoCalculo(Row).campo1
                Case 2 : Value = locArrayHabilitacaoCalculo(Row).campo2
                Case 3 : Value = locArrayHabilitacaoCalculo(Row).campo3
                Case 4 : Value = locArrayHabilitacaoCalculo(Row).campo4

            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try


    End Sub

    Private Sub trgHabilitacaoCalculo_FetchPicture(ByVal Row As Integer, ByVal Col As Short, ByRef wPicture As System.Drawing.Image) Handles trgHabilitacaoCalculo.FetchPicture

        Try

            ' Column 5 shows the parameter icon only on Complementar rows, which are the same rows
            ' that ClickExt acts on.
            If Col = 5 Then
                If locArrayHabilitacaoCalculo(Row).campo1 = "Complementar" Then

                    wPicture = picParametrizacao.Picture

                Else

                    wPicture = Nothing


                End If
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try


    End Sub

    Private Sub trgHabilitacaoCalculo_RowInsert(ByVal Row As Integer) Handles trgHabilitacaoCalculo.RowInsert

        Try

            subIncluiNovaLinha()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgHabilitacaoCalculo_Leave() Handles trgHabilitacaoCalculo.Leave

        Try

            ' Leaving toward the button bar or the competence navigation buttons skips these
            ' steps, since those controls change or act on the whole form.
            If ActiveControl6 Is sbbButtonBar Then Exit Sub
            If ActiveControl6 Is cmdDataCompetenciaAnterior Then Exit Sub
            If ActiveControl6 Is cmdPrimeiroDataCompetencia Then Exit Sub
            If ActiveControl6 Is cmdProximoDataCompetencia Then Exit Sub
            If ActiveControl6 Is cmdUltimoDataCompetencia Then Exit Sub

            If supValidaCampo(trgHabilitacaoCalculo) = False Then Exit Sub

            ' A row whose type starts with "C" and whose campo12 is still "-1" opens the parameter
            ' screen automatically. CellValidate sets that "-1" when a row first becomes
            ' Complementar.
            If UCase(Trim(Mid(locArrayHabilitacaoCalculo(trgHabilitacaoCalculo.RowIndex).campo1, 1, 1))) = "C" And locArrayHabilitacaoCalculo(trgHabilitacaoCalculo.RowIndex).campo12 = "-1" Then
                trgHabilitacaoCalculo_ClickExt(trgHabilitacaoCalculo.RowIndex, 5, 0)
            End If

            ' The date grid is enabled only after a calculation type is chosen, and it is then
            ' reloaded for that row.
            If locArrayHabilitacaoCalculo(trgHabilitacaoCalculo.RowIndex).campo1 = "" Then

                trgDataPagamento.Enabled = False

            Else

                trgDataPagamento.Enabled = True

                LeituraDataPagamento(trgHabilitacaoCalculo.RowIndex)

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgHabilitacaoCalculo_RowChange() Handles trgHabilitacaoCalculo.RowChange

        Try

            ' Runs the shared row-change handling first, then reloads the payment dates so they
            ' match the newly selected calculation row.
            supTGRowChange(trgHabilitacaoCalculo)

            LeituraDataPagamento(trgHabilitacaoCalculo.RowIndex)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Changes a row's calculation type and derives its sequence in campo2. Mensal gets "1", types
    ''' starting with "C" get SequenciaComplementar, and all others get SequenciaAdiantamento.
    ''' </summary>
    Private Sub trgHabilitacaoCalculo_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgHabilitacaoCalculo.CellValidate

        Dim vTipoCalculoAnterior As String = ""
        Dim vRRAAnterior As String = ""

        ' This check runs before the Try block.
        If supValidaCampo(trgHabilitacaoCalculo) = False Then Exit Sub

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Select Case Col

                Case 1
                    If locArrayHabilitacaoCalculo(Row).campo1 <> Value Then

                        ' The type can change only while campo3 is empty. Otherwise the new value
                        ' is silently left unstored.
                        If locArrayHabilitacaoCalculo(Row).campo3 = "" Then

                            vTipoCalculoAnterior = locArrayHabilitacaoCalculo(Row).campo1
                            vRRAAnterior = locArrayHabilitacaoCalculo(Row).campo2

                            locArrayHabilitacaoCalculo(Row).campo1 = Value

                            If UCase(Trim(Mid(Value, 1, 1))) = "M" Then
                                locArrayHabilitacaoCalculo(Row).campo2 = "1"
                            ElseIf UCase(Trim(Mid(Value, 1, 1))) = "C" Then
                                locArrayHabilitacaoCalculo(Row).campo2 = SequenciaComplementar()
                            Else
                                locArrayHabilitacaoCalculo(Row).campo2 = SequenciaAdiantamento()
                            End If

                            If UCase(Trim(Mid(Value, 1, 1))) = "C" _
                             AndAlso locArrayHabilitacaoCalculo(Row).campo12 = "" Then
                                locArrayHabilitacaoCalculo(Row).campo12 = "-1"
                            End If

                            glbSQL = ""

                            ' CriticaTipoCalculo returns an error message, or an empty string when
                            ' the new type is acceptable. On a message, the previous type and
                            ' sequence are restored and the edit is cancelled.
                            glbSQL = CriticaTipoCalculo(Row)

                            If glbSQL <> "" Then

                                locArrayHabilitacaoCalculo(Row).campo1 = vTipoCalculoAnterior
                                locArrayHabilitacaoCalculo(Row).campo2 = vRRAAnterior

                                supSMsgBox(glbSQL, 48)
                                Cancel = True
                            End If

                        End If

                    End If

            End Select

            trgHabilitacaoCalculo.RefreshRow = Row

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            ' Unlike the other handlers, this one shows the translated error text in a message box
            ' instead of calling supTrataErro.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub

End Class
