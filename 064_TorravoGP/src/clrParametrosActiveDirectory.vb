' Maintains three Active Directory parameters in the ParametrosGP table: administrator, password
' and administrator e-mail, each stored encrypted. On load the controller adds any missing
' columns, then reads the table, decrypts the values into the mask fields, and enables the fields
' and the save button. Saving validates the e-mail, checks write permission and authorization,
' encrypts the three texts, and writes them in a single UPDATE inside a transaction. After a save
' attempt the fields are locked, and only Limpa, which re-runs Leitura, unlocks them.
Imports SULibrary
Imports VBLibrary

Public Class clrParametrosActiveDirectory
    Inherits SULibrary.SUControlador

    Public WithEvents mskEmailAdminAD As SUControls.ISUMask
    Public WithEvents mskPwd As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskAdmin As SUControls.ISUMask

    ''' <summary>
    ''' For each of AD_ADMIN, AD_PWD and AD_EMAIL, AuditaBaseDados_AuditaDB is asked whether the
    ''' column exists; if it does not, the column is added as a nullable VARCHAR(256). The result of
    ''' each ALTER is not acted on.
    ''' </summary>
    Public Sub AtualizaEstruturaDB()

        If Not AuditaBaseDados_AuditaDB("GPG", "ParametrosGP", "AD_ADMIN", "A", 0) Then

            glbSQL = "ALTER TABLE ParametrosGP ADD AD_ADMIN VARCHAR(256) NULL "
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.stSnapshot, glbPlataforma) Then
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GPG", "ParametrosGP", "AD_PWD", "A", 0) Then

            glbSQL = "ALTER TABLE ParametrosGP ADD AD_PWD VARCHAR(256) NULL "
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.stSnapshot, glbPlataforma) Then
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GPG", "ParametrosGP", "AD_EMAIL", "A", 0) Then

            glbSQL = "ALTER TABLE ParametrosGP ADD AD_EMAIL VARCHAR(256) NULL "
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.stSnapshot, glbPlataforma) Then
            End If
        End If

    End Sub

    ''' <summary>
    ''' ValidaEmail returns an empty string for an accepted address, and any other text counts as a
    ''' rejection; on rejection the user is warned and focus is sent back to the field.
    ''' </summary>
    Public Sub mskEmailAdminAD_Leave()

        Try

            glbRetorno = ValidaEmail(mskEmailAdminAD.Text)

            If glbRetorno <> "" Then
                SULibrary.modSULIB.supSMsgBox("E-mail inválido.", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskEmailAdminAD)
                Exit Sub
            End If


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The permission check and the e-mail check run before the error handler and the transaction,
    ''' so a read-only form or a rejected address opens nothing.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim lSQL As String = ""
        Dim lTexto As String = ""
        Dim lObjeto As Object = Nothing

        If Not supPermiteGravacao(Form, False, True) Then
            Exit Sub
        End If

        glbRetorno = ValidaEmail(mskEmailAdminAD.Text)

        If glbRetorno <> "" Then
            SULibrary.modSULIB.supSMsgBox("E-mail inválido.", MsgBoxStyle.Exclamation)
            supVoltaCampo(mskEmailAdminAD)
            Exit Sub
        End If

        On Error GoTo L2

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'Verifica se o usuário tem direito de Gravar
        If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then

            GoTo L1

        End If

        ' Reached only when supVerificaAutorizacao refuses "Grava": the hourglass is reset and
        ' nothing is written.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

L1:

        supBeginTrans()

        ' The suInterop.Rotinas object supplies CriptografaMD5. Its key must match the key Leitura
        ' passes to supDescriptografaMD5, or the stored values will not read back.
        lObjeto = VB6Methods.CreateObject6("suInterop.Rotinas", "")

        lSQL = "UPDATE ParametrosGP "

        lTexto = lObjeto.CriptografaMD5(mskAdmin.Text, "<CHAVE_CRIPTOGRAFIA_AD>")
        ' Each encrypted value goes through supDuplicaAspas before it is placed between double
        ' quotes in the SQL text.
        lSQL = lSQL & " SET AD_ADMIN = """ & supDuplicaAspas(lTexto) & """"

        lTexto = lObjeto.CriptografaMD5(mskPwd.Text, "<CHAVE_CRIPTOGRAFIA_AD>")
        lSQL = lSQL & " , AD_PWD = """ & supDuplicaAspas(lTexto) & """"

        lTexto = lObjeto.CriptografaMD5(mskEmailAdminAD.Text, "<CHAVE_CRIPTOGRAFIA_AD>")
        lSQL = lSQL & " , AD_EMAIL = """ & supDuplicaAspas(lTexto) & """"

        lObjeto = Nothing

        ' The statement has no WHERE clause, so every ParametrosGP row gets the same three values.
        ' A failure rolls back; a success commits, writes the update log and confirms to the user.
        If Not supCreateRecordset(lSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.stSnapshot, glbPlataforma) Then

            supRollback()

        Else

            supCommitTrans()

            'Log de atualização
            supLogAtualizacao(sbbButtonBar.Menu, "ALT AD: " & Now)

            SULibrary.modSULIB.supSMsgBox("Parâmetros gravados com sucesso.", MsgBoxStyle.Information)

        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' This runs after both the commit and the rollback path, so the fields stay locked until
        ' Limpa reloads them.
        sbbButtonBar.Buttons("Grava").Enabled = False

        mskAdmin.Enabled = False
        mskPwd.Enabled = False
        mskEmailAdminAD.Enabled = False

        Exit Sub

L2:
        ' A result of 1 retries the failing statement through Resume. A result of 2 falls through
        ' to clear the form and reset the cursor. Any other result leaves at once.
        Select Case supVerificaErro(Err)

            Case 1
                Resume

            Case 2

            Case Else
                Exit Sub

        End Select

        'Limpa o Formulário
        supLimpaForm(Form)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub
    ''' <summary>
    ''' The save button is disabled first; Leitura turns it back on only if the read succeeds.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            sbbButtonBar.Buttons("Grava").Enabled = False

            Limpa_Form()

            Leitura()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Columns are ensured before Leitura so its reads of AD_ADMIN, AD_PWD and AD_EMAIL find them.
    ''' </summary>
    Public Sub Form_Load()

        Try

            ajustaPropriedadesPadrao(Form)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            AtualizaEstruturaDB()

            Leitura()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Only the first row is used. If the table is empty, every field is cleared; a NULL column
    ''' clears only its own field; any other value is decrypted into its field.
    ''' </summary>
    Private Sub Leitura()
        Dim lrsParametro As DAORecordset = Nothing

        If (Not supCreateRecordset("SELECT * from ParametrosGp", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.stForwardOnly, glbPlataforma, lrsParametro)) = 0 Then

            If lrsParametro.EOF Then
                mskAdmin.Clear()
                mskPwd.Clear()
                mskEmailAdminAD.Clear()
            Else
                If IsNull(lrsParametro("AD_ADMIN").Value) Then
                    mskAdmin.Clear()
                Else
                    mskAdmin.Text = supDescriptografaMD5(lrsParametro("AD_ADMIN").Value, "<CHAVE_CRIPTOGRAFIA_AD>")
                End If

                If IsNull(lrsParametro("AD_PWD").Value) Then
                    mskPwd.Clear()
                Else
                    mskPwd.Text = supDescriptografaMD5(lrsParametro("AD_PWD").Value, "<CHAVE_CRIPTOGRAFIA_AD>")
                End If

                If IsNull(lrsParametro("AD_EMAIL").Value) Then
                    mskEmailAdminAD.Clear()
                Else
                    mskEmailAdminAD.Text = supDescriptografaMD5(lrsParametro("AD_EMAIL").Value, "<CHAVE_CRIPTOGRAFIA_AD>")
                End If
            End If

            lrsParametro.Close()

            mskAdmin.Enabled = True
            mskPwd.Enabled = True
            mskEmailAdminAD.Enabled = True

            sbbButtonBar.Buttons("Grava").Enabled = True

        End If

    End Sub
    Private Sub Limpa_Form()

        Try

            mskAdmin.Clear()
            mskPwd.Clear()
            ' On the desktop, the password mask is switched to asterisks through late binding with
            ' CObj.
            If SULibrary.modSULIB.supAmbienteDesktop() Then CObj(mskPwd).PasswordChar = "*"
            mskEmailAdminAD.Clear()

            ' Passes False as the last argument, whereas sbbButtonBar_Grava passes True to the
            ' same check.
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Hands the owning form to the SUControlador base constructor.
    ''' </summary>
    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub


End Class
