' Maintains the RMIPLocalizacao table of numeric codes and descriptions. The form lets the user
' step to the first, previous, next or last record, pick one from a lookup grid, or load one by
' leaving the code field; it saves as an insert or an update, deletes, and proposes the next free
' code. When supCreateRecordset is called without a target recordset, the code reads its result
' from the shared glbSnapShot; otherwise it reads the recordset passed in. Navigation clones
' glbSnapShot into snpWk, and TestaLido copies snpWk into the controls. Once a record is shown the
' code field stays locked until the form is cleared, and writes run inside supBeginTrans with
' commit or rollback.
Imports SULibrary
Imports VBLibrary

Partial Friend Class frmRMIPMunicipio

    ''' <summary>
    ''' Holds True (-1 as a Short) from Form_Load until the first Form_Paint, so the form is cleared
    ''' exactly once after it first appears.
    ''' </summary>
    Private locPrimeiraVez As Short
    ''' <summary>
    ''' Set to True (-1) by TestaLido when a record has been copied into the controls. It is reset
    ''' to 0 when a read finds nothing and after each navigation.
    ''' </summary>
    Private locTopicoExiste As Short
    Private x As Short
    ''' <summary>
    ''' Work recordset that TestaLido reads from. Callers must fill it, either as a clone of
    ''' glbSnapShot or by passing it to supCreateRecordset, before calling TestaLido, and they close
    ''' it afterwards.
    ''' </summary>
    Private snpWk As VBLibrary.DAORecordset
    ''' <summary>
    ''' Control array built in InitializeComponents from the two labels lbldsTopico_039 and
    ''' lbldsTopico_000, in that order.
    ''' </summary>
    Public lbldsTopico As VBLibrary.VB6ControlArray(Of SUControls.SULabel)

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        lbldsTopico = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lbldsTopico_039, lbldsTopico_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Loads the record whose code is the largest one below the code in mskcd. With codes 5, 10 and
    ''' 15 and the current code 12, the subquery gives max = 10, so record 10 is shown.
    ''' </summary>
    Private Sub cmdAnterior_Click() Handles cmdAnterior.Click

        Try

            ' The click is handled only when this button holds keyboard focus. A Click raised
            ' while focus is elsewhere does nothing.
            If GetFocus() <> cmdAnterior.hWnd Then Exit Sub
            ' The button is disabled while the query runs, and it is enabled again on the
            ' no-record path and on the success path.
            cmdAnterior.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Montagem da cláusula SQL
            glbSQL = "SELECT * FROM RMIPLocalizacao WHERE cdLocalizacao in"
            ' Val turns empty or non-numeric text into 0, and CInt makes the number an integer
            ' literal in the SQL. With an empty field, only codes below 0 would match.
            glbSQL = glbSQL & " (SELECT max(cdLocalizacao) FROM RMIPLocalizacao WHERE cdLocalizacao < " & CStr(CInt(Val(mskcd.Text))) & ")"

            'Execução da cláusula SQL
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.suFORWARDONLY, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' No lower code exists, so the current record stays on screen. Focus returns to the
            ' code field if it is still editable, or to the description otherwise.
            If glbSnapShot.EOF Then

                glbSnapShot.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdAnterior.Enabled = True
                If mskcd.Enabled Then
                    supVoltaCampo(mskcd)
                Else
                    supVoltaCampo(txtDs)
                End If
                Exit Sub
            End If

            'Exibição do conteúdo do registro lido
            snpWk = glbSnapShot.Clone
            glbSnapShot.Close()
            TestaLido()

            ' Delete and Save become available only as far as the permission checks allow for a
            ' loaded record. Clear is always enabled.
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Limpa") = True
            ' Locks the key of the loaded record, so a later save updates this code and cannot
            ' create a different one.
            mskcd.Enabled = False

            supVoltaCampo(txtDs)
            cmdAnterior.Enabled = True
            snpWk.Close()
            locTopicoExiste = 0
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdAnterior_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdAnterior.MouseDown

    End Sub

    Private Sub mskcd_ButtonClick() Handles mskcd.ButtonClick

        Try

            ' Sets up the globals that supConsultaTabela reads to build the lookup grid: title,
            ' table, bracketed field list, column widths, column headers and the field to return.
            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


            glbTituloConsulta = "Região"

            glbNomeTabela = "RMIPLocalizacao"

            glbCampo = "[cdLocalizacao]" &
                       "[dsLocalizacao]"

            ' Column widths are given in the same order as glbCampo and glbNomeColunas, 7 for the
            ' code and 120 for the description.
            glbTamanhoColunas = "7 120"

            glbNomeColunas = "[Código] [Descrição]"

            glbRetorno = "cdLocalizacao"

            glbSQL = "SELECT * FROM RMIPLocalizacao"
            glbSQL = glbSQL & " ORDER BY cdLocalizacao"

            ' With platform 1 the lookup is given the DAO database name and an empty connect
            ' string. Any other platform gets the ODBC connect string and an empty database name.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            supConsultaTabela("", Nothing)

            ' glbItemSelect holds the code chosen in the lookup. An empty value means nothing was
            ' picked, so focus just goes back to the code field.
            If glbItemSelect <> "" Then
                mskcd.Text = glbItemSelect
                Leitura()
            Else
                supVoltaCampo(mskcd)
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the current code after two checks. It first refuses the delete if a De/Para row in
    ''' RMIP2Localizacao still points at the code, and then asks the user to confirm.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui


        Dim strMsgEx As String

        strMsgEx = ""
        ' The confirmation text is set only for a positive code.
        If Val(mskcd.Text) > 0 Then
            strMsgEx = "M0002 - Confirma a exclusão?"
        End If

        If PossuiDePara() = True Then
            supSMsgBox("Existe De/Para cadastrado para este código, para alterar exclua ou altere o De/Para!",
                MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If (supFMsgBox(strMsgEx,
                           MsgBoxStyle.Question + MsgBoxStyle.YesNo, 0) = MsgBoxResult.Yes) Then
            ' From here on, runtime errors jump to L0. supVerificaErro decides what follows: 1
            ' resumes at the failing statement to retry it, 2 clears the form, and any other value
            ' leaves the form as it is.
            On Error GoTo L0
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            supBeginTrans()

            glbSQL = "DELETE FROM " & " RMIPLocalizacao"
            glbSQL = glbSQL & " WHERE cdLocalizacao = " & CStr(Val(mskcd.Text))
            ' A successful DELETE commits, clears the form and exits before L0. A failed one rolls
            ' back and then falls through into the L0 dispatch.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.suDYNASET, glbPlataforma) Then
                supRollback()
            Else
                supCommitTrans()
                supLimpaForm(Me)
                Exit Sub
            End If

L0:
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Select Case supVerificaErro(Err)
                Case 1
                    Resume
                Case 2
                Case Else
                    Exit Sub
            End Select

            supLimpaForm(Me)
        End If
    End Sub

    ''' <summary>
    ''' Saves the form by first checking, inside the transaction, whether the code already exists.
    ''' Code 7 with no row builds INSERT INTO RMIPLocalizacao (cdLocalizacao, dsLocalizacao) VALUES
    ''' (7, "text"); an existing 7 builds UPDATE ... SET dsLocalizacao = "text" WHERE cdLocalizacao
    ''' = 7.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava


        If Not supPermiteGravacao(Me, False, True) Then
            Exit Sub
        End If


        ' Both the code and the description must be filled before anything is written.
        If Not supCampoPreenchido(mskcd) Then Exit Sub
        If Not supCampoPreenchido(txtDs) Then Exit Sub

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Errors from here jump to L2, where result 1 retries the failing statement and 2 clears
        ' the form.
        On Error GoTo L2

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        supBeginTrans()

        glbSQL = "SELECT TOP 1 * FROM RMIPLocalizacao "
        glbSQL = (glbSQL & " where   cdLocalizacao = " & CStr(Val(mskcd.Text)))

        ' The existence check reads into snpWork, not glbSnapShot, so the shared recordset is left
        ' free for the write that follows.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.suFORWARDONLY, glbPlataforma, snpWork) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If snpWork.EOF Then
            glbSQL = "INSERT INTO RMIPLocalizacao ("
            glbSQL = glbSQL & "cdLocalizacao, "
            glbSQL = glbSQL & "dsLocalizacao" & ") VALUES ("
            glbSQL = glbSQL & CStr(Val(mskcd.Text)) & ", "
            ' The description is passed through supDuplicaAspas and then wrapped in double-quote
            ' characters, because it is concatenated straight into the SQL text.
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(txtDs.Text) & Chr(34) & ")"

        Else
            glbSQL = "UPDATE RMIPLocalizacao SET "
            glbSQL = glbSQL & "dsLocalizacao = " & Chr(34) & supDuplicaAspas(txtDs.Text) & Chr(34)
            glbSQL = (glbSQL & " WHERE cdLocalizacao = " & CStr(Val(mskcd.Text)))

        End If


        ' The lookup recordset is closed before the INSERT or UPDATE is executed.
        snpWork.Close()

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.suDYNASET, glbPlataforma) Then
            supRollback()
        Else
            supCommitTrans()
        End If


        ' The form is cleared after the write whether it committed or rolled back.
        supLimpaForm(Me)

        Exit Sub

L2:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)

            Case 1

                Resume

            Case 2

                supLimpaForm(Me)

        End Select

    End Sub

    ''' <summary>
    ''' Resets the form for a new entry: fields are emptied, the code is unlocked and prefilled with
    ''' the next free code, and focus goes to the code field.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try

            Limpa_form()

            sequencia()
            supVoltaCampo(mskcd)

            Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the record with the lowest code. If the table is empty, the button is enabled again
    ''' and nothing changes on screen.
    ''' </summary>
    Private Sub cmdPrimeiro_Click() Handles cmdPrimeiro.Click
        Try

            If GetFocus() <> cmdPrimeiro.hWnd Then Exit Sub

            cmdPrimeiro.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


            'Montagem da cláusula SQL
            glbSQL = "SELECT TOP 1 * FROM RMIPLocalizacao ORDER BY cdLocalizacao"

            'Execução da cláusula SQL
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.suFORWARDONLY, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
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
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            locTopicoExiste = 0
            snpWk.Close()

        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdPrimeiro_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdPrimeiro.MouseDown

    End Sub

    ''' <summary>
    ''' Loads the first record whose code is greater than the current one, using TOP 1 ordered
    ''' ascending. An empty code field (Val gives 0) therefore yields the lowest positive code.
    ''' </summary>
    Private Sub cmdProximo_Click() Handles cmdProximo.Click
        Try

            If GetFocus() <> cmdProximo.hWnd Then Exit Sub
            cmdProximo.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Montagem da cláusula SQL
            glbSQL = "SELECT TOP 1 * FROM RMIPLocalizacao WHERE cdLocalizacao > " & CStr(CInt(Val(mskcd.Text))) & " " &
                     "ORDER BY cdLocalizacao "

            'Execução da cláusula SQL
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.suFORWARDONLY, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' No higher code exists, so the current record stays and focus returns as in
            ' cmdAnterior.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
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
            locTopicoExiste = 0
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdProximo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdProximo.MouseDown

    End Sub

    ''' <summary>
    ''' Loads the record with the highest code, using TOP 1 ordered descending.
    ''' </summary>
    Private Sub cmdUltimo_Click() Handles cmdUltimo.Click
        Try

            If GetFocus() <> cmdUltimo.hWnd Then Exit Sub
            cmdUltimo.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Montagem da cláusula SQL
            glbSQL = "SELECT TOP 1 * FROM RMIPLocalizacao ORDER BY cdLocalizacao DESC"

            'Execução da cláusula SQL
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.suFORWARDONLY, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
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

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdUltimo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdUltimo.MouseDown

    End Sub

    ''' <summary>
    ''' Applies the default properties, marks the form for its first-paint clear, empties the fields
    ''' and proposes the next code.
    ''' </summary>
    Private Sub Form_Load()

        Try


            ajustaPropriedadesPadrao(Me)

            locPrimeiraVez = True

            Limpa_form()
            sequencia()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when at least one RMIP2Localizacao row has cdLocalizacaoRMIP equal to the code
    ''' in mskcd. The row is read from glbSnapShot.
    ''' </summary>
    Function PossuiDePara() As Boolean

        PossuiDePara = False

        glbSQL = "Select * from RMIP2Localizacao "
        glbSQL = glbSQL & " Where cdLocalizacaoRMIP = " & CStr(Val(mskcd.Text))

        ' When the query succeeds, Not True is False, which compares equal to 0, so the EOF test
        ' runs only after a successful query. A failed query leaves the result False.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.suFORWARDONLY, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                PossuiDePara = True
            End If
        End If

    End Function

    Private Sub Form_Paint()

        Try

            ' Runs only on the first paint, because the flag is cleared before supLimpaForm is
            ' called.
            If locPrimeiraVez = True Then
                locPrimeiraVez = False
                supLimpaForm(Me)
            End If

        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

        On Error GoTo L0

        Exit Sub

L0:
        Resume Next

    End Sub

    ''' <summary>
    ''' Reads the code typed in mskcd into snpWk and locks the code field. If no row exists, the
    ''' description stays empty and Delete stays as it was, so saving will insert the typed code as
    ''' a new record.
    ''' </summary>
    Private Sub Leitura()


        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

        mskcd.Enabled = False
        ' The description is emptied before the read, so a code that is not found never shows the
        ' previous record's text.
        txtDs.Text = ""

        glbSQL = "SELECT * FROM RMIPLocalizacao where cdLocalizacao = " & CStr(Val(mskcd.Text))
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.suFORWARDONLY, glbPlataforma, snpWk) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Exit Sub
        End If


        If snpWk.EOF Then

            locTopicoExiste = 0
            snpWk.Close()
            Exit Sub

        End If

        ' TestaLido runs only when a row was found, since it reads the cdLocalizacao and
        ' dsLocalizacao fields of snpWk.
        TestaLido()

        snpWk.Close()

        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)


        supVoltaCampo(txtDs)
        VB6Methods.DoEvents6()


    End Sub

    ''' <summary>
    ''' Returns the form to entry mode: empty fields, an editable code, and Save and Delete disabled
    ''' until a code is read or navigated to.
    ''' </summary>
    Private Sub Limpa_form()

        Try

            mskcd.Text = ""
            txtDs.Text = ""

            mskcd.Enabled = True

            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mskcd_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcd.KeyDown
        Try

            Select Case KeyCode
            End Select
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' On leaving the code field, the value is validated and then required to be filled; an empty
    ''' field keeps focus. A valid code is then looked up through Leitura.
    ''' </summary>
    Private Sub mskcd_Leave() Handles mskcd.Leave

        Try

            If Not supValidaCampo(mskcd) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskcd) Then
                supVoltaCampo(mskcd)
                Exit Sub
            End If

            locTopicoExiste = 0

            Leitura()
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Proposes MAX(cdLocalizacao) + 1 as the new code. With a highest code of 41 the field shows
    ''' 42, and an empty table returns NULL, so the field shows 1.
    ''' </summary>
    Private Sub sequencia()

        glbSQL = "SELECT MAX(cdLocalizacao) as Ultimo FROM RMIPLocalizacao "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.suFORWARDONLY, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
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
    ''' Copies the current row of snpWk into the code and description fields. A null or blank
    ''' description becomes an empty string, and the form is marked as showing an existing record.
    ''' </summary>
    Private Sub TestaLido()

        mskcd.Text = snpWk("cdLocalizacao").Value

        If IsNullOrSpace(snpWk("dsLocalizacao").Value) = True Then
            txtDs.Text = ""

        Else
            txtDs.Text = snpWk("dsLocalizacao").Value

        End If

        locTopicoExiste = True

    End Sub

    ''' <summary>
    ''' Validates the description when focus leaves it. The result is not used to keep focus in the
    ''' field.
    ''' </summary>
    Private Sub txtDs_Leave() Handles txtDs.Leave

        Try
            supValidaCampo(txtDs)
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
