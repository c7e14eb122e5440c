' Maintains, in the current company's database, the list of other companies grouped under it in
' table EmpresaAgrupadaSIAPC. The grid tgrnrCampo is virtual: tgrnrCampo_Fetch reads its cells
' from the 1-based array glfTabelaCampos, and the row insert, row delete and cell validation
' handlers edit that array. subMontaGrid reloads the array from the database, and subLimpaForm
' calls it, so clearing the form discards unsaved edits. Form_Load closes the form when another
' company already lists the current one as grouped. Saving and deleting both empty
' SelleBexSiapcVerbas in every other company's database first, then rewrite EmpresaAgrupadaSIAPC
' inside a transaction.
Imports System.Windows.Forms
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GP.Comum
Imports GP.Dominio

Public Class clrEmpresasAgrupadasSIAPC

    Inherits SUControlador

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Grid column that holds the company code; tgrnrCampo_ButtonClick opens the company lookup
    ''' only for this column.
    ''' </summary>
    Const ColunaCodigoEmpresa As Short = 1

    ''' <summary>
    ''' Rows behind the grid, with campo1 holding the company code and campo2 the company name.
    ''' Index 0 is never filled, so the upper bound equals the grid row count.
    ''' </summary>
    Dim glfTabelaCampos() As typQualquer

    ''' <summary>
    ''' Removes every grouping of the current company after the user confirms and has authorization,
    ''' then reloads the now empty grid.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim snpRolEmpresas As DAORecordset
        Dim sSql As String

        Try

            If SULibrary.modSULIB.supFMsgBox("Confirma a exclusão ?", 36, 0) = MsgBoxResult.No Then Exit Sub

            '> Autorização para excluir
            If Not modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            sSql = "SELECT * FROM RolEmpresas"

            ' Reads the full company roll from the main database. The loop below switches the
            ' company database to each other company in turn.
            If Not supCreateRecordset(sSql, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpRolEmpresas) Then
                Exit Sub
            End If

            Try
                Do While Not snpRolEmpresas.EOF
                    If snpRolEmpresas("cdEmpresa").Value <> glbCdEmpresa Then
                        ' Switches the company database to the company on this row, so the DELETE
                        ' that follows runs in that company's data.
                        modComum.AbreDatabaseEmpresa(snpRolEmpresas("cdEmpresa").Value)

                        ' Runs for each company other than the current one, whether or not it was
                        ' grouped. These deletes run before the transaction below, so a later
                        ' rollback does not bring them back.
                        sSql = "DELETE FROM SelleBexSiapcVerbas"
                        If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, _
                                              glbPlataforma, snpWork) Then

                            modSULIB.supSMsgBox("Não foi possível excluir as Verbas do SIAPC na empresa " & _
                                                snpRolEmpresas("cdEmpresa").Value & ". Não será possível excluir os registros.", 48)
                            ' Stops at the first company whose delete fails, and leaves
                            ' EmpresaAgrupadaSIAPC untouched.
                            Exit Sub
                        End If
                    End If
                    snpRolEmpresas.MoveNext()
                Loop
            Finally
                snpRolEmpresas.Close()
            End Try

            ' Switches back to the current company, because EmpresaAgrupadaSIAPC is cleared in its
            ' database and not in the last company visited by the loop.
            modComum.AbreDatabaseEmpresa(glbCdEmpresa)

            sSql = "DELETE from EmpresaAgrupadaSIAPC"
            modSUSQL.supBeginTrans()
            Try
                ' Clears all grouped rows in one statement. A failure result or an exception rolls
                ' the transaction back, and the exception is then rethrown to the outer handler.
                If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, _
                                      glbPlataforma) Then

                    modSUSQL.supRollback()
                    Exit Sub
                End If

                modSUSQL.supCommitTrans()
            Catch
                modSUSQL.supRollback()
                Throw
            End Try

            ' Reloads the grid from the emptied table, which also disables the Exclui button.
            sbbButtonBar_Limpa()

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the grid as the full new set of grouped companies. All old rows are deleted and the
    ''' grid rows are inserted again within a single transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim iCont As Short
        Dim snpRolEmpresas As DAORecordset
        Dim sSql As String

        Try

            If Not modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            sSql = "SELECT * FROM RolEmpresas"
            If Not supCreateRecordset(sSql, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, _
                                  glbPlataforma, snpRolEmpresas) Then
                Exit Sub
            End If

            Try
                Do While Not snpRolEmpresas.EOF
                    ' Every company in RolEmpresas except the current one has SelleBexSiapcVerbas
                    ' emptied before saving, not only the grouped ones. This happens before the
                    ' transaction opened below.
                    If snpRolEmpresas("cdEmpresa").Value <> glbCdEmpresa Then
                        modComum.AbreDatabaseEmpresa(snpRolEmpresas("cdEmpresa").Value)

                        sSql = "DELETE FROM SelleBexSiapcVerbas"
                        If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, _
                                              glbPlataforma, snpWork) Then

                            modSULIB.supSMsgBox("Não foi possível excluir as Verbas do SIAPC na empresa " & _
                                                snpRolEmpresas("cdEmpresa").Value & ". Não será possível gravar as alterações.", 48)
                            Exit Sub
                        End If
                    End If
                    snpRolEmpresas.MoveNext()
                Loop
            Finally
                snpRolEmpresas.Close()
            End Try

            ' Switches back to the current company before the DELETE and INSERTs, which target its
            ' EmpresaAgrupadaSIAPC.
            modComum.AbreDatabaseEmpresa(glbCdEmpresa)

            sSql = "DELETE FROM EmpresaAgrupadaSIAPC"
            modSUSQL.supBeginTrans()
            Try
                If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, _
                                      glbPlataforma, snpWork) Then

                    modSUSQL.supRollback()
                    Exit Sub
                End If

                ' Skips blank rows, which InserirLinha can leave behind, and skips the current
                ' company's own code. For example, rows "12", "" and "7" produce two INSERTs.
                For iCont = 1 To VB6ArrayMethods.UBound6(glfTabelaCampos, 1)
                    If Trim(glfTabelaCampos(iCont).campo1) <> "" And IsNumeric(glfTabelaCampos(iCont).campo1) Then
                        If CDbl(Trim(glfTabelaCampos(iCont).campo1)) <> glbCdEmpresa Then
                            sSql = "INSERT INTO EmpresaAgrupadaSIAPC (cdEmpresaAgrupada) VALUES (" & Trim(glfTabelaCampos(iCont).campo1) & ")"
                            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, _
                                                   glbPlataforma, snpWork) Then
                                modSUSQL.supRollback()
                                Exit Sub
                            End If
                        End If
                    End If
                Next

                ' Logged inside the transaction, so it is written just before the commit.
                modSULIB.supLogAtualizacao(Mid("Grava", 1, 35), "ALT EmpresaAgrupadaSIAPC")

                modSUSQL.supCommitTrans()
                ' Reloads the grid from what was just committed.
                subLimpaForm()
            Catch
                modSUSQL.supRollback()
                Throw
            End Try

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Only reloads saved data through subLimpaForm; any error goes to the common error handler.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try
            subLimpaForm()
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Prepares the form. When some other company's EmpresaAgrupadaSIAPC already lists the current
    ''' company, the form is closed instead of loaded.
    ''' </summary>
    Public Sub Form_Load()
        Dim snpRolEmpresas As DAORecordset
        Dim sSql As String

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            '> Ajusta propriedades de todos os controles
            ajustaPropriedadesPadrao(Form)


            ' Only other companies are checked, so the current company's own list is not searched
            ' for itself.
            sSql = "SELECT * FROM RolEmpresas WHERE cdEmpresa <> " & CInt(glbCdEmpresa)

            If Not supCreateRecordset(sSql, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, _
                                  glbPlataforma, snpRolEmpresas) Then
                Exit Sub
            End If

            Try
                Do While Not snpRolEmpresas.EOF
                    ' Switches the company database to the company on this row so the lookup below
                    ' searches that company's groupings.
                    AbreDatabaseEmpresa(snpRolEmpresas("cdEmpresa").Value)
                    sSql = "SELECT * FROM EmpresaAgrupadaSIAPC WHERE cdEmpresaAgrupada = " & CInt(glbCdEmpresa)
                    If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, _
                                          glbPlataforma, snpWork) Then
                        Exit Sub
                    End If
                    If Not snpWork.EOF Then
                        supSMsgBox("Empresa atual já está agrupada.", 48)
                        ' Switches back to the current company before closing, then sends Ctrl+F4
                        ' to close the form.
                        AbreDatabaseEmpresa(glbCdEmpresa)
                        modRotinas.SendKeys("^{F4}", False)
                        Exit Sub
                    End If
                    snpRolEmpresas.MoveNext()
                Loop
            Finally
                snpRolEmpresas.Close()
            End Try

            modComum.AbreDatabaseEmpresa(glbCdEmpresa)

            subLimpaForm()

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Empties the array and the grid, then rebuilds both from the database through subMontaGrid.
    ''' </summary>
    Private Sub subLimpaForm()

        ReDim glfTabelaCampos(0)

        tgrnrCampo.Rows = 0
        tgrnrCampo.Clear()
        tgrnrCampo.Refresh(0)
        subMontaGrid()

    End Sub

    ''' <summary>
    ''' Loads the current company's grouped companies, joined with RolEmpresas to get each name,
    ''' into glfTabelaCampos. It then sizes the grid to match and sets the button states.
    ''' </summary>
    Private Sub subMontaGrid()
        Dim sSql As String

        sSql = "SELECT " & vbCrLf & _
               "                EA.cdEmpresaAgrupada" & vbCrLf & _
               "                ,RE.NmEmpresa " & vbCrLf & _
               "            FROM EmpresaAgrupadaSIAPC EA, RolEmpresas RE " & vbCrLf & _
               "            WHERE RE.CdEmpresa = EA.cdEmpresaAgrupada"

        ' The join drops any grouped code that has no row in RolEmpresas, so such a code is not
        ' shown.
        If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset _
                              , glbPlataforma, snpWork) Then
            Exit Sub
        End If

        ReDim glfTabelaCampos(0)
        Try
            Do While Not snpWork.EOF
                ' Grows the array by one for each record. With two records the upper bound goes 0,
                ' 1, 2, and the grid gets two rows.
                ReDim Preserve glfTabelaCampos(VB6ArrayMethods.UBound6(glfTabelaCampos, 1) + 1)
                glfTabelaCampos(VB6ArrayMethods.UBound6(glfTabelaCampos, 1)).campo1 = snpWork("cdEmpresaAgrupada").Value
                glfTabelaCampos(VB6ArrayMethods.UBound6(glfTabelaCampos, 1)).campo2 = snpWork("nmEmpresa").Value
                snpWork.MoveNext()
            Loop
        Finally
            snpWork.Close()
        End Try

        ' Exclui is enabled only when at least one grouping was loaded.
        sbbButtonBar.Buttons("Exclui").Enabled = True
        If VB6ArrayMethods.UBound6(glfTabelaCampos, 1) = 0 Then
            sbbButtonBar.Buttons("Exclui").Enabled = False
        End If

        tgrnrCampo.Rows = VB6ArrayMethods.UBound6(glfTabelaCampos, 1)

        ' Puts the cursor on the last row, then moves it to the first editable column.
        tgrnrCampo.RowIndex = tgrnrCampo.Rows
        tgrnrCampo.ColumnIndex = 1
        tgrnrCampo.Refresh(0)
        tgrnrCampo.ColumnIndex = modSUGRID.supTGRetornaPrimeiraColunaEditavel(tgrnrCampo)

        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

    End Sub

    ''' <summary>
    ''' Opens the company lookup when the code column's button is clicked. The lookup is configured
    ''' through the shared glb parameters, and its SQL excludes the current company.
    ''' </summary>
    Public Sub tgrnrCampo_ButtonClick()

        '> Consulta de Empresas
        Try
            If tgrnrCampo.ColumnIndex = ColunaCodigoEmpresa Then

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Rol de Empresas "
                glbNomeTabela = "RolEmpresas"
                glbCampo = "[cdEmpresa][nmEmpresa]"
                glbNomeColunas = "[Empresa] [Razão Social]"
                glbRetorno = "cdEmpresa"
                glbTamanhoColunas = "8 40"
                glbSQL = "Select cdEmpresa, nmEmpresa FROM RolEmpresas WHERE cdEmpresa <> " & CInt(glbCdEmpresa)
                supConsultaTabela("", Nothing)

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                ' A non-empty selection is written into the grid cell, and the selection is reset
                ' so a later lookup does not reuse it.
                If glbItemSelect <> "" Then
                    supTGItemSelect(tgrnrCampo)
                    glbItemSelect = VB6VariantMethods.Null6
                End If

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Forwards the grid's row deletion to ExcluiLinha, which removes the row at the grid's current
    ''' RowIndex.
    ''' </summary>
    Public Sub tgrnrCampo_RowDelete(ByVal Row As Integer)
        Try
            ExcluiLinha()
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the row at tgrnrCampo.RowIndex by shifting the later rows up one place and shrinking
    ''' the array. For example, with bound 3 and RowIndex 2, row 3 moves to 2 and the bound becomes
    ''' 2.
    ''' </summary>
    Private Sub ExcluiLinha()

        Dim iCont As Short

        For iCont = tgrnrCampo.RowIndex To VB6ArrayMethods.UBound6(glfTabelaCampos, 1) - 1
            glfTabelaCampos(iCont) = glfTabelaCampos(iCont + 1)
        Next
        ReDim Preserve glfTabelaCampos(VB6ArrayMethods.UBound6(glfTabelaCampos, 1) - 1)

        tgrnrCampo.Rows = VB6ArrayMethods.UBound6(glfTabelaCampos, 1)

        For iCont = 1 To tgrnrCampo.Rows
            tgrnrCampo.Refresh(iCont)
        Next


        ' If the last row was deleted, an empty row is added so the grid still has one row to type
        ' into.
        If VB6ArrayMethods.UBound6(glfTabelaCampos, 1) = 0 Then
            InserirLinha()
        Else
            tgrnrCampo.Rows = VB6ArrayMethods.UBound6(glfTabelaCampos, 1)
            tgrnrCampo.Refresh(0)
        End If

        tgrnrCampo.RowIndex = tgrnrCampo.Rows
        tgrnrCampo.ColumnIndex = 1
        tgrnrCampo.Refresh(0)

    End Sub

    ''' <summary>
    ''' The grid calls this to fill each cell from the array: column 1 shows the code and column 2
    ''' the name, both trimmed.
    ''' </summary>
    Public Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)
        Try
            Select Case col
                Case 1
                    Value = Trim(glfTabelaCampos(Row).campo1)
                Case 2
                    Value = Trim(glfTabelaCampos(Row).campo2)
            End Select
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Forwards the grid's row insert to InserirLinha, which always appends at the end whatever Row
    ''' is.
    ''' </summary>
    Public Sub tgrnrCampo_RowInsert(ByVal Row As Integer)
        Try
            InserirLinha()
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Appends one empty element and grows the grid to match. The blank row is ignored by Grava
    ''' until a code is entered.
    ''' </summary>
    Private Sub InserirLinha()

        ReDim Preserve glfTabelaCampos(VB6ArrayMethods.UBound6(glfTabelaCampos, 1) + 1)

        tgrnrCampo.Rows = VB6ArrayMethods.UBound6(glfTabelaCampos, 1)

        tgrnrCampo.Refresh(0)
    End Sub

    ''' <summary>
    ''' Lets only backspace, tab and the digits 0 to 9 through. Setting KeyAscii to 0 discards any
    ''' other key, so codes stay numeric.
    ''' </summary>
    Public Sub tgrnrCampo_keyPress(ByRef KeyAscii As Short)
        Try
            Select Case KeyAscii
                Case 8, 9, 48 To 57

                Case Else
                    KeyAscii = 0
            End Select
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks a typed company code: it must not repeat another row, must not be the current company
    ''' and must exist in RolEmpresas. If it passes, the array row stores the code and looks up the
    ''' name.
    ''' </summary>
    Public Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        Dim snpWork As DAORecordset
        Dim iCont As Short

        Try
            If Not supValidaCampo(tgrnrCampo) Then
                Exit Sub
            End If

            Select Case col
                Case 1
                    If Value <> "" Then
                        For iCont = 1 To VB6ArrayMethods.UBound6(glfTabelaCampos, 1)
                            ' Rows are compared as strings, so the row being edited is excluded
                            ' through iCont <> Row.
                            If glfTabelaCampos(iCont).campo1 = Value And iCont <> Row Then
                                supSMsgBox("Empresa já informada.", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        Next
                        ' The message depends on whether the array already has rows, but both
                        ' cases cancel the edit.
                        If CDbl(Value) = glbCdEmpresa Then
                            If VB6ArrayMethods.UBound6(glfTabelaCampos, 1) > 0 Then
                                supSMsgBox("Empresa está como Agrupadora.", 48)
                            Else
                                supSMsgBox("Empresa não pode ser usada como agrupada.", 48)
                            End If
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    ' The code is stored before the existence check, so a code that is not
                    ' registered stays in the array while the cell edit is cancelled.
                    glfTabelaCampos(Row).campo1 = Value

                    ' Reads the name from RolEmpresas through the company database connection, and
                    ' builds the SQL from the keyPress-filtered digits.
                    If Not supCreateRecordset("SELECT nmEmpresa FROM RolEmpresas WHERE cdEmpresa = " & Value, 0, _
                                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, _
                                          glbPlataforma, snpWork) Then
                        Exit Sub
                    End If

                    Try
                        If snpWork.EOF Then
                            supSMsgBox("Empresa não cadastrada.", 48)
                            Cancel = True
                            Exit Sub
                        End If

                        glfTabelaCampos(Row).campo2 = snpWork("nmEmpresa").Value
                    Finally
                        snpWork.Close()
                    End Try

                    tgrnrCampo.Refresh(0)

            End Select

            tgrnrCampo.Refresh(0)

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Button bar whose Exclui and Grava buttons subMontaGrid enables or disables.
    ''' </summary>
    Public WithEvents sbbButtonBar As ISUButtonBar

    ''' <summary>
    ''' Virtual grid whose rows mirror glfTabelaCampos one to one, starting at row 1.
    ''' </summary>
    Public WithEvents tgrnrCampo As ISUGrid

End Class
