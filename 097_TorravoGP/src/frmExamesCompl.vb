' Edits the complementary exams attached to one exam, using an in-memory array as the data source
' of a grid that is filled on demand. Form_Load reads the exam key from the comma-separated global
' selection and copies the matching records of the shared glbExamesComp recordset into the array.
' Grid events then read and write that array, and a calendar form is available for the date
' column. Nothing reaches the recordset until the OK button-bar event deletes every record for the
' exam and reinserts the filled rows, while CANCEL just closes the form.
Imports SULibrary.modSUGRID
Imports SULibrary.modSULIB
Imports GPForms
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Public Class frmExamesCompl
    Dim locInExame As String
    Dim locDtExame As String
    ''' <summary>
    ''' One-based list of grid rows: campo1 holds the date text and campo2 the procedure
    ''' description. Slot 0 stays unused, so grid row numbers equal array indices.
    ''' </summary>
    Dim locExamesCompl() As typQualquer
    ''' <summary>
    ''' Form-level counters reused as loop variables by several methods, so a value set in one
    ''' method does not survive a call to another.
    ''' </summary>
    Dim locContador As Short
    Dim locContador2 As Short
    Dim locSeqExame As Integer

    Private Sub Form_Load()

        On Error GoTo TrataErro

        Screen6.MousePointer = vbHourglass

        Call ajustaPropriedadesPadrao(Me)

        Me.Top = (Screen6.Height - Me.Height) / 2
        Me.Left = (Screen6.Width - Me.Width) / 2

        Dim Param() As String
        ' Expects at least three comma-separated parts. For "X,Y,5" the exam indicator becomes X,
        ' the exam date Y and the sequence 5. Fewer parts raise an error that TrataErro handles.
        Param = Split6(glbItemSelect, ",", -1, CompareMethod.Binary)

        locInExame = Param(0)
        locDtExame = Param(1)
        locSeqExame = Param(2)

        Call subInicializaGrid()

        trgExamesComplementares.Refresh(0)

        Screen6.MousePointer = vbDefault

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

        On Error GoTo TrataErro

        Screen6.MousePointer = vbDefault

        GlbTipoIntegracao = 0

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub subInicializaGrid()

        ' Resets the array to just the unused slot 0 before rebuilding it.
        ReDim locExamesCompl(0)

        trgExamesComplementares.Clear()
        trgExamesComplementares.Refresh(0)
        trgExamesComplementares.Enabled = True

        glbExamesComp.MoveFirst()
        If Not glbExamesComp.EOF Then

            locContador2 = 0

            ' Walks Count records from the first, keeping only those whose sqExame matches this
            ' exam.
            For locContador = 1 To glbExamesComp.Count

                If glbExamesComp.Fields("sqExame").Value = locSeqExame Then

                    locContador2 += 1
                    ' Grows the array by one for each match. With two matching records, UBound
                    ' ends at 2 and rows 1 and 2 hold their date and description.
                    ReDim Preserve locExamesCompl(UBound6(locExamesCompl, 1) + 1)
                    locExamesCompl(locContador2).campo1 = CStr(glbExamesComp.Fields("DtExameCompl").AsDate)
                    locExamesCompl(locContador2).campo2 = glbExamesComp.Fields("DsProcedimento").AsString
                End If

                glbExamesComp.MoveNext()
            Next

        End If

        ' Appends a blank row for new entries, so two loaded records give a grid of three rows.
        Call IncluiNovaLinhaGrid()

        If UBound6(locExamesCompl, 1) > 0 Then
            supTGPosicionaUltimaLinha(trgExamesComplementares)
        End If

    End Sub

    Private Sub IncluiNovaLinhaGrid()

        ' Adds one empty slot and sets the grid's row count to UBound, because the row count
        ' equals the highest used index.
        ReDim Preserve locExamesCompl(UBound6(locExamesCompl, 1) + 1)
        trgExamesComplementares.Rows = UBound6(locExamesCompl, 1)
        trgExamesComplementares.Refresh(0)

    End Sub

    Private Sub ExcluiLinhaGrid()

        ' Row indices below 1 are not data rows, so the method does nothing for them.
        If trgExamesComplementares.RowIndex > 0 Then

            ' Shifts every later row up by one. Deleting row 2 of 3 copies row 3 into slot 2, and
            ' then the array shrinks to 2.
            For locContador = trgExamesComplementares.RowIndex + 1 To trgExamesComplementares.Rows
                locExamesCompl(locContador - 1) = locExamesCompl(locContador)
            Next

            ReDim Preserve locExamesCompl(UBound6(locExamesCompl, 1) - 1)
            ' If the removed row was the last one, a blank row is added so the grid keeps an
            ' editable line. IncluiNovaLinhaGrid also resets the row count.
            If UBound6(locExamesCompl, 1) = 0 Then
                IncluiNovaLinhaGrid()
                Exit Sub
            End If

            trgExamesComplementares.Rows = UBound6(locExamesCompl, 1)
            trgExamesComplementares.Refresh(0)

        End If

    End Sub

    Private Sub trgExamesComplementares_CellChange() Handles trgExamesComplementares.CellChange

        On Error GoTo TrataErro

        supTGCellChange(trgExamesComplementares)

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub trgExamesComplementares_Click() Handles trgExamesComplementares.Click

        On Error GoTo TrataErro

        Dim col As Integer

        col = trgExamesComplementares.ColumnIndex

        ' The description column can be reached only after a date is entered. Clicking it on a row
        ' without a date moves the cursor back to the date column.
        If col = 2 Then
            If locExamesCompl(trgExamesComplementares.RowIndex).campo1 = "" Then
                trgExamesComplementares.ColumnIndex = 1
            End If
        End If

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub trgExamesComplementares_ButtonClick() Handles trgExamesComplementares.ButtonClick

        On Error GoTo TrataErro

        Dim col As Integer

        col = trgExamesComplementares.ColumnIndex

        If col = 1 Then

            ' The calendar form exchanges data through globals. The current date text goes in, the
            ' cell position places the popup over the cell, and the chosen date comes back in
            ' glbdtCalendario.
            glbdtCalendario = locExamesCompl(trgExamesComplementares.RowIndex).campo1
            glbTopCalendario = Me.Top + trgExamesComplementares.CellRectTop
            glbLeftCalendario = Me.Left + trgExamesComplementares.CellRectLeft

            ' Shown modally, so the code below runs only after the calendar closes.
            GPForms.frmCalendario.Show(1, Nothing)

            ' When the returned value is not a date, the row is left unchanged and focus goes back
            ' to the cell.
            If IsDate6(glbdtCalendario) Then
                locExamesCompl(trgExamesComplementares.RowIndex).campo1 = CStr(glbdtCalendario)
                trgExamesComplementares.RefreshRow = trgExamesComplementares.RowIndex
            Else
                supVoltaCampo(trgExamesComplementares)
                Exit Sub
            End If

            trgExamesComplementares.ColumnIndex = 1
            trgExamesComplementares.Refresh(0)

            ' Sends Tab so the cursor moves past the date cell just filled.
            modRotinas.SendKeys("{TAB}", False)

        End If

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)


    End Sub

    ''' <summary>
    ''' Virtual-mode read: the grid asks for each cell and gets the value straight from the array by
    ''' row index, the date for column 1 and the description for column 2.
    ''' </summary>
    Private Sub trgExamesComplementares_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgExamesComplementares.Fetch

        On Error GoTo TrataErro

        Select Case col
            Case 1
                Value = locExamesCompl(Row).campo1
            Case 2
                Value = locExamesCompl(Row).campo2
        End Select

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub trgExamesComplementares_Enter() Handles trgExamesComplementares.Enter

        On Error GoTo TrataErro

        supTGGotFocus(trgExamesComplementares)

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub trgExamesComplementares_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgExamesComplementares.KeyDown

        On Error GoTo TrataErro

        ' supTGKeyDown returns an action code. 900 returns focus to the button bar, 1000 appends a
        ' blank row and 1100 deletes the current row.
        Select Case supTGKeyDown(trgExamesComplementares, KeyCode, Shift)

            Case 900
                supVoltaCampo(sbbButtonBar)

            Case 1000
                Call IncluiNovaLinhaGrid()

            Case 1100
                Call ExcluiLinhaGrid()

        End Select

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub trgExamesComplementares_keyPress(ByRef KeyAscii As Short) Handles trgExamesComplementares.KeyPress

        On Error GoTo TrataErro

        supTGKeyPress(trgExamesComplementares, KeyAscii)

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub trgExamesComplementares_Leave() Handles trgExamesComplementares.Leave

        On Error GoTo TrataErro

        ' A result of 1 keeps focus in the grid.
        Select Case supTGLostFocus(trgExamesComplementares)
            Case 1
                supVoltaCampo(trgExamesComplementares)
        End Select

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub trgExamesComplementares_RowChange() Handles trgExamesComplementares.RowChange

        On Error GoTo TrataErro

        supTGRowChange(trgExamesComplementares)

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub trgExamesComplementares_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgExamesComplementares.CellValidate

        On Error GoTo TrataErro

        If Not supValidaCampo(trgExamesComplementares) Then Exit Sub

        Select Case col
            Case 1
                If locExamesCompl(Row).campo2 = UCase(Value) Then
                    Exit Sub
                End If
                ' When the calendar's date is the one already stored in campo1, that stored text
                ' replaces the cell value.
                If (Not IsNull(glbdtCalendario)) And (glbdtCalendario <> "") Then
                    If glbdtCalendario = locExamesCompl(Row).campo1 Then
                        Value = glbdtCalendario
                    End If
                End If
                ' Val must be positive, so empty text, "0" or text starting with a letter clears
                ' the date. Otherwise the text is stored first and then checked.
                If ((Trim(Value) <> "") And (Val(Value) > 0)) Then
                    locExamesCompl(Row).campo1 = Value
                    If Not IsDate6(Value) Then
                        supSMsgBox("Data inválida", MsgBoxStyle.Exclamation)
                        trgExamesComplementares.RefreshRow = trgExamesComplementares.RowIndex
                        ' Cancel keeps the cursor in the cell until a valid date or a blank is
                        ' entered.
                        Cancel = True
                        Exit Sub
                    End If
                Else
                    locExamesCompl(Row).campo1 = ""
                End If
            Case 2
                ' Stores descriptions in upper case. Each validated description appends another
                ' blank row so entry can continue.
                locExamesCompl(Row).campo2 = UCase(Value)
                Call IncluiNovaLinhaGrid()
        End Select

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        On Error GoTo TrataErro

        If Not supConfirmaExclusao() Then
            Exit Sub
        End If

        ' Clears only the in-memory rows. The recordset is untouched until OK.
        ReDim locExamesCompl(0)

        trgExamesComplementares.Clear()
        trgExamesComplementares.Refresh(0)

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub sbbButtonBar_Click() Handles sbbButtonBar.Click

        On Error GoTo TrataErro

        supConfirmaExclusao()

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos

        On Error GoTo TrataErro

        Select Case UCase(parEvento)

            Case "CANCELA"
                Unload6(Me)

            Case "OK"
                ' OK first removes the stored records of this exam. The loop count is read once,
                ' before any deletion.
                glbExamesComp.MoveFirst()
                If Not glbExamesComp.EOF Then

                    For locContador = 1 To glbExamesComp.Count
                        If glbExamesComp.Fields("sqExame").Value = locSeqExame Then
                            glbExamesComp.Delete()
                        End If
                        If Not glbExamesComp.BOF Then
                            glbExamesComp.MoveNext()
                        End If
                    Next
                End If

                ' Reinserts only rows with both a date and a description. The keys come from the
                ' globals and from the values read at load.
                For locContador = 1 To UBound6(locExamesCompl, 1)
                    If Trim(locExamesCompl(locContador).campo1) <> "" And Trim(locExamesCompl(locContador).campo2) <> "" Then
                        glbExamesComp.Insert()
                        glbExamesComp.Fields("CdMatricula").Value = glbCdMatricula
                        glbExamesComp.Fields("SqContrato").Value = glbSqContrato
                        glbExamesComp.Fields("InExame").Value = locInExame
                        glbExamesComp.Fields("DtExame").Value = locDtExame
                        glbExamesComp.Fields("SqExame").Value = locSeqExame
                        glbExamesComp.Fields("DtExameCompl").Value = locExamesCompl(locContador).campo1
                        glbExamesComp.Fields("DsProcedimento").Value = locExamesCompl(locContador).campo2
                        ' The sequence number is the array index, so blank rows leave gaps. Filled
                        ' rows 1 and 3 with a blank row 2 get SqExameCompl 1 and 3.
                        glbExamesComp.Fields("SqExameCompl").Value = locContador
                    End If
                Next

                Unload6(Me)
        End Select

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

End Class
