' Lists every retirement type from TipoAposentadoria in a grid and lets the user map each one to a
' target type stored in AtSaseTipoBeneficio rows with cdTabela = 1. Leitura fills the
' locAposentadoria array, and the grid pulls cell text from that array through Fetch. Edits in
' column 3 are written back to the array in CellValidate. Grava then replaces every cdTabela = 1
' row with one row per mapped entry inside a transaction. locControleAbandona flags unsaved edits,
' and locVolta decides where focus lands when the grid is re-entered.
Imports SULibrary
Imports VBLibrary

Friend Class frmAtSaTipoAposentadoria
    Inherits frmBase
    Dim LoccdMatricula As String
    Dim locLen As Short
    ''' <summary>
    ''' One entry per grid row, with rows starting at index 1 and slot 0 left as an unused
    ''' placeholder: campo1 holds the type code, campo2 its description and campo3 the mapping text,
    ''' such as "3 - Por Tempo de Contribuição", or blank when the type is unmapped.
    ''' </summary>
    Private locAposentadoria() As typQualquer
    Dim locChama As String
    ''' <summary>
    ''' Is 0 when there are no pending edits. Edits assign True, which is stored as -1 in a Short,
    ''' so the later comparison with True in Limpa matches.
    ''' </summary>
    Dim locControleAbandona As Short
    ''' <summary>
    ''' Is set to 100 right after loading so that Enter does nothing; otherwise it holds the row the
    ''' grid was last left on.
    ''' </summary>
    Dim locVolta As Short

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#Region "  Form "
    ''' <summary>
    ''' Disables saving on unload only when no edit is pending.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try
            If locControleAbandona = 0 Then
                sbbButtonBar.ButtonEnabled("Grava") = False
            End If
        Catch Origem As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        On Error GoTo Erro_Exclui
        ' 36 asks a Yes/No question, and 6 is the Yes answer; any other answer skips straight to
        ' resetting the pointer.
        If supFMsgBox("Confirma a exclusão ?", 36, 0) = 6 Then
            VB6Methods.Screen6.MousePointer = 11
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            End If

            supBeginTrans()
            ' Deletes every mapping for cdTabela = 1 at once, not just the selected row.
            glbSQL = "DELETE from AtSaseTipoBeneficio where cdTabela = 1"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then
                supRollback()
            Else
                supCommitTrans()
            End If
            sbbButtonBar.ButtonEnabled("Exclui") = False
            sbbButtonBar.ButtonEnabled("Grava") = False
            ' Clears and reloads whether or not the delete committed, so the grid always reflects
            ' what is now in the database.
            Call Limpa_form()
            Call Leitura()
            locControleAbandona = 0
        End If
        VB6Methods.Screen6.MousePointer = 0
        Exit Sub
Erro_Exclui:
        ' A result of 1 retries the failing statement; 2 clears the form; anything else just
        ' leaves the handler.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
            Case Else
        End Select
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        VB6Methods.Screen6.MousePointer = 11
        On Error GoTo Erro_grava
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            VB6Methods.Screen6.MousePointer = 0
            Exit Sub
        End If

        supBeginTrans()
        ' Saves with a replace-all approach: wipe every cdTabela = 1 row, then reinsert from the
        ' array, all inside the transaction opened above.
        glbSQL = "DELETE from AtSaseTipoBeneficio where cdTabela = 1"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then GoTo Erro_grava

        Dim Cont As Short
        ' Starts at 0, but Leitura never fills slot 0, so its blank campo3 makes the check below
        ' skip it.
        For Cont = 0 To VB6ArrayMethods.UBound6(locAposentadoria, 1)
            If Trim(locAposentadoria(Cont).campo3) <> "" Then
                glbSQL = "INSERT into AtSaseTipoBeneficio (cdTabela,cdTipoAposentadoria,cdTipoAposentadoriaPara) "
                glbSQL = glbSQL & "Values (1,"
                glbSQL = glbSQL & locAposentadoria(Cont).campo1 & ","
                ' Stores only the leading digit of the chosen text, for example "4 - por Idade"
                ' becomes 4, so this works only for single-digit codes.
                glbSQL = glbSQL & Val(Mid(locAposentadoria(Cont).campo3, 1, 1))
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then GoTo Erro_grava
            End If
        Next

        supCommitTrans()
        sbbButtonBar.ButtonEnabled("Grava") = False
        ' After a save, deletion depends only on permission, because rows now exist.
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        VB6Methods.DoEvents6()
        locControleAbandona = 0

        VB6Methods.Screen6.MousePointer = 0
        Exit Sub
Erro_grava:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                VB6Methods.Screen6.MousePointer = 0
            Case Else
        End Select
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            ' Asks before discarding only when saving is enabled and an edit is pending; otherwise
            ' it reloads at once.
            If sbbButtonBar.ButtonEnabled("Grava") And locControleAbandona = True Then
                If supFMsgBox("Deseja abandonar as alterações para retornar a situação anterior?", 36, 0) = 6 Then
                    Call Limpa_form()
                    Call Leitura()
                Else
                    ' On No, focus goes back to the grid and the edits are kept.
                    supVoltaCampo(Me.trgEstadoCivil)
                End If
            Else
                Call Limpa_form()
                Call Leitura()
            End If
            VB6Methods.Screen6.MousePointer = 0
        Catch Origem As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub Form_Load()
        Try
            VB6Methods.Screen6.MousePointer = 11

            ajustaPropriedadesPadrao(Me)

            ' Empties the grid before the first read so that no stale rows show.
            Me.trgEstadoCivil.Clear()
            Call Leitura()

            VB6Methods.Screen6.MousePointer = 0
        Catch Origem As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short)

    End Sub
    ''' <summary>
    ''' Rebuilds the array from TipoAposentadoria in code order. For each type it runs a second
    ''' query to find its saved mapping, which the library leaves in glbSnapShot because no
    ''' recordset is passed.
    ''' </summary>
    Private Sub Leitura()
        Dim Rst As DAORecordset
        glbSQL = "Select * from TipoAposentadoria order by cdTipoAposentadoria"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpen, glbPlataforma, Rst) = True Then
            ' Resets the array to the placeholder slot only. If the table is empty, the sub exits
            ' before the grid row count is touched.
            ReDim locAposentadoria(0)
            If Rst.EOF Then Exit Sub
            Do While Not Rst.EOF
                ReDim Preserve locAposentadoria(VB6ArrayMethods.UBound6(locAposentadoria, 1) + 1)
                locAposentadoria(VB6ArrayMethods.UBound6(locAposentadoria, 1)).campo1 = Rst("cdTipoAposentadoria").Value
                locAposentadoria(VB6ArrayMethods.UBound6(locAposentadoria, 1)).campo2 = Rst("dsTipoAposentadoria").Value
                glbSQL = "Select * from AtSaseTipoBeneficio Where cdTipoAposentadoria = " & Rst("cdTipoAposentadoria").Value & " and cdTabela = 1"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpen, glbPlataforma) Then
                    locAposentadoria(VB6ArrayMethods.UBound6(locAposentadoria, 1)).campo3 = ""
                Else
                    If glbSnapShot.EOF Then
                        locAposentadoria(VB6ArrayMethods.UBound6(locAposentadoria, 1)).campo3 = ""
                    Else
                        ' Turns the stored target code into the display text offered in column 3;
                        ' codes outside 1–5 leave campo3 at its default value.
                        Select Case glbSnapShot("cdTipoAposentadoriaPara").Value
                            Case 1
                                locAposentadoria(VB6ArrayMethods.UBound6(locAposentadoria, 1)).campo3 = "1 - Por invalidez"
                            Case 2
                                locAposentadoria(VB6ArrayMethods.UBound6(locAposentadoria, 1)).campo3 = "2 - Compulsória"
                            Case 3
                                locAposentadoria(VB6ArrayMethods.UBound6(locAposentadoria, 1)).campo3 = "3 - Por Tempo de Contribuição"
                            Case 4
                                locAposentadoria(VB6ArrayMethods.UBound6(locAposentadoria, 1)).campo3 = "4 - por Idade"
                            Case 5
                                locAposentadoria(VB6ArrayMethods.UBound6(locAposentadoria, 1)).campo3 = "5 - Especial (não é a especial de Professor)"
                        End Select
                        ' Deletion becomes possible as soon as any type already has a saved
                        ' mapping.
                        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
                    End If
                End If
                ' Closes the per-type snapshot before moving on, because the next iteration
                ' reopens glbSnapShot.
                glbSnapShot.Close()
                Rst.MoveNext()
            Loop
            ' Marks that the grid has just been loaded, so the next Enter does not move the
            ' cursor.
            locVolta = 100
            ' The row count equals the highest index. For example, 5 types give indexes 0–5 and
            ' Rows = 5, which the grid addresses as rows 1–5.
            Me.trgEstadoCivil.Rows = VB6ArrayMethods.UBound6(locAposentadoria, 1)
            Me.trgEstadoCivil.Tag = Trim(VB6Methods.Str6(trgEstadoCivil.RowIndex))
            Me.trgEstadoCivil.RowIndex = 1
            Me.trgEstadoCivil.Refresh(0)
        End If
    End Sub
    Private Sub Limpa_form()
        Try
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
            ' Clears the pending-edit flag, so Limpa and QueryUnload treat the form as having no
            ' unsaved changes.
            locControleAbandona = 0

            ReDim locAposentadoria(0)
            Me.trgEstadoCivil.Clear()
            Me.trgEstadoCivil.Refresh(0)
        Catch Origem As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region " Grid "
    Private Sub trgEstadoCivil_Click() Handles trgEstadoCivil.Click
        Try
            ' Every click moves the cursor to column 3, the mapping column that CellValidate
            ' stores.
            trgEstadoCivil.ColumnIndex = 3
        Catch Origem As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub trgEstadoCivil_ButtonClick() Handles trgEstadoCivil.ButtonClick
        Try
            Select Case trgEstadoCivil.ColumnIndex
                Case Else
            End Select
        Catch Origem As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub trgEstadoCivil_ColumnChange() Handles trgEstadoCivil.ColumnChange
        Try
            Select Case trgEstadoCivil.ColumnIndex
                Case 1
                    trgEstadoCivil.HelpContextID = 270010
                Case 2
                    trgEstadoCivil.HelpContextID = 270020
            End Select
        Catch Origem As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The grid requests each cell on demand. Row is used directly as the array index, which works
    ''' because slot 0 is never shown.
    ''' </summary>
    Private Sub trgEstadoCivil_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgEstadoCivil.Fetch
        Try
            Select Case Col
                Case 1
                    Value = Trim(locAposentadoria(Row).campo1)
                Case 2
                    Value = locAposentadoria(Row).campo2
                Case 3
                    Value = locAposentadoria(Row).campo3
            End Select
        Catch Origem As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub trgEstadoCivil_Enter() Handles trgEstadoCivil.Enter
        Try
            ' Right after Leitura the cursor position set there is kept.
            If locVolta = 100 Then Exit Sub
            ' Wraps focus when the grid is re-entered: leaving from the last row sends the cursor
            ' to row 1, first editable column; for example, with 5 rows, leaving at row 5 returns
            ' to row 1.
            If locVolta = VB6ArrayMethods.UBound6(locAposentadoria, 1) Then
                trgEstadoCivil.RowIndex = 1
                locVolta = 1
                trgEstadoCivil.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(Me.trgEstadoCivil)
            Else
                ' When the stored row is 0, focus goes to the last row and its last editable
                ' column instead.
                If Val(locVolta) = 0 Then
                    trgEstadoCivil.RowIndex = VB6ArrayMethods.UBound6(locAposentadoria, 1)
                    locVolta = VB6ArrayMethods.UBound6(locAposentadoria, 1)
                    trgEstadoCivil.ColumnIndex = supTGRetornaUltimaColunaEditavel(Me.trgEstadoCivil)
                End If
            End If
        Catch Origem As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub trgEstadoCivil_Keydown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgEstadoCivil.KeyDown
        Try
            ' Only code 1200 from the keyboard helper has an action here; it is routed to the
            ' button-click handler.
            Select Case supTGKeyDown(trgEstadoCivil, KeyCode, Shift)
                Case 1200 : trgEstadoCivil_ButtonClick()
                Case 800
                Case 900
                Case 1000
                Case 1100
            End Select
        Catch Origem As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub trgEstadoCivil_RowInsert(ByVal Row As Integer) Handles trgEstadoCivil.RowInsert
    End Sub
    ''' <summary>
    ''' Deleting a row keeps the row and only clears its mapping, so the next save skips that type.
    ''' </summary>
    Private Sub trgEstadoCivil_RowDelete(ByVal Row As Integer) Handles trgEstadoCivil.RowDelete
        Try
            locAposentadoria(Row).campo3 = ""
            trgEstadoCivil.Refresh(0)
            locControleAbandona = True
        Catch Origem As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub trgEstadoCivil_Leave() Handles trgEstadoCivil.Leave
        Try
            If Not supValidaCampo(Me.trgEstadoCivil) Then Exit Sub
            ' Records the row being left so that Enter can decide whether to wrap, but only if
            ' validation passes.
            locVolta = trgEstadoCivil.RowIndex
        Catch Origem As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub trgEstadoCivil_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgEstadoCivil.CellValidate
        Try
            If Not supValidaCampo(Me.trgEstadoCivil) Then Exit Sub
            Select Case Col
                Case 3
                    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
                    ' Checks whether any saved mapping exists yet, which decides whether deletion
                    ' can be enabled.
                    glbSQL = "Select top 1 * from AtSaseTipoBeneficio"
                    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpen, glbPlataforma)
                    If Not glbSnapShot.EOF Then sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
                    ' An unchanged value returns before the pending-edit flag is set, although
                    ' saving was already enabled above.
                    If locAposentadoria(Row).campo3 = Value Then Exit Sub
                    locAposentadoria(Row).campo3 = Value
                    locControleAbandona = True
            End Select
            trgEstadoCivil.RefreshRow = 0
        Catch Origem As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

End Class
