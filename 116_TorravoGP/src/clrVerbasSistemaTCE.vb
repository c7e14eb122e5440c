''' <summary>
''' Controls a grid form that links each code in VERBA to a code from PELDEVEXVerbas and stores
''' those links in PELDEVEXVerbasGPTC. Leitura first loads the drop-down list and the code-keyed
''' category and nature lookups, then builds glfArray with one row per VERBA entry. The grid reads
''' cells through trgVinculo_Fetch and writes edits back through trgVinculo_CellValidate, so
''' glfArray holds the edited data until it is saved. Grava and Exclui each replace the whole table
''' inside one transaction: Grava deletes every row and reinserts from glfArray, while Exclui only
''' deletes and then reloads.
''' </summary>
Public Class clrVerbasSistemaTCE
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Grid rows: campo1 is the VERBA code, campo2 its description with category, campo3
    ''' NrLeiVerba, campo4 the linked code, campo5 its category, campo6 its nature and campo7
    ''' TpCategoria. Element 0 is a placeholder, and grid row N reads element N.
    ''' </summary>
    Dim glfArray() As typQualquer
    ''' <summary>
    ''' Natures from PELDEVEXVerbas, indexed directly by code value and sized 0 to 1000 by Leitura.
    ''' CellValidate reads it when column 4 changes.
    ''' </summary>
    Dim glfNat() As String
    ''' <summary>
    ''' Categories, indexed and sized the same way as glfNat.
    ''' </summary>
    Dim glfCat() As String

    ''' <summary>
    ''' Asks for confirmation before checking rights, then empties PELDEVEXVerbasGPTC completely,
    ''' not only the current row, and reloads the grid.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Dim strSQL As String

        Try

            If SULibrary.modSULIB.supFMsgBox("Confirma a exclusão?", vbYesNo + vbQuestion, 0) = vbNo Then Exit Sub
            If Not SULibrary.modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If

            strSQL = "DELETE FROM PELDEVEXVerbasGPTC"
            ' A failed delete rolls back and leaves the form as it was. An exception rolls back
            ' and is rethrown to the outer handler, which reports it.
            SULibrary.modSUSQL.supBeginTrans()
            Try
                If Not SULibrary.modSUSQL.supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbExecute, SULibrary.modSUSQL.glbPlataforma) Then
                    SULibrary.modSUSQL.supRollback()
                    Exit Sub
                End If
                SULibrary.modSUSQL.supCommitTrans()

            Catch ex As Exception
                SULibrary.modSUSQL.supRollback()
                Throw
            End Try
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            Limpa_form()
            ' Leitura sets Grava again from supPermiteGravacao whenever VERBA returns rows, so the
            ' disable above lasts only when the reload finds none.
            Leitura()

        Catch ex As Exception
            Call modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates every row before touching the table, so nothing is deleted while a row is
    ''' incomplete, then rewrites PELDEVEXVerbasGPTC from glfArray in one transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim i As Short
        Dim strSQL As String

        Try

            If Not SULibrary.modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If

            ' The loop starts at the placeholder element 0, whose empty fields never fail the
            ' check. A row with a NrLeiVerba but no linked code stops the save and puts the cursor
            ' on column 4 of that row.
            For i = 0 To VBLibrary.VB6ArrayMethods.UBound6(glfArray, 1)

                If Trim(glfArray(i).campo3) <> "" And Trim(glfArray(i).campo4) = "" Then
                    SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                    SULibrary.modSULIB.supVoltaCampo(trgVinculo)
                    trgVinculo.RowIndex = i
                    trgVinculo.ColumnIndex = 4
                    Exit Sub
                End If

            Next i

            ' Delete-then-insert keeps the table an exact copy of the grid. Rows left blank in
            ' both columns 3 and 4 are dropped from the table.
            strSQL = "DELETE FROM PELDEVEXVerbasGPTC"
            SULibrary.modSUSQL.supBeginTrans()
            Try

                If Not SULibrary.modSUSQL.supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbExecute, SULibrary.modSUSQL.glbPlataforma) Then
                    SULibrary.modSUSQL.supRollback()
                    Exit Sub
                End If

                For i = 0 To VBLibrary.VB6ArrayMethods.UBound6(glfArray, 1)
                    If Trim(glfArray(i).campo3) <> "" Or Trim(glfArray(i).campo4) <> "" Then
                        strSQL = "INSERT into PELDEVEXVerbasGPTC (CdVerbaGP,NrLeiVerba,CDVerbaTC,CdCategoria,CdNatureza) "
                        strSQL = strSQL + "Values (" + glfArray(i).campo1 + ","

                        ' Example: campo1 "12", campo3 "", campo4 "997", campo5 "B", campo6 "N"
                        ' and campo7 "F" build Values (12,'0',997,'B','N').
                        If glfArray(i).campo7 = "F" And Trim(glfArray(i).campo3) = "" Then
                            strSQL = strSQL + "'0',"
                        Else
                            strSQL = strSQL + """" + SULibrary.modSULIB.supDuplicaAspas(glfArray(i).campo3) + ""","
                        End If

                        ' Val turns an empty or non-numeric code into 0. Apostrophes in category
                        ' and nature are doubled so they stay inside the quoted literals.
                        strSQL = strSQL & Val(glfArray(i).campo4) & ",'" & Replace(glfArray(i).campo5, "'", "''") & "','" & Replace(glfArray(i).campo6, "'", "''") & "')"

                        ' A failing insert rolls back the earlier delete as well, so the table
                        ' keeps its previous rows.
                        If Not SULibrary.modSUSQL.supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbExecute, SULibrary.modSUSQL.glbPlataforma) Then
                            SULibrary.modSUSQL.supRollback()
                            Exit Sub
                        End If
                    End If
                Next i

                SULibrary.modSUSQL.supCommitTrans()

            Catch ex As Exception
                SULibrary.modSUSQL.supRollback()
                Throw
            End Try

            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            If trgVinculo.RowIndex > 1 Then
                trgVinculo.RowIndex -= 1
            End If
            SULibrary.modSULIB.supLimpaForm(Form)

        Catch ex As Exception
            ' Errors here are only rolled back; unlike the other handlers, no message is shown.
            Call SULibrary.modSUSQL.supRollback()
        End Try
    End Sub

    ''' <summary>
    ''' Discards unsaved edits by reloading from the database. DoEvents processes pending window
    ''' messages before the grid is cleared.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            VBLibrary.VB6Methods.DoEvents6()
            Call Limpa_form()
            Call Leitura()
            trgVinculo.RowIndex = 1
        Catch ex As Exception
            Call modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub Form_Load()

        Try

            Call SULibrary.modSULIB.supCentralizaForm(Form)
            Call modGPLIB.ajustaPropriedadesPadrao(DirectCast(Form, VBLibrary.VB6Form))

            ' Column 4 (audit code) uses the drop-down list that Leitura fills from PELDEVEXVerbas.
            trgVinculo.VListColumn = 4
            ' The drop-down column is configured before Leitura, which fills its list.
            trgVinculo.VListStyle = 17

            Call Limpa_form()

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            trgVinculo.Column(3).Scrollbar = SUControls.SUGridScrollBar.Vertical

            ' Leitura runs last so the grid is fully configured before rows are loaded.
            Call Leitura()

        Catch ex As Exception
            Call modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Works in two passes: PELDEVEXVerbas fills the drop-down and the lookups, then VERBA joined
    ''' with saved links fills glfArray. A failed query exits early.
    ''' </summary>
    Private Sub Leitura()


        Dim rsAux As VBLibrary.DAORecordset
        Dim intIndex As Short

        'rotina de leitura
        ReDim glfArray(0)
        ReDim glfCat(1000)
        ReDim glfNat(1000)

        ' Clearing first means a failed query leaves an empty grid rather than stale rows.
        trgVinculo.Clear()
        trgVinculo.Refresh(0)

        If Not SULibrary.modSUSQL.supCreateRecordset("SELECT * " & _
            "FROM PELDEVEXVerbas ORDER BY CdVerba", 0, glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, SULibrary.modSUSQL.glbPlataforma, rsAux) Then
            Exit Sub
        End If

        Try

            ' List entry 1 is an empty choice, which lets a cell be cleared; the codes start at
            ' entry 2.
            intIndex = 1
            trgVinculo.VListData(intIndex) = "" 'por o primeiro "" para funcionar a grid
            trgVinculo.VListText(intIndex) = ""

            intIndex = 2

            Do While Not rsAux.EOF
                'carrega vetor para poder atender o vlist
                trgVinculo.VListData(intIndex) = rsAux("cdverba").Value


                ' Example: code 997 with category B is listed as "997 - description - (B)", while
                ' the value stored in the cell is 997.
                trgVinculo.VListText(intIndex) = rsAux("cdverba").Value & " - " &
                    rsAux("DsVerba").Value & " - (" & rsAux("CdCategoria").Value & ")"

                intIndex += 1

                ' The code value is the array index, so these lookups cover codes 0 to 1000.
                glfNat(rsAux("cdverba").Value) = rsAux("CdNatureza").Value

                glfCat(rsAux("cdverba").Value) = rsAux("CdCategoria").Value

                rsAux.MoveNext()
            Loop
        Finally
            rsAux.Close()
        End Try

        ' Each VERBA row appears once per saved link. The second join takes the category of the
        ' linked code, not of the VERBA code.
        If Not SULibrary.modSUSQL.supCreateRecordset("SELECT 
                V.CDVERBA
                ,V.DSVERBA
                ,V.TpCategoria
                ,TCE.NrLeiVerba
                ,TCE.CDVerbaTC
                ,TV.CdCategoria
                ,TCE.CdNatureza 
            FROM VERBA V 
            LEFT JOIN PELDEVEXVerbasGPTC TCE 
                ON TCE.CdVerbaGP=V.CdVerba 
            LEFT JOIN PELDEVEXVerbas TV 
                ON TV.CdVerba=TCE.CDVerbaTC   
            ORDER BY CDVERBA", _
                    0, _
                    glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, _
                    SULibrary.TipoRecordset.dbOpenSnapshot, _
                    SULibrary.modSUSQL.glbPlataforma, rsAux) Then
            Exit Sub
        End If

        Try

            ' Grava is enabled only when VERBA has rows, and then only as far as
            ' supPermiteGravacao allows.
            If rsAux.EOF Then
                SULibrary.modSULIB.supSMsgBox("Falta Informação na tabela Verbas para efetuar esse cadastramento!", vbExclamation)
            Else
                sbbButtonBar.Buttons.Item("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao(Form)
            End If

            Do While Not rsAux.EOF

                ' Rows with a blank description are skipped, so glfArray indexes need not match
                ' VERBA positions.
                If Trim(rsAux("DsVerba").Value) <> "" Then
                    ReDim Preserve glfArray(VBLibrary.VB6ArrayMethods.UBound6(glfArray, 1) + 1)
                    glfArray(VBLibrary.VB6ArrayMethods.UBound6(glfArray, 1)).campo1 = rsAux("cdverba").Value
                    glfArray(VBLibrary.VB6ArrayMethods.UBound6(glfArray, 1)).campo2 = rsAux("DsVerba").Value & " - (" & rsAux("TpCategoria").Value & ")"

                    ' An unlinked code of category F gets the default link "0", "997", "B", "N",
                    ' which Grava will save. Other unlinked codes stay blank, and Grava skips
                    ' them.
                    If modRotinas.IsNull(rsAux("CDVerbaTC").Value) Then
                        If rsAux("TpCategoria").Value = "F" Then
                            glfArray(VBLibrary.VB6ArrayMethods.UBound6(glfArray, 1)).campo3 = "0"
                            glfArray(VBLibrary.VB6ArrayMethods.UBound6(glfArray, 1)).campo4 = "997"
                            glfArray(VBLibrary.VB6ArrayMethods.UBound6(glfArray, 1)).campo5 = "B"
                            glfArray(VBLibrary.VB6ArrayMethods.UBound6(glfArray, 1)).campo6 = "N"
                        Else
                            glfArray(VBLibrary.VB6ArrayMethods.UBound6(glfArray, 1)).campo3 = ""
                            glfArray(VBLibrary.VB6ArrayMethods.UBound6(glfArray, 1)).campo4 = ""
                            glfArray(VBLibrary.VB6ArrayMethods.UBound6(glfArray, 1)).campo5 = ""
                            glfArray(VBLibrary.VB6ArrayMethods.UBound6(glfArray, 1)).campo6 = ""
                        End If
                        glfArray(VBLibrary.VB6ArrayMethods.UBound6(glfArray, 1)).campo7 = If(modRotinas.IsNull(rsAux("TpCategoria").Value), "", rsAux("TpCategoria").Value)

                    Else

                        glfArray(VBLibrary.VB6ArrayMethods.UBound6(glfArray, 1)).campo3 = If(modRotinas.IsNull(rsAux("NrleiVerba").Value), "", rsAux("NrleiVerba").Value)
                        glfArray(VBLibrary.VB6ArrayMethods.UBound6(glfArray, 1)).campo4 = rsAux("CDVerbaTC").Value
                        glfArray(VBLibrary.VB6ArrayMethods.UBound6(glfArray, 1)).campo5 = rsAux("CdCategoria").Value
                        glfArray(VBLibrary.VB6ArrayMethods.UBound6(glfArray, 1)).campo6 = If(modRotinas.IsNull(rsAux("CdNatureza").Value), "", rsAux("CdNatureza").Value)
                        glfArray(VBLibrary.VB6ArrayMethods.UBound6(glfArray, 1)).campo7 = If(modRotinas.IsNull(rsAux("TpCategoria").Value), "", rsAux("TpCategoria").Value)

                    End If
                End If

                rsAux.MoveNext()
            Loop
        Catch ex As Exception
            rsAux.Close()
        End Try

        ' The row count equals the last index because element 0 is never shown.
        trgVinculo.Rows = VBLibrary.VB6ArrayMethods.UBound6(glfArray, 1)

        trgVinculo.RowIndex = 1
        trgVinculo.ColumnIndex = 3

    End Sub

    ''' <summary>
    ''' Keeps only the placeholder element, so the grid has no data rows until Leitura runs.
    ''' </summary>
    Private Sub Limpa_form()

        Try

            ReDim glfArray(0)

            trgVinculo.Clear()

        Catch ex As Exception
            Call modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Column 6 is editable only when the linked code is 999. Clicking it on any other row sends
    ''' the cursor back to column 4.
    ''' </summary>
    Public Sub trgVinculo_Click()

        Try

            If trgVinculo.ColumnIndex = 6 Then
                If glfArray(trgVinculo.RowIndex).campo4 <> "999" Then
                    trgVinculo.ColumnIndex = 4
                End If
            End If

        Catch ex As Exception
            Call modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' On entering column 6, a row with a NrLeiVerba but no code is sent back to column 4. For
    ''' codes other than 999, a TAB moves past column 6.
    ''' </summary>
    Public Sub trgVinculo_ColumnChange()

        Try

            If trgVinculo.ColumnIndex = 6 Then
                If Trim(glfArray(trgVinculo.RowIndex).campo3) <> "" Then
                    If Trim(glfArray(trgVinculo.RowIndex).campo4) = "" Then
                        SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        trgVinculo.ColumnIndex = 4
                        Exit Sub
                    End If
                End If

                If Trim(glfArray(trgVinculo.RowIndex).campo4) <> "999" Then
                    Call modRotinas.SendKeys("{TAB}", False)
                End If
            End If

        Catch ex As Exception
            Call modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' The grid pulls cell text here by row and column. campo7 has no column and is used only by
    ''' Grava.
    ''' </summary>
    Public Sub trgVinculo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgVinculo.Fetch

        Try

            Select Case col

                Case 1
                    Value = Trim(glfArray(Row).campo1)

                Case 2
                    Value = glfArray(Row).campo2

                Case 3
                    Value = glfArray(Row).campo3

                Case 4
                    Value = glfArray(Row).campo4

                Case 5
                    Value = glfArray(Row).campo5

                Case 6
                    Value = glfArray(Row).campo6

            End Select

        Catch ex As Exception
            Call modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Once supValidaCampo accepts the grid, leaving it from the last row resets the current row to
    ''' 1.
    ''' </summary>
    Public Sub trgVinculo_Leave()

        Try

            If Not SULibrary.modSULIB.supValidaCampo(trgVinculo) Then Exit Sub

            If trgVinculo.RowIndex = trgVinculo.Rows Then
                trgVinculo.RowIndex = 1
            End If

        Catch ex As Exception
            Call modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Writes edits back into glfArray and redraws the row. Editing column 4 also copies category
    ''' and nature from the lookups.
    ''' </summary>
    Public Sub trgVinculo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVinculo.CellValidate

        Try

            Select Case col
                Case 3
                    If Value <> "" Then
                        sbbButtonBar.Buttons.Item("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao(Form)
                    End If
                    glfArray(Row).campo3 = Value

                Case 4
                    ' Clearing a code that was already empty still clears the nature, even though
                    ' the equality check below exits early.
                    If Value <> "999" Then
                        If Value = "" Then
                            glfArray(Row).campo6 = ""
                        End If
                    End If

                    ' An unchanged code exits before the lookups and the refresh.
                    If glfArray(Row).campo4 = Value Then Exit Sub

                    If Value <> "" Then
                        glfArray(Row).campo4 = Value
                        ' Example: "997" sets campo5 to glfCat(997) and campo6 to glfNat(997).
                        ' Text that CShort cannot convert raises an error, which the handler
                        ' reports.
                        glfArray(Row).campo5 = glfCat(CShort(Value))
                        glfArray(Row).campo6 = glfNat(CShort(Value))
                    Else
                        glfArray(Row).campo4 = Value
                        glfArray(Row).campo5 = Value
                        glfArray(Row).campo6 = Value
                    End If

                    If Row = trgVinculo.Rows Then
                        trgVinculo.RowIndex = 0
                    End If


                Case 6
                    If Value <> "" Then
                        sbbButtonBar.Buttons.Item("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao(Form)
                    End If
                    glfArray(Row).campo6 = Value

            End Select

            ' Without the refresh, the grid would keep showing the row's old category and nature.
            trgVinculo.Refresh(Row)

        Catch ex As Exception
            Call modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' WithEvents lets Fetch and CellValidate bind through Handles clauses. The other grid and
    ''' button handlers are public subs with no Handles clause.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public WithEvents trgVinculo As SUControls.ISUGrid
End Class
