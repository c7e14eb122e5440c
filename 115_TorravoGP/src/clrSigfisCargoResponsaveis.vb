' Maintains the list of job-position codes stored in the SigfisCargoResponsaveis table, using a
' button bar and a virtual grid. Leitura loads the saved codes into the 1-based array
' LocCargoResponsaveis and looks up each name with funRetornaCargo. The grid reads every cell from
' that array through Fetch. Grid events edit the array: CellValidate checks each code for
' duplicates and existence, ButtonClick fills a code from a lookup, and row insert and delete grow
' or shift the array. Grava replaces the whole table with the array's codes in one transaction,
' Exclui empties the table, and both close the form after committing.
Imports SULibrary
Imports VBLibrary

Public Class clrSigfisCargoResponsaveis
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Backing store for the grid. Element 0 is unused, so the upper bound equals the grid row
    ''' count. campo1 holds the code text and campo2 holds the looked-up name.
    ''' </summary>
    Private LocCargoResponsaveis() As typQualquer
    ''' <summary>
    ''' Its Menu is passed to the authorization check and the update log, and its Grava and Exclui
    ''' buttons are enabled or disabled as edits pass or fail.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents tgrCargoResponsaveis As SUControls.ISUGrid

    Public Function funRetornaCargo(ByVal parcdCargo As Short) As String

        Dim locTMPRst As VBLibrary.DAORecordset

        ' Returns an empty string if the query cannot be opened, the same result as a code with no
        ' Cargo row. Callers treat a blank name as "not registered".
        If Not supCreateRecordset("SELECT * FROM Cargo " & "WHERE cdCargo = " & parcdCargo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrão, SULibrary.modSUSQL.glbPlataforma, locTMPRst) Then
            funRetornaCargo = ""
            Exit Function
        End If

        With locTMPRst
            If Not .EOF Then
                funRetornaCargo = locTMPRst("nmCargo").Value
            Else
                funRetornaCargo = ""
            End If
            Call .Close()
        End With

    End Function

    Public Sub sbbButtonBar_Exclui()

        Dim locSql As String

        ' A reply code of 7 cancels before the authorization check or any delete runs.
        If SULibrary.modSULIB.supFMsgBox("Confirma a exclusão ?", 36, 0) = 7 Then
            Exit Sub
        End If

        Try

            If Not SULibrary.modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If

            locSql = "DELETE FROM SigfisCargoResponsaveis"

            ' The delete removes every row of the table, so it runs in a transaction. It is rolled
            ' back if the statement fails or throws, and the inner exception is rethrown to the
            ' outer handler.
            Call SULibrary.modSUSQL.supBeginTrans()

            Try
                If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Manutenção, SULibrary.modSUSQL.glbPlataforma) Then
                    Call SULibrary.modSUSQL.supRollback()
                    Exit Sub
                End If
                Call SULibrary.modSULIB.supLogAtualizacao(sbbButtonBar.Menu, "EXC  SigfisCargoResponsaveis")
                Call SULibrary.modSUSQL.supCommitTrans()
            Catch ex As Exception
                Call SULibrary.modSUSQL.supRollback()
                Throw
            End Try

            ' Reached only after a successful commit. An early Exit Sub leaves the form open.
            Call SULibrary.modSULIB.supFechaForm()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub sbbButtonBar_Grava()

        Dim locSql As String
        Dim locMaxLinha As Short

        Try
            ' Blocks saving when the grid holds only one row and that row has no name, for example
            ' the single blank row added on load when the table is empty.
            If VB6ArrayMethods.UBound6(LocCargoResponsaveis, 1) = 1 And LocCargoResponsaveis(1).campo2 = "" Then
                Call SULibrary.modSULIB.supSMsgBox("Informe os Cargos!", 48)
                Call SULibrary.modSULIB.supVoltaCampo(tgrCargoResponsaveis)
                Exit Sub
            End If

            If Not SULibrary.modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If

            ' Saving replaces the table rather than updating it. All existing rows are deleted,
            ' then the array is inserted again, all in one transaction.
            locSql = "DELETE FROM SigfisCargoResponsaveis"

            Call SULibrary.modSUSQL.supBeginTrans()

            Try
                If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Manutenção, SULibrary.modSUSQL.glbPlataforma) Then
                    Call SULibrary.modSUSQL.supRollback()
                    Exit Sub
                End If

                locMaxLinha = VB6ArrayMethods.UBound6(LocCargoResponsaveis, 1)

                For x = 1 To locMaxLinha
                    ' Insertion stops at the first row with no code, so a trailing blank row is
                    ' skipped. Codes "3", "7", "" insert 3 and 7 only. Val turns the text into the
                    ' number written to cdCargo.
                    If LocCargoResponsaveis(x).campo1 = "" Then Exit For
                    locSql = "INSERT INTO SigfisCargoResponsaveis ("
                    locSql = locSql & "cdCargo) VALUES ("
                    locSql = locSql & Val(LocCargoResponsaveis(x).campo1) & ")"
                    If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Manutenção, SULibrary.modSUSQL.glbPlataforma) Then
                        Call SULibrary.modSUSQL.supRollback()
                        Exit Sub
                    End If
                Next x

                Call SULibrary.modSULIB.supLogAtualizacao(sbbButtonBar.Menu, "INC SigfisCargoResponsaveis")

                Call SULibrary.modSUSQL.supCommitTrans()
            Catch ex As Exception
                Call SULibrary.modSUSQL.supRollback()
                Throw
            End Try

            ' Disabled so the same list is not saved twice before the form closes.
            sbbButtonBar.Buttons("Grava").Enabled = False

            Call SULibrary.modSULIB.supFechaForm()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub sbbButtonBar_Limpa()

        Try

            Call Inicializacao_de_Campos()

            ' Inicializacao_de_Campos has just set the upper bound to 0, so one blank row is added
            ' and the grid is positioned on it.
            If VB6ArrayMethods.UBound6(LocCargoResponsaveis, 1) = 0 Then
                Call IncluiNovaLinha()
                Call supTGPosicionaUltimaLinha(tgrCargoResponsaveis)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Removes the grid's current row by shifting later entries up one slot and shrinking the
    ''' array. Example: with 3 rows and RowIndex 2, row 3 is copied into slot 2 and the bound drops
    ''' to 2. Only campo1 and campo2 are shifted.
    ''' </summary>
    Private Sub excluilinha()
        Dim LocMaxLinha As Short

        If tgrCargoResponsaveis.RowIndex > 0 Then
            LocMaxLinha = tgrCargoResponsaveis.RowIndex + 1
            For x = LocMaxLinha To tgrCargoResponsaveis.Rows
                LocCargoResponsaveis(x - 1).campo1 = LocCargoResponsaveis(x).campo1
                LocCargoResponsaveis(x - 1).campo2 = LocCargoResponsaveis(x).campo2
            Next
            ReDim Preserve LocCargoResponsaveis(VB6ArrayMethods.UBound6(LocCargoResponsaveis, 1) - 1)
            ' Deleting the last remaining row leaves a bound of 0, so a fresh blank row is added
            ' to keep one editable line.
            If VB6ArrayMethods.UBound6(LocCargoResponsaveis, 1) = 0 Then
                Call IncluiNovaLinha()
            Else
                tgrCargoResponsaveis.Rows = VB6ArrayMethods.UBound6(LocCargoResponsaveis, 1)
                Call tgrCargoResponsaveis.Refresh(0)
            End If
        End If

    End Sub

    Public Sub Form_Load()

        Try

            Call ajustaPropriedadesPadrao(Form)

            ' Column 1 holds the code. Its help button raises ButtonClick, which opens the Cargo
            ' lookup.
            tgrCargoResponsaveis.Column(1).HelpButton = True

            Call LimpaFormNovo(Form)

            ' The array and grid must be reset before Leitura, which appends to the current upper
            ' bound.
            Call Inicializacao_de_Campos()

            Call Leitura()

            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub IncluiNovaLinha()

        ' Grows the array by one blank entry and syncs the grid row count to the new bound, for
        ' example from 2 to 3 rows.
        ReDim Preserve LocCargoResponsaveis(VB6ArrayMethods.UBound6(LocCargoResponsaveis, 1) + 1)

        tgrCargoResponsaveis.Rows = VB6ArrayMethods.UBound6(LocCargoResponsaveis, 1)

        Call tgrCargoResponsaveis.Refresh(0)

    End Sub

    Private Sub Inicializacao_de_Campos()

        ' Leaves only the unused element 0, so the grid shows zero rows.
        ReDim LocCargoResponsaveis(0)

        tgrCargoResponsaveis.Rows = 0
        Call tgrCargoResponsaveis.Refresh(0)

    End Sub

    Private Sub Leitura()

        Dim LocRst As VBLibrary.DAORecordset

        If Not supCreateRecordset( _
            "SELECT * FROM SigfisCargoResponsaveis " & _
            "ORDER BY cdCargo ", _
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrão, SULibrary.modSUSQL.glbPlataforma, LocRst) Then
            ' If the query cannot be opened, the array and grid stay empty with no blank row.
            Exit Sub
        End If

        With LocRst

            If Not .EOF Then

                Do Until .EOF

                    ReDim Preserve LocCargoResponsaveis(VB6ArrayMethods.UBound6(LocCargoResponsaveis, 1) + 1)

                    LocCargoResponsaveis(VB6ArrayMethods.UBound6(LocCargoResponsaveis, 1)).campo1 = LocRst("cdCargo").Value
                    ' Each row runs one extra query to fetch the position name for display in
                    ' column 2.
                    LocCargoResponsaveis(VB6ArrayMethods.UBound6(LocCargoResponsaveis, 1)).campo2 = funRetornaCargo(LocRst("cdCargo").Value)
                    tgrCargoResponsaveis.Rows = VB6ArrayMethods.UBound6(LocCargoResponsaveis, 1)
                    tgrCargoResponsaveis.RowIndex = VB6ArrayMethods.UBound6(LocCargoResponsaveis, 1)

                    Call .MoveNext()

                Loop

                ' Exclui is enabled only when saved rows exist. With an empty table it is disabled
                ' and a blank row is offered instead.
                sbbButtonBar.Buttons("Exclui").Enabled = True
                tgrCargoResponsaveis.Rows = VB6ArrayMethods.UBound6(LocCargoResponsaveis, 1)
                Call tgrCargoResponsaveis.Refresh(0)
                tgrCargoResponsaveis.RowIndex = VB6ArrayMethods.UBound6(LocCargoResponsaveis, 1)
                Call supTGPosicionaUltimaLinha(tgrCargoResponsaveis)

            Else

                sbbButtonBar.Buttons("Exclui").Enabled = False
                Call IncluiNovaLinha()
                Call supTGPosicionaUltimaLinha(tgrCargoResponsaveis)

            End If

            Call .Close()

        End With

    End Sub

    Public Sub tgrCargoResponsaveis_Click()

        Try

            ' Column 2 shows the derived name, so clicks on it are moved to the editable code
            ' column.
            If tgrCargoResponsaveis.ColumnIndex = 2 Then
                tgrCargoResponsaveis.ColumnIndex = 1
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub tgrCargoResponsaveis_ButtonClick()

        Try

            Call ConsultaTabela("Cargo", "")

            ' An empty glbItemSelect means the lookup was closed without a choice, and nothing
            ' changes.
            If glbItemSelect <> "" Then
                Call supTGItemSelect(tgrCargoResponsaveis)
                Call modRotinas.SendKeys("{TAB}", False)
                ' Cleared so a later lookup does not reuse this selection.
                glbItemSelect = VB6VariantMethods.Null6
                sbbButtonBar.Buttons("Grava").Enabled = True
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub tgrCargoResponsaveis_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrCargoResponsaveis.Fetch

        Try

            ' Row indexes the array directly, so grid row 1 maps to element 1. Columns 3 and 4
            ' read campo3 and campo4.
            Select Case col
                Case 1
                    Value = LocCargoResponsaveis(Row).campo1
                Case 2
                    Value = LocCargoResponsaveis(Row).campo2
                Case 3
                    Value = LocCargoResponsaveis(Row).campo3
                Case 4
                    Value = LocCargoResponsaveis(Row).campo4
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub tgrCargoResponsaveis_RowInsert(ByVal Row As Integer)

        Try

            ' Always appends at the end, whatever Row was passed.
            Call IncluiNovaLinha()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub tgrCargoResponsaveis_RowDelete(ByVal Row As Integer)

        Try

            ' Removes the grid's current RowIndex rather than the Row argument.
            Call excluilinha()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub tgrCargoResponsaveis_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrCargoResponsaveis.CellValidate

        Try

            ' If the library check fails, the method returns without touching Cancel or the array.
            If Not SULibrary.modSULIB.supValidaCampo(tgrCargoResponsaveis) Then Exit Sub

            Select Case col
                Case 1
                    If Value = "" Then
                        'apaga se nao for a ultima linha
                        If Row < VB6ArrayMethods.UBound6(LocCargoResponsaveis, 1) Then
                            Cancel = False
                            Call excluilinha()
                            Exit Sub
                        End If
                    Else
                        For x = 1 To VB6ArrayMethods.UBound6(LocCargoResponsaveis, 1)
                            ' Codes are compared numerically, so "05" and "5" count as the same
                            ' position. The edited row is excluded from the check.
                            If Val(LocCargoResponsaveis(x).campo1) = Val(Value) And x <> Row Then
                                sbbButtonBar.Buttons("Grava").Enabled = False
                                sbbButtonBar.Buttons("Exclui").Enabled = False
                                Call SULibrary.modSULIB.supSMsgBox("Cargo já informada!", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        Next
                        ' The name is stored before the code is accepted. An unknown code leaves
                        ' campo2 blank and cancels the edit.
                        LocCargoResponsaveis(Row).campo2 = funRetornaCargo(Val(Value))
                        If Trim(LocCargoResponsaveis(Row).campo2) = "" Then
                            sbbButtonBar.Buttons("Grava").Enabled = False
                            sbbButtonBar.Buttons("Exclui").Enabled = False
                            Call SULibrary.modSULIB.supSMsgBox("Cargo não cadastrado!", 48)
                            Cancel = True
                            Exit Sub
                        End If
                        Call tgrCargoResponsaveis.Refresh(0)
                    End If
                    ' Reached for an accepted code, or an empty value on the last row.
                    LocCargoResponsaveis(Row).campo1 = Value
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Passes the form to the base controller.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
