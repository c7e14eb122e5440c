' Decides whether an accounting plan account can be excluded or deactivated, and provides related
' validations for the account editor. IContainerObjeto_ValidarDadosExclusao first rejects
' decentralized units. It then loads the plan account and its mask and applies the non-PCASP level
' rule. Finally it calls funExisteMovimento, which runs integrity checks in a fixed order and
' stops at the first one that finds dependent data. Shared glf fields carry state between the
' methods: the loaded plan recordset, the cached mask and the count of linked objects. When linked
' objects exist, messages are shown in a box; otherwise they are returned through a ByRef string.
Imports SULibrary

Partial Public Class clsPlanoContaOcorrencia
    Implements IContainerObjeto

    'CS-49794-2023
    'CS-49794-2023

    'CP 10554

    Private Function FunExisteSaldoContaCorrente(parElementosCC As SULibrary.clsContainer, parcdContaContabil As Integer, parCdContaCorrenteTCE As Integer, ByRef parMensagemErro As String) As Boolean
        ' Starts as Nothing so the Finally block closes it only if the query assigned it.
        Dim rs As VBLibrary.DAORecordset = Nothing
        Dim lcComuns As VBLibrary.AutoStringBuilder = ""
        Try
            ' Base grouping columns; one column per element of the current account is appended
            ' after them.
            lcComuns = " cdUnidadeGestora, cdContaContabil, cdContaCorrenteTCE"

            ' Each row of parElementosCC contributes its dsCampoElementoComum value as a column
            ' name. With elements A and B the list becomes " cdUnidadeGestora, cdContaContabil,
            ' cdContaCorrenteTCE, A, B".
            Call parElementosCC.MoveFirst()
            While Not parElementosCC.EOF
                lcComuns = lcComuns & ", " & parElementosCC.FieldByName("dsCampoElementoComum").AsString
                Call parElementosCC.MoveNext()
            End While
            ' The same column list is used in SELECT and GROUP BY, so every selected column is
            ' grouped. Only groups with status 0 or 1 whose debit total minus credit total is
            ' nonzero are kept. Each row counts vlVencimento when it is positive, otherwise
            ' vlMovimento. Example: debits of 100 and credits of 60 leave 40, so that group is
            ' returned.
            If Not SULibrary.modSUSQL.supConsultaSQL(
               "SELECT " & lcComuns _
             & " FROM MovimentoCC_TCE" _
             & " WHERE cdContaContabil = " & parcdContaContabil _
             & " And cdContaCorrenteTCE = " & parCdContaCorrenteTCE _
             & " AND idStatus IN (0,1) " _
             & " GROUP BY " & lcComuns _
             & " HAVING (" _
             & " SUM(CASE WHEN idTipoValor = 'D' THEN CASE WHEN vlVencimento > 0 THEN vlVencimento ELSE vlMovimento END ELSE 0 END)" _
             & " - SUM(CASE WHEN idTipoValor = 'C' THEN CASE WHEN vlVencimento > 0 THEN vlVencimento ELSE vlMovimento END ELSE 0 END) <> 0 )" _
             , enuPlataformaBD.glbPlataforma_DAO, glbDatabaseMvtoODBC, rs) Then

                Call GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecaoBD()
            End If

            ' Any returned group means an open balance. The message is filled and True is
            ' returned.
            If Not rs.EOF Then
                parMensagemErro = "Existe saldo nos elementos do conta corrente para a conta contábil " & parcdContaContabil & ", conta corrente " & parCdContaCorrenteTCE
                Return True
            End If

            Return False

        Catch ex As Exception
            Call GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            ' An exception is reported, and True is returned, so callers treat the failure as an
            ' existing balance.
            Return True
        Finally
            If Not rs Is Nothing Then
                Call rs.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns True when some dependency blocks the change, and False only after every check
    ''' passes. The checks run in a fixed order and the first hit ends the function. parExibirMsg
    ''' chooses between a message box and parMsgRetorno. parDesativando skips the child-account and
    ''' contract-relationship checks and enables the later-years movement check.
    ''' </summary>
    Private Function funExisteMovimento(ByVal parcdContaContabil As Integer, ByVal pardtAlteracao As Date, ByVal parCdUgVinculada As Integer,
                                 ByVal parIdOrigemConta As Integer, ByVal parLocMsg As String, ByVal paridVigencia As Integer,
                                 Optional ByVal parExibirMsg As Boolean = True,
                                 Optional ByVal parContaPai As Boolean = False,
                                 Optional ByRef parMsgRetorno As String = "",
                                 Optional ByVal parDesativando As Boolean = False) As Boolean
        Dim locAux1 As String = "" ' Msg Conta Pai
        Dim locAux2 As String = "" ' Msg Conta Contabil
        Dim locTrc As String
        Dim locCdTipoMovimento As Short
        Dim lcTpMovimento As Short
        ' locAux2 names the target in every message. For a synthetic ("S") account it also
        ' mentions the accounts linked to it. When parContaPai is set it refers to the parent
        ' account instead.
        If Not parContaPai Then
            locAux2 = "conta contábil " & parcdContaContabil
            If glfServicosDB("idTipoConta").AsString = "S" Then
                locAux2 = locAux2 & " ou para alguma das contas vinculadas a ela"
            End If
        Else
            locAux2 = "conta contábil pai desta Conta Contábil"
        End If

        ' Set to True up front so that every Exit Function below reports a blocking dependency.
        funExisteMovimento = True

        ' Child checks run only when not deactivating and when hierarchy consistency is enabled.
        ' Active analytic ("A") children are checked before synthetic ("S") ones.
        If Not parDesativando And glfConsisteExclusaoHierarquia Then
            If fugExisteContaFilha(parcdContaContabil, pardtAlteracao, "A", paridVigencia) Then
                ' The situation combo may be absent, so focus is returned to it only when it
                ' exists.
                If (Not glfCboSituacao Is Nothing) Then
                    Call subVoltaCampo(glfCboSituacao)
                End If
                locTrc = "Existe(m) Conta(s) Analítica(s) vinculada(s) a " & locAux2 & " que estão ativas, " & parLocMsg
                If parExibirMsg Then
                    Call supSMsgBox(locTrc, MB_ICONWARNING)
                Else
                    parMsgRetorno = locTrc
                End If
                Exit Function
            End If
            If fugExisteContaFilha(parcdContaContabil, pardtAlteracao, "S", paridVigencia) Then
                If (Not glfCboSituacao Is Nothing) Then
                    Call subVoltaCampo(glfCboSituacao)
                End If
                locTrc = "Existe(m) Conta(s) Sintética(s) vinculada(s) a " & locAux2 & " que estão ativas, " & parLocMsg
                If parExibirMsg Then
                    Call supSMsgBox(locTrc, MB_ICONWARNING)
                Else
                    parMsgRetorno = locTrc
                End If
                Exit Function
            End If
        End If

        ' Passing False makes funIntegridadeMovimento search the account together with its child
        ' accounts. lcTpMovimento receives the type of the movement it found.
        If funIntegridadeMovimento(parcdContaContabil, pardtAlteracao, False, lcTpMovimento) Then
            ' Movement types in this list switch the message to the bank reconciliation or
            ' statement balance wording.
            If InInt(lcTpMovimento, "500,501,502,503,504,505,880,881") Then     '' CS 10702
                locTrc = "Existe movimentação (conciliação bancária ou saldo do extrato) para a "
            Else
                locTrc = "Existe movimentação para a "
            End If

            locTrc = locTrc & locAux2
            ' Here parLocMsg is appended only when it is not blank. The later messages always
            ' append ", " plus parLocMsg.
            If Trim(parLocMsg) <> "" Then
                locTrc = locTrc & ", " & parLocMsg
            End If
            If parExibirMsg Then Call supSMsgBox(locTrc, MB_ICONWARNING) Else parMsgRetorno = locTrc
            Exit Function
        End If

        ' This check runs only when deactivating with linked objects present, and it uses an
        ' information icon rather than a warning.
        If parDesativando And glfObjetosVinculados.Count > 0 Then
            If funExisteMovimentoAnosPosteriores(locCdTipoMovimento, parcdContaContabil) Then
                locTrc = "Existe Movimento para a " & locAux2 & ", " & parLocMsg
                If parExibirMsg Then
                    Call supSMsgBox(locTrc, MB_ICONINFORMATION)
                Else
                    parMsgRetorno = locTrc
                End If
                Exit Function
            End If
        End If

        If funIntegridadeSaldoContaFinanc(parcdContaContabil, parCdUgVinculada) Then
            locTrc = "Existe Saldo para a " & locAux2 & ", " & parLocMsg
            If parExibirMsg Then Call supSMsgBox(locTrc, MB_ICONWARNING) Else parMsgRetorno = locTrc
            Exit Function
        End If

        ' locAux1 is passed to the check, and its text is placed between the account description
        ' and parLocMsg.
        If funIntegridadeFuncionamento(parcdContaContabil, pardtAlteracao, locAux1) Then
            locTrc = "Existem registros gravados no Funcionamento para a " & locAux2 & ", " & locAux1 & parLocMsg
            If parExibirMsg Then Call supSMsgBox(locTrc, MB_ICONWARNING) Else parMsgRetorno = locTrc
            Exit Function
        End If

        If funIntegridadeDividaFundada(parcdContaContabil) Then
            locTrc = "Existe Dívida Fundada utilizando " & locAux2 & ", " & parLocMsg
            If parExibirMsg Then Call supSMsgBox(locTrc, MB_ICONWARNING) Else parMsgRetorno = locTrc
            Exit Function
        End If

        If funIntegridadeRetencaoEmpenho(parcdContaContabil, parCdUgVinculada, pardtAlteracao) Then
            locTrc = "Existe Retenção de Empenho com " & locAux2 & ", " & parLocMsg
            If parExibirMsg Then Call supSMsgBox(locTrc, MB_ICONWARNING) Else parMsgRetorno = locTrc
            Exit Function
        End If

        If funIntegridadeEmpenhoExtra(parcdContaContabil, pardtAlteracao) Then
            locTrc = "Existe Documento Extra utilizando " & locAux2 & ", " & parLocMsg
            If parExibirMsg Then Call supSMsgBox(locTrc, MB_ICONWARNING) Else parMsgRetorno = locTrc
            Exit Function
        End If

        If funIntegridadeTipoLancamento(parcdContaContabil) Then
            locTrc = "Existe Tipo de Lançamento utilizando " & locAux2 & ", " & parLocMsg
            If parExibirMsg Then Call supSMsgBox(locTrc, MB_ICONWARNING) Else parMsgRetorno = locTrc
            Exit Function
        End If

        If funIntegridadeTabelaGastosSaude(parcdContaContabil) Then
            locTrc = "Existem Contas Bancárias Vinculadas à Saúde relacionadas a " & locAux2 & ", " & parLocMsg
            If parExibirMsg Then Call supSMsgBox(locTrc, MB_ICONWARNING) Else parMsgRetorno = locTrc
            Exit Function
        End If

        If funIntegridadeTabelaOBE_Movimento(parcdContaContabil, pardtAlteracao) Then
            locTrc = "Existem movimentos de ordem bancária eletrônica relacionados a " & locAux2 & ", " & parLocMsg
            If parExibirMsg Then Call supSMsgBox(locTrc, MB_ICONWARNING) Else parMsgRetorno = locTrc
            Exit Function
        End If

        ' Contract and agreement relationships block exclusion but are ignored when deactivating.
        If Not parDesativando AndAlso funIntegridadeTabelaOBE_ParametrosArquivo(parcdContaContabil) Then
            locTrc = "Existem Relacionamentos de Contratos/Convênios referentes a " & locAux2 & ", " & parLocMsg
            If parExibirMsg Then Call supSMsgBox(locTrc, MB_ICONWARNING) Else parMsgRetorno = locTrc
            Exit Function
        End If

        ' The whole message is locAux1 as left by funIntegridadeTabelaChequeBordero; nothing is
        ' built here.
        If funIntegridadeTabelaChequeBordero(parcdContaContabil, pardtAlteracao, locAux1) Then
            locTrc = locAux1
            If parExibirMsg Then Call supSMsgBox(locTrc, MB_ICONWARNING) Else parMsgRetorno = locTrc
            Exit Function
        End If

        If funIntegridadeEmpenho(parcdContaContabil, pardtAlteracao) Then
            locTrc = "Existe Empenho utilizando " & locAux2 & ", " & parLocMsg
            If parExibirMsg Then Call supSMsgBox(locTrc, MB_ICONWARNING) Else parMsgRetorno = locTrc
            Exit Function
        End If

        ' Reached only when every check above found nothing.
        funExisteMovimento = False
    End Function


    ''' <summary>
    ''' Returns True at once when the plan standard is PCASP. Otherwise it loads the account, and
    ''' returns False if the load fails. It returns True when there are no linked objects, and
    ''' blocks accounts whose mask level is 1 or 2 with a warning.
    ''' </summary>
    Private Function funValidaPCASP(ByVal parContaContabil As Integer, ByVal parNivelContabil As String,
                                    ByVal parTipoConta As String, parMascaraContabil As String) As Boolean

        funValidaPCASP = False

        If glfidPlanoPadrao <> enuTipoPlanoConta.enuTPCPCASP Then
            If Not funCarregaPlanoContas(parContaContabil) Then
                Exit Function
            End If

            If glfObjetosVinculados.Count = 0 Then
                funValidaPCASP = True
                Exit Function
            End If

            ' The level comes from the level code and the mask. Level 1 or 2 leaves the result
            ' False, so the caller stops.
            Select Case fugRetornaNivelMascaraPlano(parNivelContabil, parMascaraContabil)

                Case 1, 2
                    Call supSMsgBox("Nos planos que não utilizam PCASP não é permitido alterar ou excluir contas de nível 1 e 2.", MB_ICONWARNING)

                    Exit Function
            End Select
        End If

        funValidaPCASP = True

    End Function

    ''' <summary>
    ''' Loads the mask only while glfMascaraContabil is empty, so later calls reuse the cached
    ''' value. The vigência record is loaded first, then each '9' is replaced by '#'; for example
    ''' "9.9.99" becomes "#.#.##".
    ''' </summary>
    Private Sub subCarregaMascaraContabil(ByVal paridVigencia As Integer)

        If glfMascaraContabil = "" Then
            Call glfVigenciaBD.CarregaRegistro("idPlanoContaVigencia = " & paridVigencia, True, False)
            glfMascaraContabil = Replace(glfVigenciaNegocio.funRetornaMascara(), "9", "#")
        End If
    End Sub


    ''' <summary>
    ''' Returns True when the account may be excluded. On refusal, parMensagemRetorno carries the
    ''' reason whenever messages are not shown directly.
    ''' </summary>
    Private Function IContainerObjeto_ValidarDadosExclusao(ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.ValidarDadosExclusao

        Dim parAux1 As String = ""
        Dim locIdVigencia As Integer
        Dim locExibirMsgOcorrencia As Boolean

        IContainerObjeto_ValidarDadosExclusao = False

        ' Decentralized units may never exclude, so this check comes before any data is loaded.
        If funUGDescentralizada() Then
            parMensagemRetorno = "UG descentralizada não tem permissão para exclusão."
            Exit Function
        End If

        ' Without linked objects, the plan account is loaded from the cdContaContabil held in
        ' glfServicosDB, creating the recordset first if needed.
        If glfObjetosVinculados.Count = 0 Then
            If glfRSPlanoConta Is Nothing Then
                glfRSPlanoConta = New RecordSetFinanceira()
            End If
            If Not funCarregaPlanoContas(glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger) Then
                Exit Function
            End If
        End If

        ' With a loaded plan record, both the vigência and the level code come from it. Otherwise
        ' the vigência comes from glfVigenciaBD and the level from the level field; with no linked
        ' objects there is no level, so exclusion is refused.
        If glfRSPlanoConta.RecordCount > 0 Then
            Call subCarregaMascaraContabil(glfRSPlanoConta("idPlanoContaVigencia"))
            parAux1 = glfRSPlanoConta("cdNivelContabil")
        Else
            Call subCarregaMascaraContabil(glfVigenciaBD.Dados.FieldByName("idPlanoContaVigencia").AsInteger)
            If glfObjetosVinculados.Count > 0 Then
                parAux1 = glfMskCdNivelContabil.Text
            Else
                parMensagemRetorno = "Campo código da conta contábil não informado."
                Exit Function
            End If
        End If

        ' The account type is passed as an empty string.
        If funValidaPCASP(glfServicosDB("cdContaContabil").AsInteger, parAux1, "", glfMascaraContabil) Then
            ' At EOF the form's glfIdVigencia is used instead of the record's vigência.
            If glfRSPlanoConta.EOF Then
                locIdVigencia = glfIdVigencia
            Else
                locIdVigencia = glfRSPlanoConta("idPlanoContaVigencia")
            End If
            ' Messages are shown directly only when linked objects exist; otherwise they are
            ' returned in parMensagemRetorno.
            locExibirMsgOcorrencia = (glfObjetosVinculados.Count > 0)
            ' When glfExclusaoDesativacaoDuplicada is set, exclusion is allowed without running
            ' the dependency checks.
            If glfExclusaoDesativacaoDuplicada Then
                IContainerObjeto_ValidarDadosExclusao = True
            Else
                ' The result is negated: any dependency found by funExisteMovimento refuses the
                ' exclusion.
                IContainerObjeto_ValidarDadosExclusao = Not funExisteMovimento(glfServicosDB("cdContaContabil").AsInteger,
                                                                               glfServicosDB("dtAlteracao").AsDate,
                                                                               glfServicosDB("cdUGVinculada").AsInteger,
                                                                               glfServicosDB("idOrigemConta").AsInteger,
                                                                               " não poderá ser excluída.", locIdVigencia, locExibirMsgOcorrencia, False, parMensagemRetorno)
            End If
        Else
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Returns -1 when a commitment of the creating unit uses the account as its positive
    ''' cdRestosProcessados on or after the change date. Returns 0 otherwise, including when the
    ''' recordset cannot be created. Callers test it in If, where -1 counts as True.
    ''' </summary>
    Private Function funIntegridadeEmpenho(ByVal parContaContabil As Integer, ByVal pardtAlteracao As Date) As Short
        Dim locRs As VBLibrary.DAORecordset = Nothing
        funIntegridadeEmpenho = 0

        glbSQL = "SELECT dtAnoEmissao FROM Empenho"
        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & glbCdUgCriacao
        glbSQL = glbSQL & "   And cdRestosProcessados = " & parContaContabil
        glbSQL = glbSQL & "   And cdRestosProcessados > 0 "
        glbSQL = glbSQL & "   And dtEmissaoEmpenho >= " & funSQLAjustaData(pardtAlteracao)

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.glbRecDynasetSomenteLeitura, glbPlataforma, locRs) Then Exit Function

        If Not locRs.EOF Then
            funIntegridadeEmpenho = -1
        End If

        Call locRs.Close()
    End Function

    ''' <summary>
    ''' Returns -1 when a movement exists on or after pardtAlteracao. When it does, it also stores
    ''' its fund source in glfFonteRecursoMovimento and its type in parCdTipoMovimento.
    ''' glfFonteRecursoMovimento is reset to 0 first, so a miss leaves it zero.
    ''' </summary>
    Private Function funIntegridadeMovimento(ByVal parContaContabil As Integer, ByVal pardtAlteracao As Date, Optional ByVal parValidaSomenteConta As Boolean = False, Optional ByRef parCdTipoMovimento As Short = 0) As Short
        Dim locRs As VBLibrary.DAORecordset = Nothing
        funIntegridadeMovimento = 0

        glfFonteRecursoMovimento = 0
        glbSQL = "SELECT TOP 1 nrSequencia, cdFonteRecurso, cdTipoMovimento FROM Movimento"
        If parValidaSomenteConta Then
            glbSQL = glbSQL & " WHERE cdContaContabil = " & parContaContabil
        Else
            ' The IN list holds the account plus its child accounts as returned by
            ' fugRetornaContaContabilFilha.
            glbSQL = glbSQL & " WHERE cdContaContabil in (" & fugRetornaContaContabilFilha(parContaContabil, False) & ") "
        End If
        glbSQL = glbSQL & "   And dtMovimento >= " & funSQLAjustaData(pardtAlteracao)
        ' Excludes movements covered by a later occurrence with idSituacao 0. Example: change on
        ' day D, occurrence on D+10 and movement on D+20 means the movement is ignored.
        glbSQL = glbSQL & "   And Not EXISTS (SELECT 1 FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaOcorrencia Conta"
        glbSQL = glbSQL & "                    WHERE Conta.cdContaContabil = Movimento.cdContaContabil"
        glbSQL = glbSQL & "                      And Conta.dtAlteracao > " & funSQLAjustaData(pardtAlteracao)
        glbSQL = glbSQL & "                      And Conta.dtAlteracao <= Movimento.dtMovimento"
        glbSQL = glbSQL & "                      And Conta.idSituacao = 0)"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.glbRecDynasetSomenteLeitura, glbPlataforma, locRs) Then Exit Function

        If locRs.RecordCount > 0 Then
            ' A row whose nrSequencia is 0 is treated as no movement.
            If locRs("nrSequencia").Value <> 0 Then
                funIntegridadeMovimento = -1
                glfFonteRecursoMovimento = locRs("cdFonteRecurso").Value
                parCdTipoMovimento = locRs("cdTipoMovimento").Value
            End If
        End If

        Call locRs.Close()
    End Function

    ''' <summary>
    ''' Looks in the same vigência for another account with the same level code but a different
    ''' reduced code. For example, level "1.1.1" already held by code 15 while code 20 is being
    ''' edited counts as a duplicate and returns True.
    ''' </summary>
    Private Function funExisteContaMesmoCodigo(ByVal parNivelContabil As String, ByVal parCodigoReduzido As Integer, ByVal pardtAlteracao As Date, ByVal paridVigencia As Integer, ByRef parMensagemRetorno As String) As Boolean
        'CS-49794-2023
        'CS-49794-2022 Correção dos objetos de Banco de dados
        Dim rsPlanoConta As RecordSetFinanceira = New RecordSetFinanceira()
        Dim sql As String = " Select PPC.cdContaContabil "

        funExisteContaMesmoCodigo = False
        sql = sql & "  FROM PPAPlanoConta PPC"
        sql = sql & " WHERE cdNivelContabil =  " & funSQLAjustaString(parNivelContabil)
        sql = sql & "   And cdContaContabil <> " & parCodigoReduzido
        sql = sql & "   And idPlanoContaVigencia = " & paridVigencia

        Call rsPlanoConta.setSQL(sql, GARMETIX.Financeira.Dominio.enuBancoFinanceira.CP_Torravo, 0)
        If rsPlanoConta.Exec() Then
            If Not rsPlanoConta.EOF Then
                If rsPlanoConta("cdContaContabil") <> parCodigoReduzido Then
                    'SD 72421 - a mensagem de inconsistência é exibida caso seja feita uma alteração no código contábil
                    If glfObjetosVinculados.Count > 0 Then
                        ' With linked objects the duplicate is shown in a box; otherwise it is
                        ' returned in parMensagemRetorno.
                        Call supSMsgBox("Já existe Conta Contábil cadastrada para esse nível " & parNivelContabil & " com Código Reduzido: " & rsPlanoConta("cdContaContabil") & ".", MB_ICONWARNING)
                    Else 'CS8169_2014 - 11/11/2014
                        parMensagemRetorno = "Já existe Conta Contábil cadastrada para esse nível " & parNivelContabil & " com Código Reduzido: " & rsPlanoConta("cdContaContabil") & "."
                    End If

                    funExisteContaMesmoCodigo = True
                End If
            End If
            rsPlanoConta = Nothing
        End If
    End Function

    ''' <summary>
    ''' Handles the fund source field and then the application code field the same way. A zero or
    ''' blank value becomes "0". When glbUsaAudesp is set, the field is enabled and the account
    ''' group is a bank movement or investment group, the code is looked up. An empty description
    ''' switches to tab 2, focuses the field and returns False.
    ''' </summary>
    Private Function funValidaFonteRecursoECodigoAplicacao() As Boolean
        'CP 10554

        funValidaFonteRecursoECodigoAplicacao = False
        If Val(glfMskCdFonteRecurso.Text) = 0 Then
            If glfMskCdFonteRecurso.Text = "" Then
                glfMskCdFonteRecurso.Text = "0"
            End If
            If glbUsaAudesp AndAlso glfMskCdFonteRecurso.Enabled Then  ' SD24415 - 05/06/2006 - Cp 12991
                If glfGrupoAssunto.GrupoBancoContasMovimento() OrElse
                    glfGrupoAssunto.GrupoBancosContaAplicacaoFinanceira() Then  '' CR 16079
                    glfMskCdFonteRecurso.Description = funBuscaFonteRecurso(glfMskCdFonteRecurso.Text, True, False, 0, "")
                    If Trim(glfMskCdFonteRecurso.Description) = "" Then
                        glfGuias.Tab = 2
                        Call subVoltaCampo(glfMskCdFonteRecurso)
                        Exit Function
                    End If
                End If
            End If
        End If
        If Val(glfmskcdAplicacao.Text) = 0 Then
            If glfmskcdAplicacao.Text = "" Then
                glfmskcdAplicacao.Text = "0"
            End If
            'CS-29520-2021
            If glbUsaAudesp AndAlso glfmskcdAplicacao.Enabled Then
                If glfGrupoAssunto.GrupoBancoContasMovimento() OrElse
                       glfGrupoAssunto.GrupoBancosContaAplicacaoFinanceira() Then  '' CR 16079
                    glfmskcdAplicacao.Description = funBuscaCodigoAplicacao(glfmskcdAplicacao.Text, True, 0, 0, 0)
                    If glfmskcdAplicacao.Description = "" Then
                        glfGuias.Tab = 2
                        Call subVoltaCampo(glfmskcdAplicacao)
                        Exit Function
                    End If
                End If
            End If
            'CS-29520-2021

        End If
        funValidaFonteRecursoECodigoAplicacao = True
    End Function

    ''' <summary>
    ''' Returns True unless the user declines the change, in which case it returns False. The prompt
    ''' applies only to analytic accounts with a nonzero previous level that differs from the new
    ''' one. Calling FunCriticaPrestacaoContasTC with 2 tests for generated movements, and calling
    ''' it with 1 gives the month named in the prompt.
    ''' </summary>
    Private Function funVerificaAlteracaoNivelContabilTCE(ByVal parNivelContabil As String) As Object

        funVerificaAlteracaoNivelContabilTCE = False

        If glfServicosDB("idTipoConta").AsString = "A" AndAlso glfNivelAnterior <> "" Then
            If (Val(glfNivelAnterior) <> 0) And (parNivelContabil <> glfNivelAnterior) Then
                If FunCriticaPrestacaoContasTC(glbCdUgCriacao, parNivelContabil, 2, 0) > 0 Then '' SD6121 - 08/05/2008 - 24/05/2013
                    If supFMsgBox("Esta conta contábil possui movimentos gerados para o tribunal de contas no mês de " & Trim(funMesExtenso(FunCriticaPrestacaoContasTC(glbCdUgCriacao, parNivelContabil, 1, 0))) & ". " & vbCr & " Deseja alterar o seu nível contábil? ", MB_YESNO + MB_ICONQUESTION, 0) = vbNo Then
                        ' Answering No restores the previous level in the field and returns focus
                        ' to it before exiting with False.
                        If Not glfMskCdNivelContabil Is Nothing Then
                            glfMskCdNivelContabil.Text = glfNivelAnterior
                            Call subVoltaCampo(glfMskCdNivelContabil)
                        End If
                        Exit Function
                    End If
                End If
            End If
        End If
        funVerificaAlteracaoNivelContabilTCE = True

    End Function

    ''' <summary>
    ''' Returns idSituacao from the latest occurrence dated on or before pardtAlteracao, or -1 when
    ''' there is none or the query fails.
    ''' </summary>
    Private Function funBuscaSituacaoAnterior(ByVal parContaContabil As Integer, ByVal pardtAlteracao As Date) As Short
        'CS-49794-2023
        'CS-49794-2021 Correção dos objetos de Banco de dados
        Dim rs As RecordSetFinanceira = New RecordSetFinanceira()
        Dim sql As String

        sql = "SELECT TOP 1 idSituacao "
        sql = sql & "  FROM PPAPlanoContaOcorrencia "
        sql = sql & " WHERE cdContaContabil = " & parContaContabil
        sql = sql & "   AND dtAlteracao <= " & funSQLAjustaData(pardtAlteracao) & " ORDER BY dtAlteracao DESC "

        funBuscaSituacaoAnterior = -1

        If (rs.ExecSQL(sql, GARMETIX.Financeira.Dominio.enuBancoFinanceira.CP_Torravo)) Then
            If Not rs.EOF Then
                funBuscaSituacaoAnterior = rs("idSituacao")
            End If

            rs = Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns idTipoConta from the latest occurrence dated on or before pardtAlteracao. When there
    ''' is no row or the query fails, the return value is never assigned and stays Nothing.
    ''' </summary>
    Private Function funBuscaTipoAnterior(ByVal parContaContabil As Integer, ByVal pardtAlteracao As Date) As String
        'CS-49794-2023
        'CS-49794-2021 Correção dos objetos de Banco de dados
        Dim rs As RecordSetFinanceira = New RecordSetFinanceira()
        Dim sql As String

        sql = "SELECT TOP 1 idTipoConta "
        sql = sql & "  FROM PPAPlanoContaOcorrencia "
        sql = sql & " WHERE cdContaContabil = " & parContaContabil
        sql = sql & "   AND dtAlteracao <= " & funSQLAjustaData(pardtAlteracao) & " ORDER BY dtAlteracao DESC "

        If (rs.ExecSQL(sql, GARMETIX.Financeira.Dominio.enuBancoFinanceira.CP_Torravo)) Then
            If Not rs.EOF Then
                funBuscaTipoAnterior = rs("idTipoConta")
            End If

            rs = Nothing
        End If
    End Function

End Class
