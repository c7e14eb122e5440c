' Undoes the last change to a project/activity record in the current PPA version: an altered or
' extinct record is restored from the previous version's row, and an included record is deleted.
' Each undo runs inside a transaction that is committed only after a log entry is written, and is
' rolled back otherwise. The remaining handlers validate the Fundef combo and, when the form
' unloads, close the LOA connection and drop PPA views. All routines share global state (glbSQL,
' glbDadosPPA, the database handles), and the undo reads its record key from the form's masked
' fields.
Imports Torravo.SU
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Partial Public Class frmPPAProjetoAtividade
    Inherits SUControls.SUForm

    ''' <summary>
    ''' The kind of undo is chosen from the text of lblOperacao. The record key is always
    ''' glbDadosPPA.cdPPA plus the version, destination, project/activity and subproject fields,
    ''' each converted with Val.
    ''' </summary>
    Private Sub SubDesfazerOperacao()
        Dim rdoRst As DAORecordset
        Dim rdoRstTemp As DAORecordset
        Dim strMsgErro As String

        ' Pending input messages are processed first, but only when GetInputState reports queued
        ' input.
        If GetInputState() <> 0 Then VB6Methods.DoEvents6()

        ' Starts empty, so the message shown at ROTERRO is blank unless the previous-version row
        ' is not found.
        strMsgErro = ""

        ' Without a version number nothing happens, not even the hourglass.
        If supCampoPreenchido(mskNrVersao) Then
            ' From here on, any runtime error jumps to ROTERRO, which rolls back the transaction.
            On Error GoTo ROTERRO

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Verifica que tipo de desfazer operação será executado.
            If lblOperacao.Caption = "Registro Alterado" Or lblOperacao.Caption = "Registro Extinto" Then
                'Confirma a Operação
                If supFMsgBox("Atenção! Esta operação eliminará as alterações efetuadas para este registro nesta versão do PPA. " &
                                "O registro voltará a sua posição original." & vbNewLine &
                                "Deseja confirmar esta operação?",
                                    vbQuestion + vbYesNo,
                                    0) = vbYes Then

                    ' The transaction is opened before the multi-user lock check, so all
                    ' statements below belong to it.
                    sugBeginTrans()

                    'Verifica se o registro pode ser desfeito
                    SugBloqueiaAcessoMultiUsuario()

                    'Obtém dados do registro anterior para recuperar o seu valor.
                    glbSQL = "Select * from PPAProjetoAtividade"
                    glbSQL = glbSQL & " Where cdChavePrimaria = " & CStr(glbDadosPPA.cdPPA)
                    ' The row to restore comes from the preceding version: with version 3 on
                    ' screen, version 2 is read. Rows flagged 'E' are ignored.
                    glbSQL = glbSQL & " And nrVersao = " & CStr(Val(mskNrVersao.Text) - 1)
                    glbSQL = glbSQL & " And cdDestino = " & CStr(Val(mskcdDestino.Text))
                    glbSQL = glbSQL & " And cdProjetoAtividade = " & CStr(Val(mskcdProjAtividade.Text))
                    glbSQL = glbSQL & " And cdSubProjetoSubAtividade = " & CStr(Val(mskcdSubProjeto.Text))
                    glbSQL = glbSQL & " And idOperacao <> 'E'"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.tpSnapShot, glbPlataforma, rdoRst) Then
                        'Erro
                        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    Else
                        With rdoRst
                            If Not .EOF Then
                                ' The current version's row is overwritten with the previous row's
                                ' values and flagged 'O', so it no longer shows as altered or
                                ' extinct.
                                glbSQL = " Update PPAProjetoAtividade"
                                glbSQL = glbSQL & " Set idOperacao = 'O'"
                                ' Appending "" turns a Null column into an empty string. Replace
                                ' doubles single quotes, so text such as d'agua stays inside the
                                ' SQL literal.
                                glbSQL = glbSQL & " , dsProjetoAtividade = '" & Replace(rdoRst("dsProjetoAtividade").Value & "", "'", "''") & "'"
                                glbSQL = glbSQL & " , dsObjetivo = '" & Replace(rdoRst("dsObjetivo").Value & "", "'", "''") & "'"
                                ' These columns are concatenated without quotes, so the stored
                                ' values are placed into the statement as they are.
                                glbSQL = glbSQL & " , dtMesCriacao = " & rdoRst("dtMesCriacao").Value
                                glbSQL = glbSQL & " , cdProduto = " & rdoRst("cdProduto").Value
                                glbSQL = glbSQL & " , inSituacao = " & rdoRst("inSituacao").Value
                                ' The action detail column is copied only when glfNovoPPA is set.
                                If glfNovoPPA = True Then
                                    glbSQL = glbSQL & ", DsDetAcao = '" & Replace(rdoRst("dsDetAcao").Value & "", "'", "''") & "'"
                                End If
                                glbSQL = glbSQL & " Where cdChavePrimaria = " & CStr(glbDadosPPA.cdPPA)
                                glbSQL = glbSQL & " And nrVersao = " & CStr(Val(mskNrVersao.Text))
                                glbSQL = glbSQL & " And cdDestino = " & CStr(Val(mskcdDestino.Text))
                                glbSQL = glbSQL & " And cdProjetoAtividade = " & CStr(Val(mskcdProjAtividade.Text))
                                glbSQL = glbSQL & " And cdSubProjetoSubAtividade = " & CStr(Val(mskcdSubProjeto.Text))

                                ' tpUpdate executes the statement without returning rows. A
                                ' failure goes to ROTERRO for rollback.
                                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.tpUpdate, glbPlataforma) Then
                                    'Erro
                                    GoTo ROTERRO
                                End If

                                'Atualiza o Programa ou Unidade Administrativa Pai do Destino modificado
                                'Busca os dados de responsabilidade do PPAProjetoAtividade
                                glbSQL = "Select * from PPADefinicaoProjAtividade "
                                glbSQL = glbSQL & " Where cdChavePrimaria = " & CStr(glbDadosPPA.cdPPA)
                                glbSQL = glbSQL & " And nrVersao = " & CStr(Val(mskNrVersao.Text))
                                glbSQL = glbSQL & " And cdDestino = " & CStr(Val(mskcdDestino.Text))
                                glbSQL = glbSQL & " And cdProjetoAtividade = " & CStr(Val(mskcdProjAtividade.Text))
                                glbSQL = glbSQL & " And cdSubProjetoSubAtividade = " & CStr(Val(mskcdSubProjeto.Text))

                                ' Looks up the responsibility row with the same key in the current
                                ' version, so its product code can match the restored record.
                                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.tpSnapShot, glbPlataforma, rdoRstTemp) Then
                                    'Erro
                                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                    Exit Sub
                                End If

                                ' The responsibility row is updated only if it exists. Val turns a
                                ' Null or empty product code into 0.
                                If Not rdoRstTemp.EOF Then
                                    'Realiza o Update
                                    glbSQL = " Update PPADefinicaoProjAtividade"
                                    '** Cod.Produto - InclueLoc no registro da responsabilidade
                                    glbSQL = glbSQL & " Set cdProduto = " & Val(rdoRst("cdProduto").Value)
                                    'Cod. da Localidade da Resp. pelo registro na chave primária
                                    glbSQL = glbSQL & " Where cdChavePrimaria = " & CStr(glbDadosPPA.cdPPA)
                                    glbSQL = glbSQL & " And nrVersao = " & CStr(Val(mskNrVersao.Text))
                                    glbSQL = glbSQL & " And cdDestino = " & CStr(Val(mskcdDestino.Text))
                                    glbSQL = glbSQL & " And cdProjetoAtividade = " & CStr(Val(mskcdProjAtividade.Text))
                                    glbSQL = glbSQL & " And cdSubProjetoSubAtividade = " & CStr(Val(mskcdSubProjeto.Text))

                                    If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.tpUpdate, glbPlataforma) Then
                                        'Erro
                                        GoTo ROTERRO
                                    End If
                                End If
                            Else
                                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                ' Without a previous-version row there is nothing to restore, so
                                ' the transaction is rolled back and this message is shown.
                                strMsgErro = "Não foi possível Desfazer Operação. Registro anterior não encontrado."
                                GoTo ROTERRO
                            End If
                        End With
                    End If

                    ' The snapshot of the previous row is still needed by the responsibility
                    ' update above, so it is closed only here.
                    rdoRst.Close()
                Else
                    Exit Sub
                End If
            ElseIf lblOperacao.Caption = "Registro Incluído" Then
                ' An included record has no earlier version to go back to, so undoing it deletes
                ' the row from this version.
                If supFMsgBox("M0052 - Atenção, esta operação eliminará permanentemente o registro desta versão do PPA." & vbNewLine &
                               "Deseja confirmar esta operação?",
                               vbQuestion + vbYesNo,
                               0) = vbYes Then

                    sugBeginTrans()
                    'Verifica se o registro pode ser desfeito
                    SugBloqueiaAcessoMultiUsuario()

                    glbSQL = "DELETE * FROM PPAProjetoAtividade "
                    glbSQL = glbSQL & " Where cdChavePrimaria = " & CStr(glbDadosPPA.cdPPA)
                    glbSQL = glbSQL & " And nrVersao = " & CStr(Val(mskNrVersao.Text))
                    glbSQL = glbSQL & " And cdDestino = " & CStr(Val(mskcdDestino.Text))
                    glbSQL = glbSQL & " And cdProjetoAtividade = " & CStr(Val(mskcdProjAtividade.Text))
                    glbSQL = glbSQL & " And cdSubProjetoSubAtividade = " & CStr(Val(mskcdSubProjeto.Text))

                    If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.tpUpdate, glbPlataforma) Then
                        'Erro
                        GoTo ROTERRO
                    End If

                Else
                    Exit Sub

                End If
            Else
                ' Any other operation caption does nothing and leaves the hourglass set.
                Exit Sub
            End If

            ' The log uses the form caption as the function. The product code is appended to the
            ' existing glbServico text.
            glbFuncao = Me.Caption
            glbServico = glbServico & ": código " & mskcdProduto.Text

            'Função para efetuar inclusões de LOG.
            If funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") Then
                'Confirmação de transação.
                sugCommitTrans()
                ' On success the transaction is committed, the form is cleared and the sub exits
                ' before reaching ROTERRO.
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                supLimpaForm(Me)
                Exit Sub
            End If

' Reached on a runtime error, a failed statement, a missing previous row, or when funIncluiLog
' returns False and control falls through.
ROTERRO:
            sugRollback()

            ' After the rollback the message (blank in most cases) is handled, and the form is
            ' cleared just as after a success.
            sugTrataMensagensSistema(strMsgErro)
            supLimpaForm(Me)
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If
    End Sub

    Private Sub cboVinculadoFundef_DropDown() Handles cboVinculadoFundef.DropDown
        cboVinculadoFundef.Tag = "Drop Down"
    End Sub

    Private Sub cboVinculadoFundef_Leave() Handles cboVinculadoFundef.Leave
        ' The filled-field check runs only after the combo passes validation. Its return value is
        ' not used.
        If supValidaCampo(cboVinculadoFundef) Then
            supCampoPreenchido(cboVinculadoFundef)
        End If
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        ' Errors are ignored, so view cleanup is still attempted if closing the LOA database
        ' fails.
        On Error Resume Next

        funFechaBancoDadosSQL_LOA()

        ' Views are dropped only when a non-blank suffix is set; they are identified by that
        ' suffix.
        If Trim(glfSufixoView) <> "" Then
            subExcluiViewsPPA(glfSufixoView)
        End If
    End Sub
End Class
