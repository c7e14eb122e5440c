' Maintains the SELLEBEXAreaEnsino table from a form with a code field (mskcd), a description
' field (txtDs), first/previous/next/last buttons, a lookup dialog and a save/delete/clear button
' bar. Queries are built in the shared glbSQL and run through supCreateRecordset, whose result is
' read from glbSnapShot unless a recordset is passed to it. Navigation clones that result into
' snpWk, and TestaLido copies the row into the fields. Typing a code and leaving the field, or
' picking one in the lookup, goes through Leitura instead. Clearing the form unlocks the code
' field and fills it with a proposed code from sequencia.
Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.VBRUN
Imports VBLibrary.ADODB
Imports VBLibrary.VB6.DrawConstants
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls
Imports GP.Comum
''' <summary>
''' Controller for the teaching-area screen. It browses, looks up, saves and deletes rows of
''' SELLEBEXAreaEnsino by cdAreaEnsino, and proposes max + 1 as the code for a new record.
''' </summary>
Public Class clrSELLEBEXAreaEnsino
    Inherits SULibrary.SUControlador
    ''' <summary>
    ''' Set to -1 by Form_Load so that only the first Form_Paint clears the form, after which it
    ''' stays 0.
    ''' </summary>
    Private locPrimeiraVez As Short
    ''' <summary>
    ''' Set to -1 by TestaLido whenever a row has been copied into the fields, and set back to 0 by
    ''' navigation, mskcd_Leave and an empty read.
    ''' </summary>
    Private locTopicoExiste As Short

    Private x As Short
    ''' <summary>
    ''' Holds the row being shown. It is either a clone of glbSnapShot or filled directly by
    ''' Leitura, and it is closed as soon as TestaLido has read it.
    ''' </summary>
    Private snpWk As DAORecordset

    ''' <summary>
    ''' Moves to the nearest lower code by taking max(cdAreaEnsino) below the current one. For
    ''' example, with codes 2, 4 and 7 and 5 on screen, it loads 4. An empty field counts as 0
    ''' through Val.
    ''' </summary>
    Public Sub cmdAnterior_Click()
        Try
            ' Disabling the button while the query runs stops repeated clicks. The success path
            ' and the no-row path both enable it again.
            Me.cmdAnterior.Enabled = False
            Screen.MousePointer = MousePointerConstants.vbHourglass
            glbSQL = "SELECT * FROM SELLEBEXAreaEnsino WHERE cdAreaEnsino in"
            glbSQL = glbSQL & " (SELECT max(cdAreaEnsino) FROM SELLEBEXAreaEnsino WHERE cdAreaEnsino < " & CInt(Val(Me.mskcd.Text)) & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura_Sem_Travamento, glbPlataforma) Then
                Screen.MousePointer = MousePointerConstants.vbDefault : Exit Sub
            End If
            ' No lower code exists. The current record stays, and focus goes to the code field if
            ' it is still editable, otherwise to the description.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen.MousePointer = MousePointerConstants.vbDefault
                Me.cmdAnterior.Enabled = True
                If Me.mskcd.Enabled Then supVoltaCampo(Me.mskcd) Else supVoltaCampo(Me.txtDs)
                Exit Sub
            End If
            ' Cloning and then closing glbSnapShot frees the shared recordset for the next query
            ' while TestaLido reads from snpWk.
            snpWk = glbSnapShot.Clone
            glbSnapShot.Close()
            TestaLido()
            ' Once a row is loaded, the button states come from the permission checks. The code
            ' field is locked, so a later save or delete acts on the loaded code.
            Me.sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            Me.sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
            Me.sbbButtonBar.Buttons.Item("Limpa").Enabled = True
            Me.mskcd.Enabled = False
            supVoltaCampo(Me.txtDs)
            Me.cmdAnterior.Enabled = True
            snpWk.Close()
            locTopicoExiste = 0
            Screen.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Opens the shared lookup dialog. It is set up entirely through globals: the table, the
    ''' columns, their widths and headers, the column to return, and the query ordered by code.
    ''' </summary>
    Public Sub mskcd_ButtonClick()
        Try
            DoEvents()
            Screen.MousePointer = MousePointerConstants.vbHourglass
            glbTituloConsulta = "Área de Ensino"
            glbNomeTabela = "SELLEBEXAreaEnsino"
            glbCampo = "[cdAreaEnsino][dsAreaEnsino]"
            glbTamanhoColunas = "7 120"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdAreaEnsino"
            glbSQL = "SELECT * FROM SELLEBEXAreaEnsino"
            glbSQL = glbSQL & " ORDER BY cdAreaEnsino"
            ' On SQL Server the dialog gets the database name. On other platforms it gets the ODBC
            ' connect string. The value not used is blanked so nothing left over from an earlier
            ' screen remains.
            If glbPlataforma = Plataforma.SQL_SERVER Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name()
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If
            supConsultaTabela("", Nothing)
            ' An empty glbItemSelect means nothing was picked, so focus returns to the code field.
            ' Otherwise the chosen code is loaded through Leitura.
            If glbItemSelect <> "" Then
                Me.mskcd.Text = glbItemSelect
                Leitura()
            Else
                supVoltaCampo(Me.mskcd)
            End If
            Screen.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
            Exit Sub
        End Try
    End Sub

    Public Sub sbbButtonBar_Exclui()
        Dim ls As String
        ' An area that still has rows in SELLEBEXTipoDisciplina cannot be deleted.
        glbSQL = "SELECT * FROM SELLEBEXTipoDisciplina WHERE cdAreaEnsino = " & Val(Me.mskcd.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura_Sem_Travamento, glbPlataforma) Then Exit Sub
        If Not glbSnapShot.EOF Then
            supSMsgBox("Existem Tipo de Disciplina usando esta Área de Ensino!", MsgBoxStyle.Exclamation)
            Exit Sub
        Else
            glbSnapShot.Close()
            ' The confirmation text is assigned only for a positive code.
            If Val(Me.mskcd.Text) > 0 Then ls = "M0002 - Confirma a exclusão?"
            If supFMsgBox(ls, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, 0) = MsgBoxResult.Yes Then
                ' From here, errors jump to Exclui_Err. The delete and its transaction run only
                ' after the user confirms and supVerificaAutorizacao allows the action.
                On Error GoTo Exclui_Err
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Screen.MousePointer = MousePointerConstants.vbDefault : Exit Sub
                supBeginTrans()
                glbSQL = "DELETE FROM  SELLEBEXAreaEnsino"
                glbSQL = glbSQL & " WHERE cdAreaEnsino = " & Val(Me.mskcd.Text)
                ' A failed delete rolls back before going to the error handler. A successful one
                ' is committed and the form is cleared.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Escrita, glbPlataforma) Then
                    supRollback()
                    GoTo Exclui_Err
                End If
                supCommitTrans()
                supLimpaForm(Form)
            End If
            Exit Sub
        End If
Exclui_Err:
        Screen.MousePointer = MousePointerConstants.vbDefault
        ' supVerificaErro decides what happens next. A result of 1 retries the statement that
        ' failed, 2 clears the form, and any other value just leaves the procedure.
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : supLimpaForm(Form)
        End Select
    End Sub

    ''' <summary>
    ''' Saves the record on screen. Saving requires save permission, a filled code and description,
    ''' and authorization for "Grava", in that order. Each failed check ends the save before any
    ''' database work.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        If Not supPermiteGravacao(Form, False, True) Then Exit Sub
        If Not supCampoPreenchido(mskcd) Then Exit Sub
        If Not supCampoPreenchido(txtDs) Then Exit Sub
        Screen.MousePointer = MousePointerConstants.vbHourglass
        On Error GoTo Grava_Err
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Screen.MousePointer = MousePointerConstants.vbDefault : Exit Sub

        ' The transaction starts before the existence check, so the check and the write share it.
        supBeginTrans()
        glbSQL = "SELECT TOP 1 * FROM SELLEBEXAreaEnsino "
        glbSQL = glbSQL + " where   cdAreaEnsino = " & Val(Me.mskcd.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura_Sem_Travamento, glbPlataforma, snpWork) Then
            Screen.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' When no row has this code, a new row is inserted with both columns. For example, code 12
        ' with description Exatas gives INSERT ... VALUES (12, "Exatas"). When the code exists,
        ' only the description is updated.
        If snpWork.EOF Then
            glbSQL = "INSERT INTO SELLEBEXAreaEnsino ("
            glbSQL = glbSQL + "cdAreaEnsino, "
            glbSQL = glbSQL + "dsAreaEnsino) VALUES ("
            glbSQL = glbSQL + "" & Val(Me.mskcd.Text) & ", "
            ' The description is passed through supDuplicaAspas before being placed inside the
            ' double-quoted SQL literal.
            glbSQL = glbSQL + """" & supDuplicaAspas(Me.txtDs.Text) & """)"
        Else
            glbSQL = "UPDATE SELLEBEXAreaEnsino SET "
            glbSQL = glbSQL & "dsAreaEnsino = """ & supDuplicaAspas(Me.txtDs.Text) & """"
            glbSQL = glbSQL & "WHERE cdAreaEnsino = " & Val(Me.mskcd.Text)
        End If
        ' The lookup recordset is closed before the write query runs.
        snpWork.Close()
        ' A failed write rolls back. A successful one commits and clears the form, which unlocks
        ' the code field again.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Escrita, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If
        supCommitTrans()
        supLimpaForm(Form)
        Exit Sub
Grava_Err:
        Screen.MousePointer = MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : supLimpaForm(Form)
        End Select
    End Sub

    ''' <summary>
    ''' Clears the fields, proposes the next free code and puts focus on the code field, ready for a
    ''' new record.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Limpa_form()
            sequencia()
            supVoltaCampo(mskcd)
            Screen.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Loads the lowest code. A no-row result means the table is empty, and the screen is left as
    ''' it is.
    ''' </summary>
    Public Sub cmdPrimeiro_Click()
        Try
            Me.cmdPrimeiro.Enabled = False
            Screen.MousePointer = MousePointerConstants.vbHourglass
            glbSQL = "SELECT TOP 1 * FROM SELLEBEXAreaEnsino ORDER BY cdAreaEnsino"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura_Sem_Travamento, glbPlataforma) Then
                Screen.MousePointer = MousePointerConstants.vbDefault : Exit Sub
            End If
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen.MousePointer = MousePointerConstants.vbDefault
                Me.cmdPrimeiro.Enabled = True
                Exit Sub
            End If
            snpWk = glbSnapShot.Clone
            glbSnapShot.Close()
            TestaLido()
            Me.sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            Me.sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
            Me.sbbButtonBar.Buttons.Item("Limpa").Enabled = True
            Me.mskcd.Enabled = False
            supVoltaCampo(Me.txtDs)
            Me.cmdPrimeiro.Enabled = True
            Screen.MousePointer = MousePointerConstants.vbDefault
            locTopicoExiste = 0
            snpWk.Close()
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Loads the smallest code above the one on screen. For example, with codes 2, 4 and 7 and 4 on
    ''' screen, it loads 7. If nothing is higher, the record stays and focus goes back as in
    ''' cmdAnterior_Click.
    ''' </summary>
    Public Sub cmdProximo_Click()
        Try
            Me.cmdProximo.Enabled = False
            Screen.MousePointer = MousePointerConstants.vbHourglass
            glbSQL = "SELECT TOP 1 * FROM SELLEBEXAreaEnsino WHERE cdAreaEnsino > " & CInt(Val(Me.mskcd.Text)) & " ORDER BY cdAreaEnsino "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura_Sem_Travamento, glbPlataforma) Then
                Screen.MousePointer = MousePointerConstants.vbDefault : Exit Sub
            End If
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen.MousePointer = MousePointerConstants.vbDefault
                Me.cmdProximo.Enabled = True
                If Me.mskcd.Enabled Then supVoltaCampo(Me.mskcd) Else supVoltaCampo(Me.txtDs)
                Exit Sub
            End If
            snpWk = glbSnapShot.Clone
            glbSnapShot.Close()
            TestaLido()
            Me.sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            Me.sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
            Me.sbbButtonBar.Buttons.Item("Limpa").Enabled = True
            Me.mskcd.Enabled = False
            supVoltaCampo(Me.txtDs)
            Me.cmdProximo.Enabled = True
            snpWk.Close()
            locTopicoExiste = 0
            Screen.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Loads the highest code by ordering descending and taking one row. A no-row result means the
    ''' table is empty.
    ''' </summary>
    Public Sub cmdUltimo_Click()
        Try
            Me.cmdUltimo.Enabled = False
            Screen.MousePointer = MousePointerConstants.vbHourglass
            glbSQL = "SELECT TOP 1 * FROM SELLEBEXAreaEnsino ORDER BY cdAreaEnsino DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura_Sem_Travamento, glbPlataforma) Then
                Screen.MousePointer = MousePointerConstants.vbDefault : Exit Sub
            End If
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen.MousePointer = MousePointerConstants.vbDefault
                Me.cmdUltimo.Enabled = True
                Exit Sub
            End If
            snpWk = glbSnapShot.Clone
            glbSnapShot.Close()
            TestaLido()
            Me.sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            Me.sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
            Me.sbbButtonBar.Buttons.Item("Limpa").Enabled = True
            Me.mskcd.Enabled = False
            supVoltaCampo(Me.txtDs)
            Me.cmdUltimo.Enabled = True
            snpWk.Close()
            locTopicoExiste = 0
            Screen.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Applies the standard form properties, arms the first-paint flag, then clears the fields and
    ''' proposes a code.
    ''' </summary>
    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Form)
            locPrimeiraVez = -1
            Limpa_form()
            sequencia()
            Screen.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Clears the form through supLimpaForm on the first paint only, because the flag is dropped to
    ''' 0 before that call.
    ''' </summary>
    Public Sub Form_Paint()
        Try
            If locPrimeiraVez = -1 Then
                locPrimeiraVez = 0
                supLimpaForm(Form)
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Reads the code now in mskcd. The code field is locked and the description is cleared before
    ''' the query, so when no row exists the screen stays ready for a new record under that code. In
    ''' that case save follows permission and delete keeps its earlier state.
    ''' </summary>
    Private Sub Leitura()
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        Me.mskcd.Enabled = False
        Me.txtDs.Clear()
        glbSQL = "SELECT * FROM SELLEBEXAreaEnsino where cdAreaEnsino = " & Val(Me.mskcd.Text)
        ' The recordset is passed in, so the result lands in snpWk, which is the recordset
        ' TestaLido reads.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura_Sem_Travamento, glbPlataforma, snpWk) Then
            Screen.MousePointer = MousePointerConstants.vbDefault : Exit Sub
        End If
        If snpWk.EOF Then
            locTopicoExiste = 0
            snpWk.Close()
            Exit Sub
        End If
        TestaLido()
        snpWk.Close()
        ' Delete is offered only after an existing row has been found.
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        supVoltaCampo(txtDs)
        DoEvents()
    End Sub

    ''' <summary>
    ''' Returns the form to its entry state. The code field becomes editable, and save and delete
    ''' stay off until a code is read.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            mskcd.Clear()
            txtDs.Clear()
            Me.mskcd.Enabled = True
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' When the user leaves the code field, it must pass validation and be filled. An empty field
    ''' takes focus back. A valid code is then read through Leitura.
    ''' </summary>
    Public Sub mskcd_Leave()
        Try
            If Not supValidaCampo(mskcd) Then Exit Sub
            If Not supCampoPreenchido(mskcd) Then supVoltaCampo(mskcd) : Exit Sub
            locTopicoExiste = 0
            Leitura()
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Proposes one more than the highest existing code, for example 8 when the maximum is 7. MAX
    ''' returns null on an empty table, which gives "1".
    ''' </summary>
    Private Sub sequencia()
        glbSQL = "SELECT MAX(cdAreaEnsino) as Ultimo FROM SELLEBEXAreaEnsino "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura_Sem_Travamento, glbPlataforma) Then
            Screen.MousePointer = MousePointerConstants.vbDefault : Exit Sub
        End If
        If Not IsNull(glbSnapShot.Item("Ultimo").Value) Then
            Me.mskcd.Text = glbSnapShot.Item("Ultimo").Value + 1
        Else
            Me.mskcd.Text = "1"
        End If
        glbSnapShot.Close()
    End Sub

    ''' <summary>
    ''' Copies the current snpWk row into the fields, so snpWk must be positioned on a row; every
    ''' caller checks EOF first. A null or blank description clears txtDs instead of assigning it.
    ''' </summary>
    Private Sub TestaLido()
        Me.mskcd.Text = snpWk.Item("cdAreaEnsino").Value
        If IsNullOrSpace(snpWk.Item("DsAreaEnsino").Value) Then
            Me.txtDs.Clear()
        Else
            Me.txtDs.Text = snpWk.Item("DsAreaEnsino").Value
        End If
        locTopicoExiste = -1
    End Sub

    ''' <summary>
    ''' Only runs the standard field validation on the description when the user leaves it.
    ''' </summary>
    Public Sub txtDs_Leave()
        Try
            supValidaCampo(txtDs)
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' The form is handed to the base controller.
    ''' </summary>
    Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' References to the form's controls, declared WithEvents so the controller can handle their
    ''' events.
    ''' </summary>
    Public WithEvents cmdAnterior As ISUCommandButton
    Public WithEvents mskcd As ISUMask
    Public WithEvents txtDs As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar

    Public WithEvents cmdPrimeiro As ISUCommandButton

    Public WithEvents cmdProximo As ISUCommandButton

    Public WithEvents cmdUltimo As ISUCommandButton

End Class
