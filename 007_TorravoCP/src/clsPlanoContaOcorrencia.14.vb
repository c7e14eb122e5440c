' Partial form logic for editing an occurrence of a chart-of-accounts entry: lost-focus and button
' handlers validate fields and fill their descriptions, and helper queries check parent and child
' levels of the account. The shared globals glbSQL, glbItemSelect, glbWhere and glbSnapShot carry
' SQL text, lookup picks and query results between these methods and the lookup helpers, so each
' handler sets them right before it uses them. The type-of-account combo drives most of the flow:
' subCarregarDadosTipoConta sets up the UG fields and the TCE fields, and blocks type changes that
' existing data forbids. The generic dispatchers near the end pick a handler by field name and
' return True for any other field.
Imports System.ComponentModel
Imports Torravo.Servicos.Classes.UI.Containers
Imports Torravo.Servicos.Classes.UI.Containers.DB
Imports Torravo.Servicos.Interfaces
Imports Torravo.Tabelas.Import

Partial Public Class clsPlanoContaOcorrencia
    Implements IContainerObjeto

    ''' <summary>
    ''' Lost focus do código do Elenco Padrão TCE
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function LostFocus_glfmskCdElencoPadraoTC() As Boolean
        ' The code is read from the masked field and run through Val, so the SQL gets a plain
        ' number. Each path that finds a record closes it.
        Dim vRstElenco As VBLibrary.DAORecordset = Nothing

        ' The function never sets its result to True, so every exit, including a valid entry,
        ' returns the default False.
        If Not supValidaCampo(Me.glfMskCdElencoPadraoTC) Then Exit Function
        If Not supCampoPreenchido(Me.glfMskCdElencoPadraoTC) Then Exit Function

        ' ListIndex 0 is the analytic type, matching the "A"/"S" mapping in
        ' subCarregarDadosTipoConta. Code 999 is refused for analytic accounts before any query,
        ' so it can only stay on a synthetic one.
        If glfcboTipoConta.ListIndex = 0 AndAlso Val(Me.glfMskCdElencoPadraoTC.Text) = 999 Then
            supSMsgBox("Conta contábil Analítica, não pode ser associada com Conta 999 do Elenco Padrão TCE.", vbExclamation)
            Me.glfMskCdElencoPadraoTC.Text = ""
            Call subVoltaCampo(Me.glfMskCdElencoPadraoTC)
            Exit Function
        End If

        ' RJ municipalities read the state's own list from a per-exercise database named prefix +
        ' "CPI" + exercise. For example, prefix "X" and exercise 2020 give
        ' "XCPI2020..RJ_ElencoPadrao". All other states use the local PPAElencoPadraoTC table.
        If glbUFPrefeitura = "RJ" Then
            glbSQL = "Select idUltimoNivel, dsNivelContabil, dsElencoPadraoTC, cdElencoPadraoTC"
            glbSQL &= String.Format(" From {0}CPI{1}..RJ_ElencoPadrao ", glbPrefixoSql, glbExercicio)
            glbSQL &= String.Format(" Where cdElencoPadraoTC = {0}", Val(Me.glfMskCdElencoPadraoTC.Text))
        Else
            glbSQL = "Select idUltimoNivel, dsNivelContabil, dsElencoPadraoTC, cdElencoPadraoTC"
            glbSQL &= " From PPAElencoPadraoTC"
            glbSQL &= " Where cdElencoPadraoTC = " & Val(Me.glfMskCdElencoPadraoTC.Text)
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma, vRstElenco) Then Exit Function

        If vRstElenco.EOF Then
            supSMsgBox("Elenco Padrão TCE não cadastrado.", vbExclamation)
            Me.glfMskCdElencoPadraoTC.Text = ""
            Call subVoltaCampo(Me.glfMskCdElencoPadraoTC)
            vRstElenco.Close()
        ElseIf (glfcboTipoConta.ListIndex = 0 And vRstElenco("idUltimoNivel").Value = "N") Or (glfcboTipoConta.ListIndex = 1 And vRstElenco("idUltimoNivel").Value = "S" And vRstElenco("cdElencoPadraoTC").Value <> 999) Then
            If vRstElenco("idUltimoNivel").Value = "S" Then
                supSMsgBox("Conta contábil Sintética, não pode ser associada com Conta de Último Nível do Elenco Padrão TCE.", vbExclamation)
            Else
                supSMsgBox("Conta contábil Analítica, não pode ser associada com Conta Sintética do Elenco Padrão TCE.", vbExclamation)
            End If
            Me.glfMskCdElencoPadraoTC.Text = ""
            Call subVoltaCampo(Me.glfMskCdElencoPadraoTC)
            vRstElenco.Close()
        Else
            ' When the entry passes, the field shows "level description - entry description" from
            ' the row.
            Me.glfMskCdElencoPadraoTC.Description = vRstElenco("DsNivelContabil").Value & " - " & vRstElenco("dsElencoPadraoTC").Value
            vRstElenco.Close()
        End If

    End Function

    ''' <summary>
    ''' Click no órgão para preencher campo
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ClickButton_glfmskcdOrgao()

        ' The lookup returns the chosen code in glbItemSelect. The global is reset to Null6
        ' afterwards so a later lookup doesn't pick up this one's result. The Tab keystroke moves
        ' focus off the field.
        Call funConsultaTabela("Orgao", True)
        If glbItemSelect <> "" Then
            Me.glfMskCdOrgao.Text = glbItemSelect
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            Call SendKeys("{TAB}", False)
        End If
        Return True

    End Function

    ''' <summary>
    ''' Lost focus do código do órgão
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function LostFocus_glfmskcdOrgao() As Boolean
        Dim vRstOrgao As VBLibrary.DAORecordset = Nothing

        If Not supValidaCampo(Me.glfMskCdOrgao) Then Exit Function

        ' Organ code 99 is refused outright, before the permission check and the table lookup.
        If Val(Me.glfMskCdOrgao.Text) = 99 Then
            Call subVoltaCampo(Me.glfMskCdOrgao)
            supSMsgBox("Código não pode ser 99.", vbExclamation)
            Exit Function
        End If

        If funVerificaPermissaoNegadaOrgao(CShort(Val(Me.glfMskCdOrgao.Text))) Then
            Call subVoltaCampo(Me.glfMskCdOrgao)
            Exit Function
        End If

        ' A zero or empty code skips the lookup and still returns True. The OrgaoUnidade row with
        ' cdUnidade = 0 stands for the organ itself and gives its description.
        If Val(Me.glfMskCdOrgao.Text) > 0 Then
            glbSQL = "SELECT * FROM OrgaoUnidade WHERE cdOrgao = " & Val(Me.glfMskCdOrgao.Text) & " AND cdUnidade = 0"
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, vRstOrgao) Then Exit Function

            If vRstOrgao.EOF Then
                Call subVoltaCampo(Me.glfMskCdOrgao)
                supSMsgBox("Órgão não cadastrado.", vbExclamation)
                Exit Function
            End If

            Me.glfMskCdOrgao.Description = vRstOrgao("dsOrgaoUnidade").Value
            vRstOrgao.Close()
        End If

        Return True

    End Function

    ''' <summary>
    ''' Retorna a conta contabil do plano vigente no nivel superior
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function funRetornaContaContabilPai()
        ' Only a level deeper than 1 has a parent. For a level-1 account the function returns
        ' Nothing.
        funRetornaContaContabilPai = Nothing
        Dim vcdContaContabilPai As String
        Dim vnrNivel As Integer
        vcdContaContabilPai = ""

        vnrNivel = fugRetornaNivelMascaraPlano(glfMskCdNivelContabil.Text, glfMascaraContabil)
        If vnrNivel > 1 Then
            ' The parent code comes from the level number, the accounting mask, the current plan
            ' validity id and the typed level code.
            vcdContaContabilPai = fugRetornaCodigoPaiPlano(vnrNivel, glfMascaraContabil, glfVigenciaBD.Dados.FieldByName("idPlanoContaVigencia").AsString, Me.glfMskCdNivelContabil.Text)

            Return vcdContaContabilPai
        End If

    End Function

    ''' <summary>
    ''' Click no grupo de assunto para preencher campo
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ClickButton_glfmskcdSubtipoLancamento()

        Dim vstringGruposAssuntos As String
        ' A new account has no saved code yet, so its subject groups are taken from the parent
        ' account. An existing account uses its own code.
        If Not glfContaNova Then
            vstringGruposAssuntos = fugRetornaGrupoAssunto(Me.glfMskCdContaContabil.Text)
        Else
            vstringGruposAssuntos = fugRetornaGrupoAssunto(funRetornaContaContabilPai)
        End If
        ' glbWhere is set right before the lookup call. It holds a clause that limits the list to
        ' the account's subject groups.
        glbWhere = vstringGruposAssuntos
        glbWhere = "WHERE idGrupoAssunto in (" & glbWhere & ")"
        Call funConsultaTabela("PPASubtipoLancamento", True)
        If glbItemSelect <> "" Then
            Me.glfMskCdSubtipoLancamento.Text = glbItemSelect
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            Call SendKeys("{TAB}", False)
        End If
        Return True

    End Function

    ''' <summary>
    ''' Lost focus do código de Subtipo de Lançamento
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function LostFocus_glfmskcdSubtipoLancamento() As Boolean
        If supValidaCampo(Me.glfMskCdSubtipoLancamento) Then
            ' The check passes False to supNumericoPreenchido and stops when the field isn't
            ' numerically filled. The lookup below converts the field text to Short.
            If Not supNumericoPreenchido(Me.glfMskCdSubtipoLancamento, False) Then Exit Function

            Me.glfMskCdSubtipoLancamento.Description = funBuscaSubtipoLancamento(Me.glfMskCdSubtipoLancamento.Text)

            ' An empty description means no subtype matched within the account's subject groups,
            ' so the field is cleared and focus goes back to it.
            If Me.glfMskCdSubtipoLancamento.Description = "" Then
                supSMsgBox("Tipo de Conta TCE não cadastrado.", vbExclamation)
                Me.glfMskCdSubtipoLancamento.Text = ""
                Call subVoltaCampo(Me.glfMskCdSubtipoLancamento)
                Exit Function
            End If

        End If

    End Function

    ''' <summary>
    ''' Retorna a descrição do Subtipo de Lançamento
    ''' </summary>
    ''' <param name="parcdSubtipoLancamento"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function funBuscaSubtipoLancamento(parcdSubtipoLancamento As Short) As String
        funBuscaSubtipoLancamento = ""

        glbSQL = "SELECT dsSubtipoLancamento FROM PPASubtipoLancamento "
        ' The subject-group filter follows the same new-versus-existing rule as the lookup button,
        ' so the list and the validation agree.
        glbSQL = glbSQL & " WHERE idGrupoAssunto in (" & If(Not glfContaNova, fugRetornaGrupoAssunto(Me.glfMskCdContaContabil.Text), fugRetornaGrupoAssunto(funRetornaContaContabilPai)) & ")"
        glbSQL = glbSQL & " AND cdSubtipoLancamento = " & Val(parcdSubtipoLancamento)

        ' No recordset is passed in, and the result is then read from the shared glbSnapShot,
        ' which is closed afterwards.
        If Not supCreateRecordset(glbSQL, 0, glbDatabasePA, glbDatabasePAODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Function

        If Not glbSnapShot.EOF Then
            funBuscaSubtipoLancamento = glbSnapShot("dsSubTipoLancamento").Value
        End If
        glbSnapShot.Close()
    End Function

    ''' <summary>
    ''' Busca o campo do Nível superior, com referencia na tabela Objetos e no e no campo
    ''' </summary>
    ''' <param name="parNivel"></param>
    ''' <param name="parCampo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function funBuscaCampoNivelSuperior(ByVal parNivel As String, parUGCriacao As String, ByVal parCampo As String) As Short

        Dim vSQL As String = ""
        Dim Lenmaximo As Int16, vPosInicial As Int16
        Dim vNivelPai As String = ""

        Dim vnrNivel As Int16 = fugRetornaNivelMascaraPlano(parNivel, glfMascaraContabil)
        Dim ss As New RecordSetFinanceira
        funBuscaCampoNivelSuperior = 0

        ' This moves the shared PlanoContaNiveis cursor to the account's level, so the two mask
        ' lengths read below belong to that level.
        glfVigenciaNegocio.PlanoContaNiveis.Dados.Index = vnrNivel
        Lenmaximo = VBLibrary.VB6Methods.Len6(glfVigenciaNegocio.PlanoContaNiveis.Dados.FieldByName("MascaraAteNivel").AsString)
        vPosInicial = VBLibrary.VB6Methods.Len6(glfVigenciaNegocio.PlanoContaNiveis.Dados.FieldByName("MascaraNivel").AsString)
        ' The parent prefix is the full mask length up to this level, minus this level's own
        ' segment, minus one separator. For example, MascaraAteNivel "9.9.99" (6) and MascaraNivel
        ' "99" (2) give 6 - 3 = 3, so "1.2.05" becomes "1.2". A result of zero or less falls back
        ' to 1 character.
        vPosInicial = Lenmaximo - (vPosInicial + 1)
        vNivelPai = Left(parNivel, If(vPosInicial <= 0, 1, vPosInicial))

        ' The query looks for synthetic accounts of the creation UG at shallower levels under the
        ' prefix. It takes each account's latest active occurrence (idSituacao 0) dated on or
        ' before the change date. Sorting by date descending puts the most recent first.
        vSQL = " Select idSituacao," & parCampo & " From PPAPlanoConta PPC, " &
               "                             PPAPlanoContaOcorrencia PPO, " &
               "                             PPAPlanoContaNivel PPN " &
               " Where PPC.cdContaContabil = PPO.cdContaContabil And " &
               "         PPC.cdUnidadeGestora = " & parUGCriacao & " And PPO.idTipoConta = '" & enuTipoConta.enuTCSintetica & "' And " &
               "        PPN.IdPlanoContaNivel = PPC.idPlanoContaNivel And " &
               "         PPC.cdNivelContabil like '" & Replace(vNivelPai, "'", "''") & "%' And " &
               "         PPO.dtAlteracao = (Select max(PO.dtAlteracao) " &
               "                            from PPAPlanoContaOCorrencia PO " &
               "                            where PO.idSituacao = 0" &
               "                            and PO.cdContaContabil = PPO.cdContaContabil " &
               "                             and PO.dtAlteracao <= " & funSQLAjustaData(Me.glfMskDtAlteracao.Text) & ") And" &
               "         PPN.nrNivel < " & vnrNivel & " And " &
               "         PPC.idPlanoContaVigencia = " & glfIdVigencia &
               " Order By dtAlteracao Desc"

        ss.setSQL(vSQL)
        If ss.Exec() Then
            If Not ss.EOF Then
                'Se o nivel estiver Pai Desativado , limpa a conta DEBITO e CREDITO
                If ss("idSituacao") <> enuSituacaoPlanoConta.enuSPCDesativada Then
                    ' Only the first row is used. If that parent is deactivated, the function
                    ' returns 0 instead of the requested field.
                    funBuscaCampoNivelSuperior = ss(parCampo)
                End If

            End If
        End If

    End Function

    ''' <summary>
    ''' Verifica se existe o nivel posterior se estiver ativado ,nao permite desativar conta no nivel pai.
    ''' </summary>
    ''' <param name="parContainerConta"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function funNivelPosteriorCadastrado(ByVal parContainerConta As SULibrary.clsContainer) As Boolean

        Dim vSQL As String = ""
        Dim Lenmaximo As Int16, vPosInicial As Int16
        Dim vNivelPai As String = ""

        ' This uses the same parent-prefix arithmetic as funBuscaCampoNivelSuperior, but for the
        ' level typed on the form.
        Dim vnrNivel As Int16 = fugRetornaNivelMascaraPlano(Me.glfMskCdNivelContabil.Text, Me.glfMascaraContabil)

        funNivelPosteriorCadastrado = False

        glfVigenciaNegocio.PlanoContaNiveis.Dados.Index = vnrNivel
        Lenmaximo = VBLibrary.VB6Methods.Len6(glfVigenciaNegocio.PlanoContaNiveis.Dados.FieldByName("MascaraAteNivel").AsString)
        vPosInicial = VBLibrary.VB6Methods.Len6(glfVigenciaNegocio.PlanoContaNiveis.Dados.FieldByName("MascaraNivel").AsString)
        vPosInicial = Lenmaximo - (vPosInicial + 1)
        vNivelPai = Left(Me.glfMskCdNivelContabil.Text, If(vPosInicial <= 0, 1, vPosInicial))

        ' This query is the mirror image: it looks for accounts at deeper levels (nrNivel greater
        ' than this one) that share the prefix in the current validity. It keeps each one's
        ' occurrence at the latest date on or before the change date.
        vSQL = " Select dtAlteracao,idSituacao  From PPAPlanoConta PPC, " & _
               "                             PPAPlanoContaOcorrencia PPO, " &
               "                             PPAPlanoContaNivel PPN " &
               " Where PPC.cdContaContabil = PPO.cdContaContabil And " &
               "        PPN.IdPlanoContaNivel = PPC.idPlanoContaNivel And " &
               "         PPC.cdNivelContabil like '" & Replace(vNivelPai, "'", "''") & "%' And " &
               "         PPN.nrNivel > " & vnrNivel & " And " &
               "         PPO.dtAlteracao = (Select MAX(dtAlteracao) " &
               "                           from PPAPlanoContaOcorrencia PO " &
               "                           Where PPC.cdContaContabil = PPO.cdContaContabil " &
               "                             and dtAlteracao <= " & funSQLAjustaData(Me.glfMskDtAlteracao.Text) & ")" &
               "        and PPC.idPlanoContaVigencia = " & glfIdVigencia &
               " Order By dtAlteracao Desc"

        Using ss As New RecordSetFinanceira
            ss.setSQL(vSQL)
            If ss.Exec() Then
                ' The caller's container gets both the field layout and the rows, so it can show
                ' what was found.
                parContainerConta.LoadFieldsFromRecordset(ss.snapShot)
                parContainerConta.LoadFromRecordset(ss.snapShot, False)
                ' The result is True only when rows exist and the most recent one is not
                ' deactivated.
                funNivelPosteriorCadastrado = If(ss.EOF, False, (ss.Item("idSituacao") <> enuSituacaoPlanoConta.enuSPCDesativada))
            End If
        End Using
    End Function

    ''' <summary>
    ''' The organ field is hidden first and shown again only when glfSiacePCAMG is set and parCodigo
    ''' is True. The fund label and combo simply follow parCodigo. Hiding also clears the organ
    ''' code.
    ''' </summary>
    Private Sub subHabDescamposSIACEPCAMG(parCodigo As Boolean)

        Me.glfMskCdOrgao.Visible = False

        If glfSiacePCAMG Then

            Me.glfMskCdOrgao.Visible = parCodigo

        End If

        Me.glfLblIdFundo.Visible = parCodigo
        Me.glfCboIdFundo.Visible = parCodigo

        If Not parCodigo Then

            Me.glfMskCdOrgao.Text = ""

        End If

    End Sub

    ''' <summary>
    ''' Realiza habilitação e preenchimento de campos necessários para tela quando
    ''' o campo Tipo de Conta é preenchido
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub subCarregarDadosTipoConta()
        Dim vRstUG As New RecordSetFinanceira

        glfGuias.Enabled = True

        Dim vFormaContabilizacao As Short

        ' An occurrence id of 0 means an occurrence that hasn't been saved yet. Only in that case
        ' are the level code and mask passed on, and the type becomes "A" for index 0 and "S"
        ' otherwise.
        If glfServicosDB("idPlanoContaOcorrencia").AsInteger = 0 Then

            subInicializaGrupos(glfIdVigencia, VBLibrary.VB6SpecialMethods.ByVal6(Me.glfMskCdContaContabil.Text), Me.glfMskCdNivelContabil.Text, glfMascaraContabil, IIf(glfcboTipoConta.ListIndex = 0, "A", "S"))

        Else

            subInicializaGrupos(glfIdVigencia, VBLibrary.VB6SpecialMethods.ByVal6(Me.glfMskCdContaContabil.Text), "", "", IIf(glfcboTipoConta.ListIndex = 0, "A", "S"))

        End If

        ' The value left in vFormaContabilizacao after this call decides how the UG fields are
        ' filled below.
        Call subSetaFormaContabilizacao(vFormaContabilizacao, glbCdUgCriacao)

        ' Synthetic accounts get the linked UG and UG group filled in and then hidden. A fixed
        ' form of accounting uses 9999, and any other form uses the creation UG.
        If glfcboTipoConta.ListIndex = 1 Then

            If vFormaContabilizacao <> enuFormaContabilizacao.enuFCFixa Then

                Me.glfMskUGVinculada.Text = Val(glbCdUgCriacao)
                Me.glfMskGrupoUG.Text = Val(glbCdUgCriacao)

            Else

                Me.glfMskUGVinculada.Text = "9999"
                Me.glfMskGrupoUG.Text = "9999"

            End If

            Me.glfMskUGVinculada.Visible = False
            Me.glfMskGrupoUG.Visible = False

        Else

            ' Analytic accounts keep the UG fields visible. They are prefilled with the creation
            ' UG only when the form isn't fixed, so with a fixed form any existing value stays.
            If vFormaContabilizacao <> enuFormaContabilizacao.enuFCFixa Then

                Me.glfMskUGVinculada.Text = Val(glbCdUgCriacao)
                Me.glfMskGrupoUG.Text = Val(glbCdUgCriacao)

            End If

            Me.glfMskUGVinculada.Visible = True
            Me.glfMskGrupoUG.Visible = True

        End If

        ' The TCE list code applies only to analytic accounts, and only when
        ' funValidaRegraCamposElencoPadraoRJ allows it.
        Me.glfMskCdElencoPadraoTC.Visible = If(glfcboTipoConta.ListIndex = 0 And funValidaRegraCamposElencoPadraoRJ(), True, False)


        '*************************************************************
        '*** Alterações relacionadas a Lei Orgânica
        '*** Tipo de Conta TCE
        '*** analitica - indica o nivel de debito e credito
        '*** sintética - indica o nivel de resultado
        '*************************************************************

        If glbUFPrefeitura = "PR" Then
            Me.glfLblTipoContaTCE.Visible = False
            Me.glfcboTipoContaTCE.Visible = False
        ElseIf glbUFPrefeitura = "RJ" Then
            Me.glfLblTipoContaTCE.Visible = funValidaRegraCamposElencoPadraoRJ()
            Me.glfcboTipoContaTCE.Visible = funValidaRegraCamposElencoPadraoRJ()
        End If

        ' For a saved account, changing from analytic to synthetic is blocked by existing
        ' movement, retention records or retention control. Changing from synthetic to analytic is
        ' blocked by active child accounts. Each block puts the combo back to its previous type
        ' and leaves before the origin setup below.
        If Not glfContaNova Then
            If glfTipoContaAnterior = "A" Then
                If glfcboTipoConta.ListIndex = 1 Then

                    'Verifica se existe movimento na conta contábil.
                    If funIntegridadeMovimento(Val(Me.glfMskCdContaContabil.Text), Me.glfServicosDB("dtAlteracao").AsDate, True) = enuGeral.enuSim Then
                        supSMsgBox("Existe Movimento para esta Conta Contábil, não poderá ser alterado o seu Tipo.", vbExclamation + vbOKOnly)
                        glfcboTipoConta.ListIndex = 0
                        Call subVoltaCampo(glfcboTipoConta)
                        Exit Sub
                    Else
                        If funIntegridadePPARetencao(Val(Me.glfMskCdContaContabil.Text)) Then
                            supSMsgBox("Existe cadastro de Retenção vinculado a esta Conta Contábil, não poderá ser alterado o seu Tipo.", vbExclamation + vbOKOnly)
                            glfcboTipoConta.ListIndex = 0
                            Call subVoltaCampo(glfcboTipoConta)
                            Exit Sub
                        End If

                        If funIntegridadeControleRetencao(Val(Me.glfMskCdContaContabil.Text)) Then
                            supSMsgBox("Existe Controle de Retenção para esta Conta Contábil, não poderá ser alterado o seu Tipo.", vbExclamation + vbOKOnly)
                            glfcboTipoConta.ListIndex = 0
                            Call subVoltaCampo(glfcboTipoConta)
                            Exit Sub
                        End If

                    End If

                End If
            Else
                'Verificar se existe filha
                If glfcboTipoConta.ListIndex = 0 Then
                    ' Both child types are checked, because an analytic account may have no
                    ' children of either kind.
                    If fugExisteContaFilha(CInt(glfMskCdContaContabil.Text), VBLibrary.VB6Methods.CDate6(glfMskDtAlteracao.Text), enuTipoConta.enuTCAnalitica, glfIdVigencia) Then
                        supSMsgBox("Existe(m) Conta(s) Analítica(s) vinculada(s) a esta Conta Contábil, não poderá ser alterado o seu Tipo.", vbExclamation + vbOKOnly)
                        glfcboTipoConta.ListIndex = 1
                        Call subVoltaCampo(glfcboTipoConta)
                        Exit Sub
                    End If
                    If fugExisteContaFilha(CInt(glfMskCdContaContabil.Text), VBLibrary.VB6Methods.CDate6(glfMskDtAlteracao.Text), enuTipoConta.enuTCSintetica, glfIdVigencia) Then
                        supSMsgBox("Existe(m) Conta(s) Sintética(s) vinculada(s) a esta Conta Contábil, não poderá ser alterado o seu Tipo.", vbExclamation + vbOKOnly)
                        glfcboTipoConta.ListIndex = 1
                        Call subVoltaCampo(glfcboTipoConta)
                        Exit Sub
                    End If

                End If
            End If
        End If

        ' The origin combo is configured before focus goes to it, and the type combo is switched
        ' off afterwards.
        Me.subConfigOrigem(True)

        Call subVoltaCampo(Me.glfCboOrigemConta)

        Me.subConfigTipoConta(False)
        glfGuias.Enabled = True

    End Sub

    ''' <summary>
    ''' Lostfocus do campo tipo de conta
    ''' </summary>
    ''' <param name="parExecutaSupValidaCampo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function LostFocus_glfcboTipoConta(ByVal parExecutaSupValidaCampo As Boolean) As Boolean

        ' Callers can skip the generic field validation, but an empty combo always stops the
        ' handler. True is returned only after both setup routines have run.
        If parExecutaSupValidaCampo Then
            If Not supValidaCampo(glfcboTipoConta) Then Exit Function
        End If

        If Not supCampoPreenchido(glfcboTipoConta) Then Exit Function

        subCarregarDadosTipoConta()
        subHabilitarCampoProdutoFinanceiro()

        Return True

    End Function

    ''' <summary>
    ''' Verifica se existe alguma conta contabil filha:
    ''' Para contas analitica, verifica se existe contas analiticas vigente
    ''' Para contas analitica, verifica se existe contas sinteticas vigente
    ''' </summary>
    ''' <returns>-1 para existe conta filha vigente. 
    ''' Caso contrario Zero.</returns>
    ''' <remarks></remarks>
    Public Function fugExisteContaFilha(ByVal parContaContabil As Integer, ByVal pardtAlteracao As Date, ByVal parTipo As String, paridVigencia As Integer) As Short
        ' The function returns a Short for a Boolean: CShort(True) is -1, so callers get -1 when a
        ' child exists and 0 when none does or the query fails.
        Dim ss As New RecordSetFinanceira

        Dim vSQLDados As String = " Select PPC.cdContaContabil " &
                                 " From PPAPlanoConta PPC, " &
                                        " PPAPlanoContaOcorrencia PPO " &
                                 " Where PPC.cdContaContabil = PPO.cdContaContabil And " &
                                        "       PPO.idSituacao = 0" _
                               & " AND        PPC.idPlanoContaVigencia =  " & paridVigencia _
                               & " AND        PPO.idTipoConta = '" & Replace(parTipo, "'", "''") & "' " _
                               & " And PPC.cdContaContabilPai in ( " & fugRetornaContaContabilFilha(parContaContabil, False) & ")"

        fugExisteContaFilha = 0

        ' From exercise 2016 on, the child occurrence must also fall in the same year as the
        ' change date.
        If GlbExercicio >= 2016 Then
            vSQLDados = vSQLDados & " AND YEAR(ppo.dtalteracao) = " & Year(pardtAlteracao)
        End If

        ' The subquery picks one occurrence date per child: the earliest one on or after the
        ' change date, or else the last one before it when nothing newer exists up to that date.
        ' Date literals have their "#" delimiters changed to quotes for SQL.
        vSQLDados = vSQLDados _
                 & "AND ppo.dtalteracao = (SELECT TOP 1 po.dtalteracao" _
                 & "                         FROM ppaplanocontaocorrencia po" _
                 & "                        WHERE ppo.idtipoconta = 'A'" _
                 & "                          AND po.cdcontacontabil = ppo.cdcontacontabil" _
                 & "                          AND (po.dtAlteracao >= " & Replace(funSQLAjustaData(pardtAlteracao), "#", "'") _
                 & "                               OR (po.dtAlteracao < " & Replace(funSQLAjustaData(pardtAlteracao), "#", "'") _
                 & "                                   AND NOT EXISTS (Select 1 from PPAPlanoContaOcorrencia Filho" _
                 & "                                                    Where Filho.cdContaContabil = po.cdContaContabil" _
                 & "                                                      AND Filho.dtAlteracao <= " & Replace(funSQLAjustaData(pardtAlteracao), "#", "'") _
                 & "                                                      AND Filho.dtAlteracao > po.dtAlteracao)" _
                 & "                                  )" _
                 & "                              )" _
                 & "                        ORDER BY po.dtAlteracao" _
                 & "                      )"

        ss.setSQL(vSQLDados, , 512)
        If ss.Exec() Then
            fugExisteContaFilha = CShort(ss.RecordCount > 0)
            ss = Nothing
        End If

    End Function

    Private Function funClick(ByVal parCampo As String) As Boolean

        ' Fields without a handler count as handled.
        funClick = True

        If parCampo = modTabelas.PPAPlanoContaOcorrencia.idUtilizaFuncionamento Then
            funClick = Click_utilizaFuncionamento()
        End If

    End Function

    Private Function Click_utilizaFuncionamento() As Boolean
        Click_utilizaFuncionamento = False

        ' While the clear button is running, the checkbox change is ignored and False is returned.
        If glfButtonBar.Buttons("Limpa").IsExecuting Then
            Return False
        End If

        ' Only the first funcionamento row is checked. If it has a linked account and the user has
        ' just unchecked the box, the box is checked again and the change is refused.
        If glfPlanoContaFuncionamento.DataViewFuncionamento.Dados.Count > 0 Then

            glfPlanoContaFuncionamento.DataViewFuncionamento.Dados.MoveFirst()

            If glfPlanoContaFuncionamento.DataViewFuncionamento.Dados.FieldByName("cdContaContabilVinculada").AsInteger > 0 _
               AndAlso glfchkUtilizaFuncionamento.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
                supSMsgBox("Existem contas cadastradas na guia funcionamento, não é permitido alterar essa informação.", MsgBoxStyle.Exclamation)
                glfchkUtilizaFuncionamento.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
                Exit Function
            End If

        End If

        ' The two funcionamento grids are enabled only while the checkbox is checked.
        subHabilitaFuncionamento()

        Return True

    End Function

    Private Sub subHabilitaFuncionamento()

        glfTrgFuncionamento.Enabled = (glfchkUtilizaFuncionamento.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked)
        glfTrgFuncionamentoExc.Enabled = (glfchkUtilizaFuncionamento.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked)

    End Sub


    Private Function KeyPress_MskCdAplicacao(ByVal parParametros As SULibrary.clsContainer) As Boolean
        Dim vintKeyAscii As Short

        vintKeyAscii = parParametros.FieldByName("KeyAscii").AsInteger
        ' The key is passed to the mask helper first. Then any key code outside 48–58, other than
        ' backspace (8), is set to 0 in the container so the caller drops it.
        Call supDigitaMascara(glfmskcdAplicacao, vintKeyAscii, glfMascaraCodAplicacao)

        If (vintKeyAscii < 48 Or vintKeyAscii > 58) And vintKeyAscii <> 8 Then

            parParametros.FieldByName("KeyAscii").AsInteger = 0

        End If

        Return True
    End Function

    ''' <summary>
    ''' This dispatches by field name, and only cdAplicacao has a key handler. Every other field
    ''' returns True.
    ''' </summary>
    Private Function funKeyPress(ByVal parCampo As String, ByVal parParametros As SULibrary.clsContainer) As Boolean

        funKeyPress = True

        If parCampo = modTabelas.PPAPlanoContaOcorrencia.cdAplicacao Then
            funKeyPress = KeyPress_MskCdAplicacao(parParametros)
        End If

    End Function

    Private Function funKeyDown(ByVal parCampo As String) As Boolean

        Return True

    End Function
    ''' <summary>
    ''' Only the funcionamento grid has row-change handling.
    ''' </summary>
    Private Function funRowChange(ByVal parCampo As String) As Boolean

        funRowChange = True

        If parCampo = modTabelas.PPAPlanoContaOcorrencia.trgFuncionamento Then

            funRowChange = RowChange_trgFuncionamento()

        End If

    End Function

    ''' <summary>
    ''' Only the funcionamento grid has a line-delete handler. The container of parameters is passed
    ''' straight through to it.
    ''' </summary>
    Private Function funExcluirLinha(ByVal parCampo As String, parParametros As SULibrary.clsContainer) As Boolean

        funExcluirLinha = True

        If parCampo = modTabelas.PPAPlanoContaOcorrencia.trgFuncionamento Then

            funExcluirLinha = ExcluirLinha_trgFuncionamento(parParametros)

        End If

    End Function

End Class
