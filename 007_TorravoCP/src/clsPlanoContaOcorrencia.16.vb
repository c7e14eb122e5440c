Imports Financeira.Componentes.Plugin
Imports Torravo.FM
Imports Torravo.Geral
Imports SULibrary
Imports VBLibrary

Partial Public Class clsPlanoContaOcorrencia
    Implements IContainerObjeto
    Private glfServicosDB As New clsContainerDB
    Private glfObjetosVinculados As New clsObjetosVinculados
    Private glfCache As New clsCache

    Private glfPlanoContaFuncionamento As New clsPlanoContaFunc

    Private glfPlanoContaFonteRecursoServico As New PlanoContaFonteRecursoServico
    Private glfVigenciaBD As New clsObjBancoDados
    Private glfVigenciaNegocio As New clsPlanoContaVigencia
    Private glfNivelSugestao As String = ""
    Private glfMascaraContabil As String = ""
    Private glfContainerMascaraContabil As New SULibrary.clsContainer
    Private glfMskCdNivelContabilContaC As String = ""
    Private glfNivelAnterior As String = ""
    Private glfDsContaContabilInicial As String = ""
    Private glfIdOperacaoInicial As String = ""
    Private glfSalvaNivelContabil As String = ""
    Private glfSalvaUGVinculada As String = ""
    Private glfcdNivelContabilContaCor As String = ""
    Private glfTipoContaAnterior As String = ""
    Private clsGrupoUnidadeGestora As New objGrupoUnidadeGestora
    Private glfRSPlanoConta As New RecordSetFinanceira
    Private glfParametrosPL As New clsParametrosPL
    Private glfMascaraCodAplicacao As String = ""
    Private glfNivelAssinatura As String = ""
    Private glfPreenchendoTelaCadastroSimplificada As Boolean = False


    ''' <summary>
    ''' Copies the current period into the next fiscal year, dated 01/01. Periods from 2016 onward
    ''' go to glbExercicio + 1, and older ones go to 2016. It returns True without creating anything
    ''' when that year has no rows for any account, or when this account already has one there.
    ''' </summary>
    Private Function funCriaVigenciaPosterior(ByRef parMensagemErro As String) As Boolean
        'Esta rotina cria uma nova vigência a partir de um verificação no dtlteracao do container de servicos.

        Dim objBancoDados As New clsObjBancoDados
        Dim PCO As New clsPlanoContaOcorrencia
        Dim rsVigenciaNovoExercicio As New SULibrary.clsContainer
        Dim SQL As String


        'realizado em comum acordo com TCU e junto com área funcional, onde a data a ser atribuída à vigência
        'em um exercício será de 01/01 independente se a existência de movimentação de vigências anteriores
        'ou não. Desta forma foram ajustados os trechos marcados abaixo onde a validação considera  a existência
        'de vigência para a conta no exercício subsequente (verificação) e caso exista, não é replicado o registro
        'na rotina funCriaNovaVigencia.
        SQL = "SELECT TOP 1 1 " & _
                "  FROM PPAPlanoContaOcorrencia " & _
                " WHERE YEAR(dtAlteracao) = " & If(Year(glfServicosDB("dtAlteracao").AsDate) >= 2016, glbExercicio + 1, 2016)
        ' This first query only asks whether the target year exists for any account. Nothing is
        ' replicated until some account has been opened in that year.
        If rsVigenciaNovoExercicio.LoadFromSQL(SQL, glbDataBasePAODBC) Then
            If Not rsVigenciaNovoExercicio.EOF Then

                SQL = "SELECT TOP 1 1 " & _
                      "  FROM PPAPlanoContaOcorrencia " & _
                      " WHERE cdContaContabil = " & glfServicosDB("cdContaContabil").AsInteger & _
                      "   AND YEAR(dtAlteracao) = " & If(Year(glfServicosDB("dtAlteracao").AsDate) >= 2016, glbExercicio + 1, 2016)

                ' The account is copied only when this query finds no row for it in the target
                ' year. This keeps one period per account per year.
                If rsVigenciaNovoExercicio.LoadFromSQL(SQL, glbDataBasePAODBC) Then
                    If rsVigenciaNovoExercicio.EOF Then
                        objBancoDados.Inicializar(PCO, enuBancoFinanceira.bfiPPADB)

                        ' The copy comes from glfServicosDB.Data and may carry empty fields, so
                        ' nulls must be accepted before LoadFromContainer.
                        objBancoDados.PermiteCamposNulos = True

                        objBancoDados.Dados.LoadFromContainer(glfServicosDB.Data)

                        PCO.NivelAssinatura = glfNivelAssinatura

                        'Sondagem Subsistemas, atualizando campos.
                        objBancoDados.Dados("idPlanoContaOcorrencia").AsInteger = 0
                        objBancoDados.Dados("idSituacao").AsInteger = 1
                        objBancoDados.Dados("idOrigemConta").AsInteger = 3


                        ' The date is always fixed at 01/01 of the target year, whatever the
                        ' source period's date was. For example, a source dated 15/08 with
                        ' glbExercicio 2020 gives 01/01/2021.
                        If Year(glfServicosDB("dtAlteracao").AsDate) >= 2016 Then
                            objBancoDados.Dados("dtAlteracao").AsDate = CDate6("01/01/" & glbExercicio + 1)
                        Else
                            objBancoDados.Dados("dtAlteracao").AsDate = CDate6("01/01/2016")
                        End If

                        'Gravando as alterações;
                        If Not fugAtualizaCamposContaContabilHerdadosPai(objBancoDados.Dados) OrElse _
                           Not objBancoDados.Grava(False, parMensagemErro) OrElse _
                           Not fugReplicaContaDeParaRelacionamento(glbExercicio, objBancoDados.Dados("cdContaContabil").AsInteger, parMensagemErro, True) OrElse _
                           Not glfPlanoContaFonteRecursoServico.Gravar(objBancoDados.Dados("idPlanoContaOcorrencia").AsInteger, Me.glflvwFonteRecurso) Then

                            ' The steps run in order and stop at the first one that fails. The
                            ' funding sources are written last because they use the
                            ' idPlanoContaOcorrencia that Dados holds after Grava.
                            Return False
                        End If

                    End If
                Else
                    'Erro ao executar SQL. Consulte o log de erros.
                    Return False
                End If
            End If
        Else
            'Erro ao executar SQL. Consulte o log de erros.
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns True when the period may be deleted. A False return has already shown its message
    ''' here, except when the previous-year query fails, which shows nothing. Callers read
    ''' glfExclusaoDesativacaoDuplicada afterwards, so it is reset on every call.
    ''' </summary>
    Private Function funPermiteExclusaoVigencia() As Boolean
        Dim rscontainer As New SULibrary.clsContainer
        Dim strSQL As AutoStringBuilder

        glfExclusaoDesativacaoDuplicada = False

        ' This applies only outside an update and for situation 1. It looks for the account's
        ' latest period having an earlier period with the same situation.
        If Not glfAtualizaDados And Me.glfServicosDB("idSituacao").AsInteger = 1 Then

            ' The unqualified idSituacao inside the EXISTS resolves to PC2, so it compares the
            ' earlier period's situation.
            strSQL = "SELECT TOP 1 dtAlteracao "

            strSQL &= "FROM PPAPLANOCONTAOCORRENCIA "
            strSQL &= String.Format("WHERE cdContaContabil = {0}", Me.glfServicosDB("cdContaContabil").AsInteger)
            strSQL &= String.Format(" AND idSituacao = {0} ", Me.glfServicosDB("idSituacao").AsInteger)
            strSQL &= " AND dtAlteracao = "
            strSQL &= "                (SELECT MAX(dtalteracao) "
            strSQL &= "                 FROM PPAPLANOCONTAOCORRENCIA PC1 "
            strSQL &= "                 WHERE PC1.cdContaContabil = PPAPLANOCONTAOCORRENCIA.cdContaContabil "
            strSQL &= "                ) "
            strSQL &= " AND EXISTS (SELECT TOP 1 dtAlteracao "
            strSQL &= "             FROM PPAPLANOCONTAOCORRENCIA PC2 "
            strSQL &= "            WHERE PC2.cdContaContabil =  PPAPLANOCONTAOCORRENCIA.cdContaContabil "
            strSQL &= "               AND PC2.dtAlteracao < PPAPLANOCONTAOCORRENCIA.dtAlteracao "
            strSQL &= String.Format("              AND idSituacao =  {0} ", Me.glfServicosDB("idSituacao").AsInteger)
            strSQL &= "             ) "

            ' When such a pair exists, the flag is set and the previous-year check below is
            ' skipped.
            If supExisteSQL(strSQL, 512, glbDataBasePAODBC) Then
                Me.glfExclusaoDesativacaoDuplicada = True
                Return True 'Pula a próxima verificação.
            End If
        End If

        ' Any row for the account in glbExercicio - 1 blocks the deletion. Only an account absent
        ' from that year may be deleted.
        strSQL = "SELECT dtAlteracao FROM FC_PPAContaContabil(" & glbExercicio - 1 & ", 0) " & _
             " WHERE cdContaContabil = " & Me.glfServicosDB("cdContaContabil").AsInteger

        'Rotina para verificação do campo idSituacao quando o usuário realiza a ExclusaoReal de uma vigência (opção EXCLUIR).

        If rscontainer.LoadFromSQL(strSQL, glbDataBasePAODBC) Then
            ' Both branches show a message and fall through with the default False. The text
            ' differs only in what it asks the user to do with the earlier period.
            If Not rscontainer.EOF Then
                If Me.glfServicosDB("idSituacao").AsInteger = 0 Then

                    'Como o usuário pode Desativar uma vigência e depois decidir EXCLUÍ-LA, essa vai para exclusão com situação "Desativado" e é puxada 
                    'a data da vigência anterior a ser desativada. Portanto, é necessário verificar se a vigência anterior a ser desativada possui situação
                    'ativado ou desativado. Levando em consideração que a função chamadora trata apenas situação desativada,
                    'verificamos que se não estiver desativado então há vigências anteriores ativas, então criticamos o usário para alterar
                    'ambas as situações das vigências para DESATIVADO, para não inserir duplicidade nas de-para, relacionamento A316, na função 
                    'fugReplicaContaDeParaRelacionamento da função OnclickGuiasDestino.

                    supSMsgBox(supFormataString( _
                        "Não é permitido realizar a exclusão dessa vigência, pois existe vigência anterior ({0}) com a situação 'Ativada'." _
                        & String6(2, vbCrLf) _
                        & "Caso seja realmente necessário realizar a exclusão dessa vigência, opte pela Desativação da mesma, pois dessa forma mantem-se a integridade entre as informações de múltiplos exercícios." _
                        , _
                        rscontainer.FieldByName("dtAlteracao").AsDate), _
                        vbExclamation)
                Else
                    supSMsgBox(supFormataString(
                        "Não é permitido realizar a exclusão dessa vigência, pois existe vigência anterior ({0}) com a situação 'Ativada'." _
                        & String6(2, vbCrLf) _
                        & "Caso seja realmente necessário realizar a exclusão dessa vigência, é necessário desativar a vigência anterior ({0}) objetivando que a mesma não tenha interferência para o exercício atual.", rscontainer("dtAlteracao").AsDate), _
                        vbExclamation)
                End If
            Else
                funPermiteExclusaoVigencia = True
            End If
        End If
        rscontainer = Nothing
    End Function

    ''' <summary>
    ''' The return is Short, so "found" becomes -1 (True) and "not found" stays 0. A failed query
    ''' also returns 0.
    ''' </summary>
    Private Function funIntegridadeControleRetencao(ByVal parContaContabil As Integer) As Short

        Dim rsPlanoConta As DAORecordset

        'Retorno da Função.
        funIntegridadeControleRetencao = 0

        glbSQL = "SELECT cdContaContabil FROM ControleRetencao"

        glbSQL = glbSQL & " WHERE cdContaContabil = " & CStr(parContaContabil)

        ' (Not x) = 0 holds only when supCreateRecordset returns True (-1). Any other result skips
        ' the lookup and leaves 0.
        If (Not supCreateRecordset(glbSQL, 0, Nothing, _
               glbDatabaseMvtoODBC, enuTipoRecordset.DaoForwardOnly, _
               glbPlataforma, rsPlanoConta)) = 0 Then
            If rsPlanoConta.EOF = False Then
                funIntegridadeControleRetencao = True
            End If
            rsPlanoConta.Close()
        End If
    End Function

    ''' <summary>
    ''' Same contract as funIntegridadeControleRetencao, checked against Dataview_PPARetencao: -1
    ''' when referenced, and 0 otherwise or on a failed query.
    ''' </summary>
    Private Function funIntegridadePPARetencao(ByVal parContaContabil As Integer) As Short

        Dim rsPlanoConta As DAORecordset

        'Retorno da Função.
        funIntegridadePPARetencao = 0

        glbSQL = "SELECT cdContaContabil FROM Dataview_PPARetencao"

        glbSQL = glbSQL & " WHERE cdContaContabil = " & CStr(parContaContabil)

        If (Not supCreateRecordset(glbSQL, 0, Nothing, _
               glbDatabaseMvtoODBC, enuTipoRecordset.DaoForwardOnly, _
               glbPlataforma, rsPlanoConta)) = 0 Then
            If rsPlanoConta.EOF = False Then
                funIntegridadePPARetencao = True
            End If
            rsPlanoConta.Close()
        End If
    End Function

    Private Sub CarregaDadosContaReduzida()

        Dim rsPlanoConta As New SULibrary.clsContainer

        If Val(glfMskCdContaReduzida.Text) > 0 Then
            Call modPlanoConta.sugCarregaCamposPlano("PC.cdNivelContabil,ContaReduzidaOrigem,dsConta", _
                CDate6(glfMskDtAlteracao.Text), _
                "PCO.cdContaContabil = " & Val(glfMskCdContaReduzida.Text), _
                rsPlanoConta, False)
            glfMskCdContaReduzida.Description = rsPlanoConta("cdNivelContabil").AsString & " " & rsPlanoConta("dsConta").AsString
            rsPlanoConta = Nothing
        End If

    End Sub

    ''' <summary>
    ''' 9999 on either side means no restriction. For example, (10, 9999) is accepted, (10, 10) is
    ''' accepted, and (10, 20) shows the message and returns False.
    ''' </summary>
    Public Function VerificaUGVinculada(ByVal UGRedutora As Short, ByVal UGPrincipal As Short) As Boolean

        'Quando a UG da redutora é uma e da conta outra e a conta não é da UG registro de Ajuste, aparece 
        'mensagem informando da incompatibilidade

        VerificaUGVinculada = False

        If UGRedutora <> 9999 And _
           UGPrincipal <> 9999 And _
           UGPrincipal <> UGRedutora Then

            supSMsgBox("Por favor selecione uma conta válida. " & vbCrLf & vbCrLf & " As unidades gestoras vinculadas selecionadas não são compatíveis", vbExclamation)
            Exit Function
        Else
            VerificaUGVinculada = True
        End If
    End Function
    ''' <summary>
    ''' Both outputs are always reset to "0" first, so the caller gets "0" whenever this returns
    ''' False. It returns True only when the parent account, found through the level mask, has a
    ''' nonzero cdContaReduzida.
    ''' </summary>
    Public Function funFilhoDeRedutora(ByRef parContaReduzida As String, ByRef parContaReduzidaOrigem As String) As Boolean

        Dim rsPlanoConta As New SULibrary.clsContainer
        Dim CodPlaContabil As Integer

        'Retorno da função.
        funFilhoDeRedutora = False

        'Variáveis de saída da Função.
        parContaReduzida = "0"
        ' A code of 0 in glfMskCdContaContabil stops here with False and both outputs at "0".
        parContaReduzidaOrigem = "0"

        'Caso seja uma redutora, não há necessidade de processamento.
        If Val(glfMskCdContaContabil.Text) = 0 Then Exit Function

        'Verifica se a conta contábil informada é "Filha" de uma conta "Redutora" ;

        'Identifica o código do Pai do plano.
        CodPlaContabil = _
            modPlanoConta.fugRetornaCodigoPaiPlano( _
                                modPlanoConta.fugRetornaNivelMascaraPlano(glfMskCdNivelContabil.Text, glfMascaraContabil), _
                                   glfMascaraContabil, glfVigenciaBD.Dados("idPlanoContaVigencia").AsString, _
                                glfMskCdNivelContabil.Text)

        'Carrega código da conta reduzida.
        modPlanoConta.sugCarregaCamposPlano("PCO.cdContaReduzida,PCO.ContaReduzidaOrigem", _
                                            CDate6(glfMskDtAlteracao.Text), _
                                            "PCO.cdContaContabil = " & CodPlaContabil, _
                                            rsPlanoConta, False)

        ' A missing parent row and a parent without a contra account both count as "not a child".
        If ((Not rsPlanoConta.EOF)) Then
            If (Not rsPlanoConta.FieldByName("cdContaReduzida").AsString = "0") Then
                'Variáveis de SAÍDA do Função.
                parContaReduzida = rsPlanoConta.FieldByName("cdContaReduzida").AsString
                parContaReduzidaOrigem = rsPlanoConta.FieldByName("ContaReduzidaOrigem").AsString
                funFilhoDeRedutora = True
            End If
        End If
        rsPlanoConta = Nothing
    End Function

    ''' <summary>
    ''' Works from stored data rather than the screen fields. Unlike funFilhoDeRedutora, it leaves
    ''' parContaReduzida untouched when it returns False. outraConta is Short, so only codes up to
    ''' 32767 fit.
    ''' </summary>
    Private Function funFilhoDeRedutoraDepoisGravar(ByRef parContaReduzida As String, ByVal outraConta As Short, ByVal dtAlteracao As String) As Boolean

        Dim rsNivelFilhoRedutora As New SULibrary.clsContainer

        'Retorno da função.
        funFilhoDeRedutoraDepoisGravar = False

        sugCarregaCamposPlano("PC.cdContaContabilPai", _
                              CDate6(dtAlteracao), _
                              "PCO.cdContaContabil = " & outraConta, _
                              rsNivelFilhoRedutora, False)


        ' The same container is reloaded with the parent's row, so the second EOF test refers to
        ' the parent.
        If (Not rsNivelFilhoRedutora.EOF) Then
            'Verifica se a conta contábil informada é "Filha" de uma conta "Redutora" ;

            'Identifica o código do Pai do plano.
            sugCarregaCamposPlano("PCO.cdContaReduzida", _
                                CDate6(dtAlteracao), _
                                "PCO.cdContaContabil = " & rsNivelFilhoRedutora.FieldByName("cdContaContabilPai").AsString, _
                                rsNivelFilhoRedutora, False)

            If ((Not rsNivelFilhoRedutora.EOF) AndAlso
                (Not rsNivelFilhoRedutora.FieldByName("cdContaReduzida").AsString = "0")) Then
                parContaReduzida = rsNivelFilhoRedutora.FieldByName("cdContaReduzida").AsString
                funFilhoDeRedutoraDepoisGravar = True
            End If
        End If

        rsNivelFilhoRedutora = Nothing
    End Function

    ''' <summary>
    ''' Looks at the accounts that name this account as their contra account (cdContaReduzida). It
    ''' fails when any of them has a UG other than this one's or 9999. Code 0 returns False with an
    ''' empty message. glfMskUGVinculada.Text is placed in the filter as typed, so it must hold a
    ''' number.
    ''' </summary>
    Public Function funValidaUGVinculadaRedutoras(ByRef parMensagemErro As String) As Boolean
        'Retorno da Função;
        funValidaUGVinculadaRedutoras = False

        If Val(glfMskCdContaContabil.Text) = 0 Then Exit Function

        Dim rscontainer As New SULibrary.clsContainer


        'Caso a conta a ser processada tenha filhos e exista UG vinculada correspondente e diferente das filhas, então não é possível delimitá-la;
        sugCarregaCamposPlano("PCO.cdContaContabil, PCO.cdUgVinculada ", _
                              CDate6(Me.glfMskDtAlteracao.Text), _
                              "PCO.cdUgVinculada <> " & Me.glfMskUGVinculada.Text & " AND PCO.cdUgVinculada <> 9999 AND PCO.cdContaReduzida = " & Me.glfMskCdContaContabil.Text, _
                              rscontainer, False)
        ' Every offending account is listed in parMensagemErro, one per line, as "code - UG
        ' Vinculada: n".
        If ((Not rscontainer.EOF)) Then
            parMensagemErro = "Não é possível alterar a UG Vinculada, pois a mesma está vinculada as seguintes contas redutoras:"
            parMensagemErro = parMensagemErro & vbCrLf

            While (Not rscontainer.EOF)
                parMensagemErro = parMensagemErro & vbCrLf & rscontainer("cdContaContabil").AsString & " - UG Vinculada: " & rscontainer("cdUgVinculada").AsString
                rscontainer.MoveNext()
            End While

            Return False
        Else
            rscontainer = Nothing
            Return True
        End If


    End Function

    ''' <summary>
    ''' This is the reverse direction: it checks the account typed as the contra account. A missing
    ''' row counts as valid. It fails only when that account's UG is neither 9999 nor the one on
    ''' screen.
    ''' </summary>
    Public Function funValidaSeForContaRedutora(ByRef parMensagemErro As String) As Boolean
        'Retorno da Função;
        funValidaSeForContaRedutora = False

        If Val(Me.glfMskCdContaContabil.Text) = 0 Then Exit Function

        Dim rscontainer As New SULibrary.clsContainer

        sugCarregaCamposPlano("PCO.cdContaContabil, PCO.cdUgVinculada ", _
                              CDate6(glfMskDtAlteracao.Text), _
                              "PCO.cdContaContabil = " & Val(glfMskCdContaReduzida.Text), _
                              rscontainer, False)
        If ((Not rscontainer.EOF)) Then
            rscontainer.MoveFirst()
            Dim cdContaContabil As Short = rscontainer("cdContaContabil").Value
            Dim cdUGVinculada As Short = rscontainer("cdUgVinculada").Value
            ' 9999 on the stored side means no restriction, so only a specific, different UG
            ' blocks the change.
            If (cdUGVinculada <> "9999") And cdUGVinculada <> CDbl(glfMskUGVinculada.Text) Then
                parMensagemErro = "Não é possível alterar a UG Vinculada, pois a mesma está vinculada a seguinte conta reduzida: " & vbCrLf & glfMskCdContaReduzida.Text & " - UG Vinculada: " & cdUGVinculada
                Return False
            End If

        End If

        rscontainer = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Each check below either returns focus to the field and exits with False, or passes to the
    ''' next check. The checks show no message, except for code 0 and the UG mismatch.
    ''' </summary>
    Public Function TestaFocus_cdContaReduzida() As Boolean

        '+----------------------------------------------+
        '| Declara Variáveis auxiliares para a função   |
        '+----------------------------------------------+

        Dim rsContaContabil As New SULibrary.clsContainer
        Dim parContaReduzida As String = ""
        Dim parContaReduzidaOrigem As String = ""

        TestaFocus_cdContaReduzida = False

        If supValidaCampo(glfMskCdContaReduzida) = True Then

            If (Val(glfMskCdContaReduzida.Text) = 0) Then
                supSMsgBox("Por favor selecione uma conta válida. ", vbExclamation)
                supVoltaCampo(glfMskCdContaReduzida)
                Exit Function
            End If


            'Verifica se a conta redutora é igual a própria conta contábil
            If glfMskCdContaReduzida.Text = glfMskCdContaContabil.Text Then
                ' An account cannot be its own contra account.
                supVoltaCampo(glfMskCdContaReduzida)
                Exit Function
            Else

                'Verifica se a conta existe no cadastro de contas
                Call modPlanoConta.sugCarregaCamposPlano("PC.cdNivelContabil, PC.cdContaContabilPai ", _
                          CDate6(glfMskDtAlteracao.Text), _
                          "PCO.cdContaContabil = " & glfMskCdContaReduzida.Text & " AND PCO.IDSITUACAO = 0 ", _
                          rsContaContabil, False)

                ' The candidate must exist with IDSITUACAO = 0 on the screen date.
                If rsContaContabil.EOF Then
                    supVoltaCampo(glfMskCdContaReduzida)
                    Exit Function
                End If

                'Verifica se a conta já foi utilizado como um DE-PARA de outra conta devEditora
                Call modPlanoConta.sugCarregaCamposPlano("PC.cdNivelContabil, PC.cdContaContabilPai ", _
                          CDate6(glfMskDtAlteracao.Text), _
                          "PCO.cdContaContabil = " & Val(glfMskCdContaReduzida.Text) & " AND PCO.IDSITUACAO = 0 and PCO.cdContaReduzida =0 ", _
                          rsContaContabil, False)

                ' The candidate must not have a contra account of its own (cdContaReduzida = 0),
                ' so contra links never chain.
                If rsContaContabil.EOF Then
                    supVoltaCampo(glfMskCdContaReduzida)
                    Exit Function
                End If

                'Verifica se a conta a ser assinada é uma de suas filhas.
                Call modPlanoConta.sugCarregaCamposPlano("PCO.dsConta, PC.cdNivelContabil, PCO.cdUgVinculada", _
                          CDate6(glfMskDtAlteracao.Text), _
                          "PCO.cdContaContabil = " & glfMskCdContaReduzida.Text & " AND PCO.IDSITUACAO = 0 AND SUBSTRING(PC.cdNivelContabil, 1, 1) = " & modIAFinanceiro.funRetornaNivel(glfMskCdNivelContabil.Text, 1), _
                          rsContaContabil, False)

                ' The candidate's level must start with the same first level as this account's
                ' level.
                If rsContaContabil.EOF Then
                    supVoltaCampo(glfMskCdContaReduzida)
                    Exit Function
                End If

                'Verifica se a conta contábil a ser representada tem filhos
                'Caso tenha, então verifica se a conta REDUZIDA informada POSSUI REFERENTE a ela.
                If funFilhoDeRedutora(parContaReduzida, parContaReduzidaOrigem) Then
                    ' When the parent has a contra account, the candidate must be a direct child
                    ' of it in PPAHierarquiaPlanoConta.
                    Call modPlanoConta.sugCarregaCamposPlano("PCO.dsConta, PC.cdNivelContabil, PCO.cdUgVinculada", _
                              CDate6(glfMskDtAlteracao.Text), _
                              glfMskCdContaReduzida.Text & " = PCO.cdContaContabil AND PCO.IDSITUACAO = 0 AND  (PCO.cdContaContabil IN (SELECT cdContaContabil FROM PPAHierarquiaPlanoConta WHERE cdContaContabilPai = " & parContaReduzida & "))", _
                              rsContaContabil, False)

                    If rsContaContabil.EOF Then
                        supVoltaCampo(glfMskCdContaReduzida)
                        Exit Function
                    End If
                End If

                'Verifica preenchimento do campo "UG Vinculada".
                If supValidaCampo(glfMskUGVinculada) Then

                    ' This check reads cdUgVinculada from whichever query ran last (the
                    ' first-level check or the hierarchy check). Both select that column, so their
                    ' order must keep it. If the UG field fails supValidaCampo, the method returns
                    ' False without this check.
                    If Not VerificaUGVinculada(CShort(Val(glfMskUGVinculada.Text)), rsContaContabil("cdUgVinculada").AsString) Then
                        supVoltaCampo(glfMskCdContaReduzida)
                        Exit Function
                    End If

                    'Carrega descrição da conta.
                    glfMskCdContaReduzida.Description = rsContaContabil("cdNivelContabil").AsString & " " & rsContaContabil("dsConta").AsString

                    rsContaContabil = Nothing

                    TestaFocus_cdContaReduzida = True
                End If


            End If
        End If

    End Function


    ''' <summary>
    ''' Groups(0) of glflvwFonteRecurso is the default ("Padrao") group and Groups(1) is the
    ''' optional one. The validation applies only when the account has linked objects and tab 1 is
    ''' visible.
    ''' </summary>
    Private Function funValidaMultiplasFontes(ByRef parMsgRetorno As String) As Boolean

        'Se a conta possui objeto de despesa, então uma "FONTE DE RECURSO" INTERFACE obrigatória.
        If Me.glfObjetosVinculados.Count = 0 Then
            Return True
        End If

        '//Aba não visível, não validar.
        If (Not Me.glfGuias.TabVisible(1)) Then
            Return True
        End If


        If (Me.glflvwFonteRecurso.CheckedItems.Count = 0) Then
            Me.glfGuias.Tab = 1
            parMsgRetorno = "Selecione as Fontes de Recursos."
            Return False
        End If

        '//Possui múltiplas fontes e nenhuma padrão. Peça para o usuário selecionar a fonte padrão.
        If ((Me.glflvwFonteRecurso.CheckedItems.Count > 1) And (Me.glflvwFonteRecurso.Groups(0).Items.Count = 0)) Then
            ' With more than one source checked, the default group must not be empty. This also
            ' guarantees that Groups(0).Items(0) exists for the final check.
            Me.glfGuias.Tab = 1
            parMsgRetorno = "Selecione a Fonte de Recursos que deseja utilizar como padrão."
            Return False
        End If


        ' With exactly one source checked, that source always becomes the default, even if the
        ' user placed it under the optional group.
        Dim contador As Integer
        'Se possuir apenas uma, então deve ser padrão.
        If (Me.glflvwFonteRecurso.CheckedItems.Count = 1) Then
            Dim ChkValue As Boolean

            'Remove inicialmente o Padrão e adiciona nas opcional. 
            For contador = 0 To Me.glflvwFonteRecurso.Items.Count - 1
                ' Only the first item found in the default group is moved back to the optional
                ' group. Its check state is saved and restored around the move.
                If (Me.glflvwFonteRecurso.Items(contador).Group.Name = "Padrao") Then
                    'Salva a opção selecionada.
                    ChkValue = Me.glflvwFonteRecurso.Items(contador).Checked
                    Me.glflvwFonteRecurso.Items(contador).Group = Me.glflvwFonteRecurso.Groups(1)
                    'Seta a opção selecionada.
                    Me.glflvwFonteRecurso.Items(contador).Checked = ChkValue
                    Exit For
                End If
            Next

            'Adiciona apenas o que está selecionado no padrão.
            For contador = 0 To Me.glflvwFonteRecurso.Items.Count - 1
                ' The first checked item, which is the only one, is then moved to the default
                ' group.
                If (Me.glflvwFonteRecurso.Items(contador).Checked) Then
                    Me.glflvwFonteRecurso.Items(contador).Group = Me.glflvwFonteRecurso.Groups(0)
                    Me.glflvwFonteRecurso.Items(contador).Checked = True
                    Exit For
                End If
            Next
        End If

        Me.glflvwFonteRecurso.Refresh()


        'Caso tenha múltiplas, garante que o padrão está marcado.
        If (Me.glflvwFonteRecurso.CheckedItems.Count > 1 And (Not Me.glflvwFonteRecurso.Groups(0).Items(0).Checked)) Then

            ' With several sources checked, the first item of the default group must itself be
            ' checked.
            Me.glfGuias.Tab = 1
            parMsgRetorno = "Selecione a Fonte de Recursos que deseja utilizar como padrão."
            Return False

        End If


        Return True
    End Function


    ''' <summary>
    ''' Returns False and keeps the current list when the search fails. The list is cleared only
    ''' after the sources have loaded.
    ''' </summary>
    Private Function funCarregaMultiplasFontes(ByVal parContaContabil As Integer) As Boolean

        Dim rsFontesRecursos As New SULibrary.clsContainer

        Dim RowFontesRecurso As ListViewItem

        'Valor de retorno da função.
        funCarregaMultiplasFontes = False

        'Carrega as multiplas fontes
        If Not glfPlanoContaFonteRecursoServico.BuscaFontesContaContabil(parContaContabil, rsFontesRecursos) Then
            Exit Function
        End If

        'Carrega e ordena;
        'Agrupa conforme definição padrão e agrupada.

        Me.glflvwFonteRecurso.Items.Clear()

        ' Each row shows the code padded to six digits, for example 42 becomes "000042 -
        ' description", and Tag keeps the raw code. A source is checked when CD_FONTE_RECURSO >= 0
        ' and goes to Groups(0) when FONTE_RECURSO_PADRAO = "S".
        Do While Not rsFontesRecursos.EOF

            'Tag contém o código da fonte.
            RowFontesRecurso = New ListViewItem With {
                .Text = Format6(rsFontesRecursos("cdFonteRecurso").Value, "000000") & " - " & rsFontesRecursos("dsFonteRecurso").AsString,
                .ToolTipText = rsFontesRecursos("dsFonteRecurso").AsString,
                .Checked = IIf(rsFontesRecursos("CD_FONTE_RECURSO").Value >= 0, True, False),
                .Group = Me.glflvwFonteRecurso.Groups(If(rsFontesRecursos("FONTE_RECURSO_PADRAO").AsString = "S", 0, 1)),
                .Tag = rsFontesRecursos("cdFonteRecurso").Value
            }

            ' Sources that already have movement are shown in blue.
            With RowFontesRecurso
                .ForeColor = IIf(rsFontesRecursos("POSSUI_MOVIMENTO").AsString = "S", Color.Blue, .ForeColor)
            End With

            '//Adiciona novo indice.
            Me.glflvwFonteRecurso.Items.Add(RowFontesRecurso)

            rsFontesRecursos.MoveNext()
        Loop

        Return True
    End Function

    ''' <summary>
    ''' Responsável por percorrer os registros contidos na variável parDados.  
    ''' Caso o parContaContabil informado a função seja encontrado e caso seu campo cdIdentificadorMSC seja diferente da conta corrente da MSC informada,
    ''' para o parContaContabil é atualizada a conta corrente da MSC.  
    ''' Para todos as demais conta contábeis é preservado o valo verificado nesses.  
    ''' 
    ''' Exemplo:    Cenário Observado em um projeto de conversão, as contas de adaptaçao possuiam conta corrente MSC diferentes em escopos de Cadastro e UsoPermanente.
    ''' Porém essas contas deveriam possuir a mesma conta corrente MSC independentemente de seu escopo.  
    ''' Dessa forma não podia ser utilizada a função SQLUpdate.  Essa teria como condição se o campo cdIdentificadorMSC <> da conta corrente observada. 
    ''' Dessa forma após a execução verificada para BensMoveis, haveria duplas contas de adaptação.  
    ''' A conta verificada com busca de SQL Update possuiria cdIdentificadorMSC 6 para o escopo de UsoPermanente.
    ''' Porém com o escopo de Custo 7.
    ''' Caso o script de BensMoveis fosse executado primeiramente, após seu processamento o cdIdentificadorMSC de Custo contém 6.
    ''' Após o script manter, o mesmo diferenciaria cdIdentificadorMSC(dos existentes para o escopo de Custo com conta corrente 7) dos recem alterados, fazendo 
    ''' com que o script aprimorar SKL, executasse novamente, neste caso com a conta de adptação para Adm, Custo e UsoPermanente, porém com conta corrente diferente.
    ''' Mesmo executando a SQLUpdate para as contas recem inseridas para BensMoveis, contas em escopo de Cadastro mantém o cdIdentificadorMSC do ultimo registro selecionado.
    ''' Dessa forma haveria contas de adaptação em AdmCadastro, CustoCadastro, UsoPermanenteCadastro, AdmUsoPermanente, CustoUsoPermanente, UsoPermanenteUsoPermanente
    ''' com contas correntes diferetes.  
    ''' Essa situação ocorre apenas quando as próximas iterações são existentes.  
    ''' Ainda caso seja adicionado no último, não ocorrera duplicidade, porém o último escopo para o campo cdIdentificadorMSC irá prevalecer.  
    ''' Este é o cenário que funcionará corretamente com a SQLUpdate(Último Registro existente para UsoPermanenteUsoPermanente possivelmente em Geral se esta existir 
    ''' e for posicionado por último).
    ''' 
    ''' A Busca por conta separada se faz devido a redução da quantidade de busca ao Método de Conversão VBtoCSharp.
    ''' </summary>
    Public Sub subSetaContaCorrenteMSC(ByVal parDados As SULibrary.clsContainer, ByVal parContaContabil As Integer, ByVal parContaCorrenteMSC As Integer, ByVal parZeroucdIdentificadorMSC As Boolean)
        ' parDados must be ordered by cdContaContabil ascending. The scan stops at the first
        ' larger code, so an unordered container skips rows. The cursor is moved and is not
        ' restored.
        Try
            If parDados.Count > 0 Then
                parDados.MoveFirst()
                While Not (parDados.EOF)
                    If parContaContabil = parDados.FieldByName("cdContaContabil").AsInteger Then
                        ' A row is rewritten when its value differs. It is also rewritten when
                        ' parZeroucdIdentificadorMSC is set and the current value is above 0, even
                        ' if the value is equal, so the row is still flagged as changed. For
                        ' example, current 6 and new 7 is rewritten; current 7, new 7 and flag set
                        ' is also rewritten.
                        If parDados.FieldByName("cdIdentificadorMSC").AsInteger <> parContaCorrenteMSC OrElse
                        (parZeroucdIdentificadorMSC AndAlso parDados.FieldByName("cdIdentificadorMSC").AsInteger > 0) Then
                            parDados.FieldByName("cdIdentificadorMSC").AsInteger = parContaCorrenteMSC
                            If parDados.FieldExists("Alterado") Then
                                parDados.FieldByName("Alterado").AsString = "S"
                            End If
                        End If
                    ElseIf parDados.FieldByName("cdContaContabil").AsInteger > parContaContabil Then
                        ' Rows after the requested account cannot match in an ascending container.
                        Exit While
                    End If

                    parDados.MoveNext()
                End While
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao atualizar a conta corrente da MSC. " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Updates every period of the account dated in glbExercicio, writing only cdIdentificadorMSC
    ''' and keyed by idPlanoContaOcorrencia. An account with no period that year is left unchanged
    ''' and raises no error.
    ''' </summary>
    Public Sub subSetaContaCorrenteMSC(ByVal parContaContabil As Integer, ByVal parContaCorrenteMSC As Integer)
        Dim objContainerDB As New clsContainerDB
        Dim strFiltro As String
        strFiltro = "cdContaContabil = " & parContaContabil & " And YEAR(dtAlteracao) = " & glbExercicio
        Try
            objContainerDB.Inicializar("PPAPlanoContaOcorrencia", enuBancoFinanceira.bfiPPADB, SULibrary.TipoParametro.AtivaControleDBA)
            objContainerDB.Servico = enumContainerDBServico.enuSelect
            objContainerDB.Selecionar(strFiltro)
            If objContainerDB.Data.Count > 0 Then
                objContainerDB.Servico = enumContainerDBServico.enuUpdate
                objContainerDB.CamposChave = "idPlanoContaOcorrencia"
                objContainerDB.CamposUpdate = "cdIdentificadorMSC"
                objContainerDB.Data.MoveFirst()
                While Not (objContainerDB.Data.EOF)
                    objContainerDB.Data.FieldByName("cdIdentificadorMSC").AsInteger = parContaCorrenteMSC
                    objContainerDB.Data.MoveNext()
                End While
                ' The backup structure is generated only after the update has executed
                ' successfully.
                If objContainerDB.Executar() Then
                    Dim objCriptoGlobal = New Torravo.Cripto.CriptoGlobal
                    objCriptoGlobal.Inicializar(enuCriptoTabela.criPPAPlanoContaOcorrencia)
                    objCriptoGlobal.GeraEstruturaBackupPeloContainerDBOriginalGravado(objContainerDB)
                End If

            End If
        Catch ex As Exception
            Throw New Exception("Erro ao atualizar a conta corrente da MSC. " & ex.Message)
        End Try
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub
End Class
