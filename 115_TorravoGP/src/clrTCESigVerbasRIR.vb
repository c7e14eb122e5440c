' Maintains the list of pay items (verbas) kept in table SigfisVerbasResIndRes through an editable
' grid whose data lives in a 1-based array, with slot 0 unused and the upper bound equal to the
' grid row count. subMontaGrid loads the array from the table joined with Verba and always appends
' one blank row for new entries. The grid pulls cell text through trgVerba_Fetch, and cell edits
' are checked and completed in trgVerba_CellValidate. Save replaces the whole table with the
' array's nonzero codes in one transaction. Delete, Save and Clear each rebuild the array from the
' database afterwards.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods

Public Class clrTCESigVerbasRIR
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Element 0 is never filled, so UBound6 gives the number of grid rows and row N maps to
    ''' locArrayVerba(N).
    ''' </summary>
    Private locArrayVerba() As typVerba

    Friend Structure typVerba
        Dim cdVerba As Short
        Dim dsVerba As String
    End Structure

    Public WithEvents trgVerba As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    ''' <summary>
    ''' Removes the grid's current row by shifting later elements down one slot and shrinking the
    ''' array. For example, with 3 rows and row 2 selected, element 3 moves into slot 2 and the
    ''' bound drops to 2. If the last row is removed, a blank row is added back so the grid is never
    ''' empty.
    ''' </summary>
    Private Sub Excluilinha()

        Dim i As Short

        If trgVerba.RowIndex > 0 Then
            For i = trgVerba.RowIndex + 1 To trgVerba.Rows
                locArrayVerba(i - 1) = locArrayVerba(i)
            Next
            ReDim Preserve locArrayVerba(UBound6(locArrayVerba, 1) - 1)
            ' A bound of 0 means no data rows remain; InserirLinha sets the row count and
            ' refreshes the grid itself.
            If UBound6(locArrayVerba, 1) = 0 Then
                Call InserirLinha()
                Exit Sub
            End If
            trgVerba.Rows = UBound6(locArrayVerba, 1)
            Call trgVerba.Refresh(0)
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the array and grid from the database, dropping any unsaved edits, then sets button
    ''' states and adds the trailing blank row.
    ''' </summary>
    Private Sub subMontaGrid()

        Dim rs As DAORecordset

        Call trgVerba.Clear()

        ReDim locArrayVerba(0)
        trgVerba.Rows = 0
        trgVerba.Refresh(0)

        If (Not supCreateRecordset("SELECT SV.cdVerbaResIndRes, VB.DsVerba FROM SigfisVerbasResIndRes SV, Verba VB " & _
                              "WHERE SV.cdVerbaResIndRes = VB.CdVerba ", 0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              TipoRecordset.RSReadOnly, _
                              glbPlataforma, rs)) = 0 Then

            ReDim locArrayVerba(0)
            trgVerba.Rows = 0
            Call trgVerba.Refresh(0)
            With rs
                Try
                    Do While Not .EOF
                        ' Grows the array by one per record, so the first record lands in slot 1.
                        ReDim Preserve locArrayVerba(UBound6(locArrayVerba, 1) + 1)
                        locArrayVerba(UBound6(locArrayVerba, 1)).cdVerba = rs("cdVerbaResIndRes").Value
                        locArrayVerba(UBound6(locArrayVerba, 1)).dsVerba = rs("dsVerba").Value
                        .MoveNext()
                    Loop
                Finally
                    .Close()
                End Try
            End With

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)

            ' A bound of 0 here means the table had no rows, so there is nothing to delete
            ' regardless of permission.
            If UBound6(locArrayVerba, 1) = 0 Then
                sbbButtonBar.Buttons("Exclui").Enabled = False
            End If

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            ' Adds the empty last row where a new code can be typed.
            Call InserirLinha()

        End If

    End Sub

    Public Sub Form_Load()
        Try
            Call ajustaPropriedadesPadrao(Form)
            Call subMontaGrid()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub sbbButtonBar_Exclui()

        Dim strSqlRIR As String

        Try
            ' The user must confirm before the permission check runs.
            If supFMsgBox("Confirma a exclusão?", vbYesNo + vbQuestion, 0) = vbNo Then Exit Sub

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            ' The statement has no WHERE clause, so every row in the table is removed, not just
            ' the selected grid row.
            strSqlRIR = "DELETE FROM SigfisVerbasResIndRes"

            supBeginTrans()
            Try
                If Not supCreateRecordset(strSqlRIR, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSActionQuery, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                supCommitTrans()

            Catch
                supRollback()

                Throw
            End Try

            ' Reloads the grid, which now holds only the blank entry row, and puts the cursor in
            ' its code column.
            Call subMontaGrid()

            Call supVoltaCampo(trgVerba)

            trgVerba.RowIndex = trgVerba.Rows
            trgVerba.ColumnIndex = 1
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Saves by deleting every table row and inserting the current codes, all in one transaction.
    ''' If any statement fails or throws, the rollback keeps the earlier table contents.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim strSqlRIR As String
        Dim i As Short

        Try
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            supBeginTrans()
            Try
                strSqlRIR = "DELETE FROM SigfisVerbasResIndRes"
                If Not supCreateRecordset(strSqlRIR, 0, _
                                        glbDataBaseEmpresa, _
                                        glbDatabaseEmpresaODBC, TipoRecordset.RSActionQuery, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                For i = 1 To UBound6(locArrayVerba, 1)
                    ' Skips rows whose code is still 0, such as the trailing blank row.
                    If Val(locArrayVerba(i).cdVerba) <> 0 Then

                        strSqlRIR = "INSERT INTO SigfisVerbasResIndRes  ("
                        strSqlRIR = strSqlRIR & "cdVerbaResIndRes)"
                        strSqlRIR = strSqlRIR & "VALUES ("
                        strSqlRIR = strSqlRIR & CStr(Val(locArrayVerba(i).cdVerba)) & ")"

                        If Not supCreateRecordset(strSqlRIR, 0, _
                                            glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, TipoRecordset.RSActionQuery, glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        End If

                    End If
                Next
                supCommitTrans()

            Catch
                supRollback()

                Throw
            End Try

            Call subMontaGrid()

            Call supVoltaCampo(trgVerba)

            trgVerba.RowIndex = trgVerba.Rows
            trgVerba.ColumnIndex = 1
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Throws away unsaved grid edits by reloading from the database.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Call subMontaGrid()

            Call supVoltaCampo(trgVerba)

            trgVerba.RowIndex = trgVerba.Rows
            trgVerba.ColumnIndex = 1
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the shared lookup globals for the Verba table when the code column's button is clicked,
    ''' then opens the lookup. A chosen item is written into the grid, a TAB keystroke moves focus
    ''' on, and the selection global is reset so later clicks do not reuse it.
    ''' </summary>
    Public Sub trgVerba_ButtonClick()

        Try
            glbNomeDatabase = ""

            If trgVerba.ColumnIndex = 1 Then
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Consulta de Verba"
                glbNomeTabela = "Verba"
                glbCampo = "CdVerba @dsVerba"
                glbNomeColunas = "[Código] [Descrição]"
                glbTamanhoColunas = "10 20"
                glbRetorno = "CdVerba"
                glbSQL = "SELECT CdVerba, DsVerba FROM VERBA"
            End If

            Call supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                Call supTGItemSelect(trgVerba)
                Call SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub trgVerba_RowDelete(Row As Integer)
        Try
            Call Excluilinha()
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Called by the grid for each cell it draws: column 1 shows the code and column 2 the
    ''' description of the array element at the same row index.
    ''' </summary>
    Public Sub trgVerba_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgVerba.Fetch

        Try
            Select Case col
                Case 1
                    Value = Trim(locArrayVerba(Row).cdVerba)
                Case 2
                    Value = Trim(locArrayVerba(Row).dsVerba)
            End Select
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Appends one blank element and sets the grid row count to the new bound, so the new row is
    ''' last.
    ''' </summary>
    Private Sub InserirLinha()
        ReDim Preserve locArrayVerba(UBound6(locArrayVerba, 1) + 1)
        trgVerba.Rows = UBound6(locArrayVerba, 1)
        Call trgVerba.Refresh(0)
    End Sub


    Public Sub trgVerba_RowInsert(Row As Integer)
        Try
            Call InserirLinha()
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Checks a typed code in column 1: it must not repeat a code on another row and must exist in
    ''' Verba. On success it stores the code and fills in the description. Setting Cancel rejects
    ''' the edit.
    ''' </summary>
    Public Sub trgVerba_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVerba.CellValidate

        Dim i As Short
        Dim rs As DAORecordset

        Try
            If Not supValidaCampo(trgVerba) Then Exit Sub

            Select Case col
                Case 1
                    If Value <> "" Then
                        For i = 1 To UBound6(locArrayVerba, 1)
                            ' Skipping i = Row lets a row keep its own code when re-entered.
                            If locArrayVerba(i).cdVerba = CDbl(Value) And i <> Row Then
                                Call supSMsgBox("Verba já informada.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next
                    End If

                    ' The code is stored before the lookup below. CShort raises an error for text
                    ' that is not numeric or is out of the Short range, and the outer Catch
                    ' handles it.
                    locArrayVerba(Row).cdVerba = CShort(Value)

                    If Not supCreateRecordset("SELECT DsVerba FROM Verba WHERE CdVerba = " & CStr(locArrayVerba(Row).cdVerba), 0, _
                                            glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, TipoRecordset.RSReadOnly, glbPlataforma, rs) Then
                        Exit Sub
                    End If

                    With rs
                        Try
                            ' No matching Verba row means the code is unknown, so the edit is
                            ' cancelled.
                            If .EOF Then
                                Call supSMsgBox("Verba não cadastrada.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            Else
                                locArrayVerba(Row).dsVerba = rs("dsVerba").Value
                            End If
                        Finally
                            .Close()
                        End Try
                    End With
                    Call trgVerba.Refresh(0)

            End Select

            Call trgVerba.Refresh(0)
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The form is passed to the base controller.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
