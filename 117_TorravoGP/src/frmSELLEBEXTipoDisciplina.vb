' Maintains the rows of the SELLEBEXTipoDisciplina table (a code, a description and an
' area-of-teaching code) through a single form. The first, previous, next and last buttons each
' query one row, clone it into snpWk and hand it to TestaLido, which fills the fields and looks up
' the area description. Leitura does the same for a code that is typed in or picked from the
' lookup. Queries run through supCreateRecordset and land in the shared glbSnapShot unless a
' seventh recordset argument is passed, so each result must be cloned or read before the next
' query reuses it. On load and after clearing, sequencia proposes the next free code.
Imports SUControls
Imports GP.Dominio.VOs
Imports GP.Dominio.DAOs
Imports GP.Dominio
Imports GP.Comum
Imports VBLibrary
Imports VBLibrary.VBRUN.KeyCodeConstants
Imports VBLibrary.VBRUN.MousePointerConstants
Imports VBLibrary.VBRUN.DefaultCursorValues
Imports SULibrary
Imports SUControls.SUMask


Partial Public Class frmSELLEBEXTipoDisciplina
    Inherits frmBase

    ''' <summary>
    ''' Set True in Form_Load and cleared by the first Form_Paint, so supLimpaForm runs once, after
    ''' the form is first drawn.
    ''' </summary>
    Dim locPrimeiraVez As Short
    ''' <summary>
    ''' Set TRUE by TestaLido once a row has been loaded, and set back to FALSE by the navigation
    ''' buttons, by mskcd_Leave and by Leitura when no row is found.
    ''' </summary>
    Dim locTopicoExiste As Short
    Dim x As Short

    ''' <summary>
    ''' The row currently being shown. TestaLido reads from it, so it must be filled (by cloning
    ''' glbSnapShot or by Leitura's query) before TestaLido is called, and the caller closes it
    ''' afterwards.
    ''' </summary>
    Private snpWk As DAORecordset

    ''' <summary>
    ''' Loads the row with the largest code below the one in mskcd. For example, with codes 3, 7 and
    ''' 12 and mskcd showing 12, the subquery's MAX(...) &lt; 12 yields 7. On the lowest code the
    ''' subquery yields NULL, the IN matches nothing and the EOF branch only moves the focus.
    ''' </summary>
    Private Sub cmdAnterior_Click() Handles cmdAnterior.Click

        Try

            ' The click is handled only while this button holds the Windows focus; a Click raised
            ' with the focus elsewhere does nothing.
            If GetFocus <> cmdAnterior.hWnd Then Exit Sub
            ' The button stays disabled while the query runs, so repeated clicks cannot start
            ' overlapping reads. It is enabled again on both the EOF path and the success path.
            cmdAnterior.Enabled = False
            Screen6.MousePointer = vbHourglass

            glbSQL = "SELECT * FROM SELLEBEXTipoDisciplina WHERE cdTipoDisciplina in"
            glbSQL = glbSQL & " (SELECT max(cdTipoDisciplina) "
            ' Val gives 0 for empty or non-numeric text, so an empty code field searches below 0.
            glbSQL = glbSQL & " FROM SELLEBEXTipoDisciplina WHERE cdTipoDisciplina < " & CInt(Val(mskcd.Text)) & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpSQLDireto, glbPlataforma) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = vbDefault
                cmdAnterior.Enabled = True
                If mskcd.Enabled Then
                    supVoltaCampo(mskcd)
                Else
                    supVoltaCampo(txtDs)
                End If
                Exit Sub
            End If

            ' The row is cloned before glbSnapShot is closed, because TestaLido runs its own area
            ' query through glbSnapShot.
            snpWk = glbSnapShot.Clone
            glbSnapShot.Close()

            TestaLido()
            ' Once a row is loaded, the button permissions are evaluated again. The code field is
            ' locked so the key cannot change while the row is shown; Limpa unlocks it.
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Limpa") = True
            mskcd.Enabled = False
            supVoltaCampo(txtDs)
            cmdAnterior.Enabled = True
            snpWk.Close()

            locTopicoExiste = FALSE

            Screen6.MousePointer = vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub cmdAnterior_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdAnterior.MouseDown


    End Sub

    ''' <summary>
    ''' Sets up the lookup globals read by supConsultaTabela (title, table, columns, widths,
    ''' returned fields and query) and then reads the choice back. The code field takes the value of
    ''' supRetiraRetorno and the label takes glbItemSelect; an empty glbItemSelect means nothing was
    ''' chosen.
    ''' </summary>
    Private Sub mskCdAreaEnsino_ButtonClick() Handles mskCdAreaEnsino.ButtonClick

        Try
            DoEvents6()
            Screen6.MousePointer = vbHourglass
            glbTituloConsulta = "Área de Ensino"
            glbNomeTabela = "SELLEBEXAreaEnsino"
            glbCampo = "[cdAreaEnsino][dsAreaEnsino]"
            glbTamanhoColunas = "7 120"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdAreaEnsino dsAreaEnsino"
            glbSQL = "SELECT * FROM SELLEBEXAreaEnsino"
            glbSQL = glbSQL & " ORDER BY cdAreaEnsino"
            ' A glbPlataforma value of 1 passes the database name and an empty connect string. Any
            ' other value passes the ODBC connect string and an empty name.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskCdAreaEnsino.Text = supRetiraRetorno()
                lbldsAreaEnsino.Caption = glbItemSelect
            Else
                supVoltaCampo(mskCdAreaEnsino)
            End If
            Screen6.MousePointer = vbDefault

            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' This lookup returns only cdTipoDisciplina, so glbItemSelect holds the chosen code itself,
    ''' and Leitura then loads that row.
    ''' </summary>
    Private Sub mskcd_ButtonClick() Handles mskcd.ButtonClick

        Try

            DoEvents6()

            Screen6.MousePointer = vbHourglass
            glbTituloConsulta = "Tipo de Disciplina"
            glbNomeTabela = "SELLEBEXTipoDisciplina"
            glbCampo = "[cdTipoDisciplina][dsTipoDisciplina]"
            glbTamanhoColunas = "7 120"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdTipoDisciplina"
            glbSQL = "SELECT * FROM SELLEBEXTipoDisciplina"
            glbSQL = glbSQL & " ORDER BY cdTipoDisciplina"
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskcd.Text = glbItemSelect
                Leitura()
            Else
                supVoltaCampo(mskcd)
            End If
            Screen6.MousePointer = vbDefault

            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        Dim xMsg As String = ""

        ' Any subject in SELLEBEXDisciplina that still carries this type blocks the delete before the
        ' user is asked to confirm.
        glbSQL = "SELECT * FROM SELLEBEXDisciplina WHERE cdTipoDisciplina = " & CInt(Val(mskcd.Text))
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpSQLDireto, glbPlataforma) Then
            Exit Sub
        End If

        ' A row found here stops the deletion with a warning.
        If Not glbSnapShot.EOF Then
            supSMsgBox("Existem Disciplinas usando este Tipo de Disciplina!", vbExclamation)
            Exit Sub
        Else
            glbSnapShot.Close()
        End If

        If Val(mskcd.Text) > 0 Then
            xMsg = "M0002 - Confirma a exclusão?"
        End If

        ' Nothing is deleted unless the user answers Yes. The authorization check runs after the
        ' confirmation, before the transaction opens.
        If supFMsgBox(xMsg, vbQuestion + vbYesNo, 0) = vbYes Then

            ' This method has no Try block, so from here on errors jump to bypass.
            On Error GoTo bypass
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            supBeginTrans()

            glbSQL = "DELETE FROM  SELLEBEXTipoDisciplina"
            glbSQL = glbSQL & " WHERE cdTipoDisciplina = " & CInt(Val(mskcd.Text))
            ' The DELETE runs in snpSQLExec mode inside the transaction. A failure rolls back and
            ' goes to bypass; success commits and clears the form.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpSQLExec, glbPlataforma) Then
                supRollback()
                GoTo bypass
            Else
                supCommitTrans()
            End If

            supLimpaForm(Me)

        End If

        Exit Sub

bypass:

        Screen6.MousePointer = vbDefault

        ' A supVerificaErro result of 1 retries the failing statement through Resume, and 2 clears
        ' the form. Any other value leaves the method as it is.
        Select Case supVerificaErro(Err())
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
        End Select

    End Sub

    ''' <summary>
    ''' Saves the form as an insert or an update, chosen by whether a row with the code in mskcd
    ''' already exists. The check and the write share one transaction.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        ' Saving needs permission, a code and a description. The area is optional: an empty area
        ' field is written as 0 through CInt(Val(...)).
        If Not supPermiteGravacao(Me, False, True) Then Exit Sub
        If Not supCampoPreenchido(mskcd) Then Exit Sub
        If Not supCampoPreenchido(txtDs) Then Exit Sub

        Screen6.MousePointer = vbHourglass

        On Error GoTo bypass
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        ' Both branches reach the label that follows, so every platform runs the same steps.
        If glbPlataforma = 1 Then
            GoTo OracleTipoDisciplina
        End If

OracleTipoDisciplina:

        supBeginTrans()

        glbSQL = "SELECT TOP 1 * FROM SELLEBEXTipoDisciplina "
        glbSQL = glbSQL & " where   cdTipoDisciplina = " & CInt(Val(mskcd.Text))
        ' The existence check is read into snpWork through the seventh argument rather than into
        ' glbSnapShot. On EOF an INSERT is built; otherwise an UPDATE keyed by the code is built.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpSQLDireto, glbPlataforma, snpWork) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        If snpWork.EOF Then
            glbSQL = "INSERT INTO SELLEBEXTipoDisciplina ("
            glbSQL = glbSQL & "cdTipoDisciplina, "
            glbSQL = glbSQL & "dsTipoDisciplina, "
            glbSQL = glbSQL & "cdAreaEnsino) VALUES ("
            glbSQL = glbSQL & CInt(Val(mskcd.Text)) & ", "
            ' The description is passed through supDuplicaAspas and enclosed in Chr(34) double
            ' quotes inside the SQL text.
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(txtDs.Text) & Chr(34) & ","
            glbSQL = glbSQL & CInt(Val(mskCdAreaEnsino.Text)) & ")"
        Else
            glbSQL = "UPDATE SELLEBEXTipoDisciplina SET "
            glbSQL = glbSQL & "dsTipoDisciplina = " & Chr(34) & supDuplicaAspas(txtDs.Text) & Chr(34) & ","
            glbSQL = glbSQL & "cdAreaEnsino = " & CInt(Val(mskCdAreaEnsino.Text))
            glbSQL = glbSQL & " WHERE cdTipoDisciplina = " & CInt(Val(mskcd.Text))
        End If

        ' snpWork is closed before the write is sent, and the write runs in snpSQLExec mode.
        snpWork.Close()

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpSQLExec, glbPlataforma) Then
            supRollback()
        Else
            supCommitTrans()
        End If

        ' The form is cleared after a commit or a rollback alike, so the entered values are not
        ' kept after a failed write.
        supLimpaForm(Me)

        Exit Sub

bypass:
        Screen6.MousePointer = vbDefault

        Select Case supVerificaErro(Err())
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
        End Select

    End Sub

    ''' <summary>
    ''' Clears the fields, proposes the next code through sequencia and puts the focus back on the
    ''' code field.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try

            Limpa_form()
            sequencia()

            supVoltaCampo(mskcd)
            Me.MousePointer = vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub cmdPrimeiro_Click() Handles cmdPrimeiro.Click

        Try

            If GetFocus <> cmdPrimeiro.hWnd Then Exit Sub
            cmdPrimeiro.Enabled = False
            Screen6.MousePointer = vbHourglass

            glbSQL = "SELECT TOP 1 * FROM SELLEBEXTipoDisciplina ORDER BY cdTipoDisciplina"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpSQLDireto, glbPlataforma) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = vbDefault
                cmdPrimeiro.Enabled = True
                Exit Sub
            End If

            snpWk = glbSnapShot.Clone
            glbSnapShot.Close()

            TestaLido()
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Limpa") = True
            mskcd.Enabled = False
            supVoltaCampo(txtDs)
            cmdPrimeiro.Enabled = True
            Screen6.MousePointer = vbDefault
            locTopicoExiste = FALSE
            snpWk.Close()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub cmdPrimeiro_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdPrimeiro.MouseDown


    End Sub

    Private Sub cmdProximo_Click() Handles cmdProximo.Click

        Try

            If GetFocus <> cmdProximo.hWnd Then Exit Sub
            cmdProximo.Enabled = False
            Screen6.MousePointer = vbHourglass

            glbSQL = "SELECT TOP 1 * FROM SELLEBEXTipoDisciplina WHERE cdTipoDisciplina > " & CInt(Val(mskcd.Text)) & " "
            glbSQL = glbSQL & " ORDER BY cdTipoDisciplina "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpSQLDireto, glbPlataforma) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = vbDefault
                cmdProximo.Enabled = True
                If mskcd.Enabled Then
                    supVoltaCampo(mskcd)
                Else
                    supVoltaCampo(txtDs)
                End If
                Exit Sub
            End If

            snpWk = glbSnapShot.Clone
            glbSnapShot.Close()

            TestaLido()
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Limpa") = True
            mskcd.Enabled = False
            supVoltaCampo(txtDs)
            cmdProximo.Enabled = True
            snpWk.Close()

            locTopicoExiste = FALSE
            Screen6.MousePointer = vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub cmdProximo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdProximo.MouseDown


    End Sub

    Private Sub cmdUltimo_Click() Handles cmdUltimo.Click

        Try

            If GetFocus <> cmdUltimo.hWnd Then Exit Sub
            cmdUltimo.Enabled = False
            Screen6.MousePointer = vbHourglass

            glbSQL = "SELECT TOP 1 * FROM SELLEBEXTipoDisciplina ORDER BY cdTipoDisciplina DESC"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpSQLDireto, glbPlataforma) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = vbDefault
                cmdUltimo.Enabled = True
                Exit Sub
            End If

            snpWk = glbSnapShot.Clone
            glbSnapShot.Close()

            TestaLido()
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Limpa") = True
            mskcd.Enabled = False
            supVoltaCampo(txtDs)
            cmdUltimo.Enabled = True
            snpWk.Close()

            locTopicoExiste = FALSE
            Screen6.MousePointer = vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Private Sub cmdUltimo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdUltimo.MouseDown

    End Sub


    ''' <summary>
    ''' Applies the default form properties, then clears the fields and proposes the next code.
    ''' locPrimeiraVez makes the first paint call supLimpaForm.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        Try

            ajustaPropriedadesPadrao(Me)

            locPrimeiraVez = True

            Limpa_form()
            sequencia()

            Screen6.MousePointer = vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Private Sub Form_Paint() Handles MyBase.Paint

        Try

            If locPrimeiraVez = True Then
                locPrimeiraVez = False
                supLimpaForm(Me)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        On Error GoTo bypass
        Exit Sub
bypass:
        Resume Next

    End Sub
    ''' <summary>
    ''' Reads the row whose code is in mskcd into snpWk and locks the code field. When no row
    ''' exists, the field stays locked with an empty description, so saving inserts a row under that
    ''' code. When a row is found, TestaLido fills the fields and Exclui is enabled according to
    ''' permission.
    ''' </summary>
    Private Sub Leitura()



        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
        mskcd.Enabled = False

        ' The description is emptied first, so a code that is not found does not keep the
        ' description of the previous row.
        txtDs.Text = ""


        glbSQL = "SELECT * FROM SELLEBEXTipoDisciplina where cdTipoDisciplina = " & Val(mskcd.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpSQLDireto, glbPlataforma, snpWk) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        If snpWk.EOF = True Then
            locTopicoExiste = FALSE
            snpWk.Close()
            Exit Sub
        Else
            TestaLido()
            snpWk.Close()
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            supVoltaCampo(txtDs)
        End If

        DoEvents6()


    End Sub
    ''' <summary>
    ''' Resets the fields, unlocks the code field and disables Grava and Exclui until a code is
    ''' entered or a row is read.
    ''' </summary>
    Private Sub Limpa_form()

        Try

            mskcd.Text = ""
            txtDs.Text = ""
            mskCdAreaEnsino.Text = ""
            lbldsAreaEnsino.Caption = ""

            mskcd.Enabled = True
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Private Sub mskcd_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcd.KeyDown

        Try

            Select Case KeyCode

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' After supValidaCampo passes and the field is filled, the typed code is looked up through
    ''' Leitura. An empty field keeps the focus.
    ''' </summary>
    Private Sub mskcd_Leave() Handles mskcd.Leave

        Try

            If Not supValidaCampo(mskcd) Then Exit Sub
            If Not supCampoPreenchido(mskcd) Then
                supVoltaCampo(mskcd)
                Exit Sub
            End If

            locTopicoExiste = FALSE
            Leitura()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub mskCdAreaEnsino_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskCdAreaEnsino.KeyDown
        Try

            Select Case KeyCode

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' A numeric area code is checked against SELLEBEXAreaEnsino. When found, the field is set to
    ''' the stored code and the label shows its description. When not found, the field becomes "0"
    ''' and the label shows "Área Inexistente". For example, typing 99 with no such area leaves 0,
    ''' which a save then stores. Non-numeric text is left as it is.
    ''' </summary>
    Private Sub mskCdAreaEnsino_Leave() Handles mskCdAreaEnsino.Leave

        Try

            If Not supValidaCampo(mskCdAreaEnsino) Then Exit Sub

            If IsNumeric6(mskCdAreaEnsino.Text) Then
                glbSQL = "SELECT * FROM SELLEBEXAreaEnsino where cdAreaEnsino = " & Val(mskCdAreaEnsino.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpSQLDireto, glbPlataforma) Then
                    Screen6.MousePointer = vbDefault
                    Exit Sub
                Else
                    If Not glbSnapShot.EOF Then
                        mskCdAreaEnsino.Text = glbSnapShot("cdAreaEnsino").Value
                        lbldsAreaEnsino.Caption = glbSnapShot("DsAreaEnsino").Value
                    Else
                        mskCdAreaEnsino.Text = "0"
                        lbldsAreaEnsino.Caption = "Área Inexistente"
                    End If
                    glbSnapShot.Close()
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Proposes the next code as the highest existing code plus one, leaving 9999 out of the MAX.
    ''' For example, codes 1, 2, 5 and 9999 give Ultimo = 5, so mskcd shows 6. An empty table, or
    ''' one holding only 9999, yields NULL and the field shows "1".
    ''' </summary>
    Private Sub sequencia()

        glbSQL = "SELECT MAX(cdTipoDisciplina) as Ultimo FROM SELLEBEXTipoDisciplina WHERE cdTipoDisciplina <> 9999 "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpSQLDireto, glbPlataforma) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        If Not IsNull(glbSnapShot("Ultimo").Value) Then
            mskcd.Text = glbSnapShot("Ultimo").Value + 1
        Else
            mskcd.Text = "1"
        End If

        glbSnapShot.Close()

    End Sub


    ''' <summary>
    ''' Copies the snpWk row into the fields. A null or blank description becomes an empty text box.
    ''' When cdAreaEnsino is numeric, a second query through glbSnapShot fetches the area
    ''' description; when it is not numeric (for example null), the area field and label keep what
    ''' they held before.
    ''' </summary>
    Private Sub TestaLido()

        mskcd.Text = snpWk("cdTipoDisciplina").Value

        If IsNullOrSpace(snpWk("dsTipoDisciplina").Value) Then
            txtDs.Text = ""
        Else
            txtDs.Text = snpWk("dsTipoDisciplina").Value
        End If

        If IsNumeric6(snpWk("cdAreaEnsino").Value) = True Then
            glbSQL = "SELECT * FROM SELLEBEXAreaEnsino where cdAreaEnsino = " & snpWk("cdAreaEnsino").Value
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpSQLDireto, glbPlataforma) Then
                Screen6.MousePointer = vbDefault
                ' On a failed area query the method returns before locTopicoExiste is set to TRUE.
                Exit Sub
            Else
                If Not glbSnapShot.EOF Then
                    mskCdAreaEnsino.Text = glbSnapShot("cdAreaEnsino").Value
                    lbldsAreaEnsino.Caption = glbSnapShot("DsAreaEnsino").Value
                Else
                    mskCdAreaEnsino.Text = "0"
                    lbldsAreaEnsino.Caption = "Área Inexistente"
                End If
                glbSnapShot.Close()
            End If
        End If

        locTopicoExiste = TRUE

    End Sub

    ''' <summary>
    ''' Leaving the description only runs supValidaCampo; no lookup or save follows.
    ''' </summary>
    Private Sub txtDs_Leave() Handles txtDs.Leave

        Try

            If Not supValidaCampo(txtDs) Then Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


End Class
