' Routes the form's button bar actions (insert, extinguish, alter, undo) for an action or
' subaction of the PPA and runs the database checks each one needs before handing off to
' SubInserir, SubExtinguir, SubAlterar or SubDesfazerOperacao. Every branch runs in the same
' order: compare the PPA status against the database, validate fields, query related tables, then
' call the operation routine. All queries are built in the shared global glbSQL and keyed by
' glbDadosPPA.cdPPA plus the version, destination, action and subaction codes read from the masked
' fields. SubInserir wraps its existence check, insert and log entry in one transaction, so any
' failure rolls back the whole insert.
#Region " Option(s) "
Option Explicit
#End Region

Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports VisualBasic6_Support
Imports VBLibrary.VBRUN

Partial Public Class frmPPAProjetoAtividade
    Inherits SUControls.SUForm

#Region " Variavel(eis) Local(is) "

#End Region

#Region " Evento(s) Interface "

    ''' <summary>
    ''' Only one button is acted on per event; each handled branch ends with GoTo TrataErro, which
    ''' doubles as the normal exit that restores the mouse pointer.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' Holds the dependency check results for both Extingue and Desfaz, and in Extingue is
        ' reused for the goals query and then the subaction query.
        Dim snfMeta As VBLibrary.DAORecordset

        Try

            With sbbButtonBar

                ' While the lock button is executing, the event is ignored entirely.
                If .Buttons("Bloqueado").IsExecuting Then
                    Exit Sub
                End If

                If .Buttons("Insere").IsExecuting Then

                    If glbModuloPPA Then
                        ' Rereads the PPA status for this version and compares it with the cached
                        ' glfStatusPPA; if another session changed it, the form is cleared and the
                        ' operation is abandoned. The same guard opens every branch.
                        If glfStatusPPA <> funBuscaStatusPPA(glbDadosPPA.cdPPA, Val(mskNrVersao.Text)) Then
                            supSMsgBox("A situação do PPA foi modificada por outro usuário e este processo será cancelado!", vbOKOnly + vbExclamation)
                            supLimpaForm(Me)
                            GoTo TrataErro
                        End If
                    End If

                    ' A description is required for both actions and subactions.
                    If txtdsProjAtividade.Text = "" Then
                        supSMsgBox("Informe uma Descrição!", vbOKOnly + vbExclamation)
                        supVoltaCampo(txtdsProjAtividade)
                        GoTo TrataErro
                    End If

                    ' A situation is required only when txtTipoOpcao is "ProjetoAtividade".
                    If txtTipoOpcao.Text = "ProjetoAtividade" Then

                        If cboSituacao.Text = "" Then
                            supSMsgBox("Informe uma Situação!", vbOKOnly + vbExclamation)
                            supVoltaCampo(cboSituacao)
                            GoTo TrataErro
                        End If

                    End If

                    ' A blank or whitespace-only objective is replaced by one space, so the insert
                    ' writes a single space into DsObjetivo.
                    If Trim(txtdsObjetivo.Text) = "" Then
                        txtdsObjetivo.Text = " "
                    End If

                    ' A product must be filled in when the destination is not "0", and also for
                    ' any destination when the prefecture state is "SP". For the other option
                    ' type, the situation is forced to the first list entry, and because
                    ' inSituacao is stored as ListIndex it is saved as 0.
                    If txtTipoOpcao.Text = "ProjetoAtividade" Then
                        If mskcdDestino.Text <> "0" Then
                            If Not supCampoPreenchido(mskcdProduto) Then GoTo TrataErro
                        ElseIf glbUFPrefeitura = "SP" Then
                            If Not supCampoPreenchido(mskcdProduto) Then GoTo TrataErro
                        End If

                        If Not supCampoPreenchido(cboSituacao) Then GoTo TrataErro
                    Else
                        cboSituacao.ListIndex = 0
                    End If

                    If txtTipoOpcao.Text = "ProjetoAtividade" Then
                        If cboSituacao.Text = "" Then
                            supSMsgBox("Informe uma Situação!", vbOKOnly + vbExclamation)
                            supVoltaCampo(cboSituacao)
                            GoTo TrataErro
                        Else
                            ' The product must exist in PPAProdutos for this PPA and version and
                            ' must not be extinct. Its dsProduto fills the field's Description; if
                            ' no row is found, insertion stops and focus returns to the product
                            ' field.
                            glbSQL = " SELECT * FROM PPAProdutos "
                            glbSQL = glbSQL & "WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
                            glbSQL = glbSQL & " And nrVersao  = " & Val(mskNrVersao.Text)
                            glbSQL = glbSQL & " AND cdProduto = " & Val(mskcdProduto.Text)
                            glbSQL = glbSQL & " And idOperacao <> 'E'"

                            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.ctSnapShot, glbPlataforma, snfProjetoAtividade) Then GoTo TrataErro
                            If Not snfProjetoAtividade.EOF Then
                                mskcdProduto.Description = snfProjetoAtividade("dsProduto").Value
                            Else
                                supSMsgBox("Produto não cadastrado!", vbOKOnly + vbExclamation)
                                supVoltaCampo(mskcdProduto)
                                GoTo TrataErro
                            End If

                            snfProjetoAtividade.Close()
                        End If
                    End If

                    ' Control reaches this point only after every validation above has passed.
                    SubInserir()
                    GoTo TrataErro
                End If

                If .Buttons("Extingue").IsExecuting Then
                    If glbModuloPPA Then
                        If glfStatusPPA <> funBuscaStatusPPA(glbDadosPPA.cdPPA, Val(mskNrVersao.Text)) Then
                            supSMsgBox("A situação do PPA foi modificada por outro usuário e este processo será cancelado!", vbOKOnly + vbExclamation)
                            supLimpaForm(Me)
                            GoTo TrataErro
                        End If
                    End If

                    'verifica se existe meta vinculada à ação de governo
                    glbSQL = " SELECT * FROM PPADefinicaoProjAtividade"
                    glbSQL = glbSQL & " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
                    glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
                    glbSQL = glbSQL & " AND cdDestino = " & Val(mskcdDestino.Text)
                    glbSQL = glbSQL & " AND cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
                    If mskcdSubProjeto.Visible Then
                        glbSQL = glbSQL & " AND cdSubprojetoSubatividade = " & Val(mskcdSubProjeto.Text)
                    End If
                    glbSQL = glbSQL & " AND idOperacao <> 'E'"
                    ' If the query cannot be created, the pointer is reset and the event ends with
                    ' no message.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.ctSnapShot, glbPlataforma, snfMeta) Then
                        Screen6.MousePointer = MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                    If Not snfMeta.EOF Then
                        supSMsgBox("Existem Metas para esta Ação. Para efetuar esta operação, as mesmas devem ser extintas.", vbOKOnly + vbExclamation)
                        snfMeta.Close()
                        GoTo TrataErro
                    End If

                    snfMeta.Close()

                    'Verificar se existe uma subação de governo relacionada a uma ação de governo

                    If txtTipoOpcao.Text = "ProjetoAtividade" Then

                        glbSQL = "Select * from PPAProjetoAtividade"
                        glbSQL = glbSQL & " Where cdChavePrimaria = " & glbDadosPPA.cdPPA
                        glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
                        glbSQL = glbSQL & " AND cdDestino = " & Val(mskcdDestino.Text)
                        glbSQL = glbSQL & " AND cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
                        glbSQL = glbSQL & " AND cdSubprojetoSubatividade <> 0"
                        glbSQL = glbSQL & " AND idOperacao <> 'E'"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.ctSnapShot, glbPlataforma, snfMeta) Then
                            Screen6.MousePointer = MousePointerConstants.vbDefault
                            Exit Sub
                        End If

                        If Not snfMeta.EOF Then
                            supSMsgBox("Existem Subações de Governo vinculadas a esta Ação de Governo. Para efetuar esta operação, as Subações devem ser extintas.", vbOKOnly + vbExclamation)
                            snfMeta.Close()
                            GoTo TrataErro
                        End If

                        snfMeta.Close()
                    End If

                    ' Extinction runs only after the user confirms; answering No just falls
                    ' through to the common exit.
                    If supFMsgBox("M0052 - Confirma Extinção deste Registro?", vbYesNo + vbQuestion, 0) = vbYes Then
                        SubExtinguir()
                    End If

                    GoTo TrataErro

                End If

                ' Altering checks only that the product is registered and not extinct, using the
                ' same lookup as insertion, before calling SubAlterar.
                If .Buttons("Altera").IsExecuting Then

                    If glbModuloPPA Then
                        If glfStatusPPA <> funBuscaStatusPPA(glbDadosPPA.cdPPA, Val(mskNrVersao.Text)) Then
                            supSMsgBox("A situação do PPA foi modificada por outro usuário e este processo será cancelado!", vbOKOnly + vbExclamation)
                            supLimpaForm(Me)
                            GoTo TrataErro
                        End If
                    End If

                    If txtTipoOpcao.Text = "ProjetoAtividade" Then
                        glbSQL = " SELECT * FROM PPAProdutos "
                        glbSQL = glbSQL & "WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
                        glbSQL = glbSQL & " And nrVersao  = " & Val(mskNrVersao.Text)
                        glbSQL = glbSQL & " AND cdProduto = " & Val(mskcdProduto.Text)
                        glbSQL = glbSQL & " And idOperacao <> 'E'"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.ctSnapShot, glbPlataforma, snfProjetoAtividade) Then GoTo TrataErro
                        If Not snfProjetoAtividade.EOF Then
                            mskcdProduto.Description = snfProjetoAtividade("dsProduto").Value
                        Else
                            supSMsgBox("Produto não cadastrado!", vbOKOnly + vbExclamation)
                            supVoltaCampo(mskcdProduto)
                            GoTo TrataErro
                        End If

                        snfProjetoAtividade.Close()
                    End If

                    SubAlterar()
                    GoTo TrataErro

                End If

                If .Buttons("Desfaz").IsExecuting Then


                    If glbModuloPPA Then
                        If glfStatusPPA <> funBuscaStatusPPA(glbDadosPPA.cdPPA, Val(mskNrVersao.Text)) Then
                            supSMsgBox("A situação do PPA foi modificada por outro usuário e este processo será cancelado!", vbOKOnly + vbExclamation)
                            supLimpaForm(Me)
                            GoTo TrataErro
                        End If
                    End If

                    Dim snfDesfaz As VBLibrary.DAORecordset
                    Dim intCDProduto As Short

                    ' Reads the product from the previous version of this row. Arithmetic binds
                    ' tighter than &, so version 3 produces "nrVersao = 2".
                    glbSQL = "Select cdProduto from PPAprojetoAtividade "
                    glbSQL = glbSQL & " Where cdChavePrimaria = " & glbDadosPPA.cdPPA
                    glbSQL = glbSQL & " And nrVersao = " & Val(mskNrVersao.Text) - 1
                    glbSQL = glbSQL & " And cdDestino = " & Val(mskcdDestino.Text)
                    glbSQL = glbSQL & " And cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
                    glbSQL = glbSQL & " And cdSubProjetoSubAtividade = " & Val(mskcdSubProjeto.Text)

                    If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.ctSnapShot, glbPlataforma, snfDesfaz) Then Screen6.MousePointer = MousePointerConstants.vbDefault : Exit Sub

                    ' If the previous version has no row, intCDProduto keeps its default of 0 and
                    ' the next query looks for product 0.
                    If Not snfDesfaz.EOF Then
                        intCDProduto = snfDesfaz("cdProduto").Value
                        snfDesfaz.Close()
                    End If

                    ' Restoring is refused when that earlier product is extinct in the current
                    ' version, because the action would point to a product that is no longer
                    ' active.
                    glbSQL = "Select cdProduto from PPAProdutos"
                    glbSQL = glbSQL & " Where cdChavePrimaria = " & glbDadosPPA.cdPPA
                    glbSQL = glbSQL & " And nrVersao = " & Val(mskNrVersao.Text)
                    glbSQL = glbSQL & " And cdProduto = " & Val(intCDProduto)
                    glbSQL = glbSQL & " And idOperacao = 'E'"   'Extinto
                    If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.ctSnapShot, glbPlataforma, snfDesfaz) Then Screen6.MousePointer = MousePointerConstants.vbDefault : Exit Sub

                    If Not snfDesfaz.EOF Then
                        supSMsgBox("Atenção, o Produto que está vinculado a esta Ação de Governo está extinto. Caso deseja ativar esta Ação de Governo será necessário restabelecer primeiramente o Produto!", vbOKOnly + vbExclamation)
                        snfDesfaz.Close()
                        GoTo TrataErro

                    End If

                    ' As with extinction, goals that are not extinct for this action (or for this
                    ' subaction when its field is visible) block the undo.
                    glbSQL = " SELECT * FROM PPADefinicaoProjAtividade"
                    glbSQL = glbSQL & " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
                    glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
                    glbSQL = glbSQL & " AND cdDestino = " & Val(mskcdDestino.Text)
                    glbSQL = glbSQL & " AND cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
                    If mskcdSubProjeto.Visible Then
                        glbSQL = glbSQL & " AND cdSubprojetoSubatividade = " & Val(mskcdSubProjeto.Text)
                    End If
                    glbSQL = glbSQL & " AND idOperacao <> 'E'"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.ctSnapShot, glbPlataforma, snfMeta) Then
                        Screen6.MousePointer = MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                    If Not snfMeta.EOF Then
                        ' The message names a subaction or an action depending on whether the
                        ' subaction field is visible.
                        If mskcdSubProjeto.Visible Then
                            supSMsgBox("Existem Metas para esta Subação. Para efetuar esta operação, as mesmas devem ser extintas.", vbOKOnly + vbExclamation)
                        Else
                            supSMsgBox("Existem Metas para esta Ação. Para efetuar esta operação, as mesmas devem ser extintas.", vbOKOnly + vbExclamation)
                        End If
                        snfMeta.Close()
                        GoTo TrataErro
                    End If

                    snfMeta.Close()

                    SubDesfazerOperacao()
                    GoTo TrataErro

                End If

            End With

' Reached both on success and after any validation failure; only thrown exceptions go to the Catch
' below.
TrataErro:

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception

            ' Shows the translated text of the current Err object to the user.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)

        End Try

    End Sub

#End Region

#Region " Procedimento(s) de Uso Geral "

    ''' <summary>
    ''' Inserts a new action or subaction row for the current version and records a log entry, all
    ''' in one transaction. The form is cleared afterward whether the insert succeeds or fails.
    ''' </summary>
    Private Sub SubInserir()

        Dim snfProjetoAtividadeAux As VBLibrary.DAORecordset

        ' Pending window input is processed before the work starts, so the UI does not appear
        ' frozen.
        If GetInputState() <> 0 Then VBLibrary.VB6Methods.DoEvents6()

        ' Without a version number, nothing happens and the form is left untouched.
        If supCampoPreenchido(mskNrVersao) Then

            ' From here on, any runtime error jumps to the rollback block below, so the
            ' transaction never stays open.
            On Error GoTo TrataErro

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' The transaction starts before the multi-user lock and before the existence check, so
            ' the check and the insert are committed or rolled back together.
            sugBeginTrans()
            Call SugBloqueiaAcessoMultiUsuario()

            subBuscaNrFundamentoLegal(glbDadosPPA.cdPPA, mskNrVersao.Text)

            glbSQL = " SELECT * FROM PPAProjetoAtividade"
            glbSQL = glbSQL & " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
            glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
            glbSQL = glbSQL & " AND cdDestino = " & Val(mskcdDestino.Text)
            glbSQL = glbSQL & " AND cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
            glbSQL = glbSQL & " AND cdSubprojetoSubatividade = " & Val(mskcdSubProjeto.Text)

            ' The existence check has no idOperacao filter, so a row with the same key blocks the
            ' INSERT even if it is extinct.
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.ctSnapShot, glbPlataforma, snfProjetoAtividadeAux) Then GoTo TrataErro
            If snfProjetoAtividadeAux.EOF Then

                glbSQL = "INSERT INTO PPAProjetoAtividade ("
                glbSQL = glbSQL & "cdChavePrimaria, "
                glbSQL = glbSQL & "cdDestino, "
                glbSQL = glbSQL & "cdProjetoAtividade, "
                glbSQL = glbSQL & "cdSubprojetoSubatividade, "
                glbSQL = glbSQL & "DsProjetoAtividade, "
                glbSQL = glbSQL & "dtMesCriacao, "
                glbSQL = glbSQL & "DsObjetivo, "
                glbSQL = glbSQL & "cdProduto, "
                glbSQL = glbSQL & "inSituacao, "
                glbSQL = glbSQL & "nrVersao, "
                glbSQL = glbSQL & "idOperacao, "
                glbSQL = glbSQL & "nrFundamentoLegal, "
                glbSQL = glbSQL & "idFundamentoLegal "
                ' The optional dsDetAcao column depends on glfNovoPPA. Its value is added under
                ' the same flag further down, so the column list and value list stay aligned.
                If glfNovoPPA Then
                    glbSQL = glbSQL & ",dsDetAcao "
                End If
                glbSQL = glbSQL & ") VALUES ("
                glbSQL = glbSQL & "" & glbDadosPPA.cdPPA & ""                                       'cdChavePrimaria
                glbSQL = glbSQL & ", " & Val(mskcdDestino.Text)                             'cdDestino
                glbSQL = glbSQL & ", " & Val(mskcdProjAtividade.Text)                          'cdProjetoAtividade
                glbSQL = glbSQL & ", " & Val(mskcdSubProjeto.Text)                          'cdSubprojetoSubatividade
                ' Text fields are passed through supDuplicaAspas and wrapped in double quotes as
                ' SQL string literals.
                glbSQL = glbSQL & ", """ & supDuplicaAspas(txtdsProjAtividade.Text) & """"       'DsProjetoAtividade
                ' dtMesCriacao stores only the current month number, from 1 to 12, not a full
                ' date.
                glbSQL = glbSQL & ", " & Month(Now) & ","                                 'dtMesCriacao
                glbSQL = glbSQL & """" & supDuplicaAspas(txtdsObjetivo.Text) & ""","                  'DsObjetivo
                glbSQL = glbSQL & "" & Val(mskcdProduto.Text) & ","                         'cdProduto
                ' inSituacao is the combo's list position, so its meaning depends on the order of
                ' items in cboSituacao.
                glbSQL = glbSQL & "" & cboSituacao.ListIndex & ", "                                                    'inSituacao
                ' Stores the version and marks the row with operation code 'I'.
                glbSQL = glbSQL & "" & Val(mskNrVersao.Text) & ", 'I', "                                      ' nrVersao"
                ' nrFundamentoLegal is written as the quoted result of supDuplicaAspas(0), and
                ' idFundamentoLegal as 0.
                glbSQL = glbSQL & """" & supDuplicaAspas(0) & """, "
                glbSQL = glbSQL & Val(0)
                If glfNovoPPA Then
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(txtdsDetalhamento.Text) & """"
                End If
                glbSQL = glbSQL & ")"                                               ' idFundamentoLegal"

            End If

            snfProjetoAtividadeAux.Close()

            ' Runs whatever statement glbSQL holds at this point as a direct execution rather than
            ' as a query.
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.ctExecuteDB, glbPlataforma) Then GoTo TrataErro

            ' Logs the operation under the form caption, appending the product code to the global
            ' glbServico text. If the log cannot be written, the insert is rolled back.
            glbFuncao = Me.Caption
            glbServico = glbServico & ": código " & mskcdProduto.Text
            If funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") = False Then GoTo TrataErro

            sugCommitTrans()

            Screen6.MousePointer = MousePointerConstants.vbDefault

            ' On success the form is cleared and the routine exits before reaching the rollback
            ' block.
            Call supLimpaForm(Me)

            Exit Sub

' Any failure after the transaction began lands here: the work is rolled back, pending system
' messages are shown, and the form is cleared.
TrataErro:

            sugRollback()

            sugTrataMensagensSistema()

            Call supLimpaForm(Me)

        End If

    End Sub

#End Region

End Class
