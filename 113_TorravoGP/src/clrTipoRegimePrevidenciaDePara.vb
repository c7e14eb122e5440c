' Edits a fixed mapping from six regime codes to codes of SOLLERIO_TipoRegimePrevidencia, and
' keeps that mapping in SOLLERIO_TipoRegimePrevidencia_GP. Form_Load fills the grid's value list
' and then calls Leitura, which rebuilds the shared locRegPrevidencia array and looks up each
' row's saved mapping. The grid reads that array through Fetch and writes the third column back
' through CellValidate. Grava replaces the whole table with the non-blank rows inside a
' transaction, and Exclui empties it after a confirmation; both then reread it through Limpa_form.
Imports SULibrary

Public Class clrTipoRegimePrevidenciaDePara
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Grid rows 1 to 6 in Leitura's order, with slot 0 left empty so the array index equals the
    ''' grid row. campo1 holds the fixed code, campo2 its description, and campo3 the mapped code as
    ''' text, which is blank when the row is unmapped.
    ''' </summary>
    Dim locRegPrevidencia() As typQualquer
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents trgTpRegPrevDePara As SUControls.ISUGrid

    Public Sub sbbButtonBar_Exclui()
        Try
            ' 36 asks a question with Yes and No buttons, and 6 is the Yes answer. Limpa_form
            ' below still runs when the user answers No.
            If SULibrary.supFMsgBox("Confirma a exclusão ?", 36, 0) = 6 Then
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                    VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
                supBeginTrans()
                ' Deletes every mapping row, not only the selected grid row. On failure the
                ' transaction is rolled back and the array is reread from the database.
                If Not supCreateRecordset(
                "DELETE from SOLLERIO_TipoRegimePrevidencia_GP",
                    0, glbDataBaseEmpresa,
                    glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbUseODBC,
                    glbPlataforma) Then
                    supRollback()
                    Leitura()
                End If
                supCommitTrans()
            End If

            ' Rereads the table so that the grid and the Exclui button match what is now stored.
            Call Limpa_form()
        Catch ex As Exception

            supTrataErro(Err, Nothing)
        Finally
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub
    ''' <summary>
    ''' Saves by replacing: all rows are deleted and the non-blank ones are inserted again in the
    ''' same transaction, so a row cleared in the grid disappears from the table. A failing
    ''' statement leaves through Exit Sub before supCommitTrans is reached.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Try
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            supBeginTrans()

            Dim locQuery As String
            Dim locI As Short
            ' ************** Realiza as Exclusoes fisicas das tabelas ****************
            ' Tabela do TCEPE
            locQuery =
        "DELETE from SOLLERIO_TipoRegimePrevidencia_GP"
            If Not supCreateRecordset(locQuery,
                0, glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbUseODBC,
                glbPlataforma) Then Exit Sub
            ' ************** Realiza as Gravacoes fisicas das tabelas ****************
            ' Tabela TCEPE
            For locI = 1 To VBLibrary.VB6ArrayMethods.UBound6(locRegPrevidencia, 1)
                ' The loop starts at 1 because slot 0 is unused. Rows whose campo3 is blank or
                ' only spaces are skipped.
                If Trim(locRegPrevidencia(locI).campo3) <> "" Then
                    ' Example: campo1 "C" with campo3 "3" gives INSERT into
                    ' SOLLERIO_TipoRegimePrevidencia_GP (cdTipoRegimePrevidenciaGP,
                    ' cdTipoRegimePrevidencia) Values ("C",3).
                    locQuery = "INSERT into SOLLERIO_TipoRegimePrevidencia_GP" & " (" &
                        "cdTipoRegimePrevidenciaGP, cdTipoRegimePrevidencia) "
                    ' CLng makes a non-numeric campo3 raise an error, which the Catch hands to
                    ' supTrataErro before any commit. supDuplicaAspas doubles any quotes in campo1
                    ' so it fits inside the quoted literal.
                    locQuery = locQuery & "Values (" &
                        """" & SULibrary.supDuplicaAspas(locRegPrevidencia(locI).campo1) & """," &
                        CLng(locRegPrevidencia(locI).campo3) & ")"
                    If Not supCreateRecordset(locQuery,
                        0, glbDataBaseEmpresa,
                        glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbUseODBC,
                        glbPlataforma) Then Exit Sub
                End If
            Next locI
            ' Reached only when every delete and insert succeeded.
            supCommitTrans()
            Call Limpa_form()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub
    ''' <summary>
    ''' Rereads the table, which drops any unsaved grid edits.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Call Limpa_form()
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the value list for the court-code column from SOLLERIO_TipoRegimePrevidencia. Entries
    ''' start at index 1, and nothing is added when that table is empty.
    ''' </summary>
    Private Sub subLoadVListGrid()
        Dim locRecordset As VBLibrary.DAORecordset
        Dim i As Short
        If supCreateRecordset("select * from SOLLERIO_TipoRegimePrevidencia",
            0,
            glbDataBaseEmpresa,
            glbDatabaseEmpresaODBC,
            SULibrary.TipoRecordset.DbUseRowset,
            glbPlataforma,
            locRecordset) = True Then
            If locRecordset.RecordCount > 0 Then

                ' Slot 1 gets an empty entry so a cell can be set back to blank, which Grava then
                ' skips. With two source rows the list fills slots 1 to 3.
                i = 0
                i = i + 1
                trgTpRegPrevDePara.VListData(i) = ""
                trgTpRegPrevDePara.VListText(i) = ""
                locRecordset.MoveFirst()
                Do Until locRecordset.EOF

                    i = i + 1
                    trgTpRegPrevDePara.VListData(i) = locRecordset("cdTipoRegimePrevidencia").Value
                    ' The stored value is the code alone, while the shown text joins the code and
                    ' the description with " - ".
                    trgTpRegPrevDePara.VListText(i) = locRecordset("cdTipoRegimePrevidencia").Value & " - " & locRecordset("dsTipoRegimePrevidencia").Value
                    locRecordset.MoveNext()

                Loop
            End If
        End If
    End Sub
    ''' <summary>
    ''' The value list is loaded before Leitura so that column 3 already has its choices when the
    ''' grid first asks for rows.
    ''' </summary>
    Public Sub Form_Load()
        Try
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            ajustaPropriedadesPadrao(Form)
            trgTpRegPrevDePara.VListColumn = 3
            trgTpRegPrevDePara.VListStyle = 17
            subLoadVListGrid()
            Call Leitura()
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the cdTipoRegimePrevidencia saved for one fixed code, or an empty string when none
    ''' is saved or the query fails. The row is read from the shared glbSnapShot after the call.
    ''' Finding a row also enables Exclui, which is why Leitura disables that button before the
    ''' lookups.
    ''' </summary>
    Private Function funGetCdPrevidenciaTCEPE(parCdPrevidencia As String) As String
        funGetCdPrevidenciaTCEPE = ""
        If supCreateRecordset("Select * from SOLLERIO_TipoRegimePrevidencia_GP Where cdTipoRegimePrevidenciaGP = """ & supDuplicaAspas(parCdPrevidencia) & """",
            0,
            glbDataBaseEmpresa,
            glbDatabaseEmpresaODBC,
             SULibrary.TipoRecordset.DbUseRowset,
             glbPlataforma) = True Then
            If Not glbSnapShot.EOF Then
                sbbButtonBar.Buttons.Item("Exclui").Enabled = True
                funGetCdPrevidenciaTCEPE = glbSnapShot("cdTipoRegimePrevidencia").Value
            End If
            glbSnapShot.Close()
        End If

    End Function
    ''' <summary>
    ''' Rebuilds the six rows from scratch, but only when the VINCULOEMPREGATICIO query succeeds;
    ''' otherwise the array and the grid keep their previous contents.
    ''' </summary>
    Private Sub Leitura()
        Dim locRecordset As VBLibrary.DAORecordset

        ' Primeiro PASSO abre a tabela para alteração.

        If supCreateRecordset(
                "select * from VINCULOEMPREGATICIO",
                    0, glbDataBaseEmpresa,
                    glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.DbUseRowset,
                    glbPlataforma,
                locRecordset) = True Then
            ReDim locRegPrevidencia(0)
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            ' Each ReDim Preserve grows the array by one, and the next lines fill the new last
            ' slot. This places the six codes in slots 1 to 6 in this order.
            ReDim Preserve locRegPrevidencia(VBLibrary.VB6ArrayMethods.UBound6(locRegPrevidencia, 1) + 1)
            locRegPrevidencia(VBLibrary.VB6ArrayMethods.UBound6(locRegPrevidencia, 1)).campo1 = "C"
            locRegPrevidencia(VBLibrary.VB6ArrayMethods.UBound6(locRegPrevidencia, 1)).campo2 = "INSS Normal"
            locRegPrevidencia(VBLibrary.VB6ArrayMethods.UBound6(locRegPrevidencia, 1)).campo3 = funGetCdPrevidenciaTCEPE(locRegPrevidencia(VBLibrary.VB6ArrayMethods.UBound6(locRegPrevidencia, 1)).campo1)
            ReDim Preserve locRegPrevidencia(VBLibrary.VB6ArrayMethods.UBound6(locRegPrevidencia, 1) + 1)
            locRegPrevidencia(VBLibrary.VB6ArrayMethods.UBound6(locRegPrevidencia, 1)).campo1 = "1"
            locRegPrevidencia(VBLibrary.VB6ArrayMethods.UBound6(locRegPrevidencia, 1)).campo2 = "INSS Empresa"
            locRegPrevidencia(VBLibrary.VB6ArrayMethods.UBound6(locRegPrevidencia, 1)).campo3 = funGetCdPrevidenciaTCEPE(locRegPrevidencia(VBLibrary.VB6ArrayMethods.UBound6(locRegPrevidencia, 1)).campo1)
            ReDim Preserve locRegPrevidencia(VBLibrary.VB6ArrayMethods.UBound6(locRegPrevidencia, 1) + 1)
            locRegPrevidencia(VBLibrary.VB6ArrayMethods.UBound6(locRegPrevidencia, 1)).campo1 = "E"
            locRegPrevidencia(VBLibrary.VB6ArrayMethods.UBound6(locRegPrevidencia, 1)).campo2 = "Fundo de Previdência"
            locRegPrevidencia(VBLibrary.VB6ArrayMethods.UBound6(locRegPrevidencia, 1)).campo3 = funGetCdPrevidenciaTCEPE(locRegPrevidencia(VBLibrary.VB6ArrayMethods.UBound6(locRegPrevidencia, 1)).campo1)
            ReDim Preserve locRegPrevidencia(VBLibrary.VB6ArrayMethods.UBound6(locRegPrevidencia, 1) + 1)
            locRegPrevidencia(VBLibrary.VB6ArrayMethods.UBound6(locRegPrevidencia, 1)).campo1 = "T"
            locRegPrevidencia(VBLibrary.VB6ArrayMethods.UBound6(locRegPrevidencia, 1)).campo2 = "Fundo de Previdência + INSS Normal"
            locRegPrevidencia(VBLibrary.VB6ArrayMethods.UBound6(locRegPrevidencia, 1)).campo3 = funGetCdPrevidenciaTCEPE(locRegPrevidencia(VBLibrary.VB6ArrayMethods.UBound6(locRegPrevidencia, 1)).campo1)
            ReDim Preserve locRegPrevidencia(VBLibrary.VB6ArrayMethods.UBound6(locRegPrevidencia, 1) + 1)
            locRegPrevidencia(VBLibrary.VB6ArrayMethods.UBound6(locRegPrevidencia, 1)).campo1 = "2"
            locRegPrevidencia(VBLibrary.VB6ArrayMethods.UBound6(locRegPrevidencia, 1)).campo2 = "Fundo de Previdência + INSS Empresa"
            locRegPrevidencia(VBLibrary.VB6ArrayMethods.UBound6(locRegPrevidencia, 1)).campo3 = funGetCdPrevidenciaTCEPE(locRegPrevidencia(VBLibrary.VB6ArrayMethods.UBound6(locRegPrevidencia, 1)).campo1)
            ReDim Preserve locRegPrevidencia(VBLibrary.VB6ArrayMethods.UBound6(locRegPrevidencia, 1) + 1)
            locRegPrevidencia(VBLibrary.VB6ArrayMethods.UBound6(locRegPrevidencia, 1)).campo1 = "N"
            locRegPrevidencia(VBLibrary.VB6ArrayMethods.UBound6(locRegPrevidencia, 1)).campo2 = "Não Desconta"
            locRegPrevidencia(VBLibrary.VB6ArrayMethods.UBound6(locRegPrevidencia, 1)).campo3 = funGetCdPrevidenciaTCEPE(locRegPrevidencia(VBLibrary.VB6ArrayMethods.UBound6(locRegPrevidencia, 1)).campo1)
            trgTpRegPrevDePara.Clear()
            ' The row count equals the upper bound, 6, so grid row n maps to locRegPrevidencia(n).
            trgTpRegPrevDePara.Rows = VBLibrary.VB6ArrayMethods.UBound6(locRegPrevidencia, 1)
            trgTpRegPrevDePara.Refresh(0)
            trgTpRegPrevDePara.RowIndex = 1
            ' Grava is enabled according to the form's permission check, independent of whether
            ' any mapping exists.
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
        End If
    End Sub
    ''' <summary>
    ''' Both buttons are disabled first. Leitura then enables Grava according to permission and
    ''' Exclui only if a saved mapping is found.
    ''' </summary>
    Private Sub Limpa_form()
        Try

            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            Call Leitura()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub trgTpRegPrevDePara_Click()
        Try
            ' Any click moves focus to column 3, the only column whose edits CellValidate stores.
            trgTpRegPrevDePara.ColumnIndex = 3
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Callback for the virtual grid: the grid asks for each cell and gets it straight from the
    ''' array by row. Columns other than 1 to 3 keep whatever Value already held.
    ''' </summary>
    Public Sub trgTpRegPrevDePara_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgTpRegPrevDePara.Fetch
        Try
            Select Case col
                Case 1
                    Value = locRegPrevidencia(Row).campo1
                Case 2
                    Value = locRegPrevidencia(Row).campo2
                Case 3
                    Value = locRegPrevidencia(Row).campo3
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub trgTpRegPrevDePara_Leave()
        Try
            supValidaCampo(trgTpRegPrevDePara)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub trgTpRegPrevDePara_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgTpRegPrevDePara.CellValidate
        Try
            ' Writes the new value into campo3 whatever the column, relying on the click handler
            ' to keep edits in column 3. Nothing reaches the database until Grava.
            locRegPrevidencia(Row).campo3 = Value
            trgTpRegPrevDePara.Refresh(0)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
