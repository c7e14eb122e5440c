' Maintains the list of companies grouped under the current company (glbCdEmpresa), kept in each
' company's TCMG_EMPRESAS_AGRUPADAS table. Form_Load reads the current company's NrInscricao into
' glfCNPJAgrupadora and checks that no other company already lists the current one. It may then
' lock the grid. Rows live in the 1-based array glfTabelaCampos, which the grid reads through
' tgrnrCampo_Fetch; CellValidate and the lookup button fill it one cell at a time. Grava and
' Exclui switch between company databases with AbreDatabaseEmpresa and always reopen the current
' company's database before returning control. Grava clears every involved table and re-inserts
' the grid's codes inside one transaction.
Option Strict Off
Option Explicit On

Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUGRID
Imports SULibrary.TipoRecordset
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods

Public Class clrTCMGEmpresasAgrupadas
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Grid rows as a 1-based array: index 0 is never shown, so UBound6 equals the row count;
    ''' campo1 holds the company code and campo2 its name.
    ''' </summary>
    Private glfTabelaCampos() As typQualquer

    ''' <summary>
    ''' NrInscricao of the current company, loaded once in Form_Load; candidates are accepted only
    ''' when their NrInscricao matches it.
    ''' </summary>
    Dim glfCNPJAgrupadora As Double

    ''' <summary>
    ''' Set in Form_Load and cleared on the first Form_Paint, so the form is cleared only once.
    ''' </summary>
    Private glfidPrimeiravez As Boolean
    ''' <summary>
    ''' Used as a flag: nonzero when the current company's own table already contains its own code,
    ''' which makes the grid read-only and blocks Grava and Exclui.
    ''' </summary>
    Private glfTravaGrid As Short

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents tgrnrCampo As SUControls.ISUGrid

    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Looks up the current company's NrInscricao in its own database and stores it in
    ''' glfCNPJAgrupadora; if no row is found, the field keeps its previous value.
    ''' </summary>
    Private Sub subCNPJEmpresaAgrupadora()

        Dim snp As DAORecordset
        Dim strSQL As String

        strSQL = "SELECT " &
                "    Empresa.NrInscricao AS NrInscricaoEmpresa" &
                " FROM Empresa " &
                " WHERE Empresa.cdEmpresa = " & glbCdEmpresa

        ' On failure the field is left untouched, and the comparisons in Grava, CellValidate and
        ' the lookup filter use whatever value it holds.
        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Estático, glbPlataforma, snp) Then Exit Sub

        With snp
            Try
                If Not .EOF Then
                    ' The field is Double, so the inscription number is compared numerically in
                    ' every check that uses it.
                    Me.glfCNPJAgrupadora = .Fields("NrInscricaoEmpresa").Value
                End If
            Finally
                .Close()
            End Try
        End With

    End Sub


    ''' <summary>
    ''' Startup sequence: load the reference NrInscricao, refuse to continue if another company
    ''' already groups this one, then decide whether saving and deleting are allowed.
    ''' </summary>
    Public Sub Form_Load()
        Dim snp As DAORecordset
        Dim strSQL As String

        Try

            ' Form_Paint reads this flag on the first paint and clears the form once.
            Me.glfidPrimeiravez = True
            ajustaPropriedadesPadrao(MyBase.Form)
            ' Must run before any validation, because every NrInscricao comparison reads
            ' glfCNPJAgrupadora.
            Call subCNPJEmpresaAgrupadora()

            Me.glfTravaGrid = False

            ' Lists every company except the current one, so each can be checked for the current
            ' company in its own grouping table.
            strSQL = "SELECT " &
                     vbCrLf & "	cdEmpresa" &
                     vbCrLf & "	,nmEmpresa" &
                     vbCrLf & "FROM gpview_esocial_empresa" &
                     vbCrLf & "WHERE cdempresa <> " & glbCdEmpresa

            If Not supCreateRecordset(strSQL, 0, glbDataBase, glbDataBaseODBC, Estático, glbPlataforma, snp) Then
                Exit Sub
            End If

            With snp
                Try
                    Do While Not .EOF
                        ' Switches the company database so the following query runs against
                        ' company cdEmpresa's own TCMG_EMPRESAS_AGRUPADAS.
                        Call AbreDatabaseEmpresa(.Fields("cdEmpresa").Value)

                        If Not supCreateRecordset("SELECT *" &
                                            vbLf & "FROM TCMG_EMPRESAS_AGRUPADAS" &
                                            vbLf & "WHERE CD_EMPRESA = " & glbCdEmpresa, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Estático, glbPlataforma, snpWork) Then Exit Sub

                        ' A row here means company cdEmpresa already groups the current company;
                        ' the current company is then reopened and a Ctrl+F4 keystroke is sent
                        ' before leaving.
                        If Not snpWork.EOF Then

                            supSMsgBox("Empresa atual já está agrupada na Empresa " & .Fields("cdEmpresa").Value & ".", vbOKOnly + vbExclamation)
                            AbreDatabaseEmpresa(glbCdEmpresa)
                            modRotinas.SendKeys("^{F4}", False)
                            Exit Sub
                        End If

                        .MoveNext()
                    Loop
                Finally
                    .Close()
                End Try
            End With
            ' The Grava button starts from the user's permission and may be disabled again below.
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(MyBase.Form, False, False)

            Call AbreDatabaseEmpresa(glbCdEmpresa)

            ' Back in the current company's database, a row holding its own code locks the screen:
            ' Grava and Exclui are disabled and glfTravaGrid is set.
            If Not supCreateRecordset("SELECT *" &
                                vbLf & "FROM TCMG_EMPRESAS_AGRUPADAS" &
                                vbLf & "WHERE CD_EMPRESA = " & glbCdEmpresa, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Estático, glbPlataforma, snpWork) Then Exit Sub

            With snpWork
                Try
                    If Not .EOF Then
                        sbbButtonBar.Buttons("Grava").Enabled = False
                        sbbButtonBar.Buttons("Exclui").Enabled = False
                        Me.glfTravaGrid = True
                    End If
                Finally
                    .Close()
                End Try
            End With

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds glfTabelaCampos from the current company's grouping table, joined with RolEmpresas
    ''' for names, then appends one blank row for new input.
    ''' </summary>
    Private Sub subMontaGrid()
        Dim snp As DAORecordset

        ' Emptying the grid first keeps it from fetching rows while the array is being resized.
        tgrnrCampo.Rows = 0
        Call AbreDatabaseEmpresa(glbCdEmpresa)

        If Not supCreateRecordset("SELECT " &
                                  vbLf & "	EA.CD_EMPRESA" &
                                  vbLf & "	,RE.NmEmpresa" &
                                  vbLf & "FROM TCMG_EMPRESAS_AGRUPADAS EA, RolEmpresas RE" &
                                  vbLf & "WHERE RE.CdEmpresa = EA.CD_EMPRESA" &
                                  vbLf & "ORDER BY EA.CD_EMPRESA", 0, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, Estático, glbPlataforma, snp) Then Exit Sub

        ' Resets the array to the unused slot 0 only, so loaded rows start at index 1.
        ReDim glfTabelaCampos(0)

        With snp
            Try
                Do While Not .EOF
                    ' Grows the array by one per record; for example, two records give UBound6 =
                    ' 2, matching grid rows 1 and 2.
                    ReDim Preserve glfTabelaCampos(UBound6(glfTabelaCampos, 1) + 1)

                    glfTabelaCampos(UBound6(glfTabelaCampos, 1)).campo1 = .Fields("CD_EMPRESA").Value
                    glfTabelaCampos(UBound6(glfTabelaCampos, 1)).campo2 = .Fields("NmEmpresa").Value
                    .MoveNext()
                Loop
            Finally
                .Close()
            End Try
        End With

        ' Exclui is first enabled only when rows were loaded, but the glfTravaGrid check below
        ' decides its final state.
        sbbButtonBar.Buttons("Exclui").Enabled = True

        If UBound6(glfTabelaCampos, 1) = 0 Then

            sbbButtonBar.Buttons("Exclui").Enabled = False
        End If

        ' When the screen is locked, the grid stays read-only and deletion is blocked, whatever
        ' rows were loaded.
        If Me.glfTravaGrid = True Then

            sbbButtonBar.Buttons("Exclui").Enabled = False
            Me.tgrnrCampo.Editable = False
        Else
            sbbButtonBar.Buttons("Exclui").Enabled = True
            Me.tgrnrCampo.Editable = True
        End If

        Me.tgrnrCampo.Refresh(0)

        ' Adds the trailing blank row: with two loaded rows, InserirLinha raises UBound6 to 3 and
        ' sets the grid to 3 rows.
        tgrnrCampo_RowInsert(UBound6(glfTabelaCampos, 1) + 1)

    End Sub

    ''' <summary>
    ''' Clearing the screen means rebuilding the grid from the database.
    ''' </summary>
    Private Sub subLimpaForm()


        subMontaGrid()

    End Sub

    ''' <summary>
    ''' Removes the grid's current row from glfTabelaCampos by shifting later entries down one slot
    ''' and shrinking the array; the grid always keeps at least one row.
    ''' </summary>
    Private Sub excluilinha()
        Dim zi As Short
        Dim lnX As Short



        lnX = tgrnrCampo.RowIndex
        ' Example: with UBound6 = 3 and RowIndex = 2, entry 3 moves to slot 2, and the ReDim then
        ' drops slot 3.
        For zi = lnX To UBound6(glfTabelaCampos, 1) - 1
            ' rotina normal de exclusao
            glfTabelaCampos(zi) = glfTabelaCampos(zi + 1)
        Next zi
        ' Shrinking keeps slot 0, so UBound6 remains the number of visible rows.
        ReDim Preserve glfTabelaCampos(UBound6(glfTabelaCampos, 1) - 1)
        Me.tgrnrCampo.Rows = UBound6(glfTabelaCampos, 1)
        For zi = 1 To Me.tgrnrCampo.Rows
            Me.tgrnrCampo.Refresh(zi)
        Next
        ' If the last row was removed, a blank row is added so the grid still has an input line.
        If UBound6(glfTabelaCampos, 1) = 0 Then

            Call InserirLinha()
        Else
            Me.tgrnrCampo.Rows = UBound6(glfTabelaCampos, 1)
            Me.tgrnrCampo.Refresh(0)
        End If

        ' Puts the cursor on the company-code column of the last row.
        Me.tgrnrCampo.RowIndex = tgrnrCampo.Rows
        Me.tgrnrCampo.ColumnIndex = 1
        Me.tgrnrCampo.Refresh(0)

    End Sub

    ''' <summary>
    ''' Runs on every repaint, but only the first one clears the form through supLimpaForm.
    ''' </summary>
    Public Sub Form_Paint()

        Try

            If Me.glfidPrimeiravez Then

                Me.glfidPrimeiravez = False

                Call supLimpaForm(MyBase.Form)

            End If

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try


    End Sub


    ''' <summary>
    ''' Dissolves the grouping: after confirmation and authorization, it empties the current
    ''' company's grouping table and the table of each company listed in the grid, all in one
    ''' transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Dim lnSQL As String
        Dim zi As Short

        Try

            If supFMsgBox("Confirma a exclusão?", vbYesNo + vbQuestion, 0) = vbNo Then
                Exit Sub
            End If

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If

            ' One transaction covers the deletes in every company database, so a failure in any of
            ' them rolls all of them back.
            supBeginTrans()

            Try

                ' The current company's table is emptied first, with no WHERE clause, removing
                ' every row it holds.
                Call AbreDatabaseEmpresa(glbCdEmpresa)

                lnSQL = "DELETE from TCMG_EMPRESAS_AGRUPADAS"

                If Not supCreateRecordset(lnSQL, 0, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, Deletável, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If


                With tgrnrCampo
                    ' Blank rows and the current company's own code are skipped; every other
                    ' listed company has its own grouping table emptied as well.
                    For zi = 1 To UBound6(glfTabelaCampos, 1)

                        If Not String.IsNullOrWhiteSpace(Trim(glfTabelaCampos(zi).campo1)) Then
                            If Trim(glfTabelaCampos(zi).campo1) <> glbCdEmpresa Then

                                Call AbreDatabaseEmpresa(Trim(glfTabelaCampos(zi).campo1))
                                lnSQL = "DELETE from TCMG_EMPRESAS_AGRUPADAS"

                                If Not supCreateRecordset(lnSQL, 0, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, Deletável, glbPlataforma) Then
                                    supRollback()
                                    Exit Sub
                                End If


                            End If
                        End If
                    Next
                End With

                ' The current company's database is reopened before commit, so the form continues
                ' on it.
                Call AbreDatabaseEmpresa(glbCdEmpresa)
                supCommitTrans()

            Catch ex As Exception
                ' Rolls back and rethrows, so the outer handler reports the error and the form is
                ' not cleared.
                supRollback()
                Throw
            End Try

            supLimpaForm(MyBase.Form)

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' Saves the grid in two phases. First it checks every row: matching NrInscricao, registered in
    ''' RolEmpresas, not itself grouping others, not already grouped by another company. Then, in
    ''' one transaction, it clears the involved tables and inserts the codes into the current
    ''' company's table. Any failed check selects the bad row's code cell and stops before anything
    ''' is written.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim snp As DAORecordset
        Dim snp1 As DAORecordset
        Dim snp2 As DAORecordset

        Dim lnSQL As String
        Dim strSQL As String

        Dim zi As Int16

        Try

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If


            ' NrInscricao check: each row's company database is opened and its Empresa record
            ' compared with glfCNPJAgrupadora; blank rows give Val = 0.
            If UBound6(glfTabelaCampos, 1) > 0 Then
                For zi = 1 To UBound6(glfTabelaCampos, 1)

                    Call AbreDatabaseEmpresa(Val(Trim(glfTabelaCampos(zi).campo1)))

                    strSQL = "SELECT " &
                            vbCrLf & "	Empresa.NrInscricao AS NrInscricaoEmpresa" &
                            vbCrLf & " FROM Empresa " &
                            vbCrLf & " WHERE Empresa.cdEmpresa = " & Val(Trim(glfTabelaCampos(zi).campo1))

                    If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Estático, glbPlataforma, snp) Then Exit Sub


                    With snp
                        Try
                            If Not .EOF Then
                                ' Values are compared numerically against the Double field, so a
                                ' different inscription stops the save and puts the cursor on that
                                ' row.
                                If Me.glfCNPJAgrupadora <> .Fields("NrInscricaoEmpresa").Value Then
                                    supSMsgBox("Empresa com CNPJ diferente da agrupadora.", vbOKOnly + vbExclamation)
                                    Call AbreDatabaseEmpresa(glbCdEmpresa)
                                    tgrnrCampo.RowIndex = zi
                                    tgrnrCampo.ColumnIndex = 1
                                    Exit Sub
                                End If
                            End If
                        Finally
                            .Close()
                        End Try
                    End With
                Next

                ' Reopened here so the RolEmpresas lookups below run in the current company's
                ' database.
                Call AbreDatabaseEmpresa(glbCdEmpresa)

            End If

            ' Existence check: each nonblank code must have a RolEmpresas row; otherwise "Empresa
            ' não cadastrada." is shown.
            For zi = 1 To UBound6(glfTabelaCampos, 1)

                With glfTabelaCampos(zi)
                    If Trim(.campo1) <> "" Then

                        If Not supCreateRecordset("SELECT" &
                                        vbLf & "nmEmpresa" &
                                        vbLf & "FROM RolEmpresas" &
                                        vbLf & "WHERE cdEmpresa = " & Val(Trim(glfTabelaCampos(zi).campo1)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Estático, glbPlataforma, snp2) Then Exit Sub

                        With snp2
                            Try
                                If .EOF Then
                                    supSMsgBox("Empresa não cadastrada.", vbOKOnly + vbExclamation)
                                    tgrnrCampo.RowIndex = zi
                                    tgrnrCampo.ColumnIndex = 1
                                    Exit Sub
                                End If
                            Finally
                                .Close()
                            End Try
                        End With

                    End If
                End With
            Next


            ' Rejects a row whose company's own grouping table holds any code other than its own,
            ' meaning it already groups other companies.
            If UBound6(glfTabelaCampos, 1) > 0 Then
                For zi = 1 To UBound6(glfTabelaCampos, 1)
                    With glfTabelaCampos(zi)
                        If Trim(.campo1) <> "" Then

                            Call AbreDatabaseEmpresa(Val(Trim(glfTabelaCampos(zi).campo1)))

                            If Not supCreateRecordset("SELECT count(*) QTD" &
                                            vbLf & "FROM TCMG_EMPRESAS_AGRUPADAS" &
                                            vbLf & "WHERE CD_EMPRESA <> " & Val(Trim(glfTabelaCampos(zi).campo1)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Estático, glbPlataforma, snp1) Then Exit Sub

                            With snp1
                                Try
                                    If Not .EOF Then
                                        ' Example: company 7's table holding codes 7 and 9 gives
                                        ' QTD = 1 for CD_EMPRESA <> 7, so the save stops at that
                                        ' row.
                                        If .Fields("qtd").Value > 0 Then
                                            supSMsgBox("Empresa agrupadora não pode ser agrupada.", vbOKOnly + vbExclamation)
                                            Call AbreDatabaseEmpresa(glbCdEmpresa)
                                            tgrnrCampo.RowIndex = zi
                                            tgrnrCampo.ColumnIndex = 1
                                            Exit Sub
                                        End If
                                    End If
                                Finally
                                    .Close()
                                End Try
                            End With

                            Call AbreDatabaseEmpresa(glbCdEmpresa)

                        End If
                    End With
                Next
            End If

            ' For each nonblank row, scans every company except the current one for the row's code
            ' in its grouping table, so a company is grouped under at most one other.
            For zi = 1 To UBound6(glfTabelaCampos, 1)

                With glfTabelaCampos(zi)
                    If Trim(.campo1) <> "" Then

                        strSQL = "SELECT " &
                                vbCrLf & "	cdEmpresa" &
                                vbCrLf & "	,nmEmpresa" &
                                vbCrLf & "FROM gpview_esocial_empresa" &
                                vbCrLf & "WHERE cdEmpresa <> " & glbCdEmpresa

                        If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, Estático, glbPlataforma, snp) Then Exit Sub

                        With snp
                            Try
                                If Not .EOF Then
                                    .MoveFirst()
                                    Do While Not .EOF

                                        ' Each scanned company's database is opened in turn; a
                                        ' match restores the cursor and the current company's
                                        ' database before leaving.
                                        Call AbreDatabaseEmpresa(.Fields("cdEmpresa").Value)

                                        If Not supCreateRecordset("SELECT *" &
                                                vbLf & "FROM TCMG_EMPRESAS_AGRUPADAS" &
                                                vbLf & "WHERE CD_EMPRESA = " & Val(glfTabelaCampos(zi).campo1), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Estático, glbPlataforma, snp2) Then Exit Sub

                                        With snp2
                                            Try
                                                If Not .EOF Then
                                                    supSMsgBox("Esta empresa já está agrupada.", vbOKOnly + vbExclamation)
                                                    tgrnrCampo.RowIndex = zi
                                                    tgrnrCampo.ColumnIndex = 1
                                                    supVoltaCampo(tgrnrCampo)
                                                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                                    Call AbreDatabaseEmpresa(glbCdEmpresa)
                                                    Exit Sub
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

                    End If
                End With
            Next

            ' Checks are done; from here every change is inside one transaction.
            supBeginTrans()

            Try

                ' Clears each listed company's own grouping table, so none of them keeps codes of
                ' its own after joining this group.
                For zi = 1 To UBound6(glfTabelaCampos, 1)

                    If Not String.IsNullOrWhiteSpace(Trim(glfTabelaCampos(zi).campo1)) Then
                        If Trim(glfTabelaCampos(zi).campo1) <> glbCdEmpresa Then

                            Call AbreDatabaseEmpresa(Trim(glfTabelaCampos(zi).campo1))

                            If Not supCreateRecordset("DELETE FROM TCMG_EMPRESAS_AGRUPADAS", 0, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, Deletável, glbPlataforma, snpWork) Then
                                supRollback()
                                Exit Sub
                            End If
                        End If
                    End If
                Next


                ' The current company's table is emptied next and then refilled from the grid, so
                ' the saved list matches the grid exactly.
                Call AbreDatabaseEmpresa(glbCdEmpresa)

                If Not supCreateRecordset("DELETE FROM TCMG_EMPRESAS_AGRUPADAS", 0, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, Deletável, glbPlataforma, snpWork) Then
                    supRollback()
                    Exit Sub
                End If


                ' Inserts one row per nonblank code except the current company's own code; each
                ' insert goes into the current company's database.
                For zi = 1 To UBound6(glfTabelaCampos, 1)
                    If Not String.IsNullOrWhiteSpace(Trim(glfTabelaCampos(zi).campo1)) Then
                        If Trim(glfTabelaCampos(zi).campo1) <> glbCdEmpresa Then
                            Call AbreDatabaseEmpresa(glbCdEmpresa)
                            lnSQL = "INSERT INTO TCMG_EMPRESAS_AGRUPADAS (CD_EMPRESA) VALUES (" & Val(Trim(glfTabelaCampos(zi).campo1)) & ")"

                            If Not supCreateRecordset(lnSQL, 0, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, Deletável, glbPlataforma, snpWork) Then
                                supRollback()
                                Exit Sub
                            End If

                        End If
                    End If
                Next

                ' Logs the change before commit, so the log write is part of the same transaction.
                Call supLogAtualizacao(sbbButtonBar.Menu, "ALTTCMG_EMPRESAS_AGRUPADAS")

                supCommitTrans()

            Catch ex As Exception
                supRollback()
                Throw
            End Try

            supLimpaForm(MyBase.Form)

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        Finally
            ' Runs on every exit path, including validation exits and errors, so the form always
            ' ends on the current company's database.
            Call AbreDatabaseEmpresa(glbCdEmpresa)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the grid from saved data, discarding unsaved edits, and moves the cursor to the
    ''' code column of the last, blank row.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try


            subLimpaForm()

            supVoltaCampo(tgrnrCampo)

            Me.tgrnrCampo.ColumnIndex = 1
            ' After subMontaGrid the last row is the appended blank one.
            Me.tgrnrCampo.RowIndex = Me.tgrnrCampo.Rows

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' The lookup button on the code column opens a company search through the shared glb* settings
    ''' that supConsultaTabela reads.
    ''' </summary>
    Public Sub tgrnrCampo_ButtonClick()

        Try

            If Me.tgrnrCampo.ColumnIndex = 1 Then


                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
                glbTituloConsulta = "Rol de Empresas "
                glbNomeTabela = "RolEmpresas"
                glbCampo = "[cdEmpresa][nmEmpresa]"
                glbNomeColunas = "[Empresa] [Razão Social]"
                glbRetorno = "cdEmpresa"
                glbTamanhoColunas = "8 40"
                ' Only other companies are offered, and the next line narrows them to those whose
                ' NrInscricao equals the current company's.
                glbSQL = "Select cdEmpresa, nmEmpresa FROM gpview_esocial_empresa WHERE cdEmpresa <> " & glbCdEmpresa

                ' The number is appended as-is to the SQL text, so the filter compares
                ' numerically.
                glbSQL = glbSQL & " And NrInscricao = " & Me.glfCNPJAgrupadora

                Call supConsultaTabela("", Nothing)

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


                ' A non-empty glbItemSelect means a company was picked; it is written into the
                ' current cell and Tab moves on.
                If glbItemSelect <> "" Then

                    Dim lnid As String

                    lnid = glbItemSelect
                    Call supTGItemSelect(Me.tgrnrCampo)

                    ' glbItemSelect is then set to Null6 so a later lookup does not reuse this
                    ' selection.
                    modRotinas.SendKeys("{TAB}", False)

                    glbItemSelect = VB6VariantMethods.Null6
                End If


            End If


        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' Deletes the grid's current row through excluilinha; the Row argument is not used.
    ''' </summary>
    Public Sub tgrnrCampo_RowDelete(Row As Integer)

        Try

            Call excluilinha()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies grid cells on demand straight from glfTabelaCampos, so grid row numbers must stay
    ''' equal to array indexes 1 to UBound6.
    ''' </summary>
    Public Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrnrCampo.Fetch
        Try

            Select Case col
                Case 1
                    Value = Trim(glfTabelaCampos(Row).campo1)
                Case 2
                    Value = Trim(glfTabelaCampos(Row).campo2)
            End Select


        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one empty entry to the array and grows the grid to match, giving a blank input row.
    ''' </summary>
    Private Sub InserirLinha()
        ' rotina normal de inclusao
        ReDim Preserve glfTabelaCampos(UBound6(glfTabelaCampos, 1) + 1)

        Me.tgrnrCampo.Rows = UBound6(glfTabelaCampos, 1)
        Me.tgrnrCampo.Refresh(0)

    End Sub


    ''' <summary>
    ''' Every new grid row goes through InserirLinha, so the array and the grid grow together.
    ''' </summary>
    Public Sub tgrnrCampo_RowInsert(Row As Integer)

        Try

            Call InserirLinha()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub


    ''' <summary>
    ''' Checks a typed company code before storing it in the row. It rejects duplicates, the current
    ''' company itself, and a company that groups others. It also rejects a code that is unknown or
    ''' has a different NrInscricao. On rejection it clears the cell text and sets Cancel.
    ''' </summary>
    Public Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate

        Dim zi As Short
        Dim snp1 As DAORecordset
        Dim snp2 As DAORecordset


        Try

            If Not supValidaCampo(Me.tgrnrCampo) Then
                Exit Sub
            End If

            Select Case col

                Case 1

                    ' A blank code skips the duplicate, self and grouping checks, but still goes
                    ' through the lookup below.
                    If Not String.IsNullOrWhiteSpace(Value) Then

                        For zi = 1 To UBound6(glfTabelaCampos, 1)
                            ' Duplicates are searched in every other row; the row being edited is
                            ' excluded, so retyping the same code is allowed.
                            If glfTabelaCampos(zi).campo1 = Value And Not zi = Row Then
                                supSMsgBox("Empresa já informada.", vbOKOnly + vbExclamation)
                                CType(tgrnrCampo, ISUControl).Text = ""
                                Cancel = TriState.True
                                Exit Sub
                            End If
                        Next


                        ' Switches to the typed company's database before its grouping table is
                        ' counted.
                        Call AbreDatabaseEmpresa(Val(Value))


                        ' Value is compared with glbCdEmpresa under Option Strict Off, so a code
                        ' equal to the current company is rejected.
                        If Value = glbCdEmpresa Then
                            supSMsgBox("Empresa agrupadora não pode ser agrupada.", vbOKOnly + vbExclamation)
                            CType(tgrnrCampo, ISUControl).Text = ""
                            Cancel = TriState.True
                            Exit Sub
                        End If

                        ' Counts codes other than the typed one in that company's table; any count
                        ' above 0 means it already groups others.
                        If Not supCreateRecordset("SELECT count(*) QTD" &
                                vbLf & "FROM TCMG_EMPRESAS_AGRUPADAS" &
                                vbLf & "WHERE CD_EMPRESA <> " & Val(Value), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Estático, glbPlataforma, snp1) Then Exit Sub

                        With snp1
                            Try
                                If Not .EOF Then

                                    If .Fields("qtd").Value > 0 Then
                                        supSMsgBox("Empresa agrupadora não pode ser agrupada.", vbOKOnly + vbExclamation)
                                        CType(tgrnrCampo, ISUControl).Text = ""
                                        Cancel = TriState.True
                                        Exit Sub
                                    End If
                                End If
                            Finally
                                .Close()
                            End Try
                        End With

                        ' Restores the current company's database after the checks on the typed
                        ' company.
                        Call AbreDatabaseEmpresa(glbCdEmpresa)

                    End If


                    ' Looks up name and NrInscricao in the shared gpview_esocial_empresa view of
                    ' the main database.
                    If Not supCreateRecordset("SELECT" &
                                        vbLf & "	nmEmpresa" &
                                        vbLf & "	,nrInscricao" &
                                        vbLf & "FROM gpview_esocial_empresa" &
                                        vbLf & "WHERE cdEmpresa = " & Val(Value), 0, glbDatabase, glbDataBaseODBC, Estático, glbPlataforma, snp2) Then Exit Sub

                    With snp2
                        Try
                            If Not .EOF Then
                                ' A found company with a different inscription is rejected before
                                ' the row is updated.
                                If Me.glfCNPJAgrupadora <> .Fields("nrInscricao").Value Then

                                    supSMsgBox("Empresa com CNPJ diferente da agrupadora.", vbOKOnly + vbExclamation)
                                    CType(tgrnrCampo, ISUControl).Text = ""
                                    Cancel = TriState.True


                                    Exit Sub
                                End If
                            End If

                            ' No record means the code does not exist; the row keeps its previous
                            ' contents.
                            If .EOF Then

                                supSMsgBox("Empresa não cadastrada.", vbOKOnly + vbExclamation)
                                CType(tgrnrCampo, ISUControl).Text = ""
                                Cancel = TriState.True

                                Exit Sub
                            End If
                            ' Only after every check passes are the code and name stored, and they
                            ' then show through tgrnrCampo_Fetch.
                            glfTabelaCampos(Row).campo1 = Value
                            glfTabelaCampos(Row).campo2 = .Fields("NmEmpresa").Value

                        Finally
                            .Close()
                        End Try
                    End With

                    Me.tgrnrCampo.Refresh(0)

            End Select

            Me.tgrnrCampo.Refresh(0)

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

End Class
