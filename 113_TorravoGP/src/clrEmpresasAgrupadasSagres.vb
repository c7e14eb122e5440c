' Maintains the list of companies grouped under the current company (glbCdEmpresa), stored in
' SOLLERIO_EMPRESAAGRUPADA in that company's database, through an editable grid. The grid is
' virtual: glfTabelaCampos is a 1-based array whose upper bound equals the grid's row count, and
' Fetch reads cells from it. Form_Load first scans every other company's database; if one of them
' already groups the current company, the form closes. Otherwise subMontaGrid loads the saved rows
' and appends a blank entry row. CellValidate checks each typed code across all company databases,
' and Grava replaces the table's contents with the array in one transaction.
Imports SULibrary

Public Class clrEmpresasAgrupadasSagres
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Entries start at index 1 and slot 0 is never shown, so UBound gives the number of grid rows;
    ''' campo1 holds the company code and campo2 its name.
    ''' </summary>
    Dim glfTabelaCampos() As typQualquer
    ''' <summary>
    ''' True only while Form_Load runs, so subMontaGrid skips supVoltaCampo during the first fill.
    ''' </summary>
    Dim glfPrimeiraVez As Boolean

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents tgrnrCampo As SUControls.ISUGrid

    Public Sub sbbButtonBar_Exclui()
        Try
            Dim sSQL As String
            ' If the user declines, the form is cleared and nothing is deleted.
            If SULibrary.modSULIB.supConfirmaExclusao = 0 Then
                Call modSULIB.supLimpaForm(Form)
                Exit Sub
            End If

            If SULibrary.modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = 0 Then
                Exit Sub
            End If

            ' Deletion has no WHERE clause, so every grouped company of the current company is
            ' removed at once.
            sSQL = "DELETE FROM SOLLERIO_EMPRESAAGRUPADA"

            ' The inner Try rolls back and rethrows, so the outer Catch still reports the error
            ' through supTrataErro.
            Call modSUSQL.supBeginTrans()
            Try

                If Not modSUSQL.supCreateRecordset(sSQL, _
                            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                            SULibrary.TipoRecordset.snpExecSQL, _
                            modSUSQL.glbPlataforma) Then

                    Call modSUSQL.supRollback()
                    Exit Sub
                End If

                modSUSQL.supCommitTrans()
            Catch

                modSUSQL.supRollback()

                Throw

            End Try

            ' Reloading after the commit shows the now empty table, leaving only the blank entry
            ' row.
            Call sbbButtonBar_Limpa()

        Catch ex As Exception
            Call modRotinas.supTrataErro(Err, vbNullString)
        End Try
    End Sub


    ''' <summary>
    ''' Saves by deleting every row and then inserting the array's codes, all in one transaction; if
    ''' any statement fails, all of them are rolled back.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Try
            Dim sSQL As String
            Dim vCod As Short

            If SULibrary.modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = 0 Then
                Exit Sub
            End If

            sSQL = "DELETE FROM SOLLERIO_EMPRESAAGRUPADA"

            Call modSUSQL.supBeginTrans()
            Try

                If Not modSUSQL.supCreateRecordset(sSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpExecSQL, modSUSQL.glbPlataforma, modComum.snpWork) Then
                    Call modSUSQL.supRollback()
                    Exit Sub
                End If

                ' Index 0 is skipped because the array is 1-based.
                For vCod = 1 To UBound(glfTabelaCampos)
                    ' Blank slots, such as the trailing entry row, are skipped, as is any code
                    ' equal to the current company; Val makes "007" match company 7.
                    If Trim(glfTabelaCampos(vCod).campo1) <> "" And Not Val(Trim(glfTabelaCampos(vCod).campo1)) = modComum.glbCdEmpresa Then
                        sSQL = "INSERT INTO SOLLERIO_EMPRESAAGRUPADA " & _
                                "(cdEmpresaAgrupada) " & _
                                "VALUES " & _
                                "(" & Trim(glfTabelaCampos(vCod).campo1) & ")"

                        If Not modSUSQL.supCreateRecordset(sSQL, _
                                0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, _
                                SULibrary.TipoRecordset.snpExecSQL, modSUSQL.glbPlataforma, modComum.snpWork) Then

                            Call modSUSQL.supRollback()
                            Exit Sub
                        End If
                    End If
                Next

                ' The update is logged before the commit, so the log call is also covered by the
                ' rollback.
                Call modSULIB.supLogAtualizacao(Mid(sbbButtonBar.Menu.ToString, 1, 35), "ALT SOLLERIO_EMPRESAAGRUPADA")
                modSUSQL.supCommitTrans()
            Catch
                modSUSQL.supRollback()
                Throw
            End Try

            ' Reloading from the database makes the grid show exactly what was saved.
            Call subLimpaForm()

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try
            Call subLimpaForm()
        Catch ex As Exception
            Call modRotinas.supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Before showing data, refuses to open when the current company is itself grouped under
    ''' another company, because a company cannot be both grouped and a grouper.
    ''' </summary>
    Sub Form_Load()

        Dim snp As VBLibrary.DAORecordset

        Try
            Call modGPLIB.ajustaPropriedadesPadrao(Form)

            glfPrimeiraVez = True

            ReDim glfTabelaCampos(0)

            ' Lists every other company from the shared RolEmpresas database; each one's own
            ' database is then opened in turn.
            If Not supCreateRecordset("SELECT * FROM RolEmpresas WHERE cdEmpresa <> " & CStr(glbCdEmpresa), 0, _
                                  SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, _
                          SULibrary.TipoRecordset.snpSELECT_SNAPSHOT, modSUSQL.glbPlataforma, snp) Then Exit Sub

            Try

                While Not snp.EOF

                    ' Switches glbDataBaseEmpresa to that company, so the following query runs
                    ' against its table.
                    Call modComum.AbreDatabaseEmpresa(snp("cdEmpresa").Value)

                    If Not supCreateRecordset("SELECT * FROM SOLLERIO_EMPRESAAGRUPADA WHERE cdEmpresaAgrupada = " & CStr(glbCdEmpresa), _
                                                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                    TipoRecordset.snpSELECT_SNAPSHOT, _
                                    modSUSQL.glbPlataforma, snpWork) Then Exit Sub

                    ' A row means this company already groups the current one; the current
                    ' database is reopened before the form closes through Ctrl+F4.
                    If Not snpWork.EOF Then
                        supSMsgBox("A empresa atual já está agrupada.", vbExclamation)
                        Call modComum.AbreDatabaseEmpresa(glbCdEmpresa)
                        modRotinas.SendKeys("^{F4}", False)

                        Exit Sub
                    End If
                    snp.MoveNext()
                End While
            Finally
                snp.Close()
            End Try

            ' Restores the current company's database after the loop left another company's open.
            Call modComum.AbreDatabaseEmpresa(glbCdEmpresa)

            subLimpaForm()

            ' From here on, reloads also call supVoltaCampo.
            glfPrimeiraVez = False
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Empties the array and the grid, then reloads from the database.
    ''' </summary>
    Private Sub subLimpaForm()
        ReDim glfTabelaCampos(0)
        tgrnrCampo.Rows = 0
        tgrnrCampo.Clear()
        subMontaGrid()

    End Sub

    ''' <summary>
    ''' Fills the array from the saved rows joined with RolEmpresas for the names, then sets up the
    ''' buttons and the cursor.
    ''' </summary>
    Private Sub subMontaGrid()

        If Not supCreateRecordset("SELECT " & vbCrLf & _
            "                EA.cdEmpresaAgrupada" & vbCrLf & _
            "                ,RE.NmEmpresa " & vbCrLf & _
        "            FROM SOLLERIO_EMPRESAAGRUPADA EA, RolEmpresas RE " & vbCrLf & _
        "            WHERE RE.CdEmpresa = EA.cdEmpresaAgrupada", _
        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
        SULibrary.TipoRecordset.snpSELECT_SNAPSHOT, _
        modSUSQL.glbPlataforma, _
        modComum.snpWork) Then

            Exit Sub
        End If

        ReDim glfTabelaCampos(0)

        Try
            While Not snpWork.EOF

                ' Grows the array one slot per record, so after three records UBound is 3.
                ReDim Preserve glfTabelaCampos(UBound(glfTabelaCampos) + 1)
                glfTabelaCampos(UBound(glfTabelaCampos)).campo1 = snpWork("cdEmpresaAgrupada").Value
                glfTabelaCampos(UBound(glfTabelaCampos)).campo2 = snpWork("nmEmpresa").Value
                snpWork.MoveNext()
            End While
        Finally
            snpWork.Close()
        End Try

        ' Exclui is disabled when no saved rows exist, because there is nothing to delete.
        sbbButtonBar.Buttons("Exclui").Enabled = True

        If UBound(glfTabelaCampos) = 0 Then
            sbbButtonBar.Buttons("Exclui").Enabled = False
        End If

        ' Appends a blank slot after the saved rows for a new entry; Exclui was already decided
        ' from the count before it.
        Call InserirLinha()

        ' Grava follows the form's write permission, not the row count.
        sbbButtonBar.Buttons("Grava").Enabled = modSULIB.supPermiteGravacao(Form, False, False)

        ' Puts the cursor on the last row, which is the blank entry row, in the code column.
        tgrnrCampo.RowIndex = UBound(glfTabelaCampos)
        If Not glfPrimeiraVez Then
            Call modSULIB.supVoltaCampo(tgrnrCampo)
        End If
        tgrnrCampo.ColumnIndex = 1
    End Sub

    ''' <summary>
    ''' The button in column 1 opens a lookup over RolEmpresas that shows code and name, returns
    ''' cdEmpresa and leaves out the current company.
    ''' </summary>
    Public Sub tgrnrCampo_ButtonClick()

        Try
            If tgrnrCampo.ColumnIndex = 1 Then
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Rol de Empresas"
                glbNomeTabela = "RolEmpresas"
                glbCampo = "[cdEmpresa]" & "[nmEmpresa]"
                glbNomeColunas = "[Empresa] [Razão Social]"
                glbRetorno = "cdEmpresa"
                glbTamanhoColunas = "8 40"

                glbSQL = "Select cdEmpresa, nmEmpresa FROM RolEmpresas WHERE cdEmpresa <> " & Val(glbCdEmpresa)

                Call modSULIB.supConsultaTabela("", Nothing)
                ' An empty glbItemSelect means nothing was chosen; otherwise the code goes into
                ' the cell and TAB moves on from it.
                If glbItemSelect <> "" Then
                    CType(tgrnrCampo, SUControls.ISUControl).Text = CType(glbItemSelect, String)
                    modRotinas.SendKeys("{TAB}", False)
                    ' Reset so the next lookup does not reuse an old choice.
                    glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                End If

            End If

        Catch ex As Exception
            Call modRotinas.supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub tgrnrCampo_RowDelete(Row As Integer)

        Try
            Call excluilinha()
        Catch ex As Exception
            Call modRotinas.supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the array entry at the grid's current row by shifting later entries down one; with
    ''' UBound 3 and row 2 deleted, entry 3 moves to 2 and the array shrinks to 2.
    ''' </summary>
    Private Sub excluilinha()

        Dim vCont As Short
        For vCont = tgrnrCampo.RowIndex To UBound(glfTabelaCampos) - 1
            glfTabelaCampos(vCont) = glfTabelaCampos(vCont + 1)
        Next

        ReDim Preserve glfTabelaCampos(UBound(glfTabelaCampos) - 1)
        tgrnrCampo.Rows = UBound(glfTabelaCampos)

        ' Redraws every remaining row, because each row after the deleted one now shows different
        ' data.
        For vCont = 1 To tgrnrCampo.Rows
            tgrnrCampo.Refresh(vCont)
        Next

        ' If the last entry was deleted, a blank row is added so the grid always has a row to type
        ' in.
        If UBound(glfTabelaCampos) = 0 Then
            Call InserirLinha()
        Else
            tgrnrCampo.Rows = UBound(glfTabelaCampos)
        End If

        tgrnrCampo.RowIndex = tgrnrCampo.Rows
        tgrnrCampo.ColumnIndex = 1
    End Sub

    ''' <summary>
    ''' Supplies cell text on demand from the array; column 1 is the code and column 2 the name.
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
            Call modRotinas.supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub tgrnrCampo_RowInsert(Row As Integer)

        Try
            Call InserirLinha()
        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub InserirLinha()
        ReDim Preserve glfTabelaCampos(UBound(glfTabelaCampos) + 1)
        tgrnrCampo.Rows = UBound(glfTabelaCampos)
    End Sub

    ''' <summary>
    ''' Keeps only backspace (8), tab (9) and digits 0–9 (48–57); setting KeyAscii to 0 discards
    ''' every other key.
    ''' </summary>
    Public Sub tgrnrCampo_keyPress(ByRef KeyAscii As Short)

        Try
            Select Case KeyAscii
                Case 8, 9
                Case 48 To 57
                Case Else
                    KeyAscii = 0
            End Select
        Catch ex As Exception
            Call modRotinas.supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Checks a typed company code before it is stored: no duplicates in the grid, not the current
    ''' company, registered, not a grouper itself and not grouped by another company. On failure,
    ''' Cancel keeps the cell from accepting the value.
    ''' </summary>
    Public Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate

        Dim vCod As Short
        Dim sEmp As String
        Dim snp As VBLibrary.DAORecordset
        Dim snpAux As VBLibrary.DAORecordset

        Try
            If Not supValidaCampo(tgrnrCampo) Then Exit Sub

            Select Case col
                Case 1
                    If Not Value = "" Then

                        For vCod = 1 To UBound(glfTabelaCampos)

                            ' The typed row itself is skipped, so re-entering the same code on
                            ' that row is allowed.
                            If glfTabelaCampos(vCod).campo1 = Value And Not vCod = Row Then
                                supSMsgBox("Empresa já informada.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next

                        If Value = modComum.glbCdEmpresa Then
                            If UBound(glfTabelaCampos) > 0 Then
                                supSMsgBox("Empresa está como Agrupadora.", vbExclamation)
                            Else
                                supSMsgBox("Empresa não pode ser usada como agrupada.", vbExclamation)
                            End If
                            Cancel = True
                            Exit Sub
                        End If

                        sEmp = ""
                        sEmp = glbCdEmpresa

                        ' AbreDatabaseEmpresa returning False is treated as an unregistered
                        ' company; on success, the candidate's database stays open for the next
                        ' query.
                        If Not modComum.AbreDatabaseEmpresa(Val(Value)) Then
                            supSMsgBox("Empresa não cadastrada.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        ' Any row in the candidate's own table means it groups other companies, so
                        ' it cannot be grouped.
                        If Not supCreateRecordset("SELECT TOP 1 * " & _
                                "FROM SOLLERIO_EmpresaAgrupada ", _
                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                SULibrary.TipoRecordset.snpSELECT_SNAPSHOT, _
                             modSUSQL.glbPlataforma, snpAux) Then

                            Exit Sub
                        End If

                        Try
                            If Not snpAux.EOF Then
                                supSMsgBox("Empresa está como Agrupadora.", vbExclamation)
                                Cancel = True
                                Call modComum.AbreDatabaseEmpresa(glbCdEmpresa)
                                Exit Sub
                            End If
                        Finally
                            snpAux.Close()
                        End Try

                        ' Builds the exclusion list from the current company plus the candidate;
                        ' each pass appends the candidate again, so with company 5, candidate 12
                        ' and three slots it becomes "5,12,12,12", and the repeats do not change
                        ' the IN filter.
                        For vCod = 1 To UBound(glfTabelaCampos)
                            sEmp = sEmp & "," & Val(Value)
                        Next

                        If Not supCreateRecordset("SELECT * FROM RolEmpresas WHERE cdEmpresa NOT IN (" & sEmp & ")", _
                                0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, _
                                SULibrary.TipoRecordset.snpSELECT_SNAPSHOT, _
                                modSUSQL.glbPlataforma, snp) Then
                            Exit Sub
                        End If
                        Try

                            ' Opens each remaining company's database and rejects the candidate if
                            ' that company already groups it.
                            While Not snp.EOF

                                Call modComum.AbreDatabaseEmpresa(snp("cdEmpresa").Value)

                                If Not supCreateRecordset("SELECT * FROM SOLLERIO_EmpresaAgrupada " & _
                                        " WHERE cdEmpresaAgrupada = " & Val(Value), _
                                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                        SULibrary.TipoRecordset.snpSELECT_SNAPSHOT, _
                                        modSUSQL.glbPlataforma, snpAux) Then
                                    Exit Sub
                                End If
                                Try
                                    If Not snpAux.EOF Then
                                        supSMsgBox("Empresa já informada para a Empresa Agrupadora " & snp("cdEmpresa").Value & ".", vbExclamation)
                                        Cancel = True
                                        ' The current company's database is reopened before
                                        ' leaving, so later queries do not run against another
                                        ' company.
                                        Call modComum.AbreDatabaseEmpresa(glbCdEmpresa)
                                        Exit Sub
                                    End If
                                Finally
                                    snpAux.Close()
                                End Try
                                snp.MoveNext()
                            End While
                        Finally
                            snp.Close()
                        End Try
                        Call modComum.AbreDatabaseEmpresa(glbCdEmpresa)
                    End If
                    ' Stored before the name lookup, so the code stays in the array even if the
                    ' lookup then rejects it.
                    glfTabelaCampos(Row).campo1 = Value

                    ' The name comes from RolEmpresas through the current company's database,
                    ' which was reopened above.
                    If Not supCreateRecordset("SELECT nmEmpresa FROM RolEmpresas WHERE cdEmpresa = " & Value, _
                                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                    SULibrary.TipoRecordset.snpSELECT_SNAPSHOT, _
                                    modSUSQL.glbPlataforma, snpAux) Then
                        Exit Sub
                    End If
                    Try
                        If snpAux.EOF Then
                            supSMsgBox("Empresa não cadastrada.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            glfTabelaCampos(Row).campo2 = snpAux("nmEmpresa").Value
                        End If
                    Finally
                        snpAux.Close()
                    End Try

            End Select

            ' Keeps the grid's row count equal to the array's upper bound after validation.
            tgrnrCampo.Rows = UBound(glfTabelaCampos)

        Catch ex As Exception
            Call modRotinas.supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' The form is handed to the SUControlador base, which exposes it as Form for the calls above.
    ''' </summary>
    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
