' Maintains the RMIPrecurso table, whose rows pair a numeric cdRecurso code with a dsRecurso
' description. The form has a code box (mskcd), a description box (txtDs),
' first/previous/next/last buttons, a lookup button, and a button bar for save, delete and clear.
' Every query is built as text in the shared glbSQL and run by supCreateRecordset, which leaves
' read results in glbSnapShot or in a recordset passed to it. Loading a record copies its row into
' the boxes through TestaLido and locks the code box, so saves and deletes target the shown code.
' Clearing unlocks it and proposes the highest stored code plus one, and deletion is refused while
' RMIP2Recurso still references the code.
Imports VBLibrary
Imports System.Data.Odbc
Imports VBLibrary.VBLib
Imports VBLibrary.VB6Methods
Imports System.Windows.Forms.Form
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls
Imports VBLibrary.VBRUN

Partial Friend Class frmRMIPRecurso
    Inherits frmBase
    ''' <summary>
    ''' Control array built in InitializeComponents from the labels lbldsTopico_039 and
    ''' lbldsTopico_000, in that order.
    ''' </summary>
    Public lbldsTopico As VB6ControlArray(Of SULabel)

    ''' <summary>
    ''' Set to -1 by Form_Load; the first Form_Paint resets it to 0, so the paint-time clearing runs
    ''' once.
    ''' </summary>
    Dim locPrimeiraVez As Short
    ''' <summary>
    ''' Set to -1 by TestaLido once a row has been copied into the boxes, and to 0 when a lookup
    ''' finds nothing and at the end of each navigation.
    ''' </summary>
    Dim locTopicoExiste As Short
    Dim x As Short
    ''' <summary>
    ''' Holds the current row only while it is copied into the boxes; each reading routine closes it
    ''' after TestaLido has run.
    ''' </summary>
    Dim snpWk As DAORecordset

    Private Sub cmdAnterior_Click() Handles cmdAnterior.Click
        Try

            ' Runs only when this button holds the focus, so a click event raised while focus is
            ' elsewhere is ignored.
            If GetFocus <> cmdAnterior.hWnd Then Exit Sub


            ' The button stays disabled while the query runs, so repeated clicks cannot start a
            ' second query; it is re-enabled on the empty-result path and after the row is shown.
            cmdAnterior.Enabled = False
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            'Seleciona registro
            glbSQL = "SELECT * FROM RMIPrecurso WHERE cdRecurso in"
            ' The subquery finds the largest code below the shown one: with codes 1, 3 and 7 and 5
            ' shown, it selects 3. Val of an empty code box gives 0, so no lower row is found
            ' unless codes below 0 exist.
            glbSQL = glbSQL & " (SELECT max(cdRecurso) FROM RMIPrecurso WHERE cdRecurso < " & Val(mskcd.Text) & ")"
            'Abre SnapShot
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sbOpenSnapshot, glbPlataforma) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            'Nunca será menor que 1
            If glbSnapShot.EOF Then
                ' No lower code exists, so the shown record stays and focus returns to whichever
                ' box is editable.
                glbSnapShot.Close()
                Screen6.MousePointer = MousePointerConstants.vbDefault
                cmdAnterior.Enabled = True

                If mskcd.Enabled Then
                    supVoltaCampo(mskcd)
                Else
                    supVoltaCampo(txtDs)
                End If
                Exit Sub
            Else

                ' TestaLido reads the clone, which lets glbSnapShot be closed and reused by later
                ' queries.
                snpWk = glbSnapShot.Clone
                glbSnapShot.Close()
            End If

            ' Must run before snpWk.Close below, since it reads the row's fields.
            TestaLido()
            'Atualiza Button Bar
            sbbButtonBar.set_ButtonEnabled("Exclui", supPermiteExclusao(Me, False, False))
            sbbButtonBar.set_ButtonEnabled("Grava", supPermiteGravacao(Me, False, False))
            sbbButtonBar.set_ButtonEnabled("Limpa", True)
            'Desabilita controle de números/letras
            mskcd.Enabled = False
            'Volta foco para dsTopico
            supVoltaCampo(txtDs)
            cmdAnterior.Enabled = True
            snpWk.Close()
            locTopicoExiste = 0
            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdAnterior_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdAnterior.MouseDown

    End Sub

    ''' <summary>
    ''' Opens the shared lookup dialog on RMIPrecurso and loads the chosen code.
    ''' </summary>
    Private Sub mskcd_ButtonClick() Handles mskcd.ButtonClick

        Try

            DoEvents6()
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            'Tabela
            glbTituloConsulta = "Quadro"
            ' supConsultaTabela is configured only through these globals: the title, the table,
            ' the bracketed field list, the column widths and titles, the field to return and the
            ' query, ordered by code.
            glbNomeTabela = "RMIPrecurso"
            glbCampo = "[cdRecurso][dsRecurso]"
            glbTamanhoColunas = "7 20"
            'Nome das colunas
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdRecurso"
            glbSQL = "SELECT * FROM RMIPrecurso"
            glbSQL = glbSQL & " ORDER BY cdRecurso"
            ' Platform 1 names the database from glbDataBaseEmpresa; any other value uses the ODBC
            ' connection string. Whichever setting is not used is blanked.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If
            supConsultaTabela("", Nothing)

            ' With a selection, the chosen code is loaded through Leitura, which also locks the
            ' code box; without one, the code box keeps the focus.
            If glbItemSelect <> "" Then
                mskcd.Text = CStr(glbItemSelect)
                Leitura()
            Else
                supVoltaCampo(mskcd)
            End If

            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the row for the shown code inside a transaction, after the De/Para check, a
    ''' confirmation and an authorization check.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Dim strTitulo As String
        strTitulo = ""

        ' Only a code above 0 gets the confirmation prompt text.
        If Val(mskcd.Text) > 0 Then strTitulo = "M0002 - Confirma a exclusão?"
        ' Checked before asking, so a code still mapped in RMIP2Recurso is never offered for
        ' deletion.
        If PossuiDePara() Then
            supSMsgBox("Existe De/Para cadastrado para este código, para alterar exclua ou altere o De/Para!", vbExclamation)
            Exit Sub
        End If
        If supFMsgBox(strTitulo, vbYesNo + vbQuestion, 0) = vbYes Then
            ' From here on, runtime errors jump to Exclui_Topico_Erro.
            On Error GoTo Exclui_Topico_Erro
            If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
                'Mouse Pointer
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            supBeginTrans()
            'DELETE do registro
            glbSQL = "DELETE FROM  RMIPrecurso"
            glbSQL = glbSQL & " WHERE cdRecurso = " & Val(mskcd.Text)
            'Dispara instrução
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sbExecuteSQL, glbPlataforma) Then
                supRollback()
            Else
                ' After a commit the form is cleared, and the handler block below is skipped.
                supCommitTrans()
                supLimpaForm(Me)
                Exit Sub
            End If

Exclui_Topico_Erro:
            'Mouse Pointer
            Screen6.MousePointer = MousePointerConstants.vbDefault
            ' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, 2
            ' goes on to clear the form, and anything else leaves with the form unchanged.
            Select Case supVerificaErro(Err)
                Case 1
                    Resume
                Case 2
                Case Else
                    Exit Sub
            End Select
            'Limpa Form
            supLimpaForm(Me)
        End If

    End Sub

    ''' <summary>
    ''' Inserts or updates the row for the shown code with the typed description, choosing by
    ''' whether the code already exists.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        'Verifica se é permitido gravação
        If Not supPermiteGravacao(Me, False, True) Then Exit Sub
        'Verifica o preenchimento
        If Not supCampoPreenchido(mskcd) Then Exit Sub
        If Not supCampoPreenchido(txtDs) Then Exit Sub

        'Mouse Pointer
        Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' Errors from here on go to Grava_Topico_Erro.
        On Error GoTo Grava_Topico_Erro

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            'Mouse Pointer
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If
        If glbPlataforma = 1 Then GoTo Grava_Topico_PULA
Grava_Topico_PULA:

        'Begin Trans - VB
        supBeginTrans()

        ' The existence probe uses the same code as the write, so a newly typed code becomes an
        ' INSERT and a loaded one becomes an UPDATE.
        glbSQL = "SELECT TOP 1 * FROM RMIPrecurso "

        glbSQL = glbSQL & " where   cdRecurso = " & Val(mskcd.Text)

        'Abre SnapShot
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sbOpenSnapshot, glbPlataforma, snpWork) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        'Se o código do tópico existe atualiza seu registro
        If snpWork.EOF Then
            'INSERT do registro
            glbSQL = "INSERT INTO RMIPrecurso ("
            glbSQL = glbSQL & "cdRecurso, "
            glbSQL = glbSQL & "dsRecurso) VALUES ("
            ' Val turns the code text into a number ("12" becomes 12), so the code is written
            ' unquoted. The description passes through supDuplicaAspas and is wrapped in double
            ' quotes (Chr(34)).
            glbSQL = glbSQL & Val(mskcd.Text) & ", "
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(txtDs.Text) & Chr(34) & ")"
        Else
            'UPDATE do registro
            glbSQL = "UPDATE RMIPrecurso SET "

            ' Only the description changes; the code is the row's key and is not rewritten.
            glbSQL = glbSQL & "dsRecurso = " & Chr(34) & supDuplicaAspas(txtDs.Text) & Chr(34)
            glbSQL = glbSQL & " WHERE cdRecurso = " & Val(mskcd.Text)
        End If
        ' The probe recordset is closed before the write is run.
        snpWork.Close

        'Dispara instrução
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sbExecuteSQL, glbPlataforma) Then
            ' The form is cleared below whether the write committed or rolled back.
            supRollback()
        Else
            supCommitTrans()
        End If

        'Limpa Form
        supLimpaForm(Me)
        Exit Sub
Grava_Topico_Erro:
        'Mouse Pointer
        Screen6.MousePointer = MousePointerConstants.vbDefault

        ' A result of 1 retries the failing statement and 2 clears the form; other results end the
        ' procedure with the form as it was.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Empties the boxes, proposes the highest code plus one through sequencia and puts focus on
    ''' the code box.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try
            Limpa_form()
            sequencia()
            supVoltaCampo(mskcd)
            Me.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the row with the lowest code, in the same steps as cmdAnterior_Click; on an empty
    ''' table the form is left as it is.
    ''' </summary>
    Private Sub cmdPrimeiro_Click() Handles cmdPrimeiro.Click
        Try

            If GetFocus <> cmdPrimeiro.hWnd Then Exit Sub

            cmdPrimeiro.Enabled = False
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            'Seleciona primeiro registro
            glbSQL = "SELECT TOP 1 * FROM RMIPrecurso ORDER BY cdRecurso"

            'Abre SnaP Shot
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sbOpenSnapshot, glbPlataforma) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = MousePointerConstants.vbDefault
                cmdPrimeiro.Enabled = True
                Exit Sub
            Else

                snpWk = glbSnapShot.Clone
                glbSnapShot.Close()
            End If

            TestaLido()
            'Atualiza Button Bar
            sbbButtonBar.set_ButtonEnabled("Exclui", supPermiteExclusao(Me, False, False))
            sbbButtonBar.set_ButtonEnabled("Grava", supPermiteGravacao(Me, False, False))
            sbbButtonBar.set_ButtonEnabled("Limpa", True)

            'Desabilita controle de números/letras
            mskcd.Enabled = False
            supVoltaCampo(txtDs)
            cmdPrimeiro.Enabled = True
            Screen6.MousePointer = MousePointerConstants.vbDefault
            locTopicoExiste = 0
            snpWk.Close()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdPrimeiro_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdPrimeiro.MouseDown

    End Sub

    ''' <summary>
    ''' Shows the row with the next higher code. With an empty code box Val gives 0, so this finds
    ''' the lowest code above 0.
    ''' </summary>
    Private Sub cmdProximo_Click() Handles cmdProximo.Click
        Try

            If GetFocus <> cmdProximo.hWnd Then Exit Sub
            cmdProximo.Enabled = False
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            'Seleciona registro

            glbSQL = "SELECT TOP 1 * FROM RMIPrecurso WHERE cdRecurso > " & Val(mskcd.Text) & " ORDER BY cdRecurso "

            'Abre SnapShot
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sbOpenSnapshot, glbPlataforma) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' The shown code is already the highest, so nothing changes and focus returns to the
            ' editable box.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = MousePointerConstants.vbDefault
                cmdProximo.Enabled = True

                If mskcd.Enabled Then
                    supVoltaCampo(mskcd)
                Else
                    supVoltaCampo(txtDs)
                End If
                Exit Sub
            Else
                snpWk = glbSnapShot.Clone
                glbSnapShot.Close()
            End If

            TestaLido()
            'Atualiza Button Bar
            sbbButtonBar.set_ButtonEnabled("Exclui", supPermiteExclusao(Me, False, False))
            sbbButtonBar.set_ButtonEnabled("Grava", supPermiteGravacao(Me, False, False))
            sbbButtonBar.set_ButtonEnabled("Limpa", True)
            'Desabilita controle de números/letras
            mskcd.Enabled = False
            'Volta foco para dsTopico
            supVoltaCampo(txtDs)
            cmdProximo.Enabled = True
            snpWk.Close()
            locTopicoExiste = 0
            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdProximo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdProximo.MouseDown

    End Sub

    ''' <summary>
    ''' Finds the highest code by ordering descending and taking the first row.
    ''' </summary>
    Private Sub cmdUltimo_Click() Handles cmdUltimo.Click
        Try

            If GetFocus <> cmdUltimo.hWnd Then Exit Sub

            cmdUltimo.Enabled = False
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            'Seleciona último registro
            glbSQL = "SELECT TOP 1 * FROM RMIPrecurso ORDER BY cdRecurso DESC"

            'Abre SnapShot
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sbOpenSnapshot, glbPlataforma) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            'Nunca será menor que 1
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = MousePointerConstants.vbDefault
                cmdUltimo.Enabled = True
                Exit Sub
            Else
                snpWk = glbSnapShot.Clone
                glbSnapShot.Close()
            End If
            TestaLido()
            'Atualiza Button Bar
            sbbButtonBar.set_ButtonEnabled("Exclui", supPermiteExclusao(Me, False, False))
            sbbButtonBar.set_ButtonEnabled("Grava", supPermiteGravacao(Me, False, False))
            sbbButtonBar.set_ButtonEnabled("Limpa", True)
            'Desabilita controle de números/letras
            mskcd.Enabled = False
            'Volta foco para dsTopico
            supVoltaCampo(txtDs)
            cmdUltimo.Enabled = True
            snpWk.Close()
            locTopicoExiste = 0
            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdUltimo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdUltimo.MouseDown

    End Sub

    ''' <summary>
    ''' Prepares the empty form with a proposed code and arms the one-time clearing on first paint.
    ''' </summary>
    Private Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Me)

            locPrimeiraVez = -1
            Limpa_form()
            sequencia()
            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when RMIP2Recurso has at least one row whose cdrecursoRMIP equals the shown
    ''' code.
    ''' </summary>
    Public Function PossuiDePara() As Boolean
        PossuiDePara = False
        glbSQL = "Select * from RMIP2Recurso "
        glbSQL = glbSQL + " Where cdrecursoRMIP = " & Val(mskcd.Text)

        ' Not of a successful open is False, and False = 0 holds, so EOF is tested only when the
        ' query opened; a failed open leaves the result False.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sbOpenSnapshot, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                PossuiDePara = True
            End If
        End If

    End Function

    Private Sub Form_Paint()
        Try

            ' The clearing runs on the first paint only, because the flag is reset at once.
            If locPrimeiraVez = -1 Then
                locPrimeiraVez = 0
                supLimpaForm(Me)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        On Error GoTo FileErr

        Exit Sub

FileErr:
        Resume Next
    End Sub

    ''' <summary>
    ''' Loads the row for the code in mskcd. When none exists, the code stays locked and the
    ''' description empty, so a new record can be typed and saved under that code.
    ''' </summary>
    Private Sub Leitura()

        'Desabilita botão grava
        sbbButtonBar.set_ButtonEnabled("Grava", supPermiteGravacao(Me, False, False))
        mskcd.Enabled = False
        txtDs.Text = ""
        'Abre snapshot
        glbSQL = "SELECT * FROM RMIPrecurso where cdRecurso = " & Val(mskcd.Text)

        ' snpWk is passed in to receive the result, instead of glbSnapShot.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sbOpenSnapshot, glbPlataforma, snpWk) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If
        If snpWk.EOF Then
            locTopicoExiste = 0
            snpWk.Close()
            Exit Sub
        Else
            TestaLido()
            'Fecha o SnapShot
            snpWk.Close()
            sbbButtonBar.set_ButtonEnabled("Exclui", supPermiteExclusao(Me, False, False))
            supVoltaCampo(txtDs)
            DoEvents6()
        End If
    End Sub

    ''' <summary>
    ''' Empties and unlocks both boxes. Grava and Exclui stay disabled until Leitura or a navigation
    ''' button re-evaluates them.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            mskcd.Text = ""
            txtDs.Text = ""
            mskcd.Enabled = True

            sbbButtonBar.set_ButtonEnabled("Grava", False)
            sbbButtonBar.set_ButtonEnabled("Exclui", False)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mskcd_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcd.KeyDown
        Try

            Dim keyCodeConst As Short = KeyCode
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the code box validates it, requires a value, then looks the code up.
    ''' </summary>
    Private Sub mskcd_Leave() Handles mskcd.Leave

        Try

            If Not supValidaCampo(mskcd) Then Exit Sub
            If Not supCampoPreenchido(mskcd) Then
                supVoltaCampo(mskcd)
                Exit Sub
            End If

            'Verifica existência do tóipico
            locTopicoExiste = 0
            Leitura()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Proposes the next code as the highest stored code plus one, so a maximum of 12 gives 13; on
    ''' an empty table MAX returns NULL, which gives 1.
    ''' </summary>
    Private Sub sequencia()

        glbSQL = "SELECT MAX(cdRecurso) as Ultimo FROM RMIPrecurso "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sbOpenSnapshot, glbPlataforma) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If
        If Not IsNull(glbSnapShot.Item("Ultimo").Value) Then
            mskcd.Text = CStr(glbSnapShot.Item("Ultimo").Value + 1)
        Else
            mskcd.Text = "1"
        End If
        'Fecha o SnapShot
        glbSnapShot.Close()
    End Sub

    ''' <summary>
    ''' Copies the current snpWk row into the boxes, so snpWk must be open and positioned on a row.
    ''' A NULL or blank description shows as an empty box.
    ''' </summary>
    Private Sub TestaLido()
        mskcd.Text = snpWk.Item("cdRecurso").Value
        'dsTopico
        If IsNullOrSpace(snpWk.Item("dsRecurso").Value) Then
            txtDs.Text = ""
        Else
            txtDs.Text = snpWk.Item("dsRecurso").Value
        End If

        locTopicoExiste = -1
    End Sub

    Private Sub txtDs_Leave() Handles txtDs.Leave
        Try
            supValidaCampo(txtDs)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        lbldsTopico = New VB6ControlArray(Of SULabel)(New SULabel() {lbldsTopico_039, lbldsTopico_000})
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
