' Maintains a fixed table that maps each local code from 1 to 8 to a code stored in
' SiprevMotivoFimRelDep. leitura reads the eight mappings into locArray, and the grid shows that
' array through Fetch and writes cell edits back through CellValidate. Grava deletes every row in
' the table and then inserts each pair whose mapped code is nonzero. Exclui empties the table and
' reloads. locArray is the state that the grid events and the save share.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VBRUN.MousePointerConstants
Imports SULibrary
Imports SULibrary.TipoRecordset

Friend Class frmSiprevMotivoFimRelDependencia

    '---------------------------------------------------------------------------------------
    ' Module    : frmSiprevMotivoFimRelDependencia
    '---------------------------------------------------------------------------------------

    Dim locCdMatricula As String
    Dim locLen As Short
    ''' <summary>
    ''' Loop counter held as a form field and reused by both leitura and Grava.
    ''' </summary>
    Dim locContador As Short
    Dim locValor As Short
    Dim LocLotacao As String

    ''' <summary>
    ''' Indexed 1 to 8: campo1 holds the local code and campo2 holds the mapped code as text, where
    ''' "0" means no mapping.
    ''' </summary>
    Dim locArray() As typQualquer


    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        On Error GoTo Erro_sbbButtonBar_Exclui
        If supFMsgBox("Confirma a exclusão ?", vbQuestion + vbYesNo, 0) = vbYes Then
            Screen6.MousePointer = vbHourglass

            'Local
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            supBeginTrans()
            ' Removes all mappings at once, not just the selected row, so the reload that follows
            ' shows every row as "0".
            glbSQL = "DELETE from SiprevMotivoFimRelDep"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Snapshot, glbPlataforma) Then
                supRollback()
                Exit Sub
            Else
                supCommitTrans()
            End If
            ' Records row 0 in Tag before moving to row 1 and redrawing, which resets the grid
            ' position.
            trgFimDependencia.RowIndex = 0
            trgFimDependencia.Tag = Trim(Str6(trgFimDependencia.RowIndex))
            trgFimDependencia.RowIndex = 1
            trgFimDependencia.Refresh(0)
            Screen6.MousePointer = vbDefault

            Call leitura()
        End If
        Screen6.MousePointer = vbDefault
        Exit Sub
Erro_sbbButtonBar_Exclui:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me)
        End Select
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        On Error GoTo Trata_Erro_sbbButtonBar_Grava
        Screen6.MousePointer = vbHourglass

        'Local
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        supBeginTrans()
        ' This delete is committed in its own transaction before the inserts start, so the inserts
        ' run against an empty table.
        glbSQL = "DELETE from SiprevMotivoFimRelDep"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Snapshot, glbPlataforma) Then
            Exit Sub
        End If
        supCommitTrans()


        supBeginTrans()
        For locContador = 1 To 8
            locValor = Val(locArray(locContador).campo2)
            ' Val gives 0 for "0", an empty cell or non-numeric text, so those rows are skipped.
            ' For example, row 3 with campo2 "12" inserts (3, 12).
            If locValor <> 0 Then
                glbSQL = "INSERT into SiprevMotivoFimRelDep (CdMotivoFimRelDep, cdMotivoFimRelDepSIPREV) "
                glbSQL = glbSQL & "Values (" & Val(locArray(locContador).campo1) & "," & locValor & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Snapshot, glbPlataforma) Then
                    GoTo Erro_sbbButtonBar_Grava
                End If
            End If
        Next

        supCommitTrans()

        Screen6.MousePointer = vbDefault
        ' Stays disabled until the next grid click turns it back on.
        sbbButtonBar.ButtonEnabled("Grava") = False
        Exit Sub
' Reached by GoTo when an insert fails. A result of 1 from supVerificaErro resumes, and 2 restores
' the pointer before leaving.
Erro_sbbButtonBar_Grava:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Screen6.MousePointer = vbDefault
                Exit Sub
            Case Else
                Exit Sub
        End Select
Trata_Erro_sbbButtonBar_Grava:
        Call supTrataErro(Err, Nothing)
    End Sub



    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            DoEvents6()

            ' Only a Yes answer clears and reloads the grid, but the grid is repositioned to row 1
            ' either way.
            If supFMsgBox("Deseja abandonar as alterações para retornar a situação anterior? - Confirma?", vbQuestion + vbYesNo, 0) = vbYes Then
                trgFimDependencia.Clear()
                Call Limpa_form()
                Call leitura()
            End If
            trgFimDependencia.RowIndex = 0
            trgFimDependencia.Tag = Trim(Str6(trgFimDependencia.RowIndex))
            trgFimDependencia.RowIndex = 1
            trgFimDependencia.Refresh(0)

            Screen6.MousePointer = vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Load()
        Try
            Screen6.MousePointer = vbHourglass
            Call ajustaPropriedadesPadrao(Me)

            Call leitura()

            trgFimDependencia.RowIndex = 1
            trgFimDependencia.Refresh(0)

            Screen6.MousePointer = vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
    End Sub

    Private Sub leitura()
        Dim loc_rstMotDep As DAORecordset

        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

        ' ReDim to 8 gives indices 0 to 8. Index 0 is never filled, and the grid rows map directly
        ' to 1 to 8.
        ReDim locArray(8)

        For locContador = 1 To 8
            locArray(locContador).campo1 = locContador
            glbSQL = "Select * from SiprevMotivoFimRelDep Where CdMotivoFimRelDep = " & locContador
            ' If a query fails, loading stops partway and the grid row count below is not updated.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Dynaset, glbPlataforma, loc_rstMotDep) Then Exit Sub
            If loc_rstMotDep.EOF Then
                locArray(locContador).campo2 = "0"
            Else
                locArray(locContador).campo2 = loc_rstMotDep("cdMotivoFimRelDepSIPREV").Value
            End If
        Next

        ' UBound is 8, so the grid always shows eight rows.
        trgFimDependencia.Rows = UBound6(locArray, 1)
        trgFimDependencia.Refresh(0)
    End Sub

    ''' <summary>
    ''' Reloads from the database through leitura and routes any exception to supTrataErro.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            Call leitura()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    Private Sub trgFimDependencia_Click() Handles trgFimDependencia.Click
        Try
            ' Moves the cursor to the mapped-code column and marks the form as changed by enabling
            ' Grava.
            trgFimDependencia.ColumnIndex = 2
            sbbButtonBar.ButtonEnabled("Grava") = True
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' The grid holds no data of its own. It asks for each cell here, and the value is read from
    ''' locArray by row number.
    ''' </summary>
    Private Sub trgFimDependencia_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgFimDependencia.Fetch

        Try
            Select Case col
                Case 1 : Value = Trim(locArray(Row).campo1)
                Case 2 : Value = locArray(Row).campo2
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgFimDependencia_Leave() Handles trgFimDependencia.Leave
        Try
            ' A result of 1 from supTGLostFocus sends focus back to the grid through
            ' supVoltaCampo.
            If supTGLostFocus(trgFimDependencia) = 1 Then
                supVoltaCampo(trgFimDependencia)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgFimDependencia_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgFimDependencia.CellValidate
        Try

            ' If supValidaCampo rejects the value, locArray keeps its old value.
            If Not supValidaCampo(trgFimDependencia) Then Exit Sub

            Select Case col
                ' Edits change only locArray, and nothing reaches the database until Grava runs.
                Case 1 : locArray(Row).campo1 = Value
                Case 2 : locArray(Row).campo2 = Value
            End Select

            trgFimDependencia.Refresh(0)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
