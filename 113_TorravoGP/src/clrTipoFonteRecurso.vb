' Maintains the SOLLERIO_TipoFonteRecurso_GP table, where each row is a Short code with a
' description, through a form with a code mask, a description mask and a button bar. Form_Load and
' Limpa clear both masks and disable Grava and Exclui. Picking a code with the lookup button or
' leaving the code field calls LeituraTCE, which locks the code, fills in the description and
' enables the buttons according to permissions. Grava then inserts or updates the row by code, and
' Exclui deletes it after a confirmation and a check against Unidade Orçamentária rows. Every
' statement is an SQL string run through supCreateRecordset on the company database, and the
' lookup and the reads pass data through the glb globals and glbSnapShot.
Imports SULibrary

Public Class clrTipoFonteRecurso
    Inherits SULibrary.SUControlador

    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)


    End Sub

    ''' <summary>
    ''' Code field. Wherever its text is used as a key it goes through CShort, so non-numeric text
    ''' raises an error that the handlers' Catch blocks pass to supTrataErro.
    ''' </summary>
    Public WithEvents mskcdTipoFonteRecurso As SUControls.ISUMask
    Public WithEvents mskdsTipoFonteRecurso As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Private Function funPodeExcluir(parcdTipoFonteRecurso As Short) As Boolean

        funPodeExcluir = True

        Dim rs As VBLibrary.DAORecordset

        Dim strSQL As String

        strSQL = "Select Top 1 * from SOLLERIO_Verba_GP,SOLLERIO_VerbaRemun13_GP,SOLLERIO_VerbaRemunFolhaRescisao_GP" _
                 & " where SOLLERIO_Verba_GP.cdTipoFonteRecurso = " & CStr(parcdTipoFonteRecurso) _
                 & " or SOLLERIO_VerbaRemun13_GP.cdTipoFonteRecurso = " & CStr(parcdTipoFonteRecurso) _
                 & " or SOLLERIO_VerbaRemunFolhaRescisao_GP.cdTipoFonteRecurso = " & CStr(parcdTipoFonteRecurso)


        If supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, _
               glbPlataforma, rs) = -1 Then
            Exit Function
        End If

        funPodeExcluir = (rs.RecordCount = 0)

        If funPodeExcluir = False Then
            supSMsgBox("Não será possível excluir o registro em questão, pois o mesmo está " & _
                    "relacionado a alguma Verba.", _
            MsgBoxStyle.Exclamation)
        End If

        rs.Close()
    End Function

    'OBJETIVO: VERIFICAR SE EXISTE O CÓDIGO DE TIPO DE FONTE DE RECURSO INFORMADO
    Private Function funExisteCodigo(parcdTipoFonteRecurso As Short) As Boolean

        Dim strSQL As String


        strSQL = "Select Top 1 cdTipoFonteRecurso from SOLLERIO_TipoFonteRecurso_GP " _
               & "where cdTipoFonteRecurso = " & CStr(parcdTipoFonteRecurso)
        ' The result starts as False. When supCreateRecordset returns anything but -1, the
        ' function leaves with that False after restoring the mouse pointer, and Grava then takes
        ' the INSERT path.
        If supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, _
           glbPlataforma) <> -1 Then
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        ' On -1 the query's rows are in glbSnapShot, and a row there means the code already
        ' exists.
        funExisteCodigo = (Not glbSnapShot.EOF)

    End Function

    'OBJETIVO: ACESSAR A TABELA TIPO FONTE RECURSO
    Public Sub mskcdTipoFonteRecurso_ButtonClick()

        Try

            VBLibrary.VB6Methods.DoEvents6()

            ' The lookup reads its source from globals: the Access platform uses the database by
            ' name with an empty connect string, and any other platform uses the ODBC connect
            ' string with no name.
            If glbPlataforma = enuPlataforma.Access Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            ' Title, table, the bracketed field and column lists and the return list describe the
            ' lookup grid; glbRetorno puts the code first and the description second.
            glbTituloConsulta = "Tipo de Fonte de Recurso"
            glbNomeTabela = "SOLLERIO_TipoFonteRecurso_GP"
            glbCampo = "[cdTipoFonteRecurso] [dsTipoFonteRecurso]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdTipoFonteRecurso dsTipoFonteRecurso"
            glbSQL = "SELECT cdTipoFonteRecurso, dsTipoFonteRecurso FROM SOLLERIO_TipoFonteRecurso_GP ORDER BY cdTipoFonteRecurso"


            ' supConsultaTabela leaves the chosen row in glbItemSelect, or leaves it empty when
            ' nothing was picked.
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then

                ' Each supRetiraRetorno call takes the next returned value, so these two calls
                ' must stay in this order to match glbRetorno.
                mskcdTipoFonteRecurso.Text = supRetiraRetorno()
                mskdsTipoFonteRecurso.Text = supRetiraRetorno()

                ' Clearing glbItemSelect keeps a later lookup from reusing this selection.
                glbItemSelect = ""

                ' Sending Tab moves focus off the code field as if the user had tabbed out, so the
                ' code's Leave handling can load the record.
                modRotinas.SendKeys("{TAB}", False)

            End If

        Catch objException As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    'OBJETIVO: VERIFICAÇÃO DO TIPO DE FONTE DE RECURSO INFORMADO 
    Public Sub mskcdTipoFonteRecurso_Leave()

        Try

            ' Code "0" skips validation and the filled-field check and is read at once; LeituraTCE
            ' also treats an empty code as 0.
            If mskcdTipoFonteRecurso.Text = "0" Then
                LeituraTCE()
                Exit Sub
            End If

            ' Any other code must pass supValidaCampo and then supCampoPreenchido before it is
            ' read; failing either one just leaves the handler.
            If supValidaCampo(mskcdTipoFonteRecurso) = False Then
                Exit Try
            End If

            If supCampoPreenchido(mskcdTipoFonteRecurso) = False Then
                Exit Try
            End If

            LeituraTCE()

        Catch objException As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub


    Public Sub mskdsTipoFonteRecurso_Leave()

        Try

            ' The description is only validated when the field is left; nothing is read or saved
            ' here.
            If supValidaCampo(mskdsTipoFonteRecurso) = False Then
                Exit Try
            End If

            If supCampoPreenchido(mskdsTipoFonteRecurso) = False Then
                Exit Try
            End If


        Catch objException As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    'OBJETIVO: VERIFICA INTEGRIDADE REFERENCIAL
    Private Function funVerificaIntegridade(parcdTipoFonteRecurso As Short) As Boolean

        ' The result starts True and turns False only when the opened recordset holds Unidade
        ' Orçamentária rows that use this code, and in that case a warning is shown.
        funVerificaIntegridade = True

        Dim rs As VBLibrary.DAORecordset

        Dim strSQL As String

        strSQL = "Select * from SOLLERIO_UnidadeOrcamentaria_GP "

        strSQL = strSQL + " WHERE SOLLERIO_UnidadeOrcamentaria_GP.cdTipoFonteRecurso = " & CStr(parcdTipoFonteRecurso)

        If supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, _
               glbPlataforma, rs) = -1 Then
            Exit Function
        End If

        funVerificaIntegridade = (rs.RecordCount = 0)

        If funVerificaIntegridade = False Then
            supSMsgBox("Não será possível excluir o registro, pois o mesmo está " & _
                    "relacionado a alguma Unidade Orçamentária.", _
            MsgBoxStyle.Exclamation)
        End If

        rs.Close()
    End Function

    Public Sub sbbButtonBar_Exclui()


        Try

            ' As in the Leave handler, code "0" is exempt from the filled-field check.
            If mskcdTipoFonteRecurso.Text <> "0" Then
                If Not supCampoPreenchido(mskcdTipoFonteRecurso) Then Exit Try
            End If

            ' Declining the confirmation clears the form and stops.
            If Not supConfirmaExclusao() Then
                supLimpaForm(Form)
                Exit Try
            End If

            ' Linked Unidade Orçamentária rows block the delete before authorization is checked.
            If Not funVerificaIntegridade(CShort(mskcdTipoFonteRecurso.Text)) Then Exit Try

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Try
            End If

            Dim plataforma = glbPlataforma

            ' The DELETE runs inside a transaction. A result other than -1 from supCreateRecordset
            ' rolls back and clears the form.
            supBeginTrans()

            If supCreateRecordset("DELETE FROM SOLLERIO_TipoFonteRecurso_GP WHERE cdTipoFonteRecurso = " & CStr(CShort(mskcdTipoFonteRecurso.Text)), _
                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.ExecSQL, _
                glbPlataforma) <> -1 Then

                supRollback()
                supLimpaForm(Form)
            End If

            supCommitTrans()

        Catch objException As Exception

            Call supTrataErro(Err, Nothing)

            Exit Try

        Finally

            ' supLimpaForm runs on every exit path, whether the delete succeeded, stopped early
            ' through Exit Try, or failed with an error.
            Call supLimpaForm(Form)

        End Try

    End Sub

    Public Sub sbbButtonBar_Grava()

        Try

            ' Code "0" is accepted without the filled check, but a description is always required
            ' before Grava authorization is checked.
            If mskcdTipoFonteRecurso.Text <> "0" Then
                If Not supCampoPreenchido(mskcdTipoFonteRecurso) Then Exit Try
            End If

            If Not supCampoPreenchido(mskdsTipoFonteRecurso) Then Exit Try

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Try
            End If

            Dim strSQL As String

            supBeginTrans()

            ' funExisteCodigo picks the statement: a new code gets an INSERT and an existing one
            ' gets an UPDATE of its description only, so the stored code never changes through
            ' this form.
            If Not funExisteCodigo(CShort(mskcdTipoFonteRecurso.Text)) Then

                strSQL = "INSERT INTO SOLLERIO_TipoFonteRecurso_GP (cdTipoFonteRecurso,dsTipoFonteRecurso) VALUES ("

                ' CStr(CShort(...)) normalizes the key; for example, the text "007" is written as
                ' 7 in the SQL.
                strSQL = strSQL + CStr(CShort(mskcdTipoFonteRecurso.Text)) + ", "
                ' The description passes through supDuplicaAspas and is then wrapped in double
                ' quotes as the string literal.
                strSQL = strSQL + """" + supDuplicaAspas(mskdsTipoFonteRecurso.Text) + """)"

            Else

                strSQL = "UPDATE SOLLERIO_TipoFonteRecurso_GP SET "

                strSQL = strSQL + "dsTipoFonteRecurso = " + """" + supDuplicaAspas(mskdsTipoFonteRecurso.Text) + """"
                strSQL = strSQL + " WHERE cdTipoFonteRecurso = " + CStr(CShort(mskcdTipoFonteRecurso.Text))

            End If

            ' As with the delete, any result other than -1 rolls back and clears the form.
            If SULibrary.modSUSQL.supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecSQL, glbPlataforma) <> -1 Then
                supRollback()
                Call supLimpaForm(Form)
            End If

            supCommitTrans()

        Catch objException As Exception

            Call supTrataErro(Err, Nothing)

            Exit Try

        Finally

            ' The form is cleared after every save attempt, so the user has to enter the code
            ' again to see the stored row.
            Call supLimpaForm(Form)

        End Try

    End Sub


    Public Sub sbbButtonBar_Limpa()

        Try

            ' The fields and buttons are reset, then the code field that LeituraTCE locked is
            ' enabled again and focus goes back to it through supVoltaCampo.
            Inicializacao_de_Campos()

            mskcdTipoFonteRecurso.Enabled = True
            supVoltaCampo(mskcdTipoFonteRecurso)

        Catch objException As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub Form_Load()

        Try

            ' Default properties and a fresh clear come before field initialization, which leaves
            ' Grava and Exclui disabled until a record is read.
            ajustaPropriedadesPadrao(Form)

            Call LimpaFormNovo(Form)

            Inicializacao_de_Campos()

        Catch objException As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub


    'OBJETIVO: INICIALIZAR OS CAMPOS 
    Private Sub Inicializacao_de_Campos()

        VBLibrary.VB6Methods.DoEvents6()

        mskcdTipoFonteRecurso.Clear()
        mskdsTipoFonteRecurso.Clear()


        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False

    End Sub

    Private Sub LeituraTCE()
        Dim strSQL As String

        ' Grava is enabled from supPermiteGravacao even for a new code, and the code field is
        ' locked so the key cannot change while it is being edited.
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        mskcdTipoFonteRecurso.Enabled = False

        ' An empty code is queried as 0; any other text goes through CShort.
        strSQL = "SELECT * FROM SOLLERIO_TipoFonteRecurso_GP where cdTipoFonteRecurso = " & If(mskcdTipoFonteRecurso.Text = "", 0, CShort(mskcdTipoFonteRecurso.Text))

        If supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, _
        glbPlataforma) = -1 Then

            ' No row means a new code: the description stays empty and Exclui stays disabled.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Exit Sub
            End If

            mskdsTipoFonteRecurso.Text = glbSnapShot("dsTipoFonteRecurso").Value

            ' Exclui is offered only for an existing row, subject to supPermiteExclusao.
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)

            glbSnapShot.Close()
        End If

    End Sub


End Class
