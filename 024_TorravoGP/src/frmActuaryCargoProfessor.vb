' Edits the list of position codes stored in table ActuaryCargoProfessor through a grid whose rows
' are kept in the array locTabelaCampo. On the first paint, TestaLido loads every stored code with
' its description from Cargo and adds a blank row at the end. The grid reads its cells from that
' array, while the row events and cell validation change it. Saving replaces the whole table
' inside one transaction by deleting all rows and inserting one row per filled grid line. Deleting
' empties the table.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Friend Class frmActuaryCargoProfessor
    Inherits frmBase
    ''' <summary>
    ''' Set in Form_Load and cleared on the first Form_Paint, so the loading runs once and not on
    ''' every repaint.
    ''' </summary>
    Dim locPrimeiraVez As Boolean
    ''' <summary>
    ''' A loop counter shared by several methods, so no method keeps its value across calls.
    ''' </summary>
    Dim x As Integer
    ''' <summary>
    ''' Grid rows are 1-based: index 0 is never shown, and UBound always equals tgrnrCampo.Rows.
    ''' campo1 holds the code and campo2 holds the description.
    ''' </summary>
    Dim locTabelaCampo() As typQualquer

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Dim sMensagem As String
        sMensagem = "Confirma a exclusão das verbas?"
        ' The code continues only when the dialog returns 6.
        If supFMsgBox(sMensagem, 36, 0) = 6 Then
            On Error GoTo Trata_Erro

            If Not (supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name)) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            supBeginTrans()

            ' When nothing has been loaded the DELETE is skipped, but the transaction is still
            ' opened and committed.
            If UBound6(locTabelaCampo, 1) > 0 Then
                glbSQL = "DELETE FROM  ActuaryCargoProfessor"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    supRollback()
                    GoTo Trata_Erro
                End If
            End If

            supCommitTrans()

            supLimpaForm(Me)

            Exit Sub

Trata_Erro:
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Select Case supVerificaErro(Err)
                Case 1
                    ' Result 1 retries the statement that raised the error, result 2 clears the
                    ' form, and any other result leaves at once.
                    Resume
                Case 2
                Case Else
                    Exit Sub
            End Select
            supLimpaForm(Me)

        End If
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        'Validar os campos do grid
        With Me
            For x = 1 To UBound6(locTabelaCampo, 1)
                ' A line that has a description but a code of zero blocks the save. For example,
                ' campo1 "" with campo2 "Professor" fails. The blank last line has both fields
                ' empty, so it passes.
                If Val(locTabelaCampo(x).campo1) = 0 And Trim$(locTabelaCampo(x).campo2) <> "" Then
                    supSMsgBox("Faltam dados na tabela.", vbExclamation)
                    Exit Sub
                Else
                    'continua
                End If
            Next x
        End With

        'Fim da verificação do grid
        If Not (supPermiteGravacao(Me, False, True)) Then Exit Sub

        If Not (supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name)) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        On Error GoTo Trata_Erro

        ' Both branches begin the same transaction.
        If glbPlataforma = 1 Then
            supBeginTrans()
        Else
            supBeginTrans()
        End If

        If UBound6(locTabelaCampo, 1) > 0 Then
            ' The table is rebuilt from the grid: every stored row is deleted, then the filled
            ' lines are inserted again in the same transaction.
            glbSQL = "DELETE FROM  ActuaryCargoProfessor"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                supRollback()
                GoTo ErrorExit
            End If

            With Me
                For x = 1 To UBound6(locTabelaCampo, 1)
                    ' Lines with an empty description are skipped. Grid lines {5,"Prof"} and
                    ' {"",""} produce one statement, INSERT ... VALUES (5).
                    If Trim$(locTabelaCampo(x).campo2) <> "" Then

                        glbSQL = "INSERT INTO ActuaryCargoProfessor ("
                        glbSQL = glbSQL & "cdCargo) VALUES ("
                        glbSQL = glbSQL & Val(locTabelaCampo(x).campo1) & ") "

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                            supRollback()
                            GoTo ErrorExit
                        End If
                    End If
                Next x
            End With
        End If

        supCommitTrans()
' Reached both after a commit and after a rollback, so the form is cleared and closed in either
' case.
ErrorExit:
        supLimpaForm(Me)
        supFechaForm()
        Exit Sub

Trata_Erro:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
            Case Else
                Exit Sub
        End Select
        supLimpaForm(Me)

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            ReDim locTabelaCampo(0)
            tgrnrCampo.Rows = 0
            ' TestaLido runs next and sets Grava again from supPermiteGravacao. Exclui stays off
            ' when the table is empty.
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
            TestaLido()
            Me.MousePointer = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the current row by shifting the later entries up one place and then shrinking the
    ''' array. For example, with 3 rows and row 2 deleted, entry 3 is copied into 2 and the upper
    ''' bound becomes 2.
    ''' </summary>
    Private Sub excluilinha()
        If tgrnrCampo.RowIndex > 0 Then
            For x = tgrnrCampo.RowIndex + 1 To tgrnrCampo.Rows
                locTabelaCampo(x - 1).campo1 = locTabelaCampo(x).campo1
                locTabelaCampo(x - 1).campo2 = locTabelaCampo(x).campo2
            Next

            ReDim Preserve locTabelaCampo(UBound6(locTabelaCampo, 1) - 1)

            ' If the last row was removed, a blank row is added so the grid always keeps a line
            ' that can be edited.
            If UBound6(locTabelaCampo, 1) = 0 Then
                IncluiNovaLinha()
                Exit Sub
            Else
                tgrnrCampo.Rows = UBound6(locTabelaCampo, 1)
            End If
            tgrnrCampo.Refresh(0)
        End If
    End Sub

    Private Sub Form_Load()

        Try
            Call ajustaPropriedadesPadrao(Me)

            locPrimeiraVez = True

            ' Without a reference date the form sends Ctrl+F4, the keystroke that closes the child
            ' window.
            If Not (IsDate6(glbDtRef)) Then
                supSMsgBox("Falta data da folha!", 16)
                SendKeys("^{F4}", False)
            End If

            ' Column 1 gets a button that opens the position lookup in tgrnrCampo_ButtonClick.
            tgrnrCampo.ColumnButton(1) = True

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub Form_Paint()
        Try
            If locPrimeiraVez Then
                locPrimeiraVez = False
                supLimpaForm(Me)
                TestaLido()
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Adds one empty entry and sets the grid row count to match, keeping Rows equal to the upper
    ''' bound.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        ReDim Preserve locTabelaCampo(UBound6(locTabelaCampo, 1) + 1)
        tgrnrCampo.Rows = UBound6(locTabelaCampo, 1)
        tgrnrCampo.Refresh(0)

    End Sub

    ''' <summary>
    ''' Reloads the array and grid from the database, ordered by code. Each description comes from
    ''' Cargo through BuscaDescricao. If the query fails, the array and grid stay empty and the
    ''' buttons are not changed.
    ''' </summary>
    Private Sub TestaLido()
        ReDim locTabelaCampo(0)
        tgrnrCampo.Rows = 0
        glbSQL = "SELECT * FROM ActuaryCargoProfessor"
        glbSQL = glbSQL & " ORDER BY cdCargo "

        Dim tdbLeitura As DAORecordset = Nothing
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, tdbLeitura) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not tdbLeitura.EOF Then
            Do While Not tdbLeitura.EOF

                ReDim Preserve locTabelaCampo(UBound6(locTabelaCampo, 1) + 1)
                locTabelaCampo(UBound6(locTabelaCampo, 1)).campo1 = tdbLeitura("cdCargo").Value
                locTabelaCampo(UBound6(locTabelaCampo, 1)).campo2 = BuscaDescricao("Cargo", tdbLeitura("cdCargo").Value, "cdCargo", "dsCargo", "")
                tgrnrCampo.Rows = UBound6(locTabelaCampo, 1)
                tgrnrCampo.RowIndex = UBound6(locTabelaCampo, 1)

                tdbLeitura.MoveNext()
            Loop
            tgrnrCampo.Refresh(0)

            ' After the stored rows, a blank row is appended for typing a new code.
            IncluiNovaLinha()

            supTGPosicionaUltimaLinha(tgrnrCampo)

            ' Exclui is enabled only when rows exist, so an empty table leaves it unchanged.
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteGravacao(Me, False, False)
        Else
            'Tabela vazia, inclui linha em branco
            IncluiNovaLinha()

        End If


        tdbLeitura.Close()

        sbbButtonBar.ButtonEnabled("Limpa") = True
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

        supVoltaCampo(tgrnrCampo)
    End Sub

    Private Sub tgrnrCampo_ButtonClick() Handles tgrnrCampo.ButtonClick
        Try
            If tgrnrCampo.ColumnIndex = 1 Then
                Screen6.MousePointer = 11

                ' The lookup uses the database name on platform 1 and the ODBC connect string on
                ' the other platforms.
                If glbPlataforma = 1 Then
                    glbConnect = ""
                    glbNomeDatabase = glbDataBaseEmpresa.Name
                Else
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                End If

                ' These global values set up supConsultaTabela: the window title, the column
                ' widths, the fields shown, the field returned and the query listing all positions
                ' by description.
                glbTituloConsulta = "Cargo"
                glbTamanhoColunas = "7 50"
                glbNomeTabela = "Verba"
                glbCampo = "[cdCargo][dsCargo]"
                glbNomeColunas = "[Código] [Descrição] "
                glbRetorno = "cdCargo"
                glbSQL = "SELECT * FROM Cargo "
                glbSQL = glbSQL & " ORDER BY dsCargo"

                Call supConsultaTabela("", Nothing)

                ' An empty selection means the lookup was cancelled. Otherwise the chosen code
                ' goes into the grid, TAB moves on, and the selection is reset for the next
                ' lookup.
                If glbItemSelect <> "" Then
                    Call supTGItemSelect(tgrnrCampo)
                    SendKeys("{TAB}", False)
                    glbItemSelect = Null6
                End If

                Screen6.MousePointer = 0
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The grid pulls each cell from the array: column 1 shows the code and column 2 the
    ''' description.
    ''' </summary>
    Private Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef value As String) Handles tgrnrCampo.Fetch
        Try
            If tgrnrCampo.RowIndex = 0 Then Exit Sub

            Select Case Col
                Case 1
                    value = locTabelaCampo(Row).campo1
                Case 2
                    value = locTabelaCampo(Row).campo2
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub tgrnrCampo_Enter() Handles tgrnrCampo.Enter
        Try
            Call supTGGotFocus(tgrnrCampo)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrnrCampo_RowInsert(ByVal Row As Integer) Handles tgrnrCampo.RowInsert
        Try
            IncluiNovaLinha()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub tgrnrCampo_RowDelete(ByVal Row As Integer) Handles tgrnrCampo.RowDelete
        Try
            excluilinha()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate
        Try

            ' Only column 1 is checked. The description column is filled from the code.
            If Not supValidaCampo(tgrnrCampo) Then Exit Sub

            Select Case Col

                Case 1 'Código
                    ' Clearing the code on any row except the last blank one removes that row.
                    ' Clearing it on the last row just stores "".
                    If value = "" Then
                        If Row < UBound6(locTabelaCampo, 1) Then
                            Cancel = False
                            excluilinha()
                            Exit Sub
                        End If

                    Else
                        For x = 1 To UBound6(locTabelaCampo, 1)
                            ' Codes are compared by Val. For example, with codes 3 and 7, typing
                            ' "07" on row 1 matches row 2 and is rejected.
                            If Val(locTabelaCampo(x).campo1) = Val(value) And x <> Row Then
                                supSMsgBox("Cargo já informado!", vbExclamation)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        Next

                        ' The description is looked up before the existence check below.
                        locTabelaCampo(Row).campo2 = BuscaDescricao("Cargo", Val(value), "cdCargo", "dsCargo", "")

                        'Verificar existe cargo
                        glbSQL = "SELECT * FROM Cargo "
                        glbSQL = glbSQL & "Where cdCargo = " & Val(value)
                        ' No output recordset is passed here, so the result is read from
                        ' glbSnapShot.
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                            Exit Sub
                        End If
                        If glbSnapShot.EOF Then
                            supSMsgBox("Cargo não cadastrado!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If

                        tgrnrCampo.Refresh(0)
                    End If
                    ' The code is stored as typed, after the checks have passed.
                    locTabelaCampo(Row).campo1 = value
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
