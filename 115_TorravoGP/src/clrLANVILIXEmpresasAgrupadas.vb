' Maintains the list of companies grouped under the current company (glbCdEmpresa) and stores it
' in the LANVILIX_EMPRESA_AGRUPADA table of each company database involved. Form_Load decides
' whether the list is locked, and subMontaGrid loads the list into glfTabelaCampos, which the grid
' reads through tgrnrCampo_Fetch. The array keeps index 0 unused, so rows 1 to UBound6 match grid
' rows one to one, and the last row is a blank entry row. CellValidate checks each code as it is
' typed. Grava and Exclui rewrite the tables inside one transaction, and each switches the active
' company database with AbreDatabaseEmpresa and must switch back to glbCdEmpresa.
Imports SULibrary
Imports VBLibrary.VB6ArrayMethods

Public Class clrLANVILIXEmpresasAgrupadas
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Filled by subCNPJEmpresaAgurpadora from the current company's NrInscricao; stays 0 if no row
    ''' is found.
    ''' </summary>
    Dim glfCNPJAgrupadora As Double
    ''' <summary>
    ''' Grid lock flag: 0 lets the user edit, and -1 (set when the current company already has saved
    ''' rows) makes the grid read-only and disables deletion.
    ''' </summary>
    Dim glfTravagrid As Int16
    ''' <summary>
    ''' Grid backing store, with element 0 unused: campo1 holds the company code and campo2 holds
    ''' its name.
    ''' </summary>
    Dim glfTabelaCampos() As typQualquer

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public WithEvents tgrnrCampo As SUControls.ISUGrid

    Public Sub New(parForm As SUControls.ISUForm)

        MyBase.New(parForm)

    End Sub

    ''' <summary>
    ''' Reads the current company's registration number from its Empresa table into
    ''' glfCNPJAgrupadora, and leaves the field unchanged if the query fails or returns nothing.
    ''' </summary>
    Private Sub subCNPJEmpresaAgurpadora()

        Dim rs As VBLibrary.DAORecordset
        Dim stSQL As String

        stSQL = "SELECT " & vbNewLine &
                "	Empresa.NrInscricao AS NrInscricaoEmpresa" & vbNewLine &
                "FROM Empresa" & vbNewLine &
                "WHERE Empresa.cdEmpresa = " & glbCdEmpresa

        If Not supCreateRecordset(stSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, rs) Then
            Exit Sub
        End If

        With rs
            Try

                If Not .EOF Then

                    glfCNPJAgrupadora = ![NrInscricaoEmpresa].Value

                End If

            Finally

                .Close()

            End Try
        End With

    End Sub

    ''' <summary>
    ''' Startup order matters: the Grava button is first enabled from the user's permission, then
    ''' possibly disabled again by the existing-rows check, and only then is the grid built, because
    ''' subMontaGrid reads glfTravagrid.
    ''' </summary>
    Sub Form_Load()

        Dim rs As VBLibrary.DAORecordset

        Try

            ajustaPropriedadesPadrao(Form)

            subCNPJEmpresaAgurpadora()

            ' Reset before the check below, so a reload with no saved rows unlocks the grid.
            glfTravagrid = 0

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

            AbreDatabaseEmpresa(glbCdEmpresa)

            ' Any row already saved for this company switches the form to view-only: saving and
            ' deleting are both disabled, and the grid is locked through glfTravagrid.
            If Not supCreateRecordset("SELECT * FROM LANVILIX_EMPRESA_AGRUPADA WHERE CD_EMPRESA = " & glbCdEmpresa, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, rs) Then
                Exit Sub
            End If

            With rs
                Try

                    If Not .EOF Then

                        sbbButtonBar.Buttons("Grava").Enabled = False
                        sbbButtonBar.Buttons("Exclui").Enabled = False
                        glfTravagrid = -1

                    End If

                Finally
                    .Close()
                End Try
            End With

            ' Rebuilds the array and the grid from the database, applying the lock decided above.
            subMontaGrid()

            supVoltaCampo(tgrnrCampo)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Reloads glfTabelaCampos from the current company database and resets the grid, ending with
    ''' one blank row for a new entry. It also sets the Exclui button and whether the grid can be
    ''' edited, based on the row count and glfTravagrid.
    ''' </summary>
    Private Sub subMontaGrid()

        Dim rs As VBLibrary.DAORecordset

        tgrnrCampo.Rows = 0

        ' Makes sure the grouped table and RolEmpresas are read from the current company's
        ' database and not from one left active by an earlier call.
        AbreDatabaseEmpresa(glbCdEmpresa)

        If Not supCreateRecordset("SELECT " & vbNewLine &
                                "	EA.CD_EMPRESA" & vbNewLine &
                                "	,RE.NmEmpresa " & vbNewLine &
                                "FROM LANVILIX_EMPRESA_AGRUPADA EA, RolEmpresas RE " & vbNewLine &
                                "WHERE RE.CdEmpresa = EA.CD_EMPRESA", False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, rs) Then
            Exit Sub
        End If

        ' Empties the array down to the unused element 0, so each record read below becomes row 1,
        ' 2 and so on.
        ReDim glfTabelaCampos(0)

        With rs
            Try
                Do While Not .EOF

                    ' Grows the array by one and fills the new last slot; for example, after two
                    ' records the upper bound is 2.
                    ReDim Preserve glfTabelaCampos(UBound6(glfTabelaCampos, 1) + 1)

                    glfTabelaCampos(UBound6(glfTabelaCampos, 1)).campo1 = ![cd_Empresa].Value
                    glfTabelaCampos(UBound6(glfTabelaCampos, 1)).campo2 = ![nmEmpresa].Value

                    .MoveNext()

                Loop

            Finally
                .Close()
            End Try

        End With

        sbbButtonBar.Buttons("Exclui").Enabled = True

        ' The first assignment is overridden here when no saved rows exist, and again by the lock
        ' check below.
        If UBound6(glfTabelaCampos, 1) = 0 Then
            sbbButtonBar.Buttons("Exclui").Enabled = False
        End If

        ' Int16 -1 counts as True in this test, so a locked form always ends with Exclui disabled
        ' and a read-only grid.
        If glfTravagrid Then
            sbbButtonBar.Buttons("Exclui").Enabled = False
            tgrnrCampo.Editable = False
        Else
            sbbButtonBar.Buttons("Exclui").Enabled = True
            tgrnrCampo.Editable = True
        End If

        ' Adds the trailing blank row and sets the grid's row count to the new upper bound.
        InserirLinha()

        tgrnrCampo.Refresh(0)

    End Sub

    Private Sub subLimpaForm()

        subMontaGrid()

    End Sub

    ''' <summary>
    ''' Removes the array element at the grid's current row by shifting later elements down one slot
    ''' and shrinking the array. For example, with rows 1 to 3 and row 2 selected, row 3 is copied
    ''' into slot 2 and the upper bound drops to 2.
    ''' </summary>
    Private Sub ExcluiLinha()

        Dim i As Int16

        For i = tgrnrCampo.RowIndex To UBound6(glfTabelaCampos, 1) - 1

            glfTabelaCampos(i) = glfTabelaCampos(i + 1)

        Next

        ' Drops the last slot, which is now a duplicate after the shift, or the only row when it
        ' was row 1 of 1.
        ReDim Preserve glfTabelaCampos(UBound6(glfTabelaCampos, 1) - 1)

        tgrnrCampo.Rows = UBound6(glfTabelaCampos, 1)

        For i = 1 To tgrnrCampo.Rows

            tgrnrCampo.Refresh(i)

        Next i

        ' An array left with only element 0 gets a fresh blank row, so the grid always has a row
        ' to type into.
        If UBound6(glfTabelaCampos, 1) = 0 Then

            InserirLinha()

        Else

            tgrnrCampo.Rows = UBound6(glfTabelaCampos, 1)
            tgrnrCampo.Refresh(0)

        End If

        ' Moves the cursor to the last row, column 1 (the code column).
        tgrnrCampo.RowIndex = tgrnrCampo.Rows

        tgrnrCampo.ColumnIndex = 1

        tgrnrCampo.Refresh(0)

    End Sub

    ''' <summary>
    ''' Deletes the grouping after the user confirms and is authorized. All deletes run in one
    ''' transaction, which is rolled back on any failure or exception.
    ''' </summary>
    Sub sbbButtonBar_Exclui()

        Try

            If supFMsgBox("Confirma a exclusão?", vbYesNo + vbQuestion, 0) = vbNo Then Exit Sub

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            supBeginTrans()

            Try

                Dim i As Integer

                AbreDatabaseEmpresa(glbCdEmpresa)

                ' Clears the current company's table first, then the table of each company listed
                ' in the grid.
                If Not supCreateRecordset("DELETE FROM LANVILIX_EMPRESA_AGRUPADA", False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                ' Blank rows, such as the trailing entry row, and the current company's own code
                ' are skipped.
                For i = 1 To UBound6(glfTabelaCampos, 1)

                    If Trim(glfTabelaCampos(i).campo1) <> "" Then

                        If glfTabelaCampos(i).campo1 IsNot Nothing Then

                            If Trim(glfTabelaCampos(i).campo1) <> glbCdEmpresa Then

                                AbreDatabaseEmpresa(Trim(glfTabelaCampos(i).campo1))

                                If Not supCreateRecordset("DELETE FROM LANVILIX_EMPRESA_AGRUPADA", False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                                    supRollback()
                                    Exit Sub
                                End If

                            End If

                        End If

                    End If

                Next i

                ' Switches back to the current company database before committing, so later code
                ' works on the expected database.
                AbreDatabaseEmpresa(glbCdEmpresa)

                supCommitTrans()

            Catch

                supRollback()
                Throw

            End Try

            ' Resets the form after a successful commit.
            supLimpaForm(Form)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Saves the list in three phases: it checks every row, clears LANVILIX_EMPRESA_AGRUPADA in
    ''' every company listed in RolEmpresas, and then writes the new links. Any validation failure
    ''' selects the row at fault and stops before the transaction starts.
    ''' </summary>
    Sub sbbButtonBar_Grava()

        Try

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            If glfTabelaCampos Is Nothing Then Exit Sub

            Dim i As Int16

            Dim stSQL As String

            Dim rs1 As VBLibrary.DAORecordset

            ' Opens each listed company's database and queries its Empresa table; if a query
            ' cannot be created, the save stops here.
            If UBound6(glfTabelaCampos, 1) > 0 Then

                For i = 1 To UBound6(glfTabelaCampos, 1)

                    AbreDatabaseEmpresa(Val(Trim(glfTabelaCampos(i).campo1)))

                    stSQL = "SELECT Empresa.NrInscricao AS NrInscricaoEmpresa" & vbNewLine &
                            "FROM Empresa" & vbNewLine &
                            "WHERE Empresa.cdEmpresa = " & Val(Trim(glfTabelaCampos(i).campo1))

                    Try

                        If Not supCreateRecordset(stSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, rs1) Then
                            Exit Sub
                        End If

                    Finally
                        rs1.Close()
                    End Try

                Next i

                AbreDatabaseEmpresa(glbCdEmpresa)

            End If

            ' Each non-blank code must exist in RolEmpresas of the current company database; the
            ' first code that is missing is reported and focused.
            For i = 1 To UBound6(glfTabelaCampos, 1)

                If Trim(glfTabelaCampos(i).campo1) <> "" Then

                    stSQL = "SELECT nmEmpresa FROM RolEmpresas WHERE cdEmpresa = " & Val(Trim(glfTabelaCampos(i).campo1))

                    Dim rs As VBLibrary.DAORecordset

                    If Not supCreateRecordset(stSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, rs) Then
                        Exit Sub
                    End If

                    With rs
                        Try

                            If .EOF Then

                                supSMsgBox("Empresa não cadastrada.", vbExclamation)

                                tgrnrCampo.RowIndex = i
                                tgrnrCampo.ColumnIndex = 1
                                Exit Sub
                            End If

                        Finally
                            .Close()
                        End Try

                    End With

                End If
            Next i

            ' Rejects the current company in its own list; Val lets a code typed with spaces or
            ' leading zeros still match.
            For i = 1 To UBound6(glfTabelaCampos, 1)

                If Val(Trim(glfTabelaCampos(i).campo1)) = glbCdEmpresa Then

                    If UBound6(glfTabelaCampos, 1) > 0 Then

                        supSMsgBox("Empresa está como Agrupadora.", vbExclamation)

                        tgrnrCampo.RowIndex = i
                        tgrnrCampo.ColumnIndex = 1
                        Exit Sub

                    Else

                        supSMsgBox("Empresa agrupadora não pode ser agrupada.", vbExclamation)

                        tgrnrCampo.RowIndex = i
                        tgrnrCampo.ColumnIndex = 1
                        Exit Sub

                    End If

                End If

            Next i

            stSQL = "SELECT * FROM RolEmpresas"

            Dim rsEmpresa As VBLibrary.DAORecordset

            ' The company roll is read from the main database (glbDatabase), not from a company
            ' database, so every registered company gets its grouping table cleared.
            If Not supCreateRecordset(stSQL, False, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, rsEmpresa) Then
                Exit Sub
            End If

            ' Everything from here to the commit is one transaction; the Catch rolls it back and
            ' rethrows so the outer handler reports the error.
            supBeginTrans()

            Try

                With rsEmpresa
                    Try

                        ' Clears the table in each company in the roll, one database at a time,
                        ' before any row is written, so no company keeps a link that was removed
                        ' from the grid.
                        Do While Not rsEmpresa.EOF

                            AbreDatabaseEmpresa(![cdEmpresa].Value)

                            stSQL = "DELETE FROM LANVILIX_EMPRESA_AGRUPADA"

                            If Not supCreateRecordset(stSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                                supRollback()
                                Exit Sub
                            End If

                            .MoveNext()

                        Loop

                    Finally
                        rsEmpresa.Close()
                    End Try
                End With

                ' Each grouped company gets a row holding its own code and the year of glbDtRef,
                ' written both in the current company's table and in the grouped company's own
                ' table.
                For i = 1 To UBound6(glfTabelaCampos, 1)

                    If Trim(glfTabelaCampos(i).campo1) <> "" Then

                        If glfTabelaCampos(i).campo1 IsNot Nothing Then

                            If Trim(glfTabelaCampos(i).campo1) <> glbCdEmpresa Then

                                ' These inserts run only when the database switch succeeds;
                                ' otherwise that copy of the row is skipped without error.
                                If AbreDatabaseEmpresa(glbCdEmpresa) Then

                                    stSQL = "INSERT INTO LANVILIX_EMPRESA_AGRUPADA (CD_EMPRESA, DT_EXERCICIO) VALUES (" & Val(Trim(glfTabelaCampos(i).campo1)) & "," & Year(glbDtRef) & ")"

                                    If Not supCreateRecordset(stSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                                        supRollback()
                                        Exit Sub
                                    End If

                                End If

                                If AbreDatabaseEmpresa(Trim(glfTabelaCampos(i).campo1)) Then

                                    stSQL = "INSERT INTO LANVILIX_EMPRESA_AGRUPADA (CD_EMPRESA, DT_EXERCICIO) VALUES (" & Val(Trim(glfTabelaCampos(i).campo1)) & "," & Year(glbDtRef) & ")"

                                    If Not supCreateRecordset(stSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                                        supRollback()
                                        Exit Sub
                                    End If

                                End If

                            End If

                        End If

                    End If

                Next i

                ' Records the change under the first 35 characters of the menu caption before the
                ' commit.
                supLogAtualizacao(Mid(sbbButtonBar.Menu.Caption, 1, 35), "ALTTCRJ_EMPRESA_AGRUPADA")

                supCommitTrans()

            Catch

                supRollback()
                Throw

            End Try

            supLimpaForm(Form)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the grid and then places the cursor on the code column of the last (blank) row.
    ''' </summary>
    Sub sbbButtonBar_Limpa()

        Try

            subLimpaForm()
            supVoltaCampo(tgrnrCampo)

            tgrnrCampo.ColumnIndex = 1
            tgrnrCampo.RowIndex = tgrnrCampo.Rows


        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' The button in column 1 opens a lookup over RolEmpresas through global parameters that
    ''' supConsultaTabela reads. The SQL leaves out the current company, so it cannot be picked as
    ''' its own grouped company.
    ''' </summary>
    Sub tgrnrCampo_ButtonClick()

        Try

            If tgrnrCampo.ColumnIndex = 1 Then

                ' Every global is set before the call, because supConsultaTabela takes its
                ' settings from these values and not from its arguments.
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Rol de Empresas "
                glbNomeTabela = "RolEmpresas"
                'Select única necessária uma vez que quando utiliza-se a ODBC o relacionamento não é constituido e a pesquisa traz todas entradas da tabela 'ROLEMPRESAS'
                glbCampo = "[cdEmpresa][nmEmpresa]"
                glbNomeColunas = "[Empresa] [Razão Social]"
                glbRetorno = "cdEmpresa"
                glbTamanhoColunas = "8 40"
                glbSQL = "Select cdEmpresa, nmEmpresa FROM RolEmpresas WHERE cdEmpresa <> " & glbCdEmpresa
                supConsultaTabela("", Nothing)

                ' An empty glbItemSelect means the lookup closed without a selection.
                If glbItemSelect <> "" Then

                    Dim Itemselect As String
                    Itemselect = glbItemSelect
                    supTGItemSelect(tgrnrCampo)

                    ' Sends a TAB so focus leaves the cell after the chosen code is placed in it.
                    SendKeys("{TAB}", False)

                    ' Resets the shared selection so a later lookup does not reuse this value.
                    glbItemSelect = VBLibrary.VB6VariantMethods.Null6

                End If

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' The Row argument is ignored; ExcluiLinha works on the grid's current RowIndex.
    ''' </summary>
    Sub tgrnrCampo_RowDelete(ByVal Row As Integer)

        Try

            Call ExcluiLinha()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' The grid pulls each cell's text from the array by row number: column 1 is the code and
    ''' column 2 the name, and other columns are left unchanged.
    ''' </summary>
    Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)

        Try

            Select Case col

                Case 1

                    Value = Trim(glfTabelaCampos(Row).campo1)

                Case 2

                    Value = Trim(glfTabelaCampos(Row).campo2)

            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Appends one empty element and matches the grid's row count to the new upper bound, so the
    ''' grid shows one more blank row.
    ''' </summary>
    Private Sub InserirLinha()

        ReDim Preserve glfTabelaCampos(UBound6(glfTabelaCampos, 1) + 1)

        tgrnrCampo.Rows = UBound6(glfTabelaCampos, 1)

        tgrnrCampo.Refresh(0)

    End Sub

    Sub tgrnrCampo_RowInsert(ByVal Row As Integer)

        Try

            InserirLinha()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Checks a code typed in column 1 before it is accepted. The code must not repeat another row,
    ''' must not be the current company and must exist in RolEmpresas. On success the code and its
    ''' name are stored in the array; on rejection the cell is cleared and Cancel keeps the cursor
    ''' in it.
    ''' </summary>
    Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)

        Try

            ' When the framework's own field validation fails, the handler returns without setting
            ' Cancel.
            If Not supValidaCampo(tgrnrCampo) Then Exit Sub

            Dim i As Int16

            Select Case col

                Case 1

                    Dim stSQL As String, rs1 As VBLibrary.DAORecordset

                    If Value <> "" Then

                        ' Duplicate check compares the typed text with the stored codes, skipping
                        ' the row being edited so that re-entering the same value is allowed.
                        For i = 1 To UBound6(glfTabelaCampos, 1)

                            If glfTabelaCampos(i).campo1 = Value And i <> Row Then

                                supSMsgBox("Empresa já informada.", vbExclamation)
                                tgrnrCampo.Text = ""
                                Cancel = True
                                Exit Sub

                            End If
                        Next i

                        ' Opens the typed company's own database and queries its Empresa table; if
                        ' the query cannot be created, validation stops without accepting or
                        ' rejecting the value.
                        AbreDatabaseEmpresa(Val(Value))

                        stSQL = "SELECT Empresa.NrInscricao AS NrInscricaoEmpresa" & vbNewLine &
                                "FROM Empresa" & vbNewLine &
                                "WHERE Empresa.cdEmpresa = " & Val(Value)

                        Try

                            If Not supCreateRecordset(stSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, rs1) Then
                                Exit Sub
                            End If

                        Finally
                            rs1.Close()
                        End Try

                        ' Switches back to the current company database before the RolEmpresas
                        ' lookup below.
                        AbreDatabaseEmpresa(glbCdEmpresa)

                        ' A code equal to the current company is rejected with one of two
                        ' messages, chosen by whether the array has any rows above element 0.
                        If Value = glbCdEmpresa Then

                            If UBound6(glfTabelaCampos, 1) > 0 Then

                                supSMsgBox("Empresa está como Agrupadora.", vbExclamation)
                                tgrnrCampo.Text = ""

                            Else

                                supSMsgBox("Empresa agrupadora não pode ser agrupada.", vbExclamation)
                                tgrnrCampo.Text = ""

                            End If

                            Cancel = True
                            Exit Sub

                        End If

                    End If

                    ' The code is stored before the name lookup, so the Fetch handler shows it as
                    ' soon as the grid refreshes.
                    glfTabelaCampos(Row).campo1 = Value

                    ' Val normalizes the typed code for the query, so " 007" becomes 7.
                    stSQL = "SELECT nmEmpresa FROM RolEmpresas WHERE cdEmpresa = " & If(Value = "", Value, CStr(Val(Value)))


                    Dim rs As VBLibrary.DAORecordset

                    If Not supCreateRecordset(stSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, rs) Then
                        Exit Sub
                    End If

                    With rs
                        Try

                            If .EOF Then

                                supSMsgBox("Empresa não cadastrada.", vbExclamation)
                                tgrnrCampo.Text = ""
                                Cancel = True
                                Exit Sub

                            End If

                            ' The name goes into column 2 only when the code is found.
                            glfTabelaCampos(Row).campo2 = ![nmEmpresa].Value

                        Finally
                            .Close()
                        End Try

                    End With

                    tgrnrCampo.Refresh(0)
            End Select

            ' Redraws the grid so column 2 shows the name just stored.
            tgrnrCampo.Refresh(0)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try


    End Sub

End Class
