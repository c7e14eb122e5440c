' Maintains PPAOrgaoUnidade rows for the current PPA (glbDadosPPA.cdPPA) and the version typed in
' mskNrVersao: SubExtinguir marks an organ/unit/department entry as extinguished, SubInserir
' creates it, and SubAlterar changes its descriptive fields. All three follow the same path: let
' pending input be processed, require the version field, show the hourglass, open a transaction,
' lock multi-user access, build SQL in the shared glbSQL and run it through supCreateRecordset,
' write a log entry, commit, and clear the form. Any failing step jumps to the TrataErro label,
' which rolls back and reports through sugTrataMensagensSistema. The routines also share
' glbFuncao, glbServico and glbSnapShot with the rest of the form.
Imports VB = Microsoft.VisualBasic
Imports GARMETIX.Financeira.Dominio
Imports CP.Geral
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio.Core.Interface
Imports GARMETIX.Financeira.PL.Dominio
Partial Public Class frmPPAOrgaoUnidade
    Inherits SUForm

    ''' <summary>
    ''' Nothing is physically deleted; matching rows get idOperacao 'E'. Unit and department act as
    ''' optional filters, so organ 3 with unit 0 and department 0 marks every active row of organ 3
    ''' in that version.
    ''' </summary>
    Private Sub SubExtinguir()

        Dim rs As DAORecordset

        ' Pending window messages are processed before the blocking database work, so the screen
        ' repaints before the hourglass appears.
        If GetInputState() Then
            VB6Methods.DoEvents6()
        End If

        ' When the version field is empty, the routine does nothing and shows no message.
        If supCampoPreenchido(mskNrVersao) Then
            On Error GoTo TrataErro

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            sugBeginTrans()

            SugBloqueiaAcessoMultiUsuario()
            glbSQL = "SELECT * FROM PPAOrgaoUnidade "
            glbSQL = glbSQL & " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
            glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
            glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
            If Val(mskcdUnidade.Text) <> 0 Then
                glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
            End If
            If Val(mskcdDepartamento.Text) <> 0 Then
                glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
            End If
            ' Rows already marked 'E' are excluded, so extinguishing the same key again finds no
            ' row.
            glbSQL = glbSQL & " AND idOperacao <> 'E'"
            If Not supCreateRecordset( _
                    glbSQL, 0, _
                    glbDataBasePA, glbDataBasePAODBC, _
                    TipoRecordset.Snapshot, glbPlataforma, rs) Then GoTo TrataErro

            If Not rs.EOF Then
                ' The UPDATE repeats the SELECT filter, so it reaches the same rows that were just
                ' found; it also resets nrFundamentoLegal to '0' and idFundamentoLegal to 0.
                glbSQL = "UPDATE PPAOrgaoUnidade SET "
                glbSQL = glbSQL & " nrFundamentoLegal = '0', "
                glbSQL = glbSQL & " idFundamentoLegal = 0 , "
                glbSQL = glbSQL & " IdOperacao = 'E'"
                glbSQL = glbSQL & " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
                glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
                glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
                If Val(mskcdUnidade.Text) <> 0 Then
                    glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
                End If
                If Val(mskcdDepartamento.Text) <> 0 Then
                    glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
                End If
                glbSQL = glbSQL & " AND idOperacao <> 'E'"
            End If
            ' The snapshot is closed before the statement in glbSQL is executed.
            rs.Close()
            If Not supCreateRecordset( _
                    glbSQL, 0, _
                    glbDataBasePA, glbDataBasePAODBC, _
                    TipoRecordset.Update, glbPlataforma) Then GoTo TrataErro

            glbFuncao = Caption
            ' The organ code is appended to whatever glbServico already holds, and that text is
            ' what the log records.
            glbServico = glbServico & ": código " & mskcdOrgao.Text
            ' A failure to write the log undoes the whole extinction through TrataErro.
            If Not funIncluiLog(VariaveisGlobais.glbDtMovimento, _
                          glbFuncao, _
                          glbServico, _
                          "A") Then GoTo TrataErro

            sugCommitTrans()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            subLimpaTudo()

            Exit Sub

' This error path clears the form with supLimpaForm(Me), while the other two routines call
' subLimpaTudo.
TrataErro:

            sugRollback()

            sugTrataMensagensSistema()

            supLimpaForm(Me)

        End If

    End Sub

    ''' <summary>
    ''' Creates four rows for the key, one per exercise year of the PPA. The key must not already
    ''' exist in the version; the existence check does not filter on idOperacao, so a key marked 'E'
    ''' also blocks insertion.
    ''' </summary>
    Private Sub SubInserir()

        Dim rs As DAORecordset
        Dim Contador As Short
        Dim intInicioValido As Short

        If GetInputState() Then
            VB6Methods.DoEvents6()
        End If

        If supCampoPreenchido(mskNrVersao) Then
            On Error GoTo TrataErro

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            sugBeginTrans()


            SugBloqueiaAcessoMultiUsuario()

            ' CInt raises an error on non-numeric version text, and that error is routed to
            ' TrataErro.
            subBuscaNrFundamentoLegal(glbDadosPPA.cdPPA, CInt(mskNrVersao.Text))
            '
            '*** Obter o inicio do PPA para saber o número da página
            glbSQL = "SELECT dtInicioPPA FROM PPA WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
            ' No recordset is passed here, so the result is read from the shared glbSnapShot.
            If Not supCreateRecordset( _
                glbSQL, 0, _
                glbDataBasePA, glbDataBasePAODBC, _
                TipoRecordset.Snapshot, glbPlataforma) Then GoTo TrataErro

            ' If the PPA row is missing, intInicioValido stays 0 and the exercise years become 0
            ' to 3.
            If Not glbSnapShot.EOF Then
                intInicioValido = glbSnapShot("dtInicioPPA").Value
            End If


            glbSnapShot.Close()

            glbSQL = "SELECT * FROM PPAOrgaoUnidade "
            glbSQL = glbSQL & " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
            glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
            glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
            glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
            glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
            ' All three codes are matched exactly, zero included, so a row with unit 0 and
            ' department 0 is a distinct key.
            If Not supCreateRecordset( _
                    glbSQL, 0, _
                    glbDataBasePA, glbDataBasePAODBC, _
                    TipoRecordset.Snapshot, glbPlataforma, rs) Then GoTo TrataErro
            '
            '   Não pode já existir
            '
            If Not rs.EOF Then

                ' On a duplicate key, the routine shows a warning, focuses the organ field and
                ' commits a transaction that wrote nothing. The form is left filled so the user
                ' can correct the key.
                MsgBox("Já Existe um Órgão/Unidade com esta Chave Cadastrada" & vbCrLf & _
                        "na Versão Selecionada", vbExclamation + vbOKOnly, "Atenção")
                mskcdOrgao.Focus()
                sugCommitTrans()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Else

                ' Each pass builds and runs one INSERT; the only column that changes between
                ' passes is dtExercicio.
                For Contador = 1 To 4


                    glbSQL = "INSERT INTO PPAOrgaoUnidade ("
                    glbSQL = glbSQL & "  cdChavePrimaria "
                    glbSQL = glbSQL & ", cdOrgao "
                    glbSQL = glbSQL & ", cdUnidade "
                    glbSQL = glbSQL & ", cdDepartamento "
                    glbSQL = glbSQL & ", dsOrgaoUnidade "
                    glbSQL = glbSQL & ", dsCampoAtuacao "
                    glbSQL = glbSQL & ", dsLegislacao "
                    glbSQL = glbSQL & ", cdTCE "
                    glbSQL = glbSQL & ", cdUnidadeGestora "
                    glbSQL = glbSQL & ", dtExercicio "
                    glbSQL = glbSQL & ", nrVersao "
                    glbSQL = glbSQL & ", idOperacao "
                    glbSQL = glbSQL & ", nrFundamentoLegal "
                    glbSQL = glbSQL & ", idFundamentoLegal "
                    glbSQL = glbSQL & ", idStatusPPA "
                    glbSQL = glbSQL & " ) VALUES ( "
                    glbSQL = glbSQL & glbDadosPPA.cdPPA
                    glbSQL = glbSQL & ", " & Val(mskcdOrgao.Text)
                    glbSQL = glbSQL & ", " & Val(mskcdUnidade.Text)
                    glbSQL = glbSQL & ", " & Val(mskcdDepartamento.Text)
                    ' supDuplicaAspas is applied to free-text fields before they are placed inside
                    ' double-quoted literals, so an embedded quote does not end the value.
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(mskDsOrgao.Text) & """"
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(mskDsCampoAtuacao.Text) & """"
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(mskDsLegislacao.Text) & """"
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(mskEntidadeExecutoraTCE.Text) & """"
                    glbSQL = glbSQL & ", " & Val(mskcdUnidadeGestora.Text)
                    '
                    ' Como só funciona em PPA de 5 anos inclui os exercícios
                    '
                    Select Case Contador
                        ' With a PPA start of 2022, the four rows get dtExercicio 2022, 2023, 2024
                        ' and 2025.
                        Case 1
                            glbSQL = glbSQL & ", " & intInicioValido
                        Case 2
                            glbSQL = glbSQL & ", " & intInicioValido + 1
                        Case 3
                            glbSQL = glbSQL & ", " & intInicioValido + 2
                        Case 4
                            glbSQL = glbSQL & ", " & intInicioValido + 3
                    End Select
                    glbSQL = glbSQL & ", " & Val(mskNrVersao.Text)
                    ' New rows start with idOperacao 'I', nrFundamentoLegal "0", idFundamentoLegal
                    ' 0 and idStatusPPA 0.
                    glbSQL = glbSQL & ", " & "'I', "
                    glbSQL = glbSQL & """" & supDuplicaAspas(0) & """"
                    glbSQL = glbSQL & ", " & Val(0)
                    glbSQL = glbSQL & ",0"
                    glbSQL = glbSQL & ")"
                    '
                    If Not supCreateRecordset( _
                            glbSQL, 0, _
                            glbDataBasePA, glbDataBasePAODBC, _
                            TipoRecordset.Update, glbPlataforma) Then GoTo TrataErro
                Next
                ' The existence snapshot stays open during the inserts and is closed only after
                ' the loop.
                rs.Close()
                glbFuncao = Caption
                glbServico = glbServico & ": código " & mskcdOrgao.Text
                If Not funIncluiLog(VariaveisGlobais.glbDtMovimento, _
                              glbFuncao, _
                              glbServico, _
                              "A") Then GoTo TrataErro

                sugCommitTrans()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                subLimpaTudo()

            End If

            Exit Sub

TrataErro:

            sugRollback()

            sugTrataMensagensSistema()
            ' On failure, the form is cleared after the rollback, so the user has to type the data
            ' again.
            subLimpaTudo()

        End If

    End Sub
    ''' <summary>
    ''' Rewrites the descriptive fields of an existing key; the key codes themselves are only used
    ''' in the WHERE clause and are never changed. When the management unit changes, the new value
    ''' is also copied to three dependent tables in the same transaction.
    ''' </summary>
    Private Sub SubAlterar()

        Dim rs As DAORecordset
        Dim ExisteSubOrgao As Boolean

        If GetInputState() Then
            VB6Methods.DoEvents6()
        End If

        If supCampoPreenchido(mskNrVersao) Then
            On Error GoTo TrataErro

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            sugBeginTrans()


            SugBloqueiaAcessoMultiUsuario()

            subBuscaNrFundamentoLegal(glbDadosPPA.cdPPA, CInt(mskNrVersao.Text))

            ExisteSubOrgao = False

            glbSQL = "SELECT * FROM PPAOrgaoUnidade "
            glbSQL = glbSQL & " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
            glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
            glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
            glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
            glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
            ' The fields of rs are read without checking EOF, so a missing row causes an error
            ' that TrataErro handles with a rollback.
            If Not supCreateRecordset( _
                    glbSQL, 0, _
                    glbDataBasePA, glbDataBasePAODBC, _
                    TipoRecordset.Snapshot, glbPlataforma, rs) Then GoTo TrataErro

            '
            '   Caso tenha alterado a Chave Primária
            '
            If rs("cdUnidadeGestora").Value <> Val(mskcdUnidadeGestora.Text) Then
                ' The stored cdUnidadeGestora is compared with the typed value; a stored 10
                ' against a typed 12 sets the flag, which later triggers the propagation to the
                ' dependent tables.
                ExisteSubOrgao = True
            End If
            '
            '   Atualizado conforme GLPI 23685 iniciando as variáveis sem espaço em Branco
            '
            glbSQL = "UPDATE PPAOrgaoUnidade SET "
            ' As in SubExtinguir, the legal-basis number and flag are reset to zero on every
            ' change.
            glbSQL = glbSQL & " nrFundamentoLegal = """ & supDuplicaAspas(0) & """, "
            glbSQL = glbSQL & " idFundamentoLegal = " & Val(0) & ", "
            glbSQL = glbSQL & " dsOrgaoUnidade = """ & supDuplicaAspas(mskDsOrgao.Text) & """, "
            glbSQL = glbSQL & " dsCampoAtuacao = """ & supDuplicaAspas(mskDsCampoAtuacao.Text) & """, "
            glbSQL = glbSQL & " dsLegislacao = """ & supDuplicaAspas(mskDsLegislacao.Text) & """, "
            glbSQL = glbSQL & " cdUnidadeGestora = """ & supDuplicaAspas(mskcdUnidadeGestora.Text) & """, "
            glbSQL = glbSQL & " cdTCE = """ & supDuplicaAspas(mskEntidadeExecutoraTCE.Text) & """"

            ' Only rows in state 'O' are switched to 'A'. A row still in 'I' keeps its state, so
            ' it is still treated as an insertion within this version.
            If rs("idOperacao").Value = "O" Then
                glbSQL = glbSQL & " , IdOperacao = """ & supDuplicaAspas("A") & """"
            End If

            glbSQL = glbSQL & " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
            glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
            glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
            glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
            glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)

            ' Every value needed from the snapshot has already been read, so it is closed before
            ' the UPDATE runs.
            rs.Close()
            If Not supCreateRecordset( _
                    glbSQL, 128, _
                    glbDataBasePA, glbDataBasePAODBC, _
                    TipoRecordset.Update, glbPlataforma) Then GoTo TrataErro

            ' The three dependent tables are updated with the same five-part key filter so they
            ' stay consistent with PPAOrgaoUnidade; any failure rolls back the main update as
            ' well.
            If ExisteSubOrgao Then
                '
                '   Caso exista sub-órgão vinculado (PPADefinicaoProjAtividade), será atualizado
                '
                glbSQL = " Update PPADefinicaoProjAtividade "
                glbSQL = glbSQL & " Set cdUnidadeGestora = " & Val(mskcdUnidadeGestora.Text)
                glbSQL = glbSQL & " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
                glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
                glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
                glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
                glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
                If Not supCreateRecordset( _
                        glbSQL, 128, _
                        glbDataBasePA, glbDataBasePAODBC, _
                        TipoRecordset.Update, glbPlataforma) Then GoTo TrataErro

                '
                '   Caso exista sub-órgão vinculado (PPADefinicaoProjAtividadeItens), será atualizado
                '
                glbSQL = " Update PPADefinicaoProjAtividadeItens "
                glbSQL = glbSQL & " Set cdUnidadeGestora = " & Val(mskcdUnidadeGestora.Text)
                glbSQL = glbSQL & " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
                glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
                glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
                glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
                glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
                If Not supCreateRecordset( _
                        glbSQL, 0, _
                        glbDataBasePA, glbDataBasePAODBC, _
                        TipoRecordset.Update, glbPlataforma) Then GoTo TrataErro
                '
                '   Caso exista sub-órgão vinculado (PPAValor), será atualizado
                '
                glbSQL = " Update PPAValor "
                glbSQL = glbSQL & " Set cdUnidadeGestora = " & Val(mskcdUnidadeGestora.Text)
                glbSQL = glbSQL & " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
                glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
                glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
                glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
                glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
                If Not supCreateRecordset( _
                        glbSQL, 128, _
                        glbDataBasePA, glbDataBasePAODBC, _
                        TipoRecordset.Update, glbPlataforma) Then GoTo TrataErro

            End If

            ' The TCE entity is refreshed only for versions above 1 and only when a TCE code is
            ' given, so version 1 or code 0 skips funAtualizaEntidadeTCE.
            If Val(mskNrVersao.Text) > 1 Then
                If Val(mskEntidadeExecutoraTCE.Text) <> 0 Then
                    If Not funAtualizaEntidadeTCE() Then
                        GoTo TrataErro
                    End If
                End If
            End If

            glbFuncao = Caption
            ' Unlike the other routines, the log text here includes all three key codes, for
            ' example "código 3, 1, 0".
            glbServico = glbServico & ": código " & mskcdOrgao.Text & ", " & mskcdUnidade.Text & ", " & mskcdDepartamento.Text
            If Not funIncluiLog(VariaveisGlobais.glbDtMovimento, _
                          glbFuncao, _
                          glbServico, _
                          "A") Then GoTo TrataErro

            ' supViabilizaBackup runs inside the transaction, before the commit.
            supViabilizaBackup()

            sugCommitTrans()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            subLimpaTudo()

            Exit Sub

' A failure at any step, including the propagation to the dependent tables or the TCE refresh,
' undoes every statement made since sugBeginTrans.
TrataErro:

            sugRollback()

            sugTrataMensagensSistema()
            subLimpaTudo()

        End If

    End Sub

End Class
