' Maps each VINCULOEMPREGATICIO row to a code from SOLLERIO_TipoRegimeTrabalho and stores the
' pairs in SOLLERIO_TipoRegimeTrabalho_GP. Leitura reads every VINCULOEMPREGATICIO row into
' glfRegTrabalho and attaches its saved mapping. The grid reads cells from that array through
' Fetch, and CellValidate writes edits back into it, so the array is the state shared by loading,
' display and saving. Grava rewrites the whole mapping table in one transaction from the array,
' and Exclui empties the table. Form_Load must fill the third column's drop-down list before the
' first load.
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Grid controller that maps each VINCULOEMPREGATICIO row to a code from SOLLERIO_TipoRegimeTrabalho.
''' Mappings are kept in SOLLERIO_TipoRegimeTrabalho_GP.
''' </summary>
Public Class clrTipoRegimeTrabalhoDePara
    Inherits SUControlador

    ''' <summary>
    ''' Slot 0 is a placeholder and rows live in slots 1..UBound, where grid row n reads slot n;
    ''' campo1 is the VINCULOEMPREGATICIO code, campo2 its description and campo3 the mapped code as
    ''' text, empty when unmapped.
    ''' </summary>
    Private glfRegTrabalho() As typQualquer
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents trgTpRegTrabDePara As SUControls.ISUGrid
    Public Sub sbbButtonBar_Exclui()
        Try

            ' The user confirms before authorization is checked, so declining never reaches the
            ' permission check.
            If supFMsgBox("Confirma a exclusão ?", vbYesNo + vbQuestion, 0) = vbNo Then Exit Sub

            If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then Exit Sub

            Dim strSQL As String

            ' There is no WHERE clause, so every mapping is removed, not just the selected row.
            strSQL = "DELETE FROM SOLLERIO_TipoRegimeTrabalho_GP"

            supBeginTrans()
            Try
                ' On a failed delete the transaction is rolled back and the grid is not reloaded;
                ' an exception is rolled back and rethrown to the outer handler.
                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    supRollback()

                    Exit Sub
                End If
                supCommitTrans()
            Catch
                supRollback()
                Throw
            End Try

            ' After the table is emptied no mapping is found, so Ativa stays 0 and Leitura leaves
            ' Exclui disabled.
            Call Leitura()

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub sbbButtonBar_Grava()
        Try

            If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then Exit Sub

            Dim strSQL As String
            Dim Seq As Short


            ' Saving replaces the table rather than updating it: all rows are deleted, then one
            ' row is inserted per mapped entry, so a cleared cell ends up with no mapping row.
            strSQL = "DELETE from SOLLERIO_TipoRegimeTrabalho_GP"

            supBeginTrans()
            Try
                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                ' Starts at 1 to skip placeholder slot 0; Seq is a Short, which limits the loop to
                ' 32767 entries.
                For Seq = 1 To VB6ArrayMethods.UBound6(glfRegTrabalho, 1)

                    ' Entries whose mapping is blank or only spaces get no row.
                    If Trim(glfRegTrabalho(Seq).campo3) <> "" Then
                        strSQL = "INSERT into SOLLERIO_TipoRegimeTrabalho_GP (cdTipoRegimeTrabalhoGP, cdTipoRegimeTrabalho) "
                        ' The mapping text is converted with CLng, so " 12 " is saved as 12;
                        ' non-numeric text raises an error, which the Catch below rolls back and
                        ' rethrows.
                        strSQL = strSQL & "Values (" & glfRegTrabalho(Seq).campo1 & "," & CLng(Trim(glfRegTrabalho(Seq).campo3)) & ")"
                        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        End If
                    End If

                Next Seq

                supCommitTrans()
            Catch
                supRollback()
                Throw
            End Try

            ' Reloads from the database so the grid shows what was committed; Limpa_form disables
            ' Grava and Leitura re-enables it according to permission.
            Call Limpa_form()

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub sbbButtonBar_Limpa()

        Try
            Call Limpa_form()
        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Fills entries 1..n of the grid's drop-down list, using the code as the stored value and
    ''' "code - description" as the text, so code 3 described as Mensal shows "3 - Mensal"; an empty
    ''' table leaves the list untouched.
    ''' </summary>
    Private Sub subLoadVListGrid()
        Dim rclTabela As DAORecordset
        Dim Seq As Short

        If Not supCreateRecordset("SELECT * FROM SOLLERIO_TipoRegimeTrabalho", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, rclTabela) Then Exit Sub
        With rclTabela
            Try

                If .RecordCount > 0 Then
                    Seq = 0

                    .MoveFirst()

                    Do While Not .EOF
                        Seq = Seq + 1
                        Me.trgTpRegTrabDePara.VListData(Seq) = CStr(!cdTipoRegimeTrabalho.Value)
                        Me.trgTpRegTrabDePara.VListText(Seq) = CStr(!cdTipoRegimeTrabalho.Value) & " - " & CStr(!dsTipoRegimeTrabalho.Value)
                        .MoveNext()
                    Loop
                End If

            Finally
                ' Closing in Finally releases the recordset even if filling the list fails.
                .Close()
            End Try

        End With

    End Sub
    ''' <summary>
    ''' The list column and style are set and the list is filled before Limpa_form loads the rows,
    ''' so column 3 already offers the choices when the grid first draws.
    ''' </summary>
    Public Sub Form_Load()

        Try


            ajustaPropriedadesPadrao(Form)

            Me.trgTpRegTrabDePara.VListColumn = 3
            Me.trgTpRegTrabDePara.VListStyle = 17

            subLoadVListGrid()

            Call Limpa_form()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds glfRegTrabalho from VINCULOEMPREGATICIO, running one mapping query per row, then
    ''' resizes the grid and sets the button states; Exclui is enabled only when at least one row
    ''' has a saved mapping.
    ''' </summary>
    Private Sub Leitura()
        Dim rclDePara As DAORecordset
        Dim rclTabela As DAORecordset
        Dim Ativa As Short

        Ativa = 0
        Me.sbbButtonBar.Buttons("Exclui").Enabled = False


        If Not supCreateRecordset("SELECT * FROM VINCULOEMPREGATICIO", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, rclTabela) Then Exit Sub
        With rclTabela
            Try
                ' Resetting to a single placeholder slot keeps a reload from appending to the
                ' previous rows.
                ReDim glfRegTrabalho(0)

                If .RecordCount > 0 Then
                    .MoveFirst()

                    Do While Not .EOF

                        ' Grows the array by one for each record, so the new upper bound is always
                        ' the slot of the current record.
                        ReDim Preserve glfRegTrabalho(VB6ArrayMethods.UBound6(glfRegTrabalho, 1) + 1)
                        glfRegTrabalho(VB6ArrayMethods.UBound6(glfRegTrabalho, 1)).campo1 = !cdVinculoEmpregaticio.Value
                        glfRegTrabalho(VB6ArrayMethods.UBound6(glfRegTrabalho, 1)).campo2 = !DsVinculoEmpregaticio.Value


                        ' If this query fails the method exits early, skipping the grid and button
                        ' updates below; the outer Finally still closes rclTabela.
                        If Not supCreateRecordset("SELECT * FROM SOLLERIO_TipoRegimeTrabalho_GP WHERE cdTipoRegimeTrabalhoGP = " & !cdVinculoEmpregaticio.Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, rclDePara) Then Exit Sub
                        With rclDePara
                            Try
                                ' Only the first matching mapping row is used; without one, campo3
                                ' stays empty.
                                If Not .EOF Then
                                    glfRegTrabalho(VB6ArrayMethods.UBound6(glfRegTrabalho, 1)).campo3 = !cdTipoRegimeTrabalho.Value
                                End If
                                If .RecordCount > 0 Then
                                    Ativa = 1
                                End If
                            Finally
                                .Close()
                            End Try
                        End With

                        .MoveNext()
                    Loop
                End If
            Finally
                .Close()
            End Try
        End With

        If Ativa = 1 Then
            Me.sbbButtonBar.Buttons("Exclui").Enabled = True
        End If
        Me.trgTpRegTrabDePara.Clear()
        ' Row count equals the upper bound, so five records give UBound 5 and grid rows 1..5 map
        ' to slots 1..5.
        Me.trgTpRegTrabDePara.Rows = VB6ArrayMethods.UBound6(glfRegTrabalho, 1)
        Me.trgTpRegTrabDePara.Refresh(0)
        Me.trgTpRegTrabDePara.RowIndex = 1
        Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

    End Sub
    Private Sub Limpa_form()

        Try

            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            Call Leitura()

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub trgTpRegTrabDePara_Click()

        Try
            ' Any click moves the cursor to column 3, the only editable mapping column.
            Me.trgTpRegTrabDePara.ColumnIndex = 3

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The row number indexes the array directly, which relies on grid rows starting at 1 like the
    ''' filled slots; other column numbers leave Value unchanged.
    ''' </summary>
    Public Sub trgTpRegTrabDePara_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgTpRegTrabDePara.Fetch

        Try
            Select Case col
                Case 1
                    Value = glfRegTrabalho(Row).campo1
                Case 2
                    Value = glfRegTrabalho(Row).campo2
                Case 3
                    Value = glfRegTrabalho(Row).campo3

            End Select

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgTpRegTrabDePara_Leave()

        Try
            supValidaCampo(Me.trgTpRegTrabDePara)

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The edited value is stored in campo3 whatever col is, and Cancel is never set, so every edit
    ''' is accepted here and only checked by CLng in Grava.
    ''' </summary>
    Public Sub trgTpRegTrabDePara_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgTpRegTrabDePara.CellValidate

        Try

            glfRegTrabalho(Row).campo3 = Value

            ' Refreshing makes the grid fetch the cell again from the array.
            Me.trgTpRegTrabDePara.Refresh(0)

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
