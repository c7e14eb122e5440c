' Maintains the list of payroll codes (verbas) stored in ActuaryVerbas for three categories: 1 in
' tgrAtivos, 2 in tgrInativos and 3 in tgrPensionistas. Each grid is backed by its own array of
' typQualquer rows. TestaLido fills the arrays from the database and adds a blank entry row to
' each one. The grids read cell text through their Fetch handlers, and the CellValidate handlers
' write edits back after checking them against the Verba table and the other two categories. Grava
' replaces each category's stored rows with DELETE then INSERT inside one transaction, Exclui
' deletes them, and Limpa resets the arrays and reloads. Element 0 of each array is an unused
' placeholder and each grid's Rows is set to UBound6 of its array, so array index and grid row
' number match.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN

''' <summary>
''' Form state lives in the three row arrays and the first-paint flag; all database work goes
''' through the global glbSQL string and the shared sup* helpers.
''' </summary>
Friend Class frmActuaryVerbas

    ''' <summary>
    ''' Set to True in Form_Load and cleared by the first Form_Paint, which uses it to run the
    ''' initial clear and load only once.
    ''' </summary>
    Private locPrimeiraVez As Boolean

    ''' <summary>
    ''' Loop counter shared by Grava, excluilinha and the CellValidate handlers; each one sets it at
    ''' the start of its own loop, so no value carries from one method to the next.
    ''' </summary>
    Dim x As Integer
    ''' <summary>
    ''' Category 1 rows: campo1 holds the code, campo2 its description, campo3 the operation sign (+
    ''' or -) and campo4 the M/I flag; index 0 is never filled.
    ''' </summary>
    Dim locCampoAtivo() As typQualquer
    ''' <summary>
    ''' Category 2 rows, with the same layout as locCampoAtivo, shown in tgrInativos.
    ''' </summary>
    Dim locCampoInativo() As typQualquer
    ''' <summary>
    ''' Category 3 rows, with the same layout as locCampoAtivo, shown in tgrPensionistas.
    ''' </summary>
    Dim locCampoPensionista() As typQualquer

    ''' <summary>
    ''' Reports whether code PVerba is already present in either category other than PTipoVerba,
    ''' comparing numerically through Val, so "0101" matches 101. Example: PVerba 101 with
    ''' PTipoVerba 1 skips the active array and returns True as soon as an inactive or pensioner row
    ''' holds 101. A PTipoVerba outside 1 to 3 searches all three arrays. An array with only its
    ''' placeholder is skipped because its loop runs from 1 to 0.
    ''' </summary>
    Public Function VerificaVerbasInstaladas(PVerba As Short, PTipoVerba As Short) As Boolean

        'Declaração de Variáveis
        Dim z As Short

        ' Default result for when no other category holds the code; the first match found returns
        ' immediately.
        VerificaVerbasInstaladas = False

        If PTipoVerba <> 1 Then
            For z = 1 To UBound6(locCampoAtivo, 1)
                If Val(locCampoAtivo(z).campo1) = CDbl(PVerba) Then
                    VerificaVerbasInstaladas = True
                    Exit Function
                End If
            Next z
        End If

        If PTipoVerba <> 2 Then
            For z = 1 To UBound6(locCampoInativo, 1)
                If Val(locCampoInativo(z).campo1) = CDbl(PVerba) Then
                    VerificaVerbasInstaladas = True
                    Exit Function
                End If
            Next z
        End If

        If PTipoVerba <> 3 Then
            For z = 1 To UBound6(locCampoPensionista, 1)
                If Val(locCampoPensionista(z).campo1) = CDbl(PVerba) Then
                    VerificaVerbasInstaladas = True
                    ' Exit For has the same effect as Exit Function here, because nothing follows
                    ' this loop.
                    Exit For
                End If
            Next z
        End If

    End Function

    ''' <summary>
    ''' Shows only the grid whose tab caption matches the selected tab among tabs 1 to 3, and moves
    ''' that grid to the same fixed position. The three grids therefore share one spot, and
    ''' switching tabs only swaps their visibility. A tab with any other caption changes nothing.
    ''' </summary>
    Private Sub PicTabs_Click() Handles PicTabs.Click

        'Declaração de Variáveis
        Dim intCount1 As Short

        Try

            For intCount1 = 1 To 3
                Select Case PicTabs.Tabs(intCount1).Caption
                    Case "Ativos"
                        If PicTabs.Tabs(intCount1).Selected = True Then
                            tgrAtivos.Visible = True
                            tgrInativos.Visible = False
                            tgrPensionistas.Visible = False
                            tgrAtivos.Top = 1230
                            tgrAtivos.Left = 285
                        End If
                    Case "Inativos"
                        If PicTabs.Tabs(intCount1).Selected = True Then
                            tgrAtivos.Visible = False
                            tgrInativos.Visible = True
                            tgrPensionistas.Visible = False
                            tgrInativos.Top = 1230
                            tgrInativos.Left = 285
                        End If
                    Case "Pensionistas"
                        If PicTabs.Tabs(intCount1).Selected = True Then
                            tgrAtivos.Visible = False
                            tgrInativos.Visible = False
                            tgrPensionistas.Visible = True
                            tgrPensionistas.Top = 1230
                            tgrPensionistas.Left = 285
                        End If
                End Select
            Next

        Catch excecao As Exception
            ' Exceptions go to the shared handler through the Err object rather than through
            ' excecao.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes every stored code of each category whose array has at least one element, all in one
    ''' transaction, then clears the form. After a load, each array holds at least the blank entry
    ''' row. The confirmation is asked before the authorization check.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        'Declaração de Variáveis
        Dim strMsg As String

        strMsg = "Confirma a exclusão das verbas?"

        ' Any answer other than Yes cancels before any database work.
        If supFMsgBox(strMsg, vbYesNo + vbQuestion, Nothing) <> vbYes Then Exit Sub

        ' From here on, runtime errors jump to errorHandler instead of using the Try blocks seen
        ' in the other handlers.
        On Error GoTo errorHandler

        If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, Me.sbbButtonBar.ActiveButton.Name) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The three deletes share this transaction, so a failure in a later one rolls back the
        ' earlier ones as well.
        supBeginTrans()

        If UBound6(locCampoAtivo, 1) > 0 Then
            glbSQL = "DELETE FROM  ActuaryVerbas"
            glbSQL += " WHERE inTipoVerba = 1"

            ' supCreateRecordset executes the DELETE; a False return rolls back and leaves through
            ' the error path.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                supRollback()
                GoTo errorHandler
            End If

        End If

        If UBound6(locCampoInativo, 1) > 0 Then
            glbSQL = "DELETE FROM  ActuaryVerbas"
            glbSQL += " WHERE inTipoVerba = 2"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                supRollback()
                GoTo errorHandler
            End If

        End If

        If UBound6(locCampoPensionista, 1) > 0 Then
            glbSQL = "DELETE FROM  ActuaryVerbas"
            glbSQL += " WHERE inTipoVerba = 3"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                supRollback()
                GoTo errorHandler
            End If

        End If

        supCommitTrans()

        ' Runs the shared clearing routine only after the deletes are committed.
        supLimpaForm(Me)

        Exit Sub

errorHandler:

        Screen6.MousePointer = MousePointerConstants.vbDefault

        ' supVerificaErro decides what happens next: 1 retries the failing statement with Resume,
        ' 2 falls through to clear the form, and any other value leaves the form as it is.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
            Case Else
                Exit Sub
        End Select

        supLimpaForm(Me)

    End Sub

    ''' <summary>
    ''' Saves all three grids. For each category with array elements, it deletes the stored rows of
    ''' that inTipoVerba and inserts one row per entry whose description (campo2) is not blank, so
    ''' the blank entry row is skipped. All categories share one transaction. A failed statement
    ''' rolls back and jumps to fim, which, as on success, disables Grava and Exclui and closes the
    ''' form.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        ' Pre-check before any database work: a row that has a description but whose code and sign
        ' both evaluate to 0 under Val counts as incomplete and stops the save.
        For x = 1 To UBound6(locCampoAtivo, 1)
            If (Val(locCampoAtivo(x).campo1) = 0 And Val(locCampoAtivo(x).campo3) = 0) And Trim(locCampoAtivo(x).campo2) <> "" Then
                supSMsgBox("Faltam dados na tabela.", vbExclamation)
                Exit Sub
            End If
        Next

        ' Permission and authorization run after the data check, so the missing-data message can
        ' appear before either.
        If Not supPermiteGravacao(Me, False, True) Then Exit Sub

        If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, Me.sbbButtonBar.ActiveButton.Name) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The hourglass is restored at fim or in errorHandler.
        Screen6.MousePointer = MousePointerConstants.vbHourglass

        On Error GoTo errorHandler

        If glbPlataforma = 1 Then GoTo semTrans

semTrans:

        ' One transaction spans the deletes and inserts of all three categories.
        supBeginTrans()

        ' A category is rewritten only when its array has elements; otherwise its stored rows stay
        ' as they are.
        If UBound6(locCampoAtivo, 1) > 0 Then
            glbSQL = "DELETE FROM  ActuaryVerbas"
            glbSQL += " where inTipoVerba = 1"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                supRollback()
                GoTo fim
            End If

            For x = 1 To UBound6(locCampoAtivo, 1)
                ' Only rows with a filled description are written; CellValidate fills the
                ' description when a code is entered.
                If Trim(locCampoAtivo(x).campo2) <> "" Then

                    glbSQL = "INSERT INTO ActuaryVerbas ("
                    glbSQL += "inTipoVerba,"
                    glbSQL += "CdVerba, "
                    glbSQL += "inOperacao,"
                    glbSQL += "inValor) VALUES ("

                    ' Example: code 101 with sign "-" and flag "I" builds INSERT INTO
                    ' ActuaryVerbas (inTipoVerba,CdVerba, inOperacao,inValor) VALUES (1,101,
                    ' "-","I"). The code goes in unquoted; the sign and flag are wrapped in double
                    ' quotes after supDuplicaAspas, and a Null result falls back to "+" and "M".
                    glbSQL += "1,"
                    glbSQL += CStr(locCampoAtivo(x).campo1) & ", "
                    glbSQL += """" & If(IsNull(supDuplicaAspas(locCampoAtivo(x).campo3)), "+", supDuplicaAspas(locCampoAtivo(x).campo3)) & ""","
                    glbSQL += """" & If(IsNull(supDuplicaAspas(locCampoAtivo(x).campo4)), "M", supDuplicaAspas(locCampoAtivo(x).campo4)) & """)"

                    ' Every insert is checked; on failure the whole transaction rolls back and
                    ' control goes to fim.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                        supRollback()
                        GoTo fim
                    End If

                End If

            Next

        End If

        ' Category 2 follows the same delete-then-insert pattern inside the same transaction.
        If UBound6(locCampoInativo, 1) > 0 Then
            glbSQL = "DELETE FROM  ActuaryVerbas"
            glbSQL += " where inTipoVerba = 2"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                supRollback()
                GoTo fim
            End If

            For x = 1 To UBound6(locCampoInativo, 1)
                If Trim(locCampoInativo(x).campo2) <> "" Then

                    glbSQL = "INSERT INTO ActuaryVerbas ("
                    glbSQL += "inTipoVerba,"
                    glbSQL += "CdVerba, "
                    glbSQL += "inOperacao,"
                    glbSQL += "inValor) VALUES ("

                    ' inTipoVerba 2 is the value TestaLido filters on to load these rows back into
                    ' tgrInativos.
                    glbSQL += "2,"
                    glbSQL += CStr(locCampoInativo(x).campo1) & ", "
                    glbSQL += """" & If(IsNull(supDuplicaAspas(locCampoInativo(x).campo3)), "+", supDuplicaAspas(locCampoInativo(x).campo3)) & ""","
                    glbSQL += """" & If(IsNull(supDuplicaAspas(locCampoInativo(x).campo4)), "M", supDuplicaAspas(locCampoInativo(x).campo4)) & """)"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                        supRollback()
                        GoTo fim
                    End If

                End If

            Next

        End If

        ' Category 3 is the last one rewritten before the commit.
        If UBound6(locCampoPensionista, 1) > 0 Then
            glbSQL = "DELETE FROM  ActuaryVerbas"
            glbSQL += " where inTipoVerba = 3"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                supRollback()
                GoTo fim
            End If

            For x = 1 To UBound6(locCampoPensionista, 1)
                If Trim(locCampoPensionista(x).campo2) <> "" Then

                    glbSQL = "INSERT INTO ActuaryVerbas ("
                    glbSQL += "inTipoVerba,"
                    glbSQL += "CdVerba, "
                    glbSQL += "inOperacao,"
                    glbSQL += "inValor) VALUES ("

                    ' inTipoVerba 3 marks these as pensioner rows for TestaLido.
                    glbSQL += "3,"
                    glbSQL += CStr(locCampoPensionista(x).campo1) & ", "
                    glbSQL += """" & If(IsNull(supDuplicaAspas(locCampoPensionista(x).campo3)), "+", supDuplicaAspas(locCampoPensionista(x).campo3)) & ""","
                    glbSQL += """" & If(IsNull(supDuplicaAspas(locCampoPensionista(x).campo4)), "M", supDuplicaAspas(locCampoPensionista(x).campo4)) & """)"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                        supRollback()
                        GoTo fim
                    End If

                End If

            Next

        End If

        ' The commit is reached only if every delete and insert succeeded.
        supCommitTrans()

' Reached both after the commit and after any rollback; in either case the save buttons are
' disabled and the form is closed.
fim:

        Me.sbbButtonBar.ButtonEnabled("Grava") = False
        Me.sbbButtonBar.ButtonEnabled("Exclui") = False

        supFechaForm()

        Screen6.MousePointer = MousePointerConstants.vbDefault

        Exit Sub

errorHandler:

        Screen6.MousePointer = MousePointerConstants.vbDefault

        ' Same outcome rules as in Exclui: 1 retries the statement, 2 clears the form, and
        ' anything else exits.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
            Case Else
                Exit Sub
        End Select

        supLimpaForm(Me)

    End Sub

    ''' <summary>
    ''' Discards unsaved edits. The arrays go back to only the placeholder, the grids to zero rows
    ''' with column 3 shown, and tab 1 is selected. TestaLido then reloads what is stored, so the
    ''' result is the saved state, not an empty form.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try

            ReDim locCampoAtivo(0)
            ReDim locCampoInativo(0)
            ReDim locCampoPensionista(0)

            tgrAtivos.Rows = 0
            tgrAtivos.ColumnVisible(3) = True

            tgrInativos.Rows = 0
            tgrInativos.ColumnVisible(3) = True

            tgrPensionistas.Rows = 0
            tgrPensionistas.ColumnVisible(3) = True

            PicTabs.Tabs(1).Selected = True

            ' TestaLido enables these buttons again according to supPermiteGravacao.
            Me.sbbButtonBar.ButtonEnabled("Grava") = False
            Me.sbbButtonBar.ButtonEnabled("Exclui") = False

            TestaLido()

            Me.MousePointer = MousePointerConstants.vbDefault

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Removes the grid's current row from the category's array by shifting each later element down
    ''' one place and shrinking the array by one. Example: with rows 1 to 4 (three codes plus the
    ''' blank row) and row 2 current, elements 3 and 4 move to 2 and 3, the array shrinks to 3 and
    ''' the grid is set to 3 rows. With RowIndex 0 nothing changes.
    ''' </summary>
    Private Sub excluilinha(PTipoVerba As Short)

        Select Case PTipoVerba
            Case 1
                If tgrAtivos.RowIndex > 0 Then
                    For x = tgrAtivos.RowIndex + 1 To tgrAtivos.Rows
                        locCampoAtivo(x - 1).campo1 = locCampoAtivo(x).campo1
                        locCampoAtivo(x - 1).campo2 = locCampoAtivo(x).campo2
                        locCampoAtivo(x - 1).campo3 = locCampoAtivo(x).campo3
                        locCampoAtivo(x - 1).campo4 = locCampoAtivo(x).campo4
                    Next
                    ReDim Preserve locCampoAtivo(UBound6(locCampoAtivo, 1) - 1)

                    ' If the only row was removed, IncluiNovaLinha adds a blank row, so the grid
                    ' is left with one entry row instead of none.
                    If UBound6(locCampoAtivo, 1) = 0 Then
                        IncluiNovaLinha(1)
                    Else
                        tgrAtivos.Rows = UBound6(locCampoAtivo, 1)
                        tgrAtivos.Refresh(0)
                    End If
                End If
            ' Category 2 version of the same shift-and-shrink applied to locCampoInativo.
            Case 2
                If tgrInativos.RowIndex > 0 Then
                    For x = tgrInativos.RowIndex + 1 To tgrInativos.Rows
                        locCampoInativo(x - 1).campo1 = locCampoInativo(x).campo1
                        locCampoInativo(x - 1).campo2 = locCampoInativo(x).campo2
                        locCampoInativo(x - 1).campo3 = locCampoInativo(x).campo3
                        locCampoInativo(x - 1).campo4 = locCampoInativo(x).campo4
                    Next
                    ReDim Preserve locCampoInativo(UBound6(locCampoInativo, 1) - 1)

                    If UBound6(locCampoInativo, 1) = 0 Then
                        IncluiNovaLinha(2)
                    Else
                        tgrInativos.Rows = UBound6(locCampoInativo, 1)
                        tgrInativos.Refresh(0)
                    End If
                End If
            ' Category 3 version applied to locCampoPensionista.
            Case 3
                If tgrPensionistas.RowIndex > 0 Then
                    For x = tgrPensionistas.RowIndex + 1 To tgrPensionistas.Rows
                        locCampoPensionista(x - 1).campo1 = locCampoPensionista(x).campo1
                        locCampoPensionista(x - 1).campo2 = locCampoPensionista(x).campo2
                        locCampoPensionista(x - 1).campo3 = locCampoPensionista(x).campo3
                        locCampoPensionista(x - 1).campo4 = locCampoPensionista(x).campo4
                    Next
                    ReDim Preserve locCampoPensionista(UBound6(locCampoPensionista, 1) - 1)

                    If UBound6(locCampoPensionista, 1) = 0 Then
                        IncluiNovaLinha(3)
                    Else
                        tgrPensionistas.Rows = UBound6(locCampoPensionista, 1)
                        tgrPensionistas.Refresh(0)
                    End If
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Sets form defaults, marks the first paint as pending and turns on the column 1 lookup button
    ''' in each grid; loading the data waits for Form_Paint.
    ''' </summary>
    Private Sub Form_Load()

        Try

            ajustaPropriedadesPadrao(Me)

            locPrimeiraVez = True

            ' Without a valid payroll reference date in glbDtRef, the user is warned and a Ctrl+F4
            ' keystroke is queued without waiting, and the rest of this method still runs.
            If Not IsDate6(glbDtRef) Then
                supSMsgBox("Falta data da folha!", vbExclamation)
                SendKeys("^{F4}", False)
            End If

            tgrAtivos.ColumnButton(1) = True
            tgrInativos.ColumnButton(1) = True
            tgrPensionistas.ColumnButton(1) = True

            PicTabs.Tabs(1).Selected = True
            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Runs the initial clear and load on the first paint only; the flag is cleared before the
    ''' work, so a repaint during the load does not start it again.
    ''' </summary>
    Private Sub Form_Paint()

        Try

            If locPrimeiraVez Then
                locPrimeiraVez = False
                supLimpaForm(Me)
                TestaLido()
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Appends one default-valued element to the category's array and sets the grid's row count to
    ''' the new upper bound, so the new row appears last. Example: an array with UBound6 3 becomes 4
    ''' and the grid shows 4 rows, the last one empty until Fetch and CellValidate fill it.
    ''' </summary>
    Private Sub IncluiNovaLinha(PTipoVerba As Short)

        Select Case PTipoVerba
            Case 1
                ReDim Preserve locCampoAtivo(UBound6(locCampoAtivo, 1) + 1)
                tgrAtivos.Rows = UBound6(locCampoAtivo, 1)
                tgrAtivos.Refresh(0)
            Case 2
                ReDim Preserve locCampoInativo(UBound6(locCampoInativo, 1) + 1)
                tgrInativos.Rows = UBound6(locCampoInativo, 1)
                tgrInativos.Refresh(0)
            Case 3
                ReDim Preserve locCampoPensionista(UBound6(locCampoPensionista, 1) + 1)
                tgrPensionistas.Rows = UBound6(locCampoPensionista, 1)
                tgrPensionistas.Refresh(0)
        End Select

    End Sub

#Region "Rotinas Tagrid TGRPensionistas"
    ''' <summary>
    ''' A click on the column 1 button opens the shared lookup over the Verba table, limited to
    ''' categories P and D and ordered by code. The lookup reads its setup from globals: the
    ''' connection (database name on platform 1, ODBC connect string otherwise), title, column
    ''' widths, fields, headers, return field and SQL.
    ''' </summary>
    Private Sub tgrPensionistas_ButtonClick() Handles tgrPensionistas.ButtonClick

        Try

            If tgrPensionistas.ColumnIndex = 1 Then

                Screen6.MousePointer = MousePointerConstants.vbHourglass

                If glbPlataforma = 1 Then
                    glbConnect = ""
                    glbNomeDatabase = CStr(glbDataBaseEmpresa.Name)
                Else
                    glbNomeDatabase = ""
                    glbConnect = CStr(glbDatabaseEmpresaODBC.Connect)
                End If

                glbTituloConsulta = "Verba"
                glbTamanhoColunas = "7 47 4"

                glbNomeTabela = "Verba"

                glbCampo = "[cdVerba][dsVerba][tpCategoria]"
                glbNomeColunas = "[Código] [Descrição] [Cat.] "

                glbRetorno = "cdVerba"

                glbSQL = "SELECT * FROM Verba WHERE tpCategoria in('P','D')"
                glbSQL += " ORDER BY cdVerba"

                supConsultaTabela("", Nothing)

                ' supConsultaTabela leaves the chosen code in glbItemSelect. It is placed into the
                ' grid cell, TAB is sent to leave the cell, and the global is reset so the next
                ' lookup does not reuse the old choice.
                If glbItemSelect <> "" Then
                    supTGItemSelect(tgrPensionistas)
                    SendKeys("{TAB}", False)
                    glbItemSelect = Null6
                End If

                Screen6.MousePointer = MousePointerConstants.vbDefault

            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Supplies cell text from the array on demand: Row indexes locCampoPensionista directly and
    ''' columns 1 to 4 map to campo1 to campo4; any other column leaves value unchanged.
    ''' </summary>
    Private Sub tgrPensionistas_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef value As String) Handles tgrPensionistas.Fetch

        Try

            ' While the grid reports RowIndex 0, no value is supplied.
            If tgrPensionistas.RowIndex = 0 Then Exit Sub

            Select Case Col
                Case 1
                    value = locCampoPensionista(Row).campo1
                Case 2
                    value = locCampoPensionista(Row).campo2
                Case 3
                    value = locCampoPensionista(Row).campo3
                Case 4
                    value = locCampoPensionista(Row).campo4
            End Select

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The Row argument is not used; the new blank row is always appended at the end of the array.
    ''' </summary>
    Private Sub tgrPensionistas_RowInsert(Row As Integer) Handles tgrPensionistas.RowInsert

        Try

            IncluiNovaLinha(3)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the grid's current row (RowIndex), not the Row argument.
    ''' </summary>
    Private Sub tgrPensionistas_RowDelete(Row As Integer) Handles tgrPensionistas.RowDelete

        Try

            excluilinha(3)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Checks an edited cell and stores it in locCampoPensionista only when it passes. Setting
    ''' Cancel to True rejects the edit, and the HOME key is sent back to the cell. Column 2 has no
    ''' case here, so edits in it are neither checked nor stored by this handler.
    ''' </summary>
    Private Sub tgrPensionistas_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef value As String, ByRef Cancel As Boolean) Handles tgrPensionistas.CellValidate

        Try

            ' When supValidaCampo returns False, nothing is checked or stored and Cancel keeps its
            ' incoming value.
            If supValidaCampo(tgrPensionistas) = False Then Exit Sub

            Select Case Col
                Case 1
                    ' Clearing the code on any row above the last deletes that row; on the last
                    ' row, an empty code falls through and is stored as empty.
                    If value = "" Then
                        If Row < UBound6(locCampoPensionista, 1) Then
                            Cancel = False
                            excluilinha(3)
                            Exit Sub
                        End If
                    Else
                        ' A code already used in another row of this grid is rejected; the
                        ' comparison uses Val, so 0101 and 101 collide.
                        For x = 1 To UBound6(locCampoPensionista, 1)
                            If Val(locCampoPensionista(x).campo1) = Val(value) And x <> Row Then
                                supSMsgBox("Verba já informada!", vbExclamation)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        Next x

                        ' Next, the code must not appear under actives or inactives. CShort throws
                        ' on text that is not a number within Short range, and the Catch passes
                        ' that to supTrataErro.
                        If VerificaVerbasInstaladas(CShort(value), 3) Then
                            supSMsgBox("Verba já informada!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If

                        ' The description is set before the existence and category checks below,
                        ' so a code rejected by them can still leave a description in campo2
                        ' without a stored code.
                        locCampoPensionista(Row).campo2 = Procuraverba(CStr((Val(value))), " ")

                        glbSQL = "SELECT * FROM Verba "
                        glbSQL += "Where cdVerba = " & Val(value)

                        ' The query result lands in the global glbSnapShot; if the query itself
                        ' fails, the handler returns without setting Cancel.
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                            Exit Sub
                        End If

                        With glbSnapShot
                            If .EOF Then
                                supSMsgBox("Verba não cadastrada!", vbExclamation)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        End With

                        ' Only codes whose TpCategoria is P or D are accepted, the same filter the
                        ' lookup button uses.
                        If glbSnapShot("TpCategoria").Value <> "P" And glbSnapShot("TpCategoria").Value <> "D" Then
                            supSMsgBox("Somente verbas de proventos ou de descontos!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If

                        tgrPensionistas.Refresh(0)
                    End If
                    ' Reached for an accepted code and for an empty code on the last row.
                    locCampoPensionista(Row).campo1 = value
                Case 3
                    ' An empty sign on a row above the last is accepted without being stored; on
                    ' the last row it fails the +/- check below.
                    If value = "" Then
                        If Row < UBound6(locCampoPensionista, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    End If
                    If value <> "-" And value <> "+" Then
                        supSMsgBox("Operação inválida!", vbExclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If
                    locCampoPensionista(Row).campo3 = value

                    tgrPensionistas.Refresh(0)
                Case 4
                    ' The flag must be exactly M or I; unlike columns 1 and 3, an empty value has
                    ' no exception here.
                    If value <> "M" And value <> "I" Then
                        supSMsgBox("Valor inválido!", vbExclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If
                    locCampoPensionista(Row).campo4 = value

                    tgrPensionistas.Refresh(0)
            End Select

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Reloads the three categories from ActuaryVerbas in order 1, 2, 3, each ordered by cdVerba.
    ''' For each one the array is reset to the placeholder, one element is appended per record with
    ''' its description looked up through Procuraverba, and a blank entry row is added at the end.
    ''' If any query fails, the method returns at once, leaving later categories and the Limpa and
    ''' Grava buttons untouched.
    ''' </summary>
    Private Sub TestaLido()

        ' One recordset variable is reused for the three queries and closed after each.
        Dim snpTemp As DAORecordset

        ReDim locCampoAtivo(0)
        tgrAtivos.Rows = 0

        glbSQL = "SELECT * FROM ActuaryVerbas"
        glbSQL += " WHERE inTipoVerba = 1"
        glbSQL += " ORDER BY cdVerba "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpTemp) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        With snpTemp
            If Not .EOF Then

                ' Each record grows the array by one, and the grid's Rows and RowIndex follow it,
                ' so the last loaded row ends up current.
                Do While Not .EOF
                    ReDim Preserve locCampoAtivo(UBound6(locCampoAtivo, 1) + 1)
                    locCampoAtivo(UBound6(locCampoAtivo, 1)).campo1 = snpTemp("cdverba").Value
                    locCampoAtivo(UBound6(locCampoAtivo, 1)).campo2 = Procuraverba(snpTemp("cdverba").Value, " ")
                    ' A Null inOperacao is shown as +, the same default Grava writes; inValor is
                    ' copied as read.
                    locCampoAtivo(UBound6(locCampoAtivo, 1)).campo3 = If(IsNull(snpTemp("inOperacao").Value), "+", snpTemp("inOperacao").Value)
                    locCampoAtivo(UBound6(locCampoAtivo, 1)).campo4 = snpTemp("inValor").Value
                    tgrAtivos.Rows = UBound6(locCampoAtivo, 1)
                    tgrAtivos.RowIndex = UBound6(locCampoAtivo, 1)
                    .MoveNext()
                Loop

                tgrAtivos.Refresh(0)
                ' A blank entry row follows the stored rows; the Else branch adds the same row
                ' when there are none, so each loaded grid ends with one.
                IncluiNovaLinha(1)

                supTGPosicionaUltimaLinha(tgrAtivos)

                ' Exclui's state is set only by categories that have stored rows, using
                ' supPermiteGravacao.
                Me.sbbButtonBar.ButtonEnabled("Exclui") = supPermiteGravacao(Me, False, False)

            Else
                IncluiNovaLinha(1)
            End If
        End With
        snpTemp.Close()

        ' Category 2 starts from an empty array and zero grid rows before its query.
        ReDim locCampoInativo(0)
        tgrInativos.Rows = 0

        glbSQL = "SELECT * FROM ActuaryVerbas"
        glbSQL += " WHERE inTipoVerba = 2"
        glbSQL += " ORDER BY cdVerba "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpTemp) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        With snpTemp
            If Not .EOF Then

                Do While Not .EOF
                    ReDim Preserve locCampoInativo(UBound6(locCampoInativo, 1) + 1)
                    locCampoInativo(UBound6(locCampoInativo, 1)).campo1 = snpTemp("cdverba").Value
                    locCampoInativo(UBound6(locCampoInativo, 1)).campo2 = Procuraverba(snpTemp("cdverba").Value, " ")
                    locCampoInativo(UBound6(locCampoInativo, 1)).campo3 = If(IsNull(snpTemp("inOperacao").Value), "+", snpTemp("inOperacao").Value)
                    locCampoInativo(UBound6(locCampoInativo, 1)).campo4 = snpTemp("inValor").Value
                    tgrInativos.Rows = UBound6(locCampoInativo, 1)
                    tgrInativos.RowIndex = UBound6(locCampoInativo, 1)
                    .MoveNext()
                Loop

                tgrInativos.Refresh(0)
                IncluiNovaLinha(2)

                supTGPosicionaUltimaLinha(tgrInativos)

                Me.sbbButtonBar.ButtonEnabled("Exclui") = supPermiteGravacao(Me, False, False)
            Else
                IncluiNovaLinha(2)
            End If
        End With
        snpTemp.Close()

        ' Category 3 is loaded last and uses the same steps.
        ReDim locCampoPensionista(0)
        tgrPensionistas.Rows = 0

        glbSQL = "SELECT * FROM ActuaryVerbas"
        glbSQL += " WHERE inTipoVerba = 3"
        glbSQL += " ORDER BY cdVerba "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpTemp) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        With snpTemp
            If Not .EOF Then

                Do While Not .EOF
                    ReDim Preserve locCampoPensionista(UBound6(locCampoPensionista, 1) + 1)
                    locCampoPensionista(UBound6(locCampoPensionista, 1)).campo1 = snpTemp("cdverba").Value
                    locCampoPensionista(UBound6(locCampoPensionista, 1)).campo2 = Procuraverba(snpTemp("cdverba").Value, " ")
                    locCampoPensionista(UBound6(locCampoPensionista, 1)).campo3 = If(IsNull(snpTemp("inOperacao").Value), "+", snpTemp("inOperacao").Value)
                    locCampoPensionista(UBound6(locCampoPensionista, 1)).campo4 = snpTemp("inValor").Value
                    tgrPensionistas.Rows = UBound6(locCampoPensionista, 1)
                    tgrPensionistas.RowIndex = UBound6(locCampoPensionista, 1)
                    .MoveNext()
                Loop

                tgrPensionistas.Refresh(0)
                IncluiNovaLinha(3)

                supTGPosicionaUltimaLinha(tgrPensionistas)
                Me.sbbButtonBar.ButtonEnabled("Exclui") = supPermiteGravacao(Me, False, False)
            Else
                IncluiNovaLinha(3)
            End If
        End With
        snpTemp.Close()

        ' Limpa is enabled and Grava follows supPermiteGravacao only after all three loads
        ' succeed.
        Me.sbbButtonBar.ButtonEnabled("Limpa") = True
        Me.sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

    End Sub

#Region "Rotinas Tagrid TGRAtivos"
    ''' <summary>
    ''' Same lookup as the pensioner grid, but it fills tgrAtivos; only a click in column 1 does
    ''' anything.
    ''' </summary>
    Private Sub tgrAtivos_ButtonClick() Handles tgrAtivos.ButtonClick

        Try

            If tgrAtivos.ColumnIndex = 1 Then

                Screen6.MousePointer = MousePointerConstants.vbHourglass

                If glbPlataforma = 1 Then
                    glbConnect = ""
                    glbNomeDatabase = CStr(glbDataBaseEmpresa.Name)
                Else
                    glbNomeDatabase = ""
                    glbConnect = CStr(glbDatabaseEmpresaODBC.Connect)
                End If

                glbTituloConsulta = "Verba"
                glbTamanhoColunas = "7 47 4"

                glbNomeTabela = "Verba"

                glbCampo = "[cdVerba][dsVerba][tpCategoria]"
                glbNomeColunas = "[Código] [Descrição] [Cat.] "

                glbRetorno = "cdVerba"

                ' The list offers only P and D codes, the same set CellValidate accepts.
                glbSQL = "SELECT * FROM Verba WHERE tpCategoria in('P','D')"
                glbSQL += " ORDER BY cdVerba"

                supConsultaTabela("", Nothing)

                If glbItemSelect <> "" Then
                    supTGItemSelect(tgrAtivos)
                    SendKeys("{TAB}", False)
                    glbItemSelect = Null6
                End If

                Screen6.MousePointer = MousePointerConstants.vbDefault

            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Serves tgrAtivos cells from locCampoAtivo by row and column 1 to 4; no value is supplied
    ''' while RowIndex is 0.
    ''' </summary>
    Private Sub tgrAtivos_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef value As String) Handles tgrAtivos.Fetch

        Try

            If tgrAtivos.RowIndex = 0 Then Exit Sub

            Select Case Col
                Case 1
                    value = locCampoAtivo(Row).campo1
                Case 2
                    value = locCampoAtivo(Row).campo2
                Case 3
                    value = locCampoAtivo(Row).campo3
                Case 4
                    value = locCampoAtivo(Row).campo4
            End Select

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Any insert in tgrAtivos appends a blank row at the end of locCampoAtivo.
    ''' </summary>
    Private Sub tgrAtivos_RowInsert(Row As Integer) Handles tgrAtivos.RowInsert

        Try

            IncluiNovaLinha(1)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Removes the current tgrAtivos row through excluilinha(1).
    ''' </summary>
    Private Sub tgrAtivos_RowDelete(Row As Integer) Handles tgrAtivos.RowDelete

        Try

            excluilinha(1)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Applies the same rules as the pensioner grid to locCampoAtivo: code unique in the grid and
    ''' absent from the other categories, registered in Verba with category P or D, sign + or -, and
    ''' flag M or I.
    ''' </summary>
    Private Sub tgrAtivos_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef value As String, ByRef Cancel As Boolean) Handles tgrAtivos.CellValidate

        Try

            If supValidaCampo(tgrAtivos) = False Then Exit Sub

            Select Case Col
                Case 1
                    If value = "" Then
                        If Row < UBound6(locCampoAtivo, 1) Then
                            Cancel = False
                            excluilinha(1)
                            Exit Sub
                        End If
                    Else
                        ' The x <> Row condition keeps the row being edited from matching its own
                        ' earlier code.
                        For x = 1 To UBound6(locCampoAtivo, 1)
                            If Val(locCampoAtivo(x).campo1) = Val(value) And x <> Row Then
                                supSMsgBox("Verba já informada!", vbExclamation)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        Next x

                        ' Category 1 makes the cross-check search only the inactive and pensioner
                        ' arrays.
                        If VerificaVerbasInstaladas(CShort(value), 1) Then
                            supSMsgBox("Verba já informada!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If

                        ' The description is looked up with the numeric form of the code before
                        ' the code's existence is confirmed.
                        locCampoAtivo(Row).campo2 = Procuraverba(CStr((Val(value))), " ")

                        glbSQL = "SELECT * FROM Verba "
                        glbSQL += "Where cdVerba = " & Val(value)

                        ' If the query fails, the handler returns without setting Cancel.
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                            Exit Sub
                        End If

                        With glbSnapShot
                            If .EOF Then
                                supSMsgBox("Verba não cadastrada!", vbExclamation)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        End With

                        ' A registered code in any other category is rejected here.
                        If glbSnapShot("TpCategoria").Value <> "P" And glbSnapShot("TpCategoria").Value <> "D" Then
                            supSMsgBox("Somente verbas de proventos ou de descontos!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If

                        tgrAtivos.Refresh(0)
                    End If
                    ' The typed text is stored as entered, not in its numeric Val form.
                    locCampoAtivo(Row).campo1 = value
                Case 3
                    ' An empty sign is allowed only on rows above the last.
                    If value = "" Then
                        If Row < UBound6(locCampoAtivo, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    End If
                    If value <> "-" And value <> "+" Then
                        supSMsgBox("Operação inválida!", vbExclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If
                    locCampoAtivo(Row).campo3 = value

                    tgrAtivos.Refresh(0)
                Case 4

                    If value <> "M" And value <> "I" Then
                        supSMsgBox("Valor inválido!", vbExclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If
                    locCampoAtivo(Row).campo4 = value

                    tgrAtivos.Refresh(0)
            End Select

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

#Region "Rotinas Tagrid tgrInativos"

    ''' <summary>
    ''' Lookup for tgrInativos; it uses the same globals and P/D filter as the other grids, and the
    ''' chosen code goes to the current tgrInativos cell.
    ''' </summary>
    Private Sub tgrInativos_ButtonClick() Handles tgrInativos.ButtonClick

        Try

            If tgrInativos.ColumnIndex = 1 Then

                Screen6.MousePointer = MousePointerConstants.vbHourglass

                If glbPlataforma = 1 Then
                    glbConnect = ""
                    glbNomeDatabase = CStr(glbDataBaseEmpresa.Name)
                Else
                    glbNomeDatabase = ""
                    glbConnect = CStr(glbDatabaseEmpresaODBC.Connect)
                End If

                glbTituloConsulta = "Verba"
                glbTamanhoColunas = "7 47 4"

                glbNomeTabela = "Verba"

                glbCampo = "[cdVerba][dsVerba][tpCategoria]"
                glbNomeColunas = "[Código] [Descrição] [Cat.] "

                glbRetorno = "cdVerba"

                glbSQL = "SELECT * FROM Verba WHERE tpCategoria in('P','D')"
                glbSQL += " ORDER BY cdVerba"

                supConsultaTabela("", Nothing)

                ' The selection is placed in the cell and the global is reset to Null6.
                If glbItemSelect <> "" Then
                    supTGItemSelect(tgrInativos)
                    SendKeys("{TAB}", False)
                    glbItemSelect = Null6
                End If

                Screen6.MousePointer = MousePointerConstants.vbDefault

            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Serves tgrInativos cells from locCampoInativo.
    ''' </summary>
    Private Sub tgrInativos_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef value As String) Handles tgrInativos.Fetch

        Try

            If tgrInativos.RowIndex = 0 Then Exit Sub

            Select Case Col
                Case 1
                    value = locCampoInativo(Row).campo1
                Case 2
                    value = locCampoInativo(Row).campo2
                Case 3
                    value = locCampoInativo(Row).campo3
                Case 4
                    value = locCampoInativo(Row).campo4
            End Select

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' An insert request in tgrInativos always appends at the end.
    ''' </summary>
    Private Sub tgrInativos_RowInsert(Row As Integer) Handles tgrInativos.RowInsert

        Try

            IncluiNovaLinha(2)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the current tgrInativos row from locCampoInativo.
    ''' </summary>
    Private Sub tgrInativos_RowDelete(Row As Integer) Handles tgrInativos.RowDelete

        Try

            excluilinha(2)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Validation for category 2 grid edits, with the same sequence of checks and messages as the
    ''' other two grids.
    ''' </summary>
    Private Sub tgrInativos_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef value As String, ByRef Cancel As Boolean) Handles tgrInativos.CellValidate

        Try

            If supValidaCampo(tgrInativos) = False Then Exit Sub

            Select Case Col
                Case 1
                    ' Clearing the code on a row above the last deletes that row through
                    ' excluilinha(2).
                    If value = "" Then
                        If Row < UBound6(locCampoInativo, 1) Then
                            Cancel = False
                            excluilinha(2)
                            Exit Sub
                        End If
                    Else
                        For x = 1 To UBound6(locCampoInativo, 1)
                            If Val(locCampoInativo(x).campo1) = Val(value) And x <> Row Then
                                supSMsgBox("Verba já informada!", vbExclamation)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        Next x

                        ' Category 2 makes the cross-check search the active and pensioner arrays.
                        If VerificaVerbasInstaladas(CShort(value), 2) Then
                            supSMsgBox("Verba já informada!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If

                        ' campo2 is filled before the Verba lookup confirms the code.
                        locCampoInativo(Row).campo2 = Procuraverba(CStr((Val(value))), " ")

                        glbSQL = "SELECT * FROM Verba "
                        glbSQL += "Where cdVerba = " & Val(value)

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                            Exit Sub
                        End If

                        With glbSnapShot
                            If .EOF Then
                                supSMsgBox("Verba não cadastrada!", vbExclamation)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        End With

                        ' Only TpCategoria P or D passes.
                        If glbSnapShot("TpCategoria").Value <> "P" And glbSnapShot("TpCategoria").Value <> "D" Then
                            supSMsgBox("Somente verbas de proventos ou de descontos!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If

                        tgrInativos.Refresh(0)
                    End If
                    ' The accepted code, or an empty one on the last row, is stored in campo1.
                    locCampoInativo(Row).campo1 = value
                Case 3
                    ' Empty signs are allowed above the last row; any other value must be + or -.
                    If value = "" Then
                        If Row < UBound6(locCampoInativo, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    End If
                    If value <> "-" And value <> "+" Then
                        supSMsgBox("Operação inválida!", vbExclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If
                    locCampoInativo(Row).campo3 = value

                    tgrInativos.Refresh(0)
                Case 4
                    ' The flag in column 4 must be M or I.
                    If value <> "M" And value <> "I" Then
                        supSMsgBox("Valor inválido!", vbExclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If
                    locCampoInativo(Row).campo4 = value

                    tgrInativos.Refresh(0)
            End Select

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

End Class
