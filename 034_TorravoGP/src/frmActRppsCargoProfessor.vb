' Maintains which job positions from the Cargo table are listed in ActRppsCargoProfessor, through
' a grid with one row per position and a "Sim"/blank flag column. Leitura fills the in-memory
' array locTabelaCampo, and the grid draws from that array through its Fetch event. Cell edits
' change only the array and mark the form as having unsaved changes. Grava then replaces the whole
' table inside one transaction: it deletes every row and inserts one row per flagged position.
' Exclui empties the table, and Limpa reloads it from the database, asking first if there are
' unsaved edits.
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SUControls

Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUGRID

Imports GP.Comum.modComum

Partial Class frmActRppsCargoProfessor
    Inherits frmBase

    Dim x As Short
    Dim locContador As Short
    ''' <summary>
    ''' Open cursor over Cargo while Leitura walks it; the per-position lookups use glbSnapShot, so
    ''' this cursor stays separate.
    ''' </summary>
    Dim snpCargo As DAORecordset
    ''' <summary>
    ''' Rows are 1-based: ReDim to 0 leaves index 0 as an unused placeholder, so UBound equals the
    ''' row count. campo1 is the label, campo2 is the flag and campo3 is cdCargo.
    ''' </summary>
    Dim locTabelaCampo() As typQualquer
    ''' <summary>
    ''' Unsaved-changes flag: 0 when clean, and set to True (stored as -1 in a Short) after an edit,
    ''' which is why Limpa can compare it with True.
    ''' </summary>
    Dim locControleAbandona As Short
    ''' <summary>
    ''' Row position used by the grid's Enter handler to decide where the cursor lands when focus
    ''' returns.
    ''' </summary>
    Dim locVolta As Short

    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        On Error GoTo Trata_Erro

        ' With no pending edits, Grava is disabled as the form closes.
        If locControleAbandona = 0 Then
            sbbButtonBar.ButtonEnabled("Grava") = False
        End If

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        On Error GoTo Trata_Erro

        If supFMsgBox("Confirma a exclusão ?", vbYesNo + vbQuestion, 0) = vbYes Then
            Screen6.MousePointer = vbHourglass
            If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If
            ' The delete and its log entry commit together, and a failed delete rolls back.
            supBeginTrans()
            ' No WHERE clause: every row of ActRppsCargoProfessor is removed, not only the
            ' selected row.
            glbSQL = "DELETE from ActRppsCargoProfessor"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                supRollback()
            Else
                supLogAtualizacao(sbbButtonBar.Menu, "EXC ActRppsCargoProfessor")

                supCommitTrans()
            End If
            sbbButtonBar.ButtonEnabled("Exclui") = False
            sbbButtonBar.ButtonEnabled("Grava") = False

            ' Clearing and then reloading shows every position unflagged, because the table is now
            ' empty.
            Limpa_form()
            Leitura()

            locControleAbandona = 0

        End If
        Screen6.MousePointer = vbDefault

        Exit Sub

Trata_Erro:
        ' A result of 1 retries the failing statement through Resume, and 2 clears the form.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
        End Select

    End Sub

#Region "Botoes - Grava"


    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        If supPermiteGravacao(Me, False, True) = False Then Exit Sub


        If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        Screen6.MousePointer = vbHourglass

        On Error GoTo Trata_Erro

        supBeginTrans()

        ' Grava replaces the table: delete all rows, then reinsert one row per flagged position,
        ' all in a single transaction.
        glbSQL = " DELETE ActRppsCargoProfessor "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            supRollback()
        Else

            ' UBound 0 means no positions were loaded, and the table is left empty.
            If UBound6(locTabelaCampo, 1) > 0 Then
                ' The loop starts at 1 because index 0 is the placeholder. For example, flags
                ' Sim/blank/Sim on codes 10/20/30 insert 10 and 30.
                For x = 1 To UBound6(locTabelaCampo, 1)
                    If locTabelaCampo(x).campo2 = "Sim" Then
                        glbSQL = " Insert into ActRppsCargoProfessor values (" & locTabelaCampo(x).campo3 & ")"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                            ' Any insert that fails rolls back the earlier delete as well, so the
                            ' table keeps its previous contents.
                            supRollback()
                            GoTo Finaliza
                        End If
                    End If

                Next x
            End If


            supCommitTrans()
            Screen6.MousePointer = vbDefault
        End If

' Reached on both success and rollback, so the buttons and the dirty flag are reset either way.
Finaliza:
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        DoEvents6()
        locControleAbandona = 0

        Screen6.MousePointer = vbDefault

        Exit Sub

Trata_Erro:

        Screen6.MousePointer = vbDefault

        ' Case 1 retries the statement, Case 2 falls through to clearing the form, and any other
        ' result leaves without clearing.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
            Case Else
                Exit Sub
        End Select


        supLimpaForm(Me)

    End Sub

#End Region

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        On Error GoTo Trata_Erro

        DoEvents6()

        ' The confirmation appears only when Grava is enabled and edits are pending; otherwise the
        ' reload happens right away.
        If (sbbButtonBar.ButtonEnabled("Grava") And locControleAbandona = True) Then
            If supFMsgBox("Deseja abandonar as alterações para retornar a situação anterior?", vbYesNo + vbQuestion, 0) = vbYes Then
                Limpa_form()
                Leitura()
            Else
                ' Declining keeps the edits and returns focus to the grid.
                supVoltaCampo(tgrnrCampo)
            End If
        Else
            Limpa_form()
            Leitura()
        End If
        Screen6.MousePointer = vbDefault
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub Form_Load()
        On Error GoTo Trata_Erro
        ajustaPropriedadesPadrao(Me)

        ' Without a valid payroll reference date the form warns and queues Ctrl+F4 to close
        ' itself. SendKeys does not wait, so Leitura still runs first.
        If Not IsDate6(glbDtRef) Then
            supSMsgBox("Falta data da folha!", vbCritical)

            SendKeys("^{F4}", False)
        End If

        Call Leitura()

        Screen6.MousePointer = vbDefault

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub Leitura()

        ' Reset to just the placeholder slot, so a reload never keeps stale rows.
        ReDim locTabelaCampo(0)

        glbSQL = " Select * from Cargo order by cdCargo"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, snpCargo) Then
            Exit Sub
        End If
        Do While Not snpCargo.EOF
            ' The array grows by one slot per Cargo row, keeping UBound equal to the last filled
            ' row.
            ReDim Preserve locTabelaCampo(UBound6(locTabelaCampo, 1) + 1)
            locTabelaCampo(UBound6(locTabelaCampo, 1)).campo1 = CStr(CStr(snpCargo("cdCargo").Value) & " - " & snpCargo("dsCargo").Value)

            glbSQL = "Select * from ActRppsCargoProfessor Where cdCargo = " & snpCargo("cdCargo").Value

            ' The presence check runs once per position. Any matching row in ActRppsCargoProfessor
            ' shows as "Sim", and finding one also enables Exclui.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
                locTabelaCampo(UBound6(locTabelaCampo, 1)).campo2 = ""
            Else
                If glbSnapShot.EOF Then
                    locTabelaCampo(locContador).campo2 = ""
                Else
                    sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
                    locTabelaCampo(UBound6(locTabelaCampo, 1)).campo2 = "Sim"
                End If
            End If
            locTabelaCampo(UBound6(locTabelaCampo, 1)).campo3 = snpCargo("cdCargo").Value

            glbSnapShot.Close()

            snpCargo.MoveNext()
        Loop
        snpCargo.Close()
        ' The grid row count equals the number of loaded positions. Cells are supplied on demand
        ' by tgrnrCampo_Fetch.
        tgrnrCampo.Rows = UBound6(locTabelaCampo, 1)
        ' The previous row index is kept in Tag before the cursor moves to row 1.
        tgrnrCampo.Tag = Trim(Str6(tgrnrCampo.RowIndex))
        tgrnrCampo.RowIndex = 1
        tgrnrCampo.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(tgrnrCampo)
        tgrnrCampo.Refresh(0)
        locVolta = 100
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        On Error GoTo Trata_Erro

        Exit Sub

Trata_Erro:
        Resume Next
    End Sub

    Private Sub Limpa_form()
        On Error GoTo Trata_Erro

        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False
        locControleAbandona = 0

        ReDim locTabelaCampo(0)
        tgrnrCampo.Clear()
        tgrnrCampo.Refresh(0)

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)

    End Sub

#Region "TGRID_CAMPO"

    Private Sub tgrnrCampo_CellChange() Handles tgrnrCampo.CellChange
        On Error GoTo Trata_Erro

        ' Column 2 becomes a value list offering only blank and "Sim", so the flag can hold only
        ' those two values.
        If tgrnrCampo.ColumnIndex = 2 Then
            Const INSSsimnao As Short = 2
            tgrnrCampo.VListColumn = INSSsimnao
            tgrnrCampo.VListStyle = 1
            tgrnrCampo.VListData(1) = ""
            tgrnrCampo.VListData(2) = "Sim"
        End If

        Exit Sub

Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Private Sub tgrnrCampo_Click() Handles tgrnrCampo.Click
        On Error GoTo Trata_Erro

        tgrnrCampo.ColumnIndex = 2

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Deleting a row does not remove the position. It clears its flag, so Grava will omit it, and
    ''' marks the form dirty.
    ''' </summary>
    Private Sub tgrnrCampo_RowDelete(ByVal Row As Integer) Handles tgrnrCampo.RowDelete
        On Error GoTo Trata_Erro

        locTabelaCampo(tgrnrCampo.RowIndex).campo2 = ""
        tgrnrCampo.Refresh(0)
        locControleAbandona = True

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' The grid is virtual: each visible cell asks for its text here, read straight from
    ''' locTabelaCampo by row.
    ''' </summary>
    Private Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrnrCampo.Fetch
        On Error GoTo Trata_Erro

        ' While the grid has no current row, the cell is left blank.
        If tgrnrCampo.RowIndex = 0 Then
            Exit Sub
        End If

        Select Case col
            Case 1
                Value = locTabelaCampo(Row).campo1
            Case 2
                Value = locTabelaCampo(Row).campo2
        End Select

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub tgrnrCampo_Enter() Handles tgrnrCampo.Enter
        On Error GoTo Trata_Erro

        ' Entering while locVolta matches the last row wraps the cursor to the first row and first
        ' editable column. A locVolta of 0 lands on the last row and last editable column.
        If locVolta = UBound6(locTabelaCampo, 1) Then
            tgrnrCampo.RowIndex = 1
            locVolta = 1
            tgrnrCampo.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(tgrnrCampo)

        ElseIf Val(locVolta) = 0 Then
            tgrnrCampo.RowIndex = UBound6(locTabelaCampo, 1)

            locVolta = UBound6(locTabelaCampo, 1) = 1
            tgrnrCampo.ColumnIndex = supTGRetornaUltimaColunaEditavel(tgrnrCampo)

        End If

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub tgrnrCampo_Leave() Handles tgrnrCampo.Leave
        On Error GoTo Trata_Erro

        If supValidaCampo(tgrnrCampo) = False Then Exit Sub
        ' The row just left is remembered for the next Enter.
        locVolta = tgrnrCampo.RowIndex

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate
        On Error GoTo Trata_Erro

        If supValidaCampo(tgrnrCampo) = False Then Exit Sub

        Select Case col
            Case 2
                ' Any validation in the flag column enables Grava. Exclui is enabled only if the
                ' table currently holds at least one row.
                sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
                glbSQL = "Select top 1 * from ActRppsCargoProfessor"
                supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma)

                If (Not glbSnapShot.EOF) Then
                    sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
                End If
                ' An unchanged value leaves before the dirty flag is set, so re-selecting the same
                ' option creates no pending change.
                If locTabelaCampo(Row).campo2 = Value Then Exit Sub

                locTabelaCampo(Row).campo2 = Value
                locControleAbandona = True

        End Select

        ' Reached only when the cell is in a column other than 2, or after a changed flag value
        ' has been stored.
        tgrnrCampo.RefreshRow = 0

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

#End Region

End Class
