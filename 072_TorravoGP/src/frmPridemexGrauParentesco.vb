' Maintains the PRIDEMEXGrauParentesco table through a form that holds a numeric code, a
' description and a group value shown in txtSigla. A record reaches the screen by one of three
' paths: the first, previous, next and last buttons; the lookup button on the code field; or
' leaving the code field. Each path puts one row in snpWk and calls TestaLido to copy it into the
' controls. Saving checks whether the code exists, then runs an INSERT or an UPDATE inside a
' transaction; deleting removes the row by code, and both then clear the form. SQL is built in the
' shared glbSQL, and a query run without a target recordset is read back from glbSnapShot.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Friend Partial Class frmPridemexGrauParentesco
    Inherits frmBase

    ''' <summary>
    ''' Set True in Form_Load and consumed by the first Form_Paint, so supLimpaForm runs once, after
    ''' the form is first drawn.
    ''' </summary>
    Dim LocPrimeiraVez As Short
    ''' <summary>
    ''' TestaLido sets this to True, which a Short stores as -1; the navigation handlers, Leitura
    ''' and mskcd_Leave reset it to 0.
    ''' </summary>
    Dim locTopicoExiste As Short
    Dim x As Short
    ''' <summary>
    ''' Holds the row that TestaLido copies into the controls, filled either by cloning glbSnapShot
    ''' or by Leitura's query.
    ''' </summary>
    Dim snpWk As DAORecordset

    Private Sub cmdAnterior_Click() Handles cmdAnterior.Click
        Try

            ' The handler acts only when the window that has focus is this button.
            If modRotinas.GetFocus() <> cmdAnterior.hWnd Then Exit Sub
            ' The button stays disabled while the query runs and is re-enabled on each normal exit
            ' path.
            cmdAnterior.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbSQL = "SELECT * FROM PRIDEMEXGrauParentesco WHERE cdGrauParentesco in"
            ' Finds the largest code below the current one. For example, with codes 1, 3 and 7 and
            ' the field at 5, the subquery yields 3. An empty field gives Val 0, so only codes
            ' below 0 qualify.
            glbSQL = glbSQL & " (SELECT max(cdGrauParentesco) FROM PRIDEMEXGrauParentesco WHERE cdGrauParentesco < " & CInt(Val(mskcd.Text)) & ")"
            ' If no recordset can be created, the handler leaves the button disabled and exits.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RECORDSET_SNAPSHOT, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' When there is no earlier record, the form is left as it was and focus returns to
            ' whichever field is still editable.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdAnterior.Enabled = True
                If mskcd.Enabled = True Then
                    supVoltaCampo(mskcd)
                Else
                    supVoltaCampo(txtDs)
                End If
                Exit Sub
            End If
            ' The row is cloned into snpWk before glbSnapShot is closed, because TestaLido reads
            ' from snpWk.
            snpWk = glbSnapShot.Clone
            glbSnapShot.Close()
            TestaLido()
            ' Once a record is shown, delete and save depend on the user's permissions, and the
            ' code field is locked so the loaded key cannot be edited.
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Limpa") = True
            mskcd.Enabled = False
            supVoltaCampo(txtDs)
            cmdAnterior.Enabled = True
            snpWk.Close()
            locTopicoExiste = 0
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    Private Sub cmdAnterior_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdAnterior.MouseDown
    End Sub

    Private Sub Combo1_Change()

    End Sub

    Private Sub mskcd_ButtonClick() Handles mskcd.ButtonClick
        Try
            ' Gives pending window messages a chance to run before the lookup dialog is set up.
            DoEvents6()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' These globals configure the shared lookup dialog: the title, the table, the
            ' bracketed column list, the column widths, the headers and the column whose value is
            ' returned.
            glbTituloConsulta = "Grau de Parentesco"
            glbNomeTabela = "PRIDEMEXGrauParentesco"
            glbCampo = "[cdGrauParentesco][dsGrauParentesco]"
            glbTamanhoColunas = "7 120"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdGrauParentesco"
            glbSQL = "SELECT * FROM PRIDEMEXGrauParentesco"
            glbSQL = glbSQL & " ORDER BY cdGrauParentesco"
            ' On platform 1 the dialog is given the DAO database name; on any other platform it is
            ' given the ODBC connection string instead.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If
            supConsultaTabela("", Nothing)
            ' A non-empty selection becomes the current code and is loaded through Leitura;
            ' otherwise focus goes back to the code field.
            If glbItemSelect <> "" Then
                mskcd.Text = glbItemSelect
                Leitura()
            Else
                supVoltaCampo(mskcd)
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Dim locMsg As String

        locMsg = ""
        ' The confirmation text is set only when the code is a positive number.
        If Val(mskcd.Text) > 0 Then
            locMsg = "M0002 - Confirma a exclusão?"
        End If
        ' Deletion proceeds only when the dialog returns 6.
        If supFMsgBox(locMsg, 36, 0) = 6 Then
            On Error GoTo Trata_Erro
            If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' The DELETE runs inside a transaction; it is committed and the form cleared on
            ' success, and rolled back on failure.
            supBeginTrans()
            glbSQL = "DELETE FROM  PRIDEMEXGrauParentesco"
            glbSQL = glbSQL & " WHERE cdGrauParentesco = " & Val(mskcd.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RECORDSET_DYNASET, glbPlataforma) Then
                supRollback()
            Else
                supCommitTrans()
                supLimpaForm(Me)
                Exit Sub
            End If
Trata_Erro:
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            ' supVerificaErro decides how to recover. A result of 1 retries the failing statement
            ' with Resume. A result of 2 falls through to clear the form. Any other result leaves
            ' without clearing.
            Select Case supVerificaErro(Err())
                Case 1
                    Resume
                Case 2
                Case Else
                    Exit Sub
            End Select
            supLimpaForm(Me)
        End If
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        ' Saving requires permission and both the code and the description to be filled in;
        ' checking authorization then needs the active button on the button bar.
        If supPermiteGravacao(Me, False, True) = False Then Exit Sub
        If supCampoPreenchido(mskcd) = False Then Exit Sub
        If supCampoPreenchido(txtDs) = False Then Exit Sub
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        On Error GoTo Trata_Erro
        If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        If glbPlataforma = 1 Then
        End If

        supBeginTrans()
        ' Looks up the current code to decide between inserting a new row and updating the
        ' existing one.
        glbSQL = "SELECT TOP 1 * FROM PRIDEMEXGrauParentesco "
        glbSQL = glbSQL & " where   cdGrauParentesco = " & Val(mskcd.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RECORDSET_SNAPSHOT, glbPlataforma, snpWork) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        If snpWork.EOF Then
            ' An insert stores the code unquoted and the two texts in double quotes. For example,
            ' code 4, description Filho and group A give VALUES (4, "Filho","A"). Each text passes
            ' through supDuplicaAspas before it is enclosed.
            glbSQL = "INSERT INTO PRIDEMEXGrauParentesco ("
            glbSQL = glbSQL & "cdGrauParentesco, "
            glbSQL = glbSQL & "dsGrauParentesco, "
            glbSQL = glbSQL & "cdGrupo"
            glbSQL = glbSQL & ") VALUES ("
            glbSQL = glbSQL & Val(mskcd.Text) & ", "
            glbSQL = glbSQL & """" & supDuplicaAspas(txtDs.Text) & ""","
            glbSQL = glbSQL & """" & supDuplicaAspas(txtSigla.Text) & """)"
        Else
            ' An update rewrites the description and cdGrupo from txtSigla; the code is the key
            ' and is never changed.
            glbSQL = "UPDATE PRIDEMEXGrauParentesco SET "
            glbSQL = glbSQL & "dsGrauParentesco = """ & supDuplicaAspas(txtDs.Text) & """, "
            glbSQL = glbSQL & "cdGrupo = """ & supDuplicaAspas(txtSigla.Text) & """"
            glbSQL = glbSQL & " WHERE cdGrauParentesco = " & Val(mskcd.Text)
        End If
        ' The lookup recordset is closed before the write statement runs.
        snpWork.Close()
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RECORDSET_DYNASET, glbPlataforma) Then
            supRollback()
        Else
            supCommitTrans()
        End If
        ' The form is cleared after both a commit and a rollback.
        supLimpaForm(Me)
        Exit Sub
Trata_Erro:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' With a result of 1 the failing statement is retried; with 2 the form is cleared; with
        ' any other result the handler ends and leaves the form as it was.
        Select Case supVerificaErro(Err())
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
        End Select
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            ' After the fields are emptied, sequencia proposes a new code and focus returns to the
            ' code field, ready for a new record.
            Limpa_form()
            sequencia()
            supVoltaCampo(mskcd)
            MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub cmdPrimeiro_Click() Handles cmdPrimeiro.Click
        Try

            If modRotinas.GetFocus() <> cmdPrimeiro.hWnd Then Exit Sub
            cmdPrimeiro.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Ordering by code ascending and taking the top row selects the lowest code.
            glbSQL = "SELECT TOP 1 * FROM PRIDEMEXGrauParentesco ORDER BY cdGrauParentesco"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RECORDSET_SNAPSHOT, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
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
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            locTopicoExiste = 0
            snpWk.Close()

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    Private Sub cmdPrimeiro_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdPrimeiro.MouseDown
    End Sub

    Private Sub cmdProximo_Click() Handles cmdProximo.Click
        Try
            If modRotinas.GetFocus() <> cmdProximo.hWnd Then Exit Sub
            cmdProximo.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Takes the smallest code above the current one; with codes 1, 3 and 7 and the field
            ' at 3, the query returns 7.
            glbSQL = "SELECT TOP 1 * FROM PRIDEMEXGrauParentesco WHERE cdGrauParentesco > " & CInt(Val(mskcd.Text)) & " ORDER BY cdGrauParentesco "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RECORDSET_SNAPSHOT, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdProximo.Enabled = True
                If mskcd.Enabled = True Then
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
            locTopicoExiste = 0
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    Private Sub cmdProximo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdProximo.MouseDown
    End Sub

    Private Sub cmdUltimo_Click() Handles cmdUltimo.Click
        Try
            If modRotinas.GetFocus() <> cmdUltimo.hWnd Then Exit Sub
            cmdUltimo.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Descending order puts the highest code first, so the top row is the last record.
            glbSQL = "SELECT TOP 1 * FROM PRIDEMEXGrauParentesco ORDER BY cdGrauParentesco DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RECORDSET_SNAPSHOT, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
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
            locTopicoExiste = 0
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception

            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    Private Sub cmdUltimo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdUltimo.MouseDown
    End Sub

    Private Sub Form_Load()
        Try
            ' The flag is set before the fields are cleared and a code is proposed, so the first
            ' Paint can still run supLimpaForm afterwards.
            ajustaPropriedadesPadrao(Me)
            LocPrimeiraVez = True
            Limpa_form()
            sequencia()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub Form_Paint()
        Try
            ' Resetting the flag first keeps later repaints from clearing the user's input.
            If LocPrimeiraVez = True Then
                LocPrimeiraVez = False
                supLimpaForm(Me)
            End If
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        On Error GoTo PROC_ERR
PROC_EXIT:
        Exit Sub
PROC_ERR:
        ' Any error during unload is skipped, and execution continues with the next statement.
        Resume Next
    End Sub

    Private Sub Leitura()
        ' The code field is locked before the query. Whether the code is found or not, the user
        ' goes on to the description; a missing code means saving will insert it.
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
        mskcd.Enabled = False
        ' The description is cleared first, so an unknown code does not keep the previous record's
        ' text.
        txtDs.Text = ""
        glbSQL = "SELECT * FROM PRIDEMEXGrauParentesco where cdGrauParentesco = " & Val(mskcd.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RECORDSET_SNAPSHOT, glbPlataforma, snpWk) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' No row means a new code: the form stays ready for input, and delete is not enabled here.
        If snpWk.EOF Then
            locTopicoExiste = 0
            snpWk.Close()
            Exit Sub
        End If
        TestaLido()
        snpWk.Close()
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        supVoltaCampo(txtDs)
        ' Lets pending window messages run after focus moves to the description.
        DoEvents6()
    End Sub

    Private Sub Limpa_form()
        Try

            mskcd.Text = ""
            txtDs.Text = ""
            txtSigla.Text = ""
            ' The numbers convert to Boolean: 1 enables the code field, and 0 disables the save
            ' and delete buttons until a record is loaded or typed.
            mskcd.Enabled = 1
            sbbButtonBar.ButtonEnabled("Grava") = 0
            sbbButtonBar.ButtonEnabled("Exclui") = 0
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub mskcd_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcd.KeyDown
        Try
            Select Case KeyCode
            End Select
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub mskcd_Leave() Handles mskcd.Leave
        Try
            ' Validation must pass, and an empty code sends focus back, before the code is looked
            ' up.
            If supValidaCampo(mskcd) = False Then Exit Sub
            If supCampoPreenchido(mskcd) = False Then
                supVoltaCampo(mskcd)
                Exit Sub
            End If
            locTopicoExiste = 0
            Leitura()
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub sequencia()
        ' Proposes the next free code as the current maximum plus one; a maximum of 12 yields 13.
        glbSQL = "SELECT MAX(cdGrauParentesco) as Ultimo FROM PRIDEMEXGrauParentesco "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RECORDSET_SNAPSHOT, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' On an empty table MAX returns NULL, so the first code becomes 1.
        If Not IsNull(glbSnapShot("Ultimo").Value) Then
            mskcd.Text = glbSnapShot("Ultimo").Value + 1
        Else
            mskcd.Text = "1"
        End If
        glbSnapShot.Close()
    End Sub

    Private Sub TestaLido()
        ' The code field is always overwritten with the row's key, which keeps it in step with the
        ' record that was read.
        mskcd.Text = snpWk("cdGrauParentesco").Value
        ' A null or blank description clears both text fields, even if cdGrupo holds a value.
        If IsNullOrSpace(snpWk("dsGrauParentesco").Value) Then
            txtDs.Text = ""
            txtSigla.Text = ""
        Else
            txtDs.Text = snpWk("dsGrauParentesco").Value
            ' The group text box shows cdGrupo, the same column that saving writes from txtSigla.
            txtSigla.Text = snpWk("cdGrupo").Value

        End If
        locTopicoExiste = True
    End Sub

    Private Sub txtDs_Leave() Handles txtDs.Leave
        Try
            ' The result of validation is ignored here; focus is not sent back on failure.
            supValidaCampo(txtDs)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        lbldsTopico = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lbldsTopico_039, lbldsTopico_000})
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
