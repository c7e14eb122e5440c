''' <summary>
''' Controller for the budget unit screen: loads a unit by code, saves it (insert or update) and
''' deletes it from SOLLERIO_UnidadeOrcamentaria in the company database.
''' </summary>
Public Class clrUnidadeOrcamentaria
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Holds the funding-source type code saved as cdTipoFonteRecurso; its Description shows the
    ''' matching dsTipoFonteRecurso looked up in SOLLERIO_TipoFonteRecurso_GP.
    ''' </summary>
    Public WithEvents mskcdFonteRecurso As SUControls.ISUMask

    ''' <summary>
    ''' Key of the record on screen. LeituraTCE disables it once a positive code is read, so the key
    ''' cannot change while editing, and sbbButtonBar_Limpa enables it again.
    ''' </summary>
    Public WithEvents mskCdUnidadeOrcamentaria As SUControls.ISUMask
    Public WithEvents mskNmUnidadeOrcamentaria As SUControls.ISUMask
    ''' <summary>
    ''' Its Grava and Exclui buttons start disabled in Inicializacao_de_Campos and are enabled only
    ''' by LeituraTCE, based on the permission checks.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    ''' <summary>
    ''' Construction only hands the form to the base controller; all behaviour comes from the event
    ''' handlers below.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)

        MyBase.New(parForm)

    End Sub

    ''' <summary>
    ''' Blocks deletion when the code appears in SOLLERIO_UnidadeOrcamentaria_GP, a different table from
    ''' the one being deleted from. Shows the warning itself, so callers only need to exit.
    ''' </summary>
    Private Function funPodeExcluir(ByVal parcdUnidadeOrcamentaria As Short) As Boolean
        Dim intErr As Integer
        Dim rsReg As VBLibrary.DAORecordset

        ' Starting at True means that when the query fails, the function still returns True and
        ' the delete goes ahead.
        funPodeExcluir = True

        intErr = SULibrary.modSUSQL.supCreateRecordset( _
            "Select Top 1 cdUnidadeOrcamentaria " & _
            "from SOLLERIO_UnidadeOrcamentaria_GP " & _
            "where cdUnidadeOrcamentaria = " & CStr(parcdUnidadeOrcamentaria), _
            0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, _
            SULibrary.TipoRecordset.supORSSnapShot, SULibrary.modSUSQL.glbPlataforma, rsReg)

        ' On a query error the function returns the initial True without showing a warning.
        If intErr <> 0 Then Exit Function

        ' Top 1 returns zero rows or one row, so any referencing row makes the result False. For
        ' example, a code listed once in the De/Para table gives RecordCount 1 and blocks the
        ' delete.
        funPodeExcluir = rsReg.RecordCount = 0

        If Not funPodeExcluir Then
            SULibrary.modSULIB.supSMsgBox("Não será possível excluir o registro em questão, pois o mesmo esta " & _
                    "relacionado a algum registro (De/Para)!",
                    vbExclamation)
        End If

        rsReg.Close()
        rsReg = Nothing
    End Function

    Public Sub mskcdFonteRecurso_ButtonClick()
        Try

            ' The lookup reads its target from globals: SQL Server uses the database name with an
            ' empty connect string, and other platforms use the ODBC connect string with an empty
            ' name. Both globals are set each time so that values left by an earlier lookup do not
            ' carry over.
            If SULibrary.modSUSQL.glbPlataforma = enuPlataforma.SQLServer Then
                SULibrary.modSUSQL.glbConnect = ""
                SULibrary.modSULIB.glbNomeDatabase = modComum.glbDataBaseEmpresa.Name
            Else
                SULibrary.modSULIB.glbNomeDatabase = ""
                SULibrary.modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect
            End If

            ' These globals configure the lookup grid: the title, the table, the shown columns
            ' with their headers, and the single column returned. An empty glbSQL adds no extra
            ' filter.
            SULibrary.modSULIB.glbTituloConsulta = "Tipo de Fonte de Recurso"
            SULibrary.modSULIB.glbNomeTabela = "SOLLERIO_TipoFonteRecurso_GP"
            SULibrary.modSULIB.glbCampo = "[cdTipoFonteRecurso] @[dsTipoFonteRecurso]"
            SULibrary.modSULIB.glbNomeColunas = "[Código] [Descrição]"
            SULibrary.modSULIB.glbRetorno = "cdTipoFonteRecurso"
            SULibrary.modSULIB.glbSQL = ""

            SULibrary.modSULIB.supConsultaTabela("", Nothing)

            ' A non-empty glbItemSelect means the user picked a row. The TAB keystroke moves focus
            ' out of the field, which runs mskcdFonteRecurso_Leave to check the code and fill its
            ' description. Clearing glbItemSelect keeps this pick from being read by the next
            ' lookup.
            If SULibrary.modSULIB.glbItemSelect <> "" Then
                modRotinas.SendKeys("{TAB}", False)
                SULibrary.modSULIB.glbItemSelect = ""
            End If
        Catch objException As Exception
            ' Every handler passes the VB Err object to the shared error routine instead of
            ' letting the exception escape.
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdFonteRecurso_Leave()
        Try
            ' The description lookup runs only when the field passes validation and is not empty,
            ' so an empty field is left without a message.
            If Not SULibrary.modSULIB.supValidaCampo(mskcdFonteRecurso) Then Exit Sub
            If Not SULibrary.modSULIB.supCampoPreenchido(mskcdFonteRecurso) Then Exit Sub

            mskcdFonteRecurso.Description = modComum.BuscaDescricao("SOLLERIO_TipoFonteRecurso_GP", mskcdFonteRecurso.Text, "cdTipoFonteRecurso", "dsTipoFonteRecurso", "")
            ' An empty description means the code is not in SOLLERIO_TipoFonteRecurso_GP, so focus
            ' goes back to the field.
            If mskcdFonteRecurso.Description = "" Then
                SULibrary.modSULIB.supSMsgBox("Tipo de Fonte de Recurso não cadastrado.", vbExclamation)
                SULibrary.modSULIB.supVoltaCampo(mskcdFonteRecurso)
            End If
        Catch objException As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskCdUnidadeOrcamentaria_ButtonClick()
        Try
            ' DoEvents6 lets pending window messages finish before the modal lookup opens.
            VBLibrary.VB6Methods.DoEvents6()
            If SULibrary.modSUSQL.glbPlataforma = enuPlataforma.SQLServer Then
                SULibrary.modSUSQL.glbConnect = ""
                SULibrary.modSULIB.glbNomeDatabase = modComum.glbDataBaseEmpresa.Name
            Else
                SULibrary.modSULIB.glbNomeDatabase = ""
                SULibrary.modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect
            End If
            SULibrary.modSULIB.glbTituloConsulta = "Unidade Orçamentária"
            SULibrary.modSULIB.glbNomeTabela = "SOLLERIO_UnidadeOrcamentaria"
            SULibrary.modSULIB.glbCampo = "[cdUnidadeOrcamentaria] @[dsUnidadeOrcamentaria]"
            SULibrary.modSULIB.glbNomeColunas = "[Código] [Descrição]"
            ' Two columns are returned here. Each supRetiraRetorno call takes the next one in this
            ' order, so the first call fills the code and the second fills the name.
            SULibrary.modSULIB.glbRetorno = "cdUnidadeOrcamentaria dsUnidadeOrcamentaria"
            SULibrary.modSULIB.glbSQL = ""

            SULibrary.modSULIB.supConsultaTabela("", Nothing)
            If SULibrary.modSULIB.glbItemSelect <> "" Then
                mskCdUnidadeOrcamentaria.Text = SULibrary.modSULIB.supRetiraRetorno()
                mskNmUnidadeOrcamentaria.Text = SULibrary.modSULIB.supRetiraRetorno()

                SULibrary.modSULIB.glbItemSelect = ""
            End If
        Catch objException As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the code already exists. Grava uses it to choose between UPDATE and
    ''' INSERT. A failed query returns the default False, which leads to an INSERT.
    ''' </summary>
    Private Function funExisteCodigo(ByVal parcdUnidadeOrcamentaria As Short) As Boolean

        If SULibrary.modSUSQL.supCreateRecordset("Select Top 1 cdUnidadeOrcamentaria from SOLLERIO_UnidadeOrcamentaria " & _
                     "where cdUnidadeOrcamentaria = " & CStr(parcdUnidadeOrcamentaria), 0, modComum.glbDataBaseEmpresa, _
                     modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.supORSSnapShot, SULibrary.modSUSQL.glbPlataforma) <> 0 Then
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        ' No recordset variable is passed, so the result is read from the shared glbSnapShot, the
        ' same way LeituraTCE does. EOF straight after the query means no row matched.
        funExisteCodigo = Not SULibrary.modSUSQL.glbSnapShot.EOF

    End Function


    Public Sub mskCdUnidadeOrcamentaria_Leave()
        Try
            If Not SULibrary.modSULIB.supValidaCampo(mskCdUnidadeOrcamentaria) Then Exit Sub
            If Not SULibrary.modSULIB.supCampoPreenchido(mskCdUnidadeOrcamentaria) Then Exit Sub
            ' Leaving a valid, filled code field loads that record, or prepares a new one, through
            ' LeituraTCE.
            LeituraTCE()
        Catch objException As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only validates the name. Nothing is looked up or stored when the field is left.
    ''' </summary>
    Public Sub mskNmUnidadeOrcamentaria_Leave()
        Try
            If Not SULibrary.modSULIB.supValidaCampo(mskNmUnidadeOrcamentaria) Then Exit Sub
            If Not SULibrary.modSULIB.supCampoPreenchido(mskNmUnidadeOrcamentaria) Then Exit Sub
        Catch objException As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Exclui()
        Try

            '' Se o código não estiver preenchido sai.
            If Not SULibrary.modSULIB.supCampoPreenchido(mskCdUnidadeOrcamentaria) Then Exit Sub

            '' Confirma com o operador a exclusão do registro.
            If Not (SULibrary.modSULIB.supConfirmaExclusao()) Then
                ' Declining the confirmation clears the form as well as cancelling.
                SULibrary.modSULIB.supLimpaForm(Form)

                Exit Sub
            End If

            ' CType throws for text outside the Short range (-32768 to 32767). The exception goes
            ' to the Catch block, and Finally then clears the form.
            If Not funPodeExcluir(CType(mskCdUnidadeOrcamentaria.Text, Short)) Then Exit Sub

            If Not SULibrary.modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Both branches open the same transaction, so the platform does not change what
            ' happens here.
            Select Case SULibrary.modSUSQL.glbPlataforma

                Case enuPlataforma.SQLServer
                    SULibrary.modSUSQL.supBeginTrans()
                Case Else
                    '' Define a transação com o Acess.
                    SULibrary.modSUSQL.supBeginTrans()
            End Select

            '' Executa a exclusão dos dados dos campos.
            If SULibrary.modSUSQL.supCreateRecordset("DELETE FROM SOLLERIO_UnidadeOrcamentaria WHERE cdUnidadeOrcamentaria = " & CStr(Val(mskCdUnidadeOrcamentaria.Text)), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.supORSConnectionSQL, SULibrary.modSUSQL.glbPlataforma) <> 0 Then
                ' A nonzero return from the DELETE rolls back the transaction. Finally still
                ' clears the form.
                SULibrary.modSUSQL.supRollback()
                Exit Sub
            End If

            SULibrary.modSUSQL.supCommitTrans()

        Catch objException As Exception
            modRotinas.supTrataErro(Err, Nothing)
        Finally
            ' Finally runs on every Exit Sub inside the Try as well. Even when the code is empty
            ' or authorization is refused, the form is cleared.
            SULibrary.modSULIB.supLimpaForm(Form)
        End Try
    End Sub

    Public Sub sbbButtonBar_Grava()
        Try

            '' Verifica se os campos estão preenchidos.
            If Not SULibrary.modSULIB.supCampoPreenchido(mskCdUnidadeOrcamentaria) Then Exit Sub

            ' All three fields must be filled before saving. The funding-source code is checked
            ' against its table only by mskcdFonteRecurso_Leave, not here.
            If Not SULibrary.modSULIB.supCampoPreenchido(mskNmUnidadeOrcamentaria) Then Exit Sub

            If Not SULibrary.modSULIB.supCampoPreenchido(mskcdFonteRecurso) Then Exit Sub

            '' Verifica se o operador tem autorização para alterar os dados.
            If Not SULibrary.modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' The transaction starts before funExisteCodigo, so the existence check and the write
            ' run inside it.
            Select Case SULibrary.modSUSQL.glbPlataforma
                Case enuPlataforma.SQLServer
                    SULibrary.modSUSQL.supBeginTrans()
                Case Else
                    '' Define a transação com o Acess.
                    SULibrary.modSUSQL.supBeginTrans()
            End Select


            Dim strSQL As String

            ' Example: the code "12" with no row in the table gives INSERT … VALUES (12, "Name",
            ' 3), while an existing 12 gives the UPDATE below.
            If Not funExisteCodigo(CType(mskCdUnidadeOrcamentaria.Text, Short)) Then

                ' Numbers pass through Val, so "12a" becomes 12 and empty text becomes 0. The name
                ' is wrapped in double quotes after supDuplicaAspas doubles any quote marks inside
                ' it.
                strSQL = _
                    "INSERT INTO " & _
                        "SOLLERIO_UnidadeOrcamentaria " & _
                        "(" & _
                            "cdUnidadeOrcamentaria, " & _
                            "dsUnidadeOrcamentaria," & _
                            "cdTipoFonteRecurso" & _
                        ") VALUES (" & _
                            CStr(Val(mskCdUnidadeOrcamentaria.Text)) & ", " & _
                            """" & SULibrary.modSULIB.supDuplicaAspas(mskNmUnidadeOrcamentaria.Text) & """," & _
                            CStr(Val(mskcdFonteRecurso.Text)) & _
                        ")"
            Else
                ' The key stays the same, and only the description and funding-source type are
                ' rewritten for that code.
                strSQL = _
                    "UPDATE SOLLERIO_UnidadeOrcamentaria SET " & _
                        "dsUnidadeOrcamentaria = " & """" & SULibrary.modSULIB.supDuplicaAspas(mskNmUnidadeOrcamentaria.Text) & """" & _
                        ",cdTipoFonteRecurso = " & CStr(Val(mskcdFonteRecurso.Text)) & _
                    " WHERE cdUnidadeOrcamentaria = " & CStr(Val(mskCdUnidadeOrcamentaria.Text))
            End If

            ' A nonzero return means the statement failed. Both branches roll back the same way,
            ' and the early exit skips the commit.
            If SULibrary.modSUSQL.supCreateRecordset(strSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC,
                 SULibrary.TipoRecordset.supORSConnectionSQL, SULibrary.modSUSQL.glbPlataforma) <> 0 Then

                Select Case SULibrary.modSUSQL.glbPlataforma

                    Case enuPlataforma.SQLServer
                        SULibrary.modSUSQL.supRollback()
                    Case Else
                        '' Restaura utilização da transação.
                        SULibrary.modSUSQL.supRollback()
                End Select

                Exit Sub
            End If

            ' The commit is reached only after the INSERT or UPDATE succeeded. Both branches do
            ' the same thing.
            Select Case SULibrary.modSUSQL.glbPlataforma
                Case enuPlataforma.SQLServer
                    SULibrary.modSUSQL.supCommitTrans()
                Case Else
                    '' Restaura utilização da transação.
                    SULibrary.modSUSQL.supCommitTrans()

            End Select


        Catch objException As Exception
            modRotinas.supTrataErro(Err, Nothing)
        Finally
            ' The form is cleared after every save attempt, whether it succeeded or failed, so the
            ' next entry starts from an empty code.
            SULibrary.modSULIB.supLimpaForm(Form)
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try
            ' The order matters here: clear the fields and disable both buttons, then unlock the
            ' key field and send focus back to it.
            Call Inicializacao_de_Campos()
            mskCdUnidadeOrcamentaria.Enabled = True
            SULibrary.modSULIB.supVoltaCampo(mskCdUnidadeOrcamentaria)
        Catch objException As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Load()
        Try
            ' Applies the standard properties and then the new-form clearing from modGPLIB when
            ' the screen opens.
            modGPLIB.ajustaPropriedadesPadrao(Form)
            modGPLIB.LimpaFormNovo(Form)
        Catch objException As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Inicializacao_de_Campos()

        ' Lets pending UI events finish before the controls are cleared.
        VBLibrary.VB6Methods.DoEvents6()

        mskCdUnidadeOrcamentaria.Clear()
        mskNmUnidadeOrcamentaria.Clear()
        mskcdFonteRecurso.Clear()
        mskcdFonteRecurso.Description = ""


        ' Both buttons stay disabled until LeituraTCE reads a positive code, so saving or deleting
        ' needs a code to be entered first.
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False
    End Sub

    Private Sub LeituraTCE()

        ' Only positive codes are handled; 0, negative or non-numeric text leaves the buttons off.
        ' Grava is enabled and the key locked before the query, so a code not yet in the table can
        ' still be saved as a new record.
        If (Val(mskCdUnidadeOrcamentaria.Text) > 0) Then
            sbbButtonBar.Buttons("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao(Form, False, False)
            mskCdUnidadeOrcamentaria.Enabled = False
            If SULibrary.modSUSQL.supCreateRecordset("SELECT * FROM SOLLERIO_UnidadeOrcamentaria where cdUnidadeOrcamentaria = " &
                        IIf(mskCdUnidadeOrcamentaria.Text = "", 0, Val(mskCdUnidadeOrcamentaria.Text)), 0,
                     modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.supORSSnapShot,
                     SULibrary.modSUSQL.glbPlataforma) = 0 Then


                ' EOF means a new code. The snapshot is closed and the name and funding source
                ' stay blank for entry, while Exclui stays disabled.
                If SULibrary.modSUSQL.glbSnapShot.EOF Then
                    SULibrary.modSUSQL.glbSnapShot.Close()
                    Exit Sub
                End If

                mskNmUnidadeOrcamentaria.Text = SULibrary.modSUSQL.glbSnapShot("dsUnidadeOrcamentaria").Value
                ' The stored funding-source code is shown, and its description is looked up again
                ' below because it is not kept in this table.
                mskcdFonteRecurso.Text = SULibrary.modSUSQL.glbSnapShot("cdTipoFonteRecurso").Value

                mskcdFonteRecurso.Description = modComum.BuscaDescricao("SOLLERIO_TipoFonteRecurso_GP", mskcdFonteRecurso.Text, "cdTipoFonteRecurso", "dsTipoFonteRecurso", "")

                ' Exclui is enabled only here, after an existing record has been read, and only
                ' when supPermiteExclusao allows it.
                sbbButtonBar.Buttons("Exclui").Enabled = SULibrary.modSULIB.supPermiteExclusao(Form, False, False)

                ' The shared snapshot is closed on both paths, for a new code and for a loaded
                ' record.
                SULibrary.modSUSQL.glbSnapShot.Close()
            End If

        End If

    End Sub

End Class
