' Edits a mapping from each record of TipoAposentadoria to one code from AtuBBTipoAposentadoria,
' stored in the table AtuBBCgTpAposentadoria, and does so only when the selector copied from
' glbItemSelect is "1". Form_Load calls Leitura, which fills the picker list lstSituacao with
' "NNN-description" entries and builds locArray, one element per TipoAposentadoria row. The grid
' trgVinculo draws its cells from locArray through its Fetch event. Picking an entry in
' lstSituacao writes it into the current row's campo3. Grava then deletes every mapping and
' reinserts the non-blank ones in one transaction, while Exclui deletes them all and reloads.
Imports VB = Microsoft.VisualBasic
Imports System
Imports GP.Comum.modComum
Imports SUControls
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID


Friend Class frmParametrosAtuBB

    Private locCdMatricula As String
    Private locLen As Short
    ''' <summary>
    ''' Row buffer behind the grid. Element 0 is left empty, so grid row N reads locArray(N): campo1
    ''' is the code, campo2 the description and campo3 the chosen "NNN-description" text or "".
    ''' </summary>
    Private locArray() As typQualquer
    ''' <summary>
    ''' Set once in Form_Load. Every SQL text, caption and fill step below is chosen only when it
    ''' equals "1".
    ''' </summary>
    Private locChama As String

    ''' <summary>
    ''' Removes the whole mapping table, not just the current row, and then rebuilds the grid from
    ''' the database.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        On Error GoTo TrataErro
        If supFMsgBox("Confirma a exclusão ?", vbYesNo + vbQuestion, 0) = vbYes Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' The permission check runs after the confirmation and before the transaction opens,
            ' so a refused user leaves nothing to roll back.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            Call supBeginTrans()
            If locChama = "1" Then
                glbSQL = "DELETE from AtuBBCgTpAposentadoria"
            End If

            ' The statement runs through the same helper used for queries. A false result rolls
            ' back the transaction, and success commits it.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                Call supRollback()
            Else
                Call supCommitTrans()
            End If
            ' The grid is cleared and reread either way, so after a rollback it shows whatever the
            ' table still holds.
            Me.trgVinculo.Clear()
            Call Leitura()
            sbbButtonBar.ButtonEnabled("Grava") = False
        End If
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        ' supVerificaErro picks the recovery: 1 resumes at the statement that raised the error,
        ' and 2 resets the form through supLimpaForm.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
        End Select

    End Sub

    ''' <summary>
    ''' Saves by replacing the table's whole contents: one DELETE, then one INSERT per row that has
    ''' a choice, all in a single transaction.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Dim i As Short

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        On Error GoTo TrataErro

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Call supBeginTrans()
        If locChama = "1" Then
            glbSQL = "DELETE from AtuBBCgTpAposentadoria"
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            ' A failed DELETE skips all inserts and goes to the shared error handler.
            GoTo TrataErro
        End If

        ' The loop starts at 0, but element 0 always has an empty campo3 after Leitura, so it is
        ' skipped by the blank test.
        For i = 0 To VB6ArrayMethods.UBound6(locArray, 1)
            If Trim(locArray(i).campo3) <> "" Then
                If locChama = "1" Then
                    glbSQL = "INSERT into AtuBBCgTpAposentadoria (cdTpAposentadoria,cdTpBeneficiario) "
                    ' The first three characters of campo3 are the zero-padded code built by
                    ' Leitura. For example, "007-Desc" gives 007, which is inserted as the number
                    ' 7. campo1 is concatenated as is.
                    glbSQL = glbSQL & "Values (" & locArray(i).campo1 & "," & Mid(locArray(i).campo3, 1, 3) & ")"
                End If
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then GoTo TrataErro
            End If
        Next i
        Call supCommitTrans()
        sbbButtonBar.ButtonEnabled("Grava") = False
        ' After a successful commit the form closes, so reloading the grid is not needed here.
        supFechaForm()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
TrataErro:
        ' Case 1 retries the statement that failed. Case 2 only restores the mouse pointer.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            Limpa_form()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Load()
        Try
            ' glbItemSelect must be set before the form loads, because it fixes the mode for the
            ' form's whole life.
            locChama = glbItemSelect
            If locChama = "1" Then
                Me.Caption = "Tipo de Benefício"
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            Call ajustaPropriedadesPadrao(Me)
            ' Gives column 3 a cell button, which trgVinculo_ButtonClick turns into the
            ' lstSituacao picker.
            trgVinculo.ColumnButton(3) = True
            Call Leitura()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

    End Sub

    ''' <summary>
    ''' Runs in two passes. First it lists every AtuBBTipoAposentadoria code in lstSituacao. Then it
    ''' rebuilds locArray from TipoAposentadoria, looking up each row's saved mapping, and sizes the
    ''' grid to match.
    ''' </summary>
    Private Sub Leitura()
        Dim rds1 As DAORecordset
        Dim rds2 As DAORecordset

        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

        If locChama = "1" Then
            glbSQL = "Select * from AtuBBTipoAposentadoria order by cdTipoAposentadoria"
        End If

        ' If this first query fails, nothing else is loaded and the grid keeps its previous state.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rds1) = True Then
            ' An empty source table still gives the picker one blank entry to choose.
            If rds1.EOF Then lstSituacao.AddItem(" ", -1)
            Do While Not rds1.EOF
                If locChama = "1" Then
                    ' Format6 with "000" pads the code to three digits, so code 7 becomes "007-"
                    ' plus the description. Grava depends on this fixed width.
                    lstSituacao.AddItem(VB6Methods.Format6(rds1("cdTipoAposentadoria").Value, "000", 0, 0) & "-" & rds1("DsTipoAposentadoria").Value, -1)
                End If
                rds1.MoveNext()
            Loop
            rds1.Close()

            ' Resets the buffer to the single unused slot 0, so the first appended record lands at
            ' index 1.
            ReDim locArray(0)


            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

            If locChama = "1" Then
                glbSQL = "Select * from TipoAposentadoria order by cdTipoAposentadoria"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rds1) Then Exit Sub
                If rds1.EOF Then lstSituacao.AddItem(" ", -1)
                Do While Not rds1.EOF
                    ' Grows the array by one and writes the new last element. With three records,
                    ' UBound goes 0→1→2→3.
                    ReDim Preserve locArray(VB6ArrayMethods.UBound6(locArray, 1) + 1)
                    locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo1 = rds1("cdTipoAposentadoria").Value
                    locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo2 = rds1("DsTipoAposentadoria").Value
                    ' One extra query per record fetches its saved mapping, if any.
                    glbSQL = "Select * from AtuBBCgTpAposentadoria Where cdTpAposentadoria = " & rds1("cdTipoAposentadoria").Value
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rds2) = True Then
                        ' No saved row means a blank choice, which Grava will not insert.
                        If rds2.EOF Then
                            locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = ""
                        Else

                            ' Rebuilds the same "NNN-description" form the picker uses, taking the
                            ' description from AtuBBTipoAposentadoria by the stored code.
                            locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = VB6Methods.Format6(rds2("cdTpBeneficiario").Value, "000", 0, 0) & "-" & BuscaDescricao("AtuBBTipoAposentadoria", rds2("cdTpBeneficiario").Value, "cdTipoAposentadoria", "DsTipoAposentadoria", "")

                        End If
                    End If
                    rds2.Close()

                    rds1.MoveNext()
                Loop
                rds1.Close()
            End If

            ' The row count equals UBound because slot 0 is unused. Three records give Rows = 3,
            ' covering locArray(1) through locArray(3).
            trgVinculo.Rows = VB6ArrayMethods.UBound6(locArray, 1)
            trgVinculo.Refresh(0)
            If trgVinculo.Rows > 0 Then
                ' Starts the cursor on the first data row's description column.
                trgVinculo.RowIndex = 1
                trgVinculo.ColumnIndex = 2
            End If
        End If
    End Sub

    Private Sub Limpa_form()
        Try
            ' Both buttons are disabled first, and Leitura re-enables them according to the user's
            ' permissions.
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
            trgVinculo.Clear()
            Call Leitura()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub lstSituacao_DblClick() Handles lstSituacao.DblClick
        Try
            ' RowIndex indexes locArray directly because slot 0 is reserved. The picked text is
            ' stored whole, code prefix included.
            locArray(Me.trgVinculo.RowIndex).campo3 = lstSituacao.List(lstSituacao.ListIndex)
            trgVinculo.Refresh(0)
            ' Simulates a Tab so the grid cursor moves on after a choice, then returns focus to
            ' the grid and hides the picker.
            Call trgVinculo_Keydown(Keys.Tab, 0)
            supVoltaCampo(trgVinculo)
            lstSituacao.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub lstSituacao_Enter() Handles lstSituacao.Enter
        Try
            Dim i As Short
            ' Preselects the entry that matches the current cell text, ignoring case. Any
            ' non-matching entry resets the selection to the first item.
            For i = 0 To lstSituacao.ListCount
                If UCase(lstSituacao.List(i)) = UCase(Me.trgVinculo.Text) Then
                    If UCase(lstSituacao.List(i)) = "" Then Exit Sub
                    lstSituacao.ListIndex = i
                    Exit Sub
                Else
                    lstSituacao.ListIndex = 0
                End If
            Next
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub lstSituacao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles lstSituacao.KeyDown
        Try
            ' Key code 13 is Enter, which confirms the highlighted entry the same way a
            ' double-click does.
            If KeyCode = 13 Then
                locArray(Me.trgVinculo.RowIndex).campo3 = lstSituacao.List(lstSituacao.ListIndex)
                trgVinculo.Refresh(0)
                Call trgVinculo_Keydown(Keys.Tab, 0)
                supVoltaCampo(trgVinculo)
                lstSituacao.Visible = False
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the picker discards any unconfirmed highlight and just returns focus to the grid.
    ''' </summary>
    Private Sub lstSituacao_Leave() Handles lstSituacao.Leave
        Try
            trgVinculo.Refresh(0)
            supVoltaCampo(trgVinculo)
            lstSituacao.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgVinculo_CellChange() Handles trgVinculo.CellChange
        Try
            supTGCellChange(trgVinculo)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgVinculo_Click() Handles trgVinculo.Click
        Try
            ' Any click on the grid jumps to the choice column, column 3.
            trgVinculo.ColumnIndex = 3
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgVinculo_ButtonClick() Handles trgVinculo.ButtonClick
        Try
            Select Case trgVinculo.ColumnIndex
                Case 3
                    ' For rows past 6 the list opens above the cell instead of below it, keeping
                    ' it near the cell.
                    If trgVinculo.RowIndex > 6 Then
                        lstSituacao.Top = (trgVinculo.CellRectTop) - (lstSituacao.Height)
                    Else
                        lstSituacao.Top = (trgVinculo.CellRectTop) + (trgVinculo.CellRectHeight)
                    End If
                    lstSituacao.Left = trgVinculo.CellRectLeft
                    lstSituacao.Width = trgVinculo.CellRectWidth
                    lstSituacao.Visible = True
                    supVoltaCampo(lstSituacao)
                    ' Opening the picker enables Grava even before a value is chosen.
                    sbbButtonBar.ButtonEnabled("Grava") = True
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgVinculo_ColumnChange() Handles trgVinculo.ColumnChange
        Try
            Select Case trgVinculo.ColumnIndex
                Case 1
                    ' Sets the help topic for the code and description columns. Column 3 keeps
                    ' whatever topic was set last.
                    trgVinculo.HelpContextID = 314110
                Case 2
                    trgVinculo.HelpContextID = 314120
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The grid asks for each cell's text here, so it always shows locArray's current contents
    ''' after a Refresh.
    ''' </summary>
    Private Sub trgVinculo_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgVinculo.Fetch
        Try
            Select Case Col
                Case 1
                    Value = Trim(locArray(Row).campo1)
                Case 2
                    Value = locArray(Row).campo2
                Case 3
                    Value = locArray(Row).campo3
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgVinculo_Enter() Handles trgVinculo.Enter
        Try
            supTGGotFocus(trgVinculo)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgVinculo_Keydown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgVinculo.KeyDown
        Try
            ' supTGKeyDown translates the key into a grid action. Only the open-list action does
            ' anything here, reusing the button-click path. The other listed actions need no extra
            ' handling.
            Select Case supTGKeyDown(trgVinculo, KeyCode, Shift)
                Case toSUACTIONENUM.SUACTION_OPEN_VLIST
                    Call trgVinculo_ButtonClick()
                Case toSUACTIONENUM.SUACTION_NEXT_LINE
                Case toSUACTIONENUM.SUACTION_PRIOR_LINE
                Case toSUACTIONENUM.SUACTION_LINE_TO_SIGNAL
                Case toSUACTIONENUM.SUACTION_PRIOR_SIGNAL
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Grid row inserts and deletes leave locArray untouched, so the row set stays as Leitura built
    ''' it.
    ''' </summary>
    Private Sub trgVinculo_RowInsert(ByVal Row As Integer) Handles trgVinculo.RowInsert
    End Sub

    Private Sub trgVinculo_RowDelete(ByVal Row As Integer) Handles trgVinculo.RowDelete
    End Sub

    Private Sub trgVinculo_Leave() Handles trgVinculo.Leave
        Try
            ' If supTGLostFocus reports invalid data, focus is sent back to the grid.
            If supTGLostFocus(trgVinculo) = toSUValidResult.SUDATA_INVALID Then
                Call supVoltaCampo(trgVinculo)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgVinculo_RowChange() Handles trgVinculo.RowChange
        Try
            supTGRowChange(trgVinculo)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgVinculo_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVinculo.CellValidate
        Try
            ' When validation fails the handler returns early, so RefreshRow is reset only for
            ' valid cells.
            If supValidaCampo(trgVinculo) = False Then
                Exit Sub
            End If
            trgVinculo.RefreshRow = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
