' Maintains the inactivation-type table (numeric code plus description) behind a form with a code
' field, a description field and a button bar. Leaving the code field loads any existing row,
' locks the code and enables Grava and Exclui according to the form's permissions. Grava inserts
' or updates the row, and Exclui deletes it after checking the SOLLERIO_TipoInativacao_GP table,
' each inside a transaction. After any successful write the form is cleared. Limpa resets both
' fields, disables the two buttons and unlocks the code for a new lookup.
Imports SULibrary
Imports VBLibrary

Public Class clrTiposInativacao
    Inherits SULibrary.SUControlador

    Public WithEvents mskCdTpInativacao As SUControls.ISUMask

    Public WithEvents mskNmTpInativacao As SUControls.ISUMask

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public Sub New(ByVal ParForm As SUControls.ISUForm)
        MyBase.New(ParForm)
    End Sub

    ''' <summary>
    ''' Returns False and warns the user when the code appears in SOLLERIO_TipoInativacao_GP; the
    ''' TOP 1 query only needs to know whether at least one row exists.
    ''' </summary>
    Private Function funPodeExcluir(ByVal parcdTipoInativacao As Short) As Boolean
        Dim rstTabela As DAORecordset
        If Not supCreateRecordset("Select Top 1 cdTipoInativacao from SOLLERIO_TipoInativacao_GP where " & _
                              "cdTipoInativacao = " & CStr(parcdTipoInativacao), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              TipoRecordset.dbOpenDynaset, glbPlataforma, rstTabela) Then
            Return True
        End If
        Try

            If rstTabela.RecordCount > 0 Then
                supSMsgBox("Não será possível excluir o registro em questão, pois o mesmo esta relacionado a algum registro (De/Para)!", vbExclamation)
                Return False
            End If

            Return True
        Finally
            rstTabela.Close()
        End Try
    End Function

    ''' <summary>
    ''' Fills the lookup globals read by supConsultaTabela. A selection comes back in glbItemSelect,
    ''' and the two successive supRetiraRetorno calls fill the code and then the description,
    ''' matching the column order in glbRetorno.
    ''' </summary>
    Public Sub mskCdTpInativacao_ButtonClick()
        Try
            VB6Methods.DoEvents6()
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Tipo de Inativação"
            glbNomeTabela = "SOLLERIO_TipoInativacao"
            glbCampo = "[cdTipoInativacao][dsTipoInativacao]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdTipoInativacao dsTipoInativacao"
            glbSQL = "select * from SOLLERIO_TipoInativacao order by dsTipoInativacao"
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskCdTpInativacao.Text = supRetiraRetorno()
                mskNmTpInativacao.Text = supRetiraRetorno()
                ' Cleared so a later lookup that is cancelled does not reuse this selection.
                glbItemSelect = ""
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Decides between INSERT and UPDATE in sbbButtonBar_Grava. If the query cannot be created, the
    ''' result is False, so Grava will attempt an INSERT.
    ''' </summary>
    Private Function funExisteCodigo(ByVal parcdTipoInativacao As Short) As Boolean
        Dim lstrSQLTipoTec As String
        Dim rstTabela As DAORecordset

        lstrSQLTipoTec = "SELECT TOP 1 cdTipoInativacao FROM SOLLERIO_TipoInativacao WHERE cdTipoInativacao = " & parcdTipoInativacao

        If Not supCreateRecordset(lstrSQLTipoTec, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              TipoRecordset.dbOpenDynaset, glbPlataforma, rstTabela) Then

            Return False

        End If

        Try
            Return Not rstTabela.EOF
        Finally
            rstTabela.Close()
        End Try

    End Function


    ''' <summary>
    ''' Runs the lookup only after the field passes validation and is filled.
    ''' </summary>
    Public Sub mskCdTpInativacao_Leave()
        Try
            If Not supValidaCampo(mskCdTpInativacao) Then Exit Sub
            If Not supCampoPreenchido(mskCdTpInativacao) Then Exit Sub
            LeituraTCE()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskNmTpInativacao_Leave()
        Try
            If Not supValidaCampo(mskNmTpInativacao) Then Exit Sub
            supCampoPreenchido(mskNmTpInativacao)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Exclui()
        Try
            If Not supCampoPreenchido(mskCdTpInativacao) Then Exit Sub
            ' Declining the confirmation also clears the whole form, not just the delete.
            If Not supConfirmaExclusao() Then supLimpaForm(Form) : Exit Sub

            ' CShort throws for non-numeric text or values above 32767; the outer handler then
            ' reports it through supTrataErro.
            If Not funPodeExcluir(CShort(mskCdTpInativacao.Text)) Then
                Exit Sub
            End If

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            ' The dependency check and the authorization check both run before the transaction
            ' opens, so a refusal needs no rollback.
            supBeginTrans()

            Try
                If Not supCreateRecordset("DELETE FROM SOLLERIO_TipoInativacao WHERE cdTipoInativacao = " & CShort(mskCdTpInativacao.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                      TipoRecordset.dbOpenDynamic, glbPlataforma) Then
                    supRollback() : Exit Sub
                End If
                supCommitTrans()
            Catch ex As Exception
                ' Rolls back and rethrows so the outer handler still reports the error.
                supRollback() : Throw
            End Try
            supLimpaForm(Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Grava()
        Try
            Dim lstrMontaSQL As String

            If Not supCampoPreenchido(mskCdTpInativacao) Then Exit Sub
            If Not supCampoPreenchido(mskNmTpInativacao) Then Exit Sub

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            supBeginTrans()

            ' The existence check runs inside the transaction just opened. For example, code 12
            ' with no row builds INSERT ... VALUES (12, "text"), and otherwise UPDATE ... WHERE
            ' cdTipoInativacao = 12.
            If Not funExisteCodigo(CShort(mskCdTpInativacao.Text)) Then

                lstrMontaSQL = "INSERT INTO SOLLERIO_TipoInativacao (cdTipoInativacao, dsTipoInativacao) VALUES ("
                lstrMontaSQL = lstrMontaSQL & CShort(mskCdTpInativacao.Text) & ", "
                ' The description goes through supDuplicaAspas and is enclosed in double quotes
                ' inside the SQL literal.
                lstrMontaSQL = lstrMontaSQL & """" & supDuplicaAspas(mskNmTpInativacao.Text) & """" & ")"

            Else

                lstrMontaSQL = "UPDATE SOLLERIO_TipoInativacao SET "
                lstrMontaSQL = lstrMontaSQL & "dsTipoInativacao = " & """" & supDuplicaAspas(mskNmTpInativacao.Text) & """"
                lstrMontaSQL = lstrMontaSQL & " WHERE cdTipoInativacao = " & CShort(mskCdTpInativacao.Text)

            End If

            Try

                If Not supCreateRecordset(lstrMontaSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                      TipoRecordset.dbOpenDynamic, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                supCommitTrans()

            Catch ex As Exception
                supRollback() : Throw
            End Try
            supLimpaForm(Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try
            Inicializacao_de_Campos()
            ' Re-enables the code field, which LeituraTCE disables once a code is read.
            mskCdTpInativacao.Enabled = True
            supVoltaCampo(mskCdTpInativacao)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Form)
            LimpaFormNovo(Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Leaves Grava and Exclui disabled until LeituraTCE re-enables them for a valid code.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()
        VB6Methods.DoEvents6()
        mskCdTpInativacao.Clear()
        mskNmTpInativacao.Clear()
        sbbButtonBar.Buttons.Item("Grava").Enabled = False
        sbbButtonBar.Buttons.Item("Exclui").Enabled = False
    End Sub

    Private Sub LeituraTCE()
        Dim rstTabela As DAORecordset
        ' Val gives 0 for empty or non-numeric text, so no lookup happens and the code stays
        ' editable.
        If Val(mskCdTpInativacao.Text) <= 0 Then Exit Sub
        ' Grava is enabled before the read, so a code with no row can still be saved as new.
        sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
        mskCdTpInativacao.Enabled = False

        ' Not of the Boolean result compared with 0 is true only when the recordset was created.
        If (Not supCreateRecordset("SELECT * FROM SOLLERIO_TipoInativacao where cdTipoInativacao = " & _
                              Val(mskCdTpInativacao.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                               TipoRecordset.dbOpenDynaset, glbPlataforma, rstTabela)) = 0 Then

            Try
                ' A missing row leaves the description empty and Exclui disabled, because only
                ' existing rows can be deleted.
                If rstTabela.EOF Then Exit Sub
                mskNmTpInativacao.Text = rstTabela("dsTipoInativacao").Value
                sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            Finally
                rstTabela.Close()
            End Try

        End If

    End Sub

End Class
