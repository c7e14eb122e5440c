' Maps each termination type read from TipoDesligamento to a situation code in the company's
' SysaliaSituacao table, shown as Inativo (11), Exonerado (30) or Falecido (31). Leitura fills the
' in-memory array from both tables, and the grid reads that array through Fetch. Grid edits write
' back into the array through CellValidate. Grava replaces the whole table from the array in one
' transaction, and Exclui empties it. Both then call Leitura so the grid shows what is stored.
Imports SULibrary
Imports VBLibrary

Partial Friend Class frmSysaliaSituacao
    Inherits frmBase

    Private locCdMatricula As String
    Private locLen As Short
    ''' <summary>
    ''' Holds one entry per termination type, with campo1 as the code, campo2 as the description and
    ''' campo3 as the situation text. Slot 0 is created empty and never filled, so real data runs
    ''' from 1 to the upper bound.
    ''' </summary>
    Private locTipoDeligamento() As typQualquer

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        ' If supVerificaErro returns 1, Resume retries the failing statement. If it returns 2, the
        ' form is cleared.
        On Error GoTo TrataErro
        
        If supFMsgBox("Confirma a exclusão ?", vbYesNo + vbQuestion, 0) = vbYes Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The hourglass is already showing, so it has to be reset before this early exit.
            If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            supBeginTrans()
            ' Removes every mapping, not only the selected row, since the statement has no WHERE
            ' clause.
            glbSQL = "DELETE from SysaliaSituacao"
            
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                supRollback()
            Else
                supCommitTrans()
            End If
    
            ' Rereads both tables so the grid shows blank situations after the delete.
            Call Leitura()

        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
        
TrataErro:

        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
        End Select

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        On Error GoTo TrataErro

        ' Authorization is checked before the transaction begins, so a refusal leaves nothing
        ' open.
        If supVerificaAutorizacao(Me.sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        supBeginTrans()

        ' Saving is delete-all then reinsert, so the table ends up matching the array exactly. A
        ' failed statement jumps to the shared handler without reaching supCommitTrans.
        glbSQL = "DELETE from SysaliaSituacao"
        
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            GoTo TrataErro
        End If
        
        ' Starts at 0, but slot 0 has a blank campo3 and is skipped. Only rows with a chosen
        ' situation produce an INSERT.
        For Index As Short = 0 To VB6ArrayMethods.UBound6(locTipoDeligamento, 1)

            If Trim$(locTipoDeligamento(Index).campo3) <> "" Then

                glbSQL = "INSERT into SysaliaSituacao (cdDesligamento,cdSituacaoSysalia) "

                glbSQL = glbSQL & "Values (" & locTipoDeligamento(Index).campo1 & ","

                ' The reverse of the mapping in Leitura. For example, code 2 set to "Exonerado"
                ' builds INSERT into SysaliaSituacao (cdDesligamento,cdSituacaoSysalia) Values
                ' (2,30).
                Select Case locTipoDeligamento(Index).campo3
                    Case "Inativo"
                        glbSQL = glbSQL & "11"
                    Case "Exonerado"
                        glbSQL = glbSQL & "30"
                    Case "Falecido"
                        glbSQL = glbSQL & "31"
                End Select

                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    GoTo TrataErro
                End If

            End If
        Next Index

        supCommitTrans()
        
        Call Leitura()
        
        ' Saving is turned off again until a grid click re-enables it through supPermiteGravacao.
        sbbButtonBar.ButtonEnabled("Grava") = False
            
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
    
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
        
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try
            Limpa_Form()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub Form_Load()

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            
            ajustaPropriedadesPadrao(Me)
            
            ' Column 3 is the situation column, the only one this form writes back into the array.
            trgEstadoCivil.ColumnButton(3) = True
                    
            Call Leitura()
            
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

    End Sub

    Private Sub Leitura()

        Dim rsTipoDesligamento As DAORecordset

        glbSQL = "Select * from TipoDesligamento order by cdDesligamento"

        ' If the types cannot be read, the method exits early and both the array and the grid's
        ' row count stay as they were.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma, rsTipoDesligamento) Then
            Exit Sub
        End If

        ' Resets the array to a single empty slot 0, so each loop pass grows it by one. For
        ' example, types 1, 2 and 5 end at bound 3, in slots 1 to 3.
        ReDim locTipoDeligamento(0)

        Do While Not rsTipoDesligamento.EOF

            ReDim Preserve locTipoDeligamento(VB6ArrayMethods.UBound6(locTipoDeligamento, 1) + 1)

            locTipoDeligamento(VB6ArrayMethods.UBound6(locTipoDeligamento, 1)).campo1 = rsTipoDesligamento("cdDesligamento").Value
            locTipoDeligamento(VB6ArrayMethods.UBound6(locTipoDeligamento, 1)).campo2 = rsTipoDesligamento("DsDesligamento").Value

            ' The lookup runs against the company database, while the types come from glbDatabase.
            ' Its result is read through glbSnapShot.
            glbSQL = "Select * from SysaliaSituacao Where cdDesligamento = " & rsTipoDesligamento("cdDesligamento").Value

            ' A failed query and a missing mapping are both stored as a blank situation, so Grava
            ' will not insert a row for that type.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                locTipoDeligamento(VB6ArrayMethods.UBound6(locTipoDeligamento, 1)).campo3 = ""
            ElseIf glbSnapShot.EOF Then
                locTipoDeligamento(VB6ArrayMethods.UBound6(locTipoDeligamento, 1)).campo3 = ""
            Else

                ' Codes other than 11, 30 or 31 leave campo3 unassigned for this entry.
                Select Case glbSnapShot("cdSituacaoSysalia").Value
                    Case 11
                        locTipoDeligamento(VB6ArrayMethods.UBound6(locTipoDeligamento, 1)).campo3 = "Inativo"
                    Case 30
                        locTipoDeligamento(VB6ArrayMethods.UBound6(locTipoDeligamento, 1)).campo3 = "Exonerado"
                    Case 31
                        locTipoDeligamento(VB6ArrayMethods.UBound6(locTipoDeligamento, 1)).campo3 = "Falecido"
                End Select

            End If

            glbSnapShot.Close()

            rsTipoDesligamento.MoveNext()

        Loop

        ' The row count equals the upper bound, which is the number of types read, because slot 0
        ' is not counted.
        trgEstadoCivil.Rows = VB6ArrayMethods.UBound6(locTipoDeligamento, 1)
        trgEstadoCivil.Refresh(0)
        
    End Sub

    Private Sub Limpa_Form()

        Try
            ' Both buttons are disabled before the reload, so the user must click a row again to
            ' re-enable them.
            Me.sbbButtonBar.ButtonEnabled("Grava") = False
            Me.sbbButtonBar.ButtonEnabled("Exclui") = False

            Leitura()

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub trgEstadoCivil_CellChange() Handles trgEstadoCivil.CellChange

        Try
            supTGCellChange(trgEstadoCivil)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub trgEstadoCivil_Click() Handles trgEstadoCivil.Click

        Try
            ' Every click moves the cursor to the situation column, and the permission helpers
            ' then decide which buttons become available.
            trgEstadoCivil.ColumnIndex = 3
            
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub trgEstadoCivil_ButtonClick() Handles trgEstadoCivil.ButtonClick

        Dim gridColumn As Integer
        
        Try
            ' Only reads the current column into a local variable. The F12 path in Keydown also
            ' ends here.
            gridColumn = trgEstadoCivil.ColumnIndex

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub trgEstadoCivil_ColumnChange() Handles trgEstadoCivil.ColumnChange

        Try

            ' Only columns 1 and 2 set a help context. Entering column 3 keeps whichever ID was
            ' set last.
            Select Case trgEstadoCivil.ColumnIndex
                Case 1
                    trgEstadoCivil.HelpContextID = 209010
                Case 2
                    trgEstadoCivil.HelpContextID = 209020
            End Select

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Row is used directly as the array index, relying on the slot layout that Leitura builds.
    ''' </summary>
    Private Sub trgEstadoCivil_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgEstadoCivil.Fetch

        Try

            Select Case col
                Case 1
                    ' The code is trimmed for display, while the description and the situation
                    ' text are passed through as stored.
                    Value = Trim$(locTipoDeligamento(Row).campo1)
                Case 2
                    Value = locTipoDeligamento(Row).campo2
                Case 3
                    Value = locTipoDeligamento(Row).campo3
            End Select

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub trgEstadoCivil_Enter() Handles trgEstadoCivil.Enter

        Try
            supTGGotFocus(trgEstadoCivil)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub trgEstadoCivil_Keydown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgEstadoCivil.KeyDown

        Try

            ' supTGKeyDown turns the key into an action code. Only 1200 is acted on here, and the
            ' insert and delete codes are ignored, so the rows always follow TipoDesligamento.
            Select Case supTGKeyDown(trgEstadoCivil, KeyCode, Shift)
                Case 1200 'Tecla_Botao = F12
                    Call trgEstadoCivil_ButtonClick()
                Case 800 'CELLINSERT'
                Case 900 'CELLDELETE'
                Case 1000 'LINEINSERT'
                Case 1100 'LINEDELETE'
            End Select

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub trgEstadoCivil_RowInsert(Row As Integer) Handles trgEstadoCivil.RowInsert

    End Sub

    Private Sub trgEstadoCivil_RowDelete(Row As Integer) Handles trgEstadoCivil.RowDelete

    End Sub

    Private Sub trgEstadoCivil_Leave() Handles trgEstadoCivil.Leave

        Try
            ' A return value of 1 makes supVoltaCampo send focus back into the grid.
            If supTGLostFocus(trgEstadoCivil) = 1 Then
                supVoltaCampo(trgEstadoCivil)
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub trgEstadoCivil_RowChange() Handles trgEstadoCivil.RowChange

        Try
            supTGRowChange(trgEstadoCivil)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub trgEstadoCivil_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgEstadoCivil.CellValidate

        Try

            ' A value rejected by supValidaCampo is not copied into the array, so Grava will not
            ' save it.
            If Not supValidaCampo(trgEstadoCivil) Then
                Exit Sub
            End If

            Select Case col
                Case 3
                    ' Only column 3 is stored back. The array now holds the pending change until
                    ' Grava writes it or Leitura overwrites it.
                    locTipoDeligamento(Row).campo3 = Value

                    trgEstadoCivil.Refresh(0)
            End Select

            trgEstadoCivil.RefreshRow = 0
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
