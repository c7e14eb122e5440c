' Maintains the company's SIAPC verba list (code, description, category) in a virtual grid, backed
' by the VerbaSIAPC table of the current company database. subMontaGrid decides whether the
' current company keeps its own list or belongs to a grouping company found through
' EmpresaAgrupadaSIAPC in the companies of RolEmpresas. It fills glfTabelaCampos from that
' company's table, and the grid's Fetch and CellValidate events read and write that array
' directly. Grava replaces the whole table with the array contents inside a transaction. Exclui
' and row deletion first check every company for uses of a verba.
Option Strict Off
Option Explicit On

Imports VBLibrary.Compatibility
Imports VBLibrary
Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.modSUERRO
Imports SULibrary.modSUSQL
Imports SULibrary.modSUFMT
Imports SULibrary.modSUCASE
Imports SULibrary.modSUGRID
Imports GP.Comum.modComum
Imports GP.Comum.modRotinas
Imports GP.Dominio.modGPLIB


Public Class clrVerbaSIAPC
    Inherits SULibrary.SUControlador
    ''' <summary>
    ''' State flag: 0 after subLimpaForm, 1 after a delete, 99 after a save; subMontaGrid skips the
    ''' database reload while it is 99.
    ''' </summary>
    Dim glfInAtualizaexclui As Short
    ''' <summary>
    ''' True when the current company maintains its own list, either as a grouping company or
    ''' because no company lists it as grouped; False when another company groups it, which makes
    ''' the screen read-only.
    ''' </summary>
    Dim glfNaoEAgrupada As Boolean
    ''' <summary>
    ''' Code of the company whose VerbaSIAPC rows fill the grid; it is reset to 0 by subLimpaForm.
    ''' </summary>
    Dim glfCdEmpresaAgrupadora As Short

    ''' <summary>
    ''' One-based array of rows: slot 0 stays unused, so UBound6 equals the grid row count; campo1
    ''' holds the code, campo2 the description and campo3 the category letter.
    ''' </summary>
    Dim glfTabelaCampos() As typQualquer

    Public WithEvents sbbButtonBar As ISUButtonBar
    ''' <summary>
    ''' Deletes the whole VerbaSIAPC table after confirmation and authorization, then reloads the
    ''' screen. Because VerbaSIAPC is then empty, funAbreSnpWork seeds the grid again from the Verba
    ''' table.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        ' Variável para guardar os registros consultados
        Dim aSNPExclui As DAORecordset

        Try

            ' Evento executado toda vez que a ButtonBar tiver um botão excluir
            '   clicado.
            If supFMsgBox("Confirma a exclusão?", vbYesNo + vbQuestion, 0) = vbNo Then
                Exit Sub
            End If

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If

            Dim sqlExiste As String

            sqlExiste = "SELECT * FROM EmpresaAgrupadaSIAPC"

            If Not supCreateRecordset(sqlExiste, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbOpenDynamic, glbPlataforma, aSNPExclui) Then
                Exit Sub
            End If

            Try
                ' Rows in EmpresaAgrupadaSIAPC mark this company as a grouping company, and only
                ' then is every listed verba checked for use in other companies.
                If Not aSNPExclui.EOF Then
                    If Not funVerificaIntegridade() Then
                        Exit Sub
                    End If
                End If
            Finally
                aSNPExclui.Close()
            End Try

            Const cSQL As String = "DELETE from VerbaSIAPC"

            ' Inicia transação
            supBeginTrans()
            ' The delete runs in a transaction; on a failed statement it is rolled back and the
            ' sub ends, and on an exception it is rolled back and rethrown to the outer handler.
            Try
                If Not supCreateRecordset(cSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbExecDirect, glbPlataforma) Then
                    supRollback()
                    ' Sai em caso de erro de acesso
                    Exit Sub
                End If

                ' Fecha transação
                supCommitTrans()
            Catch
                ' Aborta transação
                supRollback()
                Throw
            End Try

            glfInAtualizaexclui = 1 'Atualizou


            ' Clearing and reloading goes through the same path as the Limpa button, so the grid
            ' shows the data the database now holds.
            sbbButtonBar_Limpa()         'Limpa a tela após a exclusão

        Catch excecao As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the grid rows in order and stops at the first verba in use. With an empty array
    ''' (UBound6 = 0) the loop does not run and the function returns True.
    ''' </summary>
    Private Function funVerificaIntegridade() As Boolean
        Dim sIndice As Short
        For sIndice = 1 To VB6ArrayMethods.UBound6(glfTabelaCampos, 1)
            If Not VerificaVerbaUtilizada(CShort(Val(glfTabelaCampos(sIndice).campo1)), glfTabelaCampos(sIndice).campo2) Then
                Return False
            End If
        Next sIndice


        Return True
    End Function

    ''' <summary>
    ''' Returns False only when some company in RolEmpresas has the code in
    ''' SelleBexVerbasSIAPCxVerbasGP. If either query cannot be opened it returns True, so the
    ''' deletion goes on.
    ''' </summary>
    Private Function VerificaVerbaUtilizada(ByVal parcdVerba As Short, ByVal pardsVerba As String) As Boolean
        Dim snpIntegridade As DAORecordset

        Dim sqlIntegridade As String
        sqlIntegridade = "Select * from RolEmpresas "

        'Verifica se existe rol 
        If Not supCreateRecordset(sqlIntegridade, 0, glbDatabase, glbDataBaseODBC, vbOpenDynamic, glbPlataforma, snpIntegridade) Then
            Return True
        End If

        ' The code comes from Val then CShort on campo1, so "12abc" becomes 12 and a blank code
        ' becomes 0.
        sqlIntegridade = "SELECT * FROM SelleBexVerbasSIAPCxVerbasGP " & _
                    "WHERE cdVerbaSIAPC = " & parcdVerba

        Try
            Do Until snpIntegridade.EOF
                'Executa o select em todas as empresas do Rol 
                AbreDatabaseEmpresa(snpIntegridade.Item("cdEmpresa").Value)

                'Verifica se existe a verba cadastrada 
                If Not supCreateRecordset(sqlIntegridade, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbOpenDynamic, glbPlataforma, snpWork) Then
                    Return True
                End If

                If Not snpWork.EOF Then
                    supSMsgBox("A verba " & parcdVerba & " (" & pardsVerba & ") está sendo utilizada na funcionalidade Verbas do SIAPC x Verbas do Sistema GP. " & _
                        "Não será possível excluí-la.", vbExclamation)
                    ' The own company database is restored before leaving, because the loop left
                    ' another company's database open.
                    AbreDatabaseEmpresa(glbCdEmpresa)
                    Return False
                End If

                snpIntegridade.MoveNext()
            Loop

            AbreDatabaseEmpresa(glbCdEmpresa)
        Finally
            snpIntegridade.Close()
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Saves by replacing all VerbaSIAPC rows with the array contents in one transaction, then logs
    ''' the change and clears the form.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Try

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If
            Dim sIndice As Short

            Const cSQL As String = "DELETE FROM VerbaSIAPC"

            ' Inicia transação
            supBeginTrans()
            Try
                If Not supCreateRecordset(cSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbExecDirect, glbPlataforma) Then
                    supRollback()
                    ' Sai em caso de erro de acesso
                    Exit Sub
                End If

                Dim sql As String

                ' Rows with a blank code are skipped, for example the empty row added by
                ' InserirLinha or ExcluiLinha.
                For sIndice = 1 To VB6ArrayMethods.UBound6(glfTabelaCampos, 1)
                    If Trim(glfTabelaCampos(sIndice).campo1) <> "" Then
                        sql = "INSERT INTO VerbaSIAPC (cdVerba, dsVerba, tpCategoria) VALUES ("
                        ' Example: campo1 " 7 ", campo2 "Salário", campo3 "P" produce VALUES (7,
                        ' "Salário",'P'); the description is double-quoted with its quotes
                        ' doubled, and the category is single-quoted with its apostrophes doubled.
                        sql = sql & CStr(CLng(Val(Trim(glfTabelaCampos(sIndice).campo1)))) & ", "
                        sql = sql & """" & supDuplicaAspas(Trim(glfTabelaCampos(sIndice).campo2)) & """,'"
                        sql = sql & Replace(Trim(glfTabelaCampos(sIndice).campo3), "'", "''") & "')"

                        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbExecDirect, glbPlataforma) Then
                            supRollback()
                            ' Sai em caso de erro de acesso
                            Exit Sub
                        End If
                    End If
                Next sIndice

                ' Marks the save so that a later subMontaGrid keeps the array instead of rereading
                ' the database.
                glfInAtualizaexclui = 99 'Atualizou

                supLogAtualizacao("Grava", "ALT VerbaSIAPC")

                ' Fecha transação
                supCommitTrans()
            Catch
                ' Aborta transação
                supRollback()
                Throw

            End Try

            supLimpaForm(Form)

        Catch excecao As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Discards unsaved grid edits and reloads the list from the database.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            subLimpaForm()
            CarregaDadosSIAPC()
        Catch excecao As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the grid first, because subMontaGrid sets glfNaoEAgrupada, which this check depends
    ''' on.
    ''' </summary>
    Private Sub CarregaDadosSIAPC()
        subMontaGrid()
        ' A grouped company gets Grava, Exclui and Limpa disabled, because its list is maintained
        ' in the grouping company.
        If Not glfNaoEAgrupada Then
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            sbbButtonBar.Buttons.Item("Limpa").Enabled = False
            supSMsgBox("Empresa agrupada. Para manutenção das verbas acesse a Empresa agrupadora.", vbExclamation)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If

    End Sub
    Public Sub Form_Load()
        Try

            ' Reset before loading; subMontaGrid recomputes the flag when it runs the reload.
            glfNaoEAgrupada = False

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ajustaPropriedadesPadrao(Form)

            subLimpaForm()

            CarregaDadosSIAPC()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch excecao As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Private Sub subIncluiNovaLinha()
        ReDim Preserve glfTabelaCampos(VB6ArrayMethods.UBound6(glfTabelaCampos, 1) + 1)

        If VB6ArrayMethods.UBound6(glfTabelaCampos, 1) > 1 Then
            glfTabelaCampos(VB6ArrayMethods.UBound6(glfTabelaCampos, 1) - 1).campo6 = "I"
        End If

        tgrnrCampo.Rows = VB6ArrayMethods.UBound6(glfTabelaCampos, 1)
        tgrnrCampo.Refresh()
    End Sub

    Private Sub subLimpaForm()
        glfCdEmpresaAgrupadora = 0
        ' ReDim to 0 leaves only the unused slot 0, which is the empty state (UBound6 = 0) that
        ' the other methods test.
        ReDim glfTabelaCampos(0)
        tgrnrCampo.Rows = 0
        tgrnrCampo.Clear()
        tgrnrCampo.Refresh()
        glfInAtualizaexclui = 0
    End Sub

    ''' <summary>
    ''' Works out which company owns the list, loads that company's rows into glfTabelaCampos, and
    ''' sizes the grid and the button states from the result.
    ''' </summary>
    Private Sub subMontaGrid()
        ' Variável para guardar registros consultados
        Dim aSNPLimpa As DAORecordset

        If glfInAtualizaexclui <> 99 Then

            glfNaoEAgrupada = False

            Dim sqlExiste As String

            sqlExiste = "SELECT * FROM EmpresaAgrupadaSIAPC"

            If Not supCreateRecordset(sqlExiste, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbOpenDynamic, glbPlataforma) Then
                Exit Sub
            End If

            ' Any row in the own EmpresaAgrupadaSIAPC makes the current company the grouping
            ' company of its own list.
            If Not glbSnapShot.EOF Then
                glfCdEmpresaAgrupadora = glbCdEmpresa
                glfNaoEAgrupada = True
            Else

                ' Abre um recordset com as empresas existentes no Rol
                If Not supCreateRecordset("Select * from RolEmpresas ", 0, glbDatabase, glbDataBaseODBC, vbOpenDynamic, glbPlataforma, aSNPLimpa) Then
                    Exit Sub
                End If

                ' Assumed independent until some company in the list is found to group the current
                ' company.
                glfNaoEAgrupada = True

                Try
                    Do Until aSNPLimpa.EOF
                        AbreDatabaseEmpresa(aSNPLimpa.Item("cdEmpresa").Value)
                        ' Verifica se a empresa é uma empresa agrupada.
                        If Not supCreateRecordset("SELECT * FROM EmpresaAgrupadaSIAPC " & _
                                            "WHERE cdEmpresaAgrupada = " & glbCdEmpresa, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbOpenDynamic, glbPlataforma, snpWork) Then
                            Exit Sub
                        End If
                        Try
                            ' A match means the company being read groups the current one. The
                            ' loop ends with that company's database still open, and that database
                            ' is reopened later on purpose.
                            If Not snpWork.EOF Then
                                glfNaoEAgrupada = False
                                glfCdEmpresaAgrupadora = aSNPLimpa.Item("cdEmpresa").Value
                                Exit Do
                            End If

                        Finally
                            snpWork.Close()
                        End Try

                        aSNPLimpa.MoveNext()
                    Loop
                Finally
                    aSNPLimpa.Close()
                End Try


                ' When no grouping company was found, the loop left the last listed company's
                ' database open, so the own database is restored.
                If glfNaoEAgrupada Then
                    AbreDatabaseEmpresa(glbCdEmpresa)
                End If

            End If

            If glfNaoEAgrupada Then
                If Not funAbreSnpWork() Then
                    Exit Sub
                End If
            Else
                AbreDatabaseEmpresa(glbCdEmpresa)
                ' The grouped company's own VerbaSIAPC rows are deleted, so only the grouping
                ' company's rows remain in use.
                If Not supCreateRecordset("DELETE from VerbaSIAPC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbExecDirect, glbPlataforma) Then
                    supRollback()
                    ' Sai em caso de erro de acesso
                    Exit Sub
                End If

                ' Switches to the grouping company so that funAbreSnpWork reads that company's
                ' VerbaSIAPC.
                AbreDatabaseEmpresa(glfCdEmpresaAgrupadora)

                If Not funAbreSnpWork() Then
                    Exit Sub
                End If
            End If
            ' Monta o Grid de informações

            ReDim glfTabelaCampos(0)

            ' Each snpWork row is appended to the array, so row N of the recordset becomes index
            ' N. Three records give UBound6 = 3 and a grid with three rows.
            Do Until snpWork.EOF
                ReDim Preserve glfTabelaCampos(VB6ArrayMethods.UBound6(glfTabelaCampos, 1) + 1)
                glfTabelaCampos(VB6ArrayMethods.UBound6(glfTabelaCampos, 1)).campo1 = snpWork.Item("cdVerba").Value
                glfTabelaCampos(VB6ArrayMethods.UBound6(glfTabelaCampos, 1)).campo2 = snpWork.Item("dsVerba").Value
                glfTabelaCampos(VB6ArrayMethods.UBound6(glfTabelaCampos, 1)).campo3 = snpWork.Item("TpCategoria").Value

                snpWork.MoveNext()
            Loop

            ' For a grouped company, the own database is reopened after reading the grouping
            ' company's data.
            If Not glfNaoEAgrupada Then
                AbreDatabaseEmpresa(glbCdEmpresa)
            End If
            snpWork.Close()

        End If

        ' Exclui stays enabled only while the array holds at least one row.
        sbbButtonBar.Buttons.Item("Exclui").Enabled = True
        If VB6ArrayMethods.UBound6(glfTabelaCampos, 1) = 0 Then
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
        End If

        tgrnrCampo.Rows = VB6ArrayMethods.UBound6(glfTabelaCampos, 1)

        tgrnrCampo.RowIndex = 1
        tgrnrCampo.ColumnIndex = 1
        tgrnrCampo.Refresh()
        ' The cursor starts on row 1 at the first editable column returned by
        ' supTGRetornaPrimeiraColunaEditavel.
        tgrnrCampo.ColumnIndex = CInt(supTGRetornaPrimeiraColunaEditavel(tgrnrCampo))

        ' supPermiteGravacao decides Grava here, and CarregaDadosSIAPC may disable it again for a
        ' grouped company.
        sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)

    End Sub


    ''' <summary>
    ''' The usage check reads the row at tgrnrCampo.RowIndex, not the Row argument. The row is
    ''' removed only if no company maps its code.
    ''' </summary>
    Public Sub tgrnrCampo_RowDelete(ByVal Row As Integer)

        Try

            If VerificaVerbaUtilizada(CShort(Val(glfTabelaCampos(tgrnrCampo.RowIndex).campo1)), glfTabelaCampos(tgrnrCampo.RowIndex).campo2) Then
                ExcluiLinha()
            End If

        Catch excecao As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the current row by shifting the later elements down one slot and shrinking the array
    ''' by one.
    ''' </summary>
    Private Sub ExcluiLinha()
        Dim sIndice As Short

        If tgrnrCampo.RowIndex > 0 Then

            ' Example: with three rows and RowIndex 2, element 3 is copied into slot 2, and the
            ' ReDim below drops slot 3.
            For sIndice = CShort(tgrnrCampo.RowIndex) To VB6ArrayMethods.UBound6(glfTabelaCampos, 1) - 1
                glfTabelaCampos(sIndice) = glfTabelaCampos(sIndice + 1)
            Next sIndice

            ReDim Preserve glfTabelaCampos(VB6ArrayMethods.UBound6(glfTabelaCampos, 1) - 1)

            tgrnrCampo.Rows = VB6ArrayMethods.UBound6(glfTabelaCampos, 1)

            For sIndice = 1 To tgrnrCampo.Rows
                tgrnrCampo.Refresh(sIndice)
            Next sIndice

            ' When the last row is deleted, a blank row is added, so the grid never has zero rows
            ' after a deletion.
            If VB6ArrayMethods.UBound6(glfTabelaCampos, 1) = 0 Then
                InserirLinha()
            Else
                tgrnrCampo.Rows = VB6ArrayMethods.UBound6(glfTabelaCampos, 1)
            End If
        End If

        ' The cursor moves to the last row, column 1.
        tgrnrCampo.RowIndex = tgrnrCampo.Rows
        tgrnrCampo.ColumnIndex = 1
        tgrnrCampo.Refresh()
    End Sub
    ''' <summary>
    ''' The virtual grid asks for each cell's text here. Row indexes the array directly, which is
    ''' why slot 0 is unused.
    ''' </summary>
    Public Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrnrCampo.Fetch

        Try

            Select Case col
                Case 1
                    Value = Trim(glfTabelaCampos(Row).campo1)
                Case 2
                    Value = Trim(glfTabelaCampos(Row).campo2)
                Case 3
                    ' Category letters D, F, P and V are shown as labels. Any other non-blank
                    ' letter leaves Value unchanged.
                    If Trim(glfTabelaCampos(Row).campo3) = "D" Then
                        Value = "Desconto"
                    ElseIf Trim(glfTabelaCampos(Row).campo3) = "F" Then
                        Value = "Formadora"
                    ElseIf Trim(glfTabelaCampos(Row).campo3) = "P" Then
                        Value = "Provento"
                    ElseIf Trim(glfTabelaCampos(Row).campo3) = "V" Then
                        Value = "Vantagem"
                    ElseIf Trim(glfTabelaCampos(Row).campo3) = "" Then
                        Value = ""
                    End If
            End Select
        Catch excecao As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
    Public Sub tgrnrCampo_RowInsert(ByVal Row As Integer)
        Try
            InserirLinha()

        Catch excecao As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
    ''' <summary>
    ''' Adds an empty element at the end and grows the grid to match. The new row is saved only
    ''' after a code is typed.
    ''' </summary>
    Private Sub InserirLinha()
        ReDim Preserve glfTabelaCampos(VB6ArrayMethods.UBound6(glfTabelaCampos, 1) + 1)
        tgrnrCampo.Rows = VB6ArrayMethods.UBound6(glfTabelaCampos, 1)
        tgrnrCampo.Refresh()
    End Sub

    ''' <summary>
    ''' Writes each accepted edit straight into the array. Cancel rejects a duplicate code or a
    ''' blank description.
    ''' </summary>
    Public Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate
        Try

            If Not supValidaCampo(tgrnrCampo) Then
                Exit Sub
            End If

            Select Case col
                Case 1
                    ' A blank code is allowed, because Grava later skips the row. The check
                    ' compares raw strings, so "7" and "07" do not count as duplicates.
                    If Value <> "" Then
                        Dim sIndice As Short
                        For sIndice = 1 To VB6ArrayMethods.UBound6(glfTabelaCampos, 1)
                            If glfTabelaCampos(sIndice).campo1 = Value And Not sIndice = Row Then
                                supSMsgBox("Verba já informada.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next sIndice
                    End If
                    glfTabelaCampos(Row).campo1 = Value
                    tgrnrCampo.Refresh()
                Case 2
                    If Value = "" Then
                        supSMsgBox("Esta coluna tem preenchimento obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    glfTabelaCampos(Row).campo2 = Value
                Case 3
                    ' Only the first character is kept; for example, the label "Provento" is
                    ' stored as "P", which is the form that Fetch maps back.
                    glfTabelaCampos(Row).campo3 = Mid$(Value, 1, 1)
            End Select

            tgrnrCampo.Refresh()

        Catch excecao As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub


    ''' <summary>
    ''' Opens snpWork on the open company database and returns False if a query cannot be opened.
    ''' The caller must read and close snpWork.
    ''' </summary>
    Private Function funAbreSnpWork() As Boolean

        Try

            If Not supCreateRecordset("SELECT * FROM VerbaSIAPC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbOpenDynamic, glbPlataforma, snpWork) Then
                ' Sai em caso de erro
                Return False
            End If

            ' An empty VerbaSIAPC is filled from the Verba table, leaving out category 'F'. This
            ' is how a new or just-deleted list starts.
            If snpWork.EOF Then
                If Not supCreateRecordset("SELECT cdVerba, dsVerba, tpCategoria FROM Verba WHERE tpCategoria <> 'F'", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbOpenDynamic, glbPlataforma, snpWork) Then
                    Return False
                End If
            Else

                ' The UNION needs VerbaSIAPC's columns to match the three selected Verba columns
                ' in count and order.
                If Not supCreateRecordset("SELECT * FROM VerbaSIAPC" & _
                                    " UNION " & _
                                    " SELECT v.cdVerba , v.dsVerba ,v.tpCategoria FROM Verba V" & _
                                    " inner join verbaSiapc VS on (VS.cdverba = v.cdverba)" & _
                                    " WHERE v.tpCategoria <> 'F' and vs.cdverba is null", _
                                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbOpenDynamic, glbPlataforma, snpWork) Then
                    Return False
                End If
            End If

        Catch excecao As Exception
            supTrataErro(Err, vbNullString)
            Return False
        End Try

        Return True
    End Function


    ''' <summary>
    ''' The form passed in is handed to the base controller, which exposes it as Form.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' The grid is virtual: it holds no data of its own, and its row count is kept equal to UBound6
    ''' of glfTabelaCampos.
    ''' </summary>
    Public WithEvents tgrnrCampo As ISUGrid
End Class
