' Validates an account of the plano de contas before it is saved, answering
' IContainerObjeto.ValidarDados for this partial class. It works in two modes, chosen by
' glfObjetosVinculados.Count. With linked screen objects it reads level, code and type from the
' masked controls. Without them it reads the stored row in glfRSPlanoConta and the fields of
' glfServicosDB. The parent account code and the subject groups in glfGrupoAssunto are resolved
' first, because later lookups and class rules read them. The checks then run in sequence: the
' first failure stores its text in parMsgRetorno and leaves with False, and True is assigned in
' one place only, at the end.
#Region " Import(s) "

Imports VBRUN = VBLibrary.VBRUN
Imports SULibrary
Imports SULib
Imports SUGeral
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports JALVIVIK.Xbrl.Importador
Imports JALVIVIK.Xbrl.App
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dados

#End Region

Partial Public Class clsPlanoContaOcorrencia
    Implements IContainerObjeto

    ''' <summary>
    ''' The result is False unless every check on the path passes and the final block is reached.
    ''' parMsgRetorno is written when a check fails or when a type change produces an informational
    ''' note, so a non-empty message can accompany True. Some failures leave it untouched, such as
    ''' the parent-level message box and the empty fonte lookup. When parCancelarGravacao is True,
    ''' most focus and tab moves are skipped, so the same checks can run without driving the screen.
    ''' </summary>
    Private Function ValidarDados(parCancelarGravacao As Boolean, ByRef parMsgRetorno As String) As Boolean Implements IContainerObjeto.ValidarDados

        ' Starting at False means each Exit Function below reports failure without setting the
        ' result again. So does each branch that simply falls through to End Function.
        ValidarDados = False

        ' Level code and vigency id are picked later, from the stored row or from the screen, and
        ' are then shared by the duplicate-code, superávit and level-length checks. strMsg
        ' collects texts that are copied into parMsgRetorno.
        Dim strCdNivelContabil As String
        Dim lngIdPlanoContaVigencia As Integer
        Dim strInversaoSaldo As String
        Dim lngCdNivelMascara As Integer
        Dim strMsg As String

        ' This flag is reused three times: for the AUDESP origin check, for the result of
        ' funVerificaAlteracaoNivelContabilTCE, and for the empenho level-change check. Each use
        ' overwrites the previous value.
        Dim blnVerificarAlteracaoNivelContabil As Boolean


        strMsg = ""

        ' When the account for cdContaContabil cannot be loaded, the whole body is skipped and
        ' False is returned, with parMsgRetorno left as the caller passed it.
        If funCarregaPlanoContas(glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger) Then


            ' For a new account typed on screen there is no stored row yet, so the parent is
            ' derived from the level mask text. And does not short-circuit, so both operands are
            ' evaluated even when Count is 0.
            If glfObjetosVinculados.Count > 0 And glfRSPlanoConta.EOF Then

                ' Level text without any dot is first formatted through glfMascaraContabil, so
                ' fugRetornaNivelMascaraPlano can count its segments. Text that already contains a
                ' dot is used as typed.
                If InStr(glfMskCdNivelContabil.Text, "."c) = 0 Then
                    glfMskCdNivelContabil.Text = supEditaMascara(glfMskCdNivelContabil.Text, glfMascaraContabil)
                End If
                lngCdNivelMascara = fugRetornaNivelMascaraPlano(glfMskCdNivelContabil.Text, glfMascaraContabil)

                ' Level 1 has no parent, so the parent code becomes 0. Deeper levels look up their
                ' parent within the vigency row held by glfVigenciaBD.
                If lngCdNivelMascara > 1 Then
                    glfCdContaContabilPai = fugRetornaCodigoPaiPlano(lngCdNivelMascara, glfMascaraContabil, glfVigenciaBD.Dados.FieldByName("idPlanoContaVigencia").AsString, glfMskCdNivelContabil.Text)
                Else
                    glfCdContaContabilPai = 0
                End If
            Else

                ' When a stored row exists, its parent column is used. When neither branch applies
                ' (no linked objects and EOF), glfCdContaContabilPai keeps whatever value it
                ' already held.
                If Not glfRSPlanoConta.EOF Then
                    glfCdContaContabilPai = glfRSPlanoConta("cdContaContabilPai")
                End If
            End If

            ' Example: a new account with parent 123 and the level field still enabled. The
            ' description is cleared and the message set, and focus returns to the level field
            ' only in interactive mode.
            If glfContaNova And glfCdContaContabilPai > 0 AndAlso glfMskCdNivelContabil IsNot Nothing AndAlso glfMskCdNivelContabil.Enabled Then

                'não pode permitir realizar a gravação no plano novo,
                '  pois primeiro deve-se alterar o nível contábil para realizar a criação correta no banco.
                glfMskDSConta.Text = ""

                ' There is no Exit here, but the Else that holds every remaining check is skipped,
                ' so the function ends with False.
                strMsg = "Para efetuar a gravação do Cadastro do Plano de Contas é necessário passar pelo campo 'Nível Contábil'."
                parMsgRetorno = strMsg
                If (Not parCancelarGravacao) Then
                    subVoltaCampo(glfMskCdNivelContabil)
                End If

            Else

                ' Only an empty (0) conta corrente is filled, taken from the parent account as of
                ' dtAlteracao. This depends on glfCdContaContabilPai having been resolved above.
                If glfServicosDB.Data.FieldByName("idContaCorrente").AsInteger = 0 Then
                    glfServicosDB.Data.FieldByName("idContaCorrente").AsInteger = funBuscaContaCorrenteContaPai(glfCdContaContabilPai, glfServicosDB.Data.FieldByName("dtAlteracao").AsDate)
                End If

                ' Groups must exist before any glfGrupoAssunto rule below. In both this branch and
                ' the screen branch, new accounts pass a level and the mask, while existing ones
                ' pass empty strings for both.
                If glfRSPlanoConta.RecordCount > 0 Then

                    ' Para plano na base, inicializa as colunas de grupo que estiverem com o código em branco
                    If glfContaNova Then
                        subInicializaGrupos(glfRSPlanoConta("idPlanoContaVigencia"), VB6SpecialMethods.ByVal6(glfServicosDB.Data.FieldByName("cdContaContabil").AsString), glfRSPlanoConta("cdNivelContabil"), glfMascaraContabil, glfServicosDB.Data.FieldByName("idTipoConta").AsString)
                    Else
                        subInicializaGrupos(glfRSPlanoConta("idPlanoContaVigencia"), VB6SpecialMethods.ByVal6(glfServicosDB.Data.FieldByName("cdContaContabil").AsString), "", "", glfServicosDB.Data.FieldByName("idTipoConta").AsString)
                    End If

                Else

                    ' With no stored row and no screen controls, nothing identifies the account.
                    ' Because this exits here, every later read of glfRSPlanoConta in data-only
                    ' mode can rely on a stored row being present.
                    If glfObjetosVinculados.Count = 0 Then
                        strMsg = "Código da conta contábil não informado."
                        parMsgRetorno = strMsg
                        Exit Function
                    Else
                        ' In screen mode with no stored row, groups are built from the typed code
                        ' and level with glfIdVigencia. This happens only when glfGrupoAssunto has
                        ' not been built yet; an existing instance is reused.
                        If glfGrupoAssunto Is Nothing Then
                            If glfContaNova Then
                                subInicializaGrupos(glfIdVigencia, VB6SpecialMethods.ByVal6(glfMskCdContaContabil.Text), glfMskCdNivelContabil.Text, glfMascaraContabil, glfServicosDB.Data.FieldByName("idTipoConta").AsString)
                            Else
                                subInicializaGrupos(glfIdVigencia, VB6SpecialMethods.ByVal6(glfMskCdContaContabil.Text), "", "", glfServicosDB.Data.FieldByName("idTipoConta").AsString)
                            End If
                        End If
                    End If
                End If

                ' -1 marks the previous situação as not yet loaded. glfAtualizaDados forces a
                ' reload even when a value is cached.
                If glfSituacaoAnterior = -1 Or glfAtualizaDados Then
                    glfSituacaoAnterior = funBuscaSituacaoAnterior(glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger, glfServicosDB.Data.FieldByName("dtAlteracao").AsDate)
                End If

                ' Data-only mode loads the conta corrente from the origin, a type flag (0 for "A",
                ' 1 for any other type), the stored level, dtAlteracao and the stored vigency. If
                ' that load fails, the function exits without writing parMsgRetorno here.
                If glfObjetosVinculados.Count = 0 Then
                    If funCarregaIdContaCorrente(glfServicosDB.Data.FieldByName("idOrigemConta").AsInteger,
                                                    If(glfServicosDB.Data.FieldByName("idTipoConta").AsString = "A", 0, 1),
                                                    glfRSPlanoConta("cdNivelContabil"), glfServicosDB.Data.FieldByName("dtAlteracao").AsDate,
                                                    glfRSPlanoConta("idPlanoContaVigencia")) Then
                    Else
                        Exit Function
                    End If
                End If


                ' For a decentralized UG the message is set and the Else never runs, so the
                ' function ends with False.
                If funUGDescentralizada() Then
                    strMsg = "UG descentralizada não tem permissão para incluir/editar."
                    parMsgRetorno = strMsg
                Else
                    ' The mask is reloaded for the vigency in use before the PCASP check.
                    ' funValidaPCASP and the later level functions then read the mask of that
                    ' vigency, not one loaded for another.
                    If glfRSPlanoConta.RecordCount > 0 Then
                        subCarregaMascaraContabil(glfRSPlanoConta("idPlanoContaVigencia"))
                        If Not funValidaPCASP(glfServicosDB("cdContaContabil").AsInteger, glfRSPlanoConta("cdNivelContabil"), glfServicosDB("idTipoConta").AsString, glfMascaraContabil) Then
                            Exit Function
                        End If
                    Else
                        subCarregaMascaraContabil(glfIdVigencia)
                        If glfObjetosVinculados.Count > 0 Then
                            ' Val then CInt turns the typed code into a number, and text with no
                            ' leading digits becomes 0. Without a screen and without a stored row
                            ' this point is never reached, because that case already exited.
                            If Not funValidaPCASP(CInt(Val(glfMskCdContaContabil.Text)), glfMskCdNivelContabil.Text, glfServicosDB("idTipoConta").AsString, glfMascaraContabil) Then
                                Exit Function
                            End If
                        End If
                    End If

                    ' Synthetic accounts cannot keep an elenco padrão. Without a screen the field
                    ' is zeroed directly; otherwise the screen control is reset to "0".
                    If glfServicosDB("idTipoConta").AsString = "S" Then
                        If parCancelarGravacao Then
                            glfServicosDB("cdElencoPadraoTC").AsInteger = 0
                        Else
                            glfMskCdElencoPadraoTC.Text = 0
                        End If
                    End If

                    'Verifica se existe cadastro com situação ativa em nível superior para este nível contábil até a data informada.

                    If glfObjetosVinculados.Count > 0 Then
                        ' Screen mode reports a missing active parent level in a message box
                        ' instead of parMsgRetorno. When cancelling, it also clears the form with
                        ' supLimpaForm. Both branches leave with False.
                        If fugNivelAnteriorCadastrado(glfMskCdNivelContabil.Text, CDate6(glfMskDtAlteracao.Text), glfVigenciaNegocio.PlanoContaNiveis.Dados, glfServicosDB.Data.FieldByName("idSituacao").AsInteger) Then
                            'Se não houve retorno, prosseguirá com a validação normalmente.
                        Else
                            supSMsgBox($"Não existe cadastro com situação ativa em um nível superior para este nível do Plano de Contas  {glfMskCdNivelContabil.Text} até a data informada.", 48)

                            If parCancelarGravacao Then
                                supLimpaForm(Nothing)
                                Exit Function
                            Else
                                Exit Function
                            End If
                        End If

                    ElseIf Not fugNivelAnteriorCadastrado(glfRSPlanoConta("cdNivelContabil"), glfServicosDB("dtAlteracao").AsDate, glfVigenciaNegocio.PlanoContaNiveis.Dados, glfServicosDB("idSituacao").AsInteger) Then
                        ' This is the data-only counterpart of the same check, using the stored
                        ' level and dtAlteracao, and the message is returned to the caller.
                        parMsgRetorno = "Não existe cadastro com situação ativa em um nível superior para este nível do Plano de Contas  " & glfRSPlanoConta("cdNivelContabil") & " até a data informada."
                        Exit Function
                    End If

                    ' Level and vigency come from the stored row when one exists, otherwise from
                    ' the screen. Later checks use these locals so that both modes share one path.
                    If glfRSPlanoConta.RecordCount > 0 Then
                        strCdNivelContabil = glfRSPlanoConta("cdNivelContabil")
                        lngIdPlanoContaVigencia = glfRSPlanoConta("idPlanoContaVigencia")
                    Else
                        strCdNivelContabil = glfMskCdNivelContabil.Text
                        lngIdPlanoContaVigencia = glfIdVigencia
                    End If

                    ' When another account already uses this code, the helper supplies
                    ' parMsgRetorno. Everything else sits in the Else, so the function ends with
                    ' False after optionally refocusing the level field.
                    If funExisteContaMesmoCodigo(strCdNivelContabil, glfServicosDB("cdContaContabil").AsInteger, glfServicosDB("dtAlteracao").AsDate,
                                                 lngIdPlanoContaVigencia, parMsgRetorno) Then
                        If (Not parCancelarGravacao) Then
                            subVoltaCampo(glfMskCdNivelContabil)
                        End If
                    Else

                        strInversaoSaldo = glfServicosDB.Data.FieldByName("idInversaoSaldo").AsString
                        ' inibido tratamento quando plano novo da gravação inicial.
                        If Not glfContaNova And Not glfRSPlanoConta.EOF Then
                            If glfObjetosVinculados.Count > 0 Then
                                ' In screen mode, funSaldoInvertido runs when the record still
                                ' says "S" for inversion but the checkbox has been unchecked.
                                If strInversaoSaldo = "S" And glfchkPermiteInversao.Value = vbUnchecked Then
                                    Call funSaldoInvertido()
                                End If
                            Else
                                If strInversaoSaldo = "S" And glfServicosDB("idInversaoSaldo").AsString = "N" Then
                                    Call funSaldoInvertido()
                                End If
                            End If
                            ' The shared glbServico is marked as an alteration for each existing
                            ' account with a stored row that reaches this point, whether or not
                            ' the inversion changed.
                            glbServico = "Alteração"
                        End If
                        ' -1 means no nature was chosen. This branch and the next one always exit;
                        ' the analytic branch exits only when funIncluiSaldoContabil returns
                        ' False.
                        If glfServicosDB("idNaturezaSaldo").AsInteger = -1 Then
                            strMsg = "Natureza da Conta Contábil não Informada."
                            parMsgRetorno = strMsg
                            If (Not parCancelarGravacao) Then
                                glfGuias.Tab = 0
                                subVoltaCampo(glfCboNaturezaSaldo)
                            End If
                            Exit Function
                        ElseIf (glfServicosDB("idSituacao").AsInteger = 0 AndAlso
                            funRetornaTipoConta(glfCdContaContabilPai, glfServicosDB("dtalteracao").AsDate, True) = "A") Then
                            ' The record is rejected when situação is 0 and the parent, as of
                            ' dtAlteracao, is analytic ("A"). parMsgRetorno names the level, while
                            ' strMsg keeps a generic text that is not returned.
                            strMsg = "Conta contábil não poderá ser incluída, pois já existe uma conta analítica em nível superior cadastrada."
                            parMsgRetorno = "Nível contábil da conta " & strCdNivelContabil & " não poderá ser incluída, pois já existe uma conta analítica em nível superior cadastrada."
                            ValidarDados = False
                            Exit Function

                        ElseIf glfServicosDB("idTipoConta").AsString = "A" Then
                            ' funIncluiSaldoContabil runs here, during validation and before the
                            ' remaining checks. Its effect therefore takes place even when a later
                            ' check rejects the record.
                            If Not funIncluiSaldoContabil(glfServicosDB("cdUGVinculada").AsInteger, glfServicosDB("cdContaContabil").AsInteger) Then
                                strMsg = "Erro na inclusão dos saldos contabeis."
                                parMsgRetorno = strMsg
                                Exit Function
                            End If
                        End If

                        ' Both superávit rules apply only in screen mode. Example: idSistemaConta
                        ' 0, a level for which funRetornaNivel returns 2 at position 1, and
                        ' indicator -1 fails the required rule. The same account with a value of 3
                        ' there must keep -1.
                        If glfObjetosVinculados.Count > 0 Then

                            ' Ind. Superavit Financeiro obrigatório conforme padrão TCE do 2º Classificador
                            If glfServicosDB("idSistemaConta").AsInteger = 0 And (funRetornaNivel(strCdNivelContabil, 1) = 1 Or funRetornaNivel(strCdNivelContabil, 1) = 2) And glfServicosDB("idIndicadorSuperavit").AsInteger = -1 Then
                                strMsg = "Campo Ind. Superavit Financeiro possui conteúdo obrigatório."
                                parMsgRetorno = strMsg
                                If (Not parCancelarGravacao) Then
                                    glfGuias.Tab = 0
                                    supVoltaCampo(glfcboIdSuperavitFinanc)
                                End If
                                Exit Function
                            End If

                            ' Bloqueia o preenchimento do campo 'Indicador de Ind. Superavit Financeiro para os sistemas diferente de 0 e não for 1 ou 2
                            If (glfServicosDB.Data.FieldByName("idSistemaConta").AsInteger > 0 Or (glfServicosDB.Data.FieldByName("idSistemaConta").AsInteger = 0 And funRetornaNivel(strCdNivelContabil, 1) <> 1 And funRetornaNivel(strCdNivelContabil, 1) <> 2)) And
                            glfServicosDB("idIndicadorSuperavit").AsInteger <> -1 Then

                                ' Any indicator other than -1 is refused when the system is above
                                ' 0. It is also refused when the system is 0 and the level value
                                ' is neither 1 nor 2.
                                strMsg = "Campo Ind. Superavit Financeiro não pode estar preenchido para essa conta contábil."
                                parMsgRetorno = strMsg
                                If (Not parCancelarGravacao) Then
                                    glfGuias.Tab = 0
                                    subVoltaCampo(glfcboIdSuperavitFinanc)
                                End If

                                Exit Function
                            End If
                        End If

                        ' Validação do Exercício.
                        If glfidPlanoPadrao = enuTipoPlanoConta.enuTPCPCASP Then
                            ' Class rules are skipped for updates (glfAtualizaDados) from exercise
                            ' 2016 on and for Excel imports. Otherwise the subject group decides
                            ' which system and subsystem values are allowed.
                            If Not (glbExercicio >= 2016 And glfAtualizaDados) Then
                                If Not glfImportaExcel Then
                                    If glfGrupoAssunto.GrupoClassePatrimonial Then
                                        ' The Patrimonial class requires idSistemaConta 0 and
                                        ' idSubSistemaConta 0, each with its own message and focus
                                        ' target.
                                        If glfServicosDB.Data.FieldByName("idSistemaConta").AsInteger <> 0 Then

                                            ' The wording depends on the mode: data-only texts
                                            ' name the stored level, while screen texts refer to
                                            ' the account on screen.
                                            If glfObjetosVinculados.Count = 0 Then
                                                strMsg = "Este nível " & glfRSPlanoConta("cdNivelContabil") & " pertence ao grupo de assunto 'Classe Patrimonial', e por este motivo a Natureza da Informação obrigatoriamente deve ser 'Patrimonial'."
                                            Else
                                                strMsg = "Esta conta pertence ao grupo de assunto 'Classe Patrimonial', e por este motivo a Natureza da Informação obrigatoriamente deve ser 'Patrimonial'."
                                            End If

                                            parMsgRetorno = strMsg
                                            If (Not parCancelarGravacao) Then
                                                subVoltaCampo(glfCboSistemaNatInf)
                                            End If
                                            Exit Function
                                        End If
                                        ' The subsystem is checked only after the system has
                                        ' passed, so a record wrong in both reports the system
                                        ' first.
                                        If (glfServicosDB.Data.FieldByName("idSubSistemaConta").AsInteger <> 0) Then

                                            If glfObjetosVinculados.Count = 0 Then
                                                strMsg = "Este nível " & glfRSPlanoConta("cdNivelContabil") & " pertence ao grupo de assunto 'Classe Patrimonial', e por este motivo o Subsistema da Natureza da Informação obrigatoriamente deve ser 'Patrimonial'."
                                            Else
                                                strMsg = "Esta conta pertence ao grupo de assunto 'Classe Patrimonial', e por este motivo o Subsistema da Natureza da Informação obrigatoriamente deve ser 'Patrimonial'."
                                            End If

                                            parMsgRetorno = strMsg
                                            If (Not parCancelarGravacao) Then
                                                subVoltaCampo(glfCboSubSistemaInf)
                                            End If
                                            Exit Function
                                        End If

                                    ElseIf glfGrupoAssunto.GrupoClasseOrcamentaria Then
                                        ' The Orçamentária class requires 1 for both system and
                                        ' subsystem, checked in the same order.
                                        If (glfServicosDB.Data.FieldByName("idSistemaConta").AsInteger <> 1) Then

                                            If glfObjetosVinculados.Count = 0 Then
                                                strMsg = "Este nível " & glfRSPlanoConta("cdNivelContabil") & " pertence ao grupo de assunto 'Classe Orçamentária', e por este motivo a Natureza da Informação obrigatoriamente deve ser 'Orçamentária'."
                                            Else
                                                strMsg = "Esta conta pertence ao grupo de assunto 'Classe Orçamentária', e por este motivo a Natureza da Informação obrigatoriamente deve ser 'Orçamentária'."
                                            End If

                                            parMsgRetorno = strMsg
                                            If (Not parCancelarGravacao) Then
                                                subVoltaCampo(glfCboSistemaNatInf)
                                            End If
                                            Exit Function
                                        End If
                                        If (glfServicosDB.Data.FieldByName("idSubSistemaConta").AsInteger <> 1) Then

                                            If glfObjetosVinculados.Count = 0 Then
                                                strMsg = "Este nível " & glfRSPlanoConta("cdNivelContabil") & " pertence ao grupo de assunto 'Classe Orçamentária', e por este motivo o Subsistema da Natureza da Informação obrigatoriamente deve ser 'Orçamentário'."
                                            Else
                                                strMsg = "Esta conta pertence ao grupo de assunto 'Classe Orçamentária', e por este motivo o Subsistema da Natureza da Informação obrigatoriamente deve ser 'Orçamentário'."
                                            End If

                                            parMsgRetorno = strMsg
                                            If (Not parCancelarGravacao) Then
                                                subVoltaCampo(glfCboSubSistemaInf)
                                            End If
                                            Exit Function
                                        End If

                                    ElseIf glfGrupoAssunto.GrupoClasseControle Then
                                        ' The Controle class requires system 2 and subsystem 2 or
                                        ' 3, the two values the message names Compensação or
                                        ' Custos.
                                        If (glfServicosDB.Data.FieldByName("idSistemaConta").AsInteger <> 2) Then

                                            If glfObjetosVinculados.Count = 0 Then
                                                strMsg = "Este nível " & glfRSPlanoConta("cdNivelContabil") & " pertence ao grupo de assunto 'Classe Controle', e por este motivo a Natureza da Informação obrigatoriamente deve ser 'Controle'."
                                            Else
                                                strMsg = "Esta conta pertence ao grupo de assunto 'Classe Controle', e por este motivo a Natureza da Informação obrigatoriamente deve ser 'Controle'."
                                            End If

                                            parMsgRetorno = strMsg
                                            If (Not parCancelarGravacao) Then
                                                subVoltaCampo(glfCboSistemaNatInf)
                                            End If
                                            Exit Function
                                        End If
                                        If (glfServicosDB.Data.FieldByName("idSubSistemaConta").AsInteger <> 2 And glfServicosDB.Data.FieldByName("idSubSistemaConta").AsInteger <> 3) Then

                                            If glfObjetosVinculados.Count = 0 Then
                                                strMsg = "Este nível " & glfRSPlanoConta("cdNivelContabil") & " pertence ao grupo de assunto 'Classe Controle', e por este motivo o Subsistema da Natureza da Informação obrigatoriamente deve ser 'Compensação' ou 'Custos'."
                                            Else
                                                strMsg = "Esta conta pertence ao grupo de assunto 'Classe Controle', e por este motivo o Subsistema da Natureza da Informação obrigatoriamente deve ser 'Compensação' ou 'Custos'."
                                            End If

                                            parMsgRetorno = strMsg
                                            If (Not parCancelarGravacao) Then
                                                subVoltaCampo(glfCboSubSistemaInf)
                                            End If
                                            Exit Function
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        ' The multiple-source validation runs in both modes and writes its own
                        ' message into parMsgRetorno.
                        If Not funValidaMultiplasFontes(parMsgRetorno) Then
                            ValidarDados = False
                            Exit Function
                        End If

                        If glfObjetosVinculados.Count > 0 Then
                            ' In screen mode, outside the source-of-resources group, the fonte and
                            ' aplicação codes are zeroed, so only accounts in that group keep
                            ' them.
                            If Not glfGrupoAssunto.GrupoFonteDeRecursos() Then
                                glfServicosDB.Data.FieldByName("cdFonteRecurso").AsInteger = 0
                                glfServicosDB.Data.FieldByName("cdAplicacao").AsInteger = 0
                            End If
                        End If

                        Dim blnSelecionouNaoPadrao As Boolean
                        If glfObjetosVinculados.Count > 0 Then
                            ' blnSelecionouNaoPadrao is True for combo index 1 on screen, or for
                            ' type "A" when there is no screen.
                            blnSelecionouNaoPadrao = (glfcboTipoConta.ListIndex = 1)
                        Else
                            blnSelecionouNaoPadrao = (glfServicosDB("idTipoConta").AsString = "A")
                        End If
                        ' Only PR with a non-standard plan keeps a value in glfSalvaNivelContabil.
                        ' That value is the typed level text on screen, or the numeric account
                        ' code converted to text otherwise; every other case stores "".
                        If glbUFPrefeitura = "PR" And blnSelecionouNaoPadrao And glfidPlanoPadrao = enuTipoPlanoConta.enuTPCNaoPadrao Then
                            If glfObjetosVinculados.Count > 0 Then
                                glfSalvaNivelContabil = glfMskCdNivelContabil.Text
                            Else
                                glfSalvaNivelContabil = glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger
                            End If
                        Else
                            glfSalvaNivelContabil = ""
                        End If

                        ' Vínculo da Natureza Despesa do SIACE/PCAMG com a Estrutura Contábil
                        If glfSiacePCAMG Then
                            ' This runs before the type-change checks, so its effect takes place
                            ' even when one of them later rejects the record.
                            Call subAtualizaTabelaSIACEPCAMG()
                        End If

                        ' Type-change checks apply only to existing accounts. The previous type is
                        ' reloaded when glfAtualizaDados is set; otherwise the cached
                        ' glfTipoContaAnterior is used.
                        If Not (glfContaNova) Then
                            If glfAtualizaDados Then
                                glfTipoContaAnterior = funBuscaTipoAnterior(glfServicosDB("cdContaContabil").AsInteger, glfServicosDB("dtAlteracao").AsDate)
                            End If

                            ' In update mode from 2016 on, a changed type only produces an
                            ' informational parMsgRetorno and validation continues. A later
                            ' message can overwrite it.
                            If (glfTipoContaAnterior <> glfServicosDB("idTipoConta").AsString) And (glfTipoContaAnterior <> "") Then
                                If (glbExercicio >= 2016 And glfAtualizaDados) Then
                                    parMsgRetorno = "A Conta Contábil " & glfServicosDB("cdContaContabil").AsInteger & " (" & glfNivelAssinatura & ") foi alterada para " & If(glfServicosDB("idTipoConta").AsString = "S", "Sintética", "Analítica") & "."
                                End If

                            End If

                            If glfTipoContaAnterior = "A" Then
                                If glfServicosDB("idTipoConta").AsString = "S" Then
                                    ' Changing from analytic to synthetic with movements is
                                    ' blocked and the combo reset to index 0. The exception is
                                    ' update mode from 2016 on, where the change is allowed and
                                    ' reported.
                                    If funIntegridadeMovimento(glfServicosDB("cdContaContabil").AsInteger, glfServicosDB("dtAlteracao").AsDate, True, 0) <> 0 Then
                                        ' Validação do Exercício.
                                        If Not (glbExercicio >= 2016 And glfAtualizaDados) Then
                                            strMsg = "Existe Movimento para a Conta Contábil " & glfServicosDB("cdContaContabil").AsInteger & " (" & glfNivelAssinatura & ") , não poderá ser alterado o seu Tipo."
                                            parMsgRetorno = strMsg
                                            If (Not parCancelarGravacao) Then
                                                glfcboTipoConta.ListIndex = 0
                                                subVoltaCampo(glfcboTipoConta)
                                            End If
                                            Exit Function
                                        End If
                                        ' This message is informational only: validation goes on
                                        ' and can still end with True.
                                        parMsgRetorno = "A Conta Contábil " & glfServicosDB("cdContaContabil").AsInteger & " (" & glfNivelAssinatura & ") foi alterada para Sintética e possui movimento."
                                    End If
                                End If
                            Else
                                ' This applies when the previous type is not "A" and the account
                                ' is now "A", except in update mode from 2016 on. Accounts with
                                ' idOrigemConta 1 are not rejected: their type is forced back to
                                ' "S" and validation continues.
                                If glfServicosDB("idTipoConta").AsString = "A" And Not (glbExercicio >= 2016 And glfAtualizaDados) Then
                                    If fugExisteContaFilha(glfServicosDB("cdContaContabil").AsInteger, glfServicosDB("dtAlteracao").AsDate, "A",
                                                                    glfRSPlanoConta("idPlanoContaVigencia")) Then
                                        If glfServicosDB("idOrigemConta").AsInteger = 1 Then
                                            glfServicosDB("idTipoConta").AsString = "S"
                                        Else
                                            If (glfObjetosVinculados.Count > 0) Then
                                                strMsg = "Existe(m) Conta(s) Analítica(s) vinculada(s) a esta Conta Contábil, não poderá ser alterado o seu Tipo."
                                            Else
                                                strMsg = "Existe(m) Conta(s) Analítica(s) vinculada(s) a este Nível Contábil " & glfRSPlanoConta("cdNivelContabil") & ", não poderá ser alterado o seu Tipo."
                                            End If
                                            parMsgRetorno = strMsg
                                            If (Not parCancelarGravacao) Then
                                                glfcboTipoConta.ListIndex = 1
                                                subVoltaCampo(glfcboTipoConta)
                                            End If
                                            Exit Function
                                        End If
                                    End If

                                    ' This check still runs after the previous one forced "S", so
                                    ' an origin-1 account with synthetic children is set to "S"
                                    ' again. Other origins are rejected, with the combo reset to
                                    ' index 1.
                                    If fugExisteContaFilha(glfServicosDB("cdContaContabil").AsInteger, glfServicosDB("dtAlteracao").AsDate, "S",
                                                                    glfRSPlanoConta("idPlanoContaVigencia")) Then
                                        If glfServicosDB("idOrigemConta").AsInteger = 1 Then
                                            glfServicosDB("idTipoConta").AsString = "S"
                                        Else
                                            If (glfObjetosVinculados.Count > 0) Then
                                                strMsg = "Existe(m) Conta(s) Sintética(s) vinculada(s) a esta Conta Contábil, não poderá ser alterado o seu Tipo."
                                            Else
                                                strMsg = "Existe(m) Conta(s) Sintética(s) vinculada(s) a este Nível Contábil " & glfRSPlanoConta("cdNivelContabil") & ", não poderá ser alterado o seu Tipo."
                                            End If
                                            parMsgRetorno = strMsg
                                            If (Not parCancelarGravacao) Then
                                                glfcboTipoConta.ListIndex = 1
                                                subVoltaCampo(glfcboTipoConta)
                                            End If
                                            Exit Function
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        If glfObjetosVinculados.Count > 0 Then
                            ' The VPA check runs only in screen mode, and the helper's text in
                            ' strMsg is copied to parMsgRetorno.
                            If Not funValidaVPA(strMsg) Then
                                parMsgRetorno = strMsg
                                Exit Function
                            End If
                        End If

                        ' The level-length check uses the level chosen above, so it covers both
                        ' modes.
                        If Not funValidaTamanhoNivelContabil(strCdNivelContabil, strMsg) Then
                            parMsgRetorno = strMsg
                            Exit Function
                        End If

                        ' A description made only of spaces counts as empty.
                        If Trim(glfServicosDB("DSConta").AsString) = "" Then
                            strMsg = "Informe a descrição da conta."
                            parMsgRetorno = strMsg
                            If (Not parCancelarGravacao) Then
                                glfGuias.Tab = 0
                                subVoltaCampo(glfMskDSConta)
                            End If
                            Exit Function
                        End If

                        'Utiliza Funcionamento
                        If Not parCancelarGravacao Then
                            ' Only the first row of the funcionamento view is read, after
                            ' MoveFirst. A 0 counterpart account there fails even if later rows
                            ' hold one. This check is never evaluated when parCancelarGravacao is
                            ' True.
                            If glfServicosDB("idUtilizaFuncionamento").AsString = "S" Then

                                glfPlanoContaFuncionamento.DataViewFuncionamento.Dados.MoveFirst()
                                Dim idContaVinculada As Integer = glfPlanoContaFuncionamento.DataViewFuncionamento.Dados.FieldByName("cdContaContabilVinculada").AsInteger

                                If idContaVinculada = 0 Then
                                    strMsg = "Se a opção 'Utiliza Funcionamento' estiver marcada é obrigatório informar ao menos uma conta para Contrapartida na guia 'Funcionamento'."
                                    parMsgRetorno = strMsg
                                    subVoltaCampo(glfchkUtilizaFuncionamento)
                                    Exit Function
                                End If
                            End If
                        End If

                        ' O campo sistema sempre será obrigatório a partir de 2016.
                        If glfServicosDB("idSistemaConta").AsInteger = -1 Then
                            ' -1 means no system was chosen. Both branches exit; only the
                            ' interactive one switches tab and moves focus to the field.
                            strMsg = "Campo Sistema possui conteúdo obrigatório."
                            parMsgRetorno = strMsg
                            If (Not parCancelarGravacao) Then
                                glfGuias.Tab = 0
                                subVoltaCampo(glfCboSistemaNatInf)
                                Exit Function
                            Else
                                Exit Function
                            End If
                        End If

                        ' Conta analítica de plano não padrão exige preencher os campos da informação de origem ou destino.
                        ' Para SC, somente quando a conta corrente for 9.
                        ' Origem/Destino é obrigatório somente para as contas de transferências financeiras.

                        If glfidPlanoPadrao = enuTipoPlanoConta.enuTPCNaoPadrao And glfServicosDB("idTipoConta").AsString = "A" Then
                            If glfServicosDB("cdOrigemDestino").AsInteger = 0 Then
                                ' Example: PR, an analytic account in a non-standard plan,
                                ' cdOrigemDestino 0 and a transfer group is rejected. SC also
                                ' needs glfidContaCorrente 9, and other UFs never reach this rule.
                                If (glbUFPrefeitura = "PR" Or (glbUFPrefeitura = "SC" And glfidContaCorrente = 9)) Then

                                    If (glfGrupoAssunto.GrupoTransferenciasFinanceirasConcedidas Or glfGrupoAssunto.GrupoTransferenciasFinanceirasRecebidas) Then
                                        strMsg = "Campo Origem/Destino com conteúdo obrigatório."
                                        parMsgRetorno = strMsg
                                        If (Not parCancelarGravacao) Then
                                            glfGuias.Tab = 3
                                            subVoltaCampo(glfMskCdOrigemDestino)
                                            Exit Function
                                        Else
                                            Exit Function
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        'Validações com origens de recursos
                        If glfServicosDB("idTipoConta").AsString = "A" AndAlso glfGrupoAssunto.GrupoFonteDeRecursos() Then
                            If glfServicosDB("cdFonteRecurso").AsInteger = 0 Then
                                ' In screen mode, an empty result from funBuscaFonteRecurso
                                ' switches to tab 2, focuses the fonte field, clears its
                                ' description and exits without setting parMsgRetorno.
                                If funBuscaFonteRecurso(0, VB6VariantMethods.IsMissing6(parMsgRetorno), False, 0, "") = "" And glfObjetosVinculados.Count > 0 Then
                                    glfGuias.Tab = 2
                                    subVoltaCampo(glfMskCdFonteRecurso)
                                    glfMskCdFonteRecurso.Description = ""
                                    Exit Function
                                End If
                                ' For entries outside update mode, with a product financeiro on
                                ' screen, the fonte and aplicação pair must also pass
                                ' funValidaFonteRecursoECodigoAplicacao.
                                If Not glfAtualizaDados AndAlso glfObjetosVinculados.Count > 0 AndAlso glfProdutoFinanceiroPadraoTela.ProdutoFinanceiro IsNot Nothing AndAlso Not funValidaFonteRecursoECodigoAplicacao() Then
                                    Exit Function
                                End If
                            End If
                            ' This check calls the field's LostFocus routine with True and fails
                            ' when that returns False. It runs for any fonte value, and is skipped
                            ' when the control is absent or disabled, or for SC when the typed
                            ' code is 0.
                            If glfmskcdAplicacao IsNot Nothing AndAlso Not (glbUFPrefeitura = "SC" And Val(glfmskcdAplicacao.Text) = 0) AndAlso glfmskcdAplicacao.Enabled AndAlso Not LostFocus_glfmskcdAplicacao(True) Then
                                glfGuias.Tab = 2
                                subVoltaCampo(glfmskcdAplicacao)
                                Exit Function
                            End If
                        End If

                        If glbUsaSICOM = enuSICOM.SICOM Then
                            ' SICOM (Tipo de Conta)
                            ' Caso seja grupo de classes ativo ou passivo e o sub tipo de lançamento não esteja preenchido e for na inclusão, obrigo o preeenchimento
                            If (glfGrupoAssunto.GrupoTipoContaSicom() Or glfGrupoAssunto.GrupoTipoContaSicomDepDiversasOrigens() Or glfGrupoAssunto.GrupoTipoContaSICOMRealizavel() Or glfGrupoAssunto.GrupoTipoContaSicomTransfFinanceirasConcedidas() Or glfGrupoAssunto.GrupoTipoContaSICOMTransfFinanceirasRecebidas() Or glfGrupoAssunto.GrupoTipoContaSICOMTransfFinanceiras()) _
                            And glfServicosDB("idTipoConta").AsString = "A" AndAlso glfServicosDB("idSubTipoLancamento").AsInteger = 0 And (glfAtualizaDados = False And glfObjetosVinculados.Count > 0 And glfImportaExcel = False) Then
                                ' The SICOM type is required only for analytic accounts in the
                                ' listed groups, with subtipo 0, during screen entry that is
                                ' neither an update nor an Excel import.
                                strMsg = "Campo Tipo de Conta TCE (aba Dados TCE/TCM) não informado."
                                parMsgRetorno = strMsg
                                If (Not parCancelarGravacao) Then
                                    glfGuias.Tab = 3
                                    subVoltaCampo(glfMskCdSubtipoLancamento)
                                End If
                                Exit Function
                            End If
                        End If

                        'Campo Elenco padrão TC - TCE RJ
                        If glfObjetosVinculados.Count > 0 Then
                            ' The RJ elenco rule applies to analytic accounts during screen entry
                            ' outside updates and imports. The field is made visible before focus
                            ' moves to it.
                            If glfServicosDB("cdElencoPadraoTC").AsInteger = 0 And funValidaRegraCamposElencoPadraoRJ() = True And (glfServicosDB("idTipoConta").AsString = "A") And (glfAtualizaDados = False) And (glfImportaExcel = False) Then
                                strMsg = "Elenco padrão TC não informado."
                                parMsgRetorno = strMsg
                                If (Not parCancelarGravacao) Then
                                    glfGuias.Tab = 3
                                    glfMskCdElencoPadraoTC.Visible = True
                                    subVoltaCampo(glfMskCdElencoPadraoTC)
                                End If
                                Exit Function
                            End If
                        End If

                        ' Verificações somente para o AUDESP
                        If glbUsaAudesp Then
                            ' AUDESP accounts with idOrigemConta 2 must keep their level and conta
                            ' corrente. The flag compares the current level with glfNivelAnterior,
                            ' and a missing row with no screen ends validation.
                            If glfServicosDB("idOrigemConta").AsInteger = 2 Then
                                ' Tipo da conta é "DEMAIS PLANOS DE CONTAS", ou seja, importado de outro plano e essa classe não é "DEMAIS". Caso o código do plano anterior seja não "DEMAIS", a conta original não é da classe "DEMAIS"
                                If glfRSPlanoConta.RecordCount > 0 Then
                                    blnVerificarAlteracaoNivelContabil = (glfRSPlanoConta("cdNivelContabil") <> glfNivelAnterior)

                                ElseIf glfObjetosVinculados.Count > 0 Then
                                    ' Screen mode compares the typed level instead of the stored
                                    ' one.
                                    blnVerificarAlteracaoNivelContabil = (glfMskCdNivelContabil.Text <> glfNivelAnterior)
                                Else
                                    strMsg = "Código da conta contábil não informado."
                                    parMsgRetorno = strMsg
                                    Exit Function
                                End If

                                ' Only screen mode acts on the comparison; in data-only mode the
                                ' flag is computed but nothing is rejected. A level change is
                                ' undone by restoring glfNivelAnterior to the control.
                                If glfObjetosVinculados.Count > 0 Then
                                    If blnVerificarAlteracaoNivelContabil Then
                                        strMsg = "Não é permitido alterar o nível contábil da conta original do TCE."
                                        parMsgRetorno = strMsg
                                        If (Not parCancelarGravacao) Then
                                            glfMskCdNivelContabil.Text = glfNivelAnterior
                                            subVoltaCampo(glfMskCdNivelContabil)
                                            Exit Function
                                        Else
                                            Exit Function
                                        End If
                                    End If

                                    ' A conta corrente that differs from
                                    ' glfIdContaCorrenteAnterior is rejected as well, with focus
                                    ' returned to the level field.
                                    If glfidContaCorrente <> glfIdContaCorrenteAnterior Then
                                        strMsg = "Não é permitido alterar a conta corrente da conta original do TCE."
                                        parMsgRetorno = strMsg

                                        If (Not parCancelarGravacao) Then
                                            subVoltaCampo(glfMskCdNivelContabil)
                                            Exit Function
                                        Else
                                            Exit Function
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        If glfRSPlanoConta.RecordCount > 0 Then
                            ' The result of funVerificaAlteracaoNivelContabilTCE decides whether
                            ' the rest runs. When it is False, the remaining checks are skipped
                            ' and the function ends with False.
                            blnVerificarAlteracaoNivelContabil = funVerificaAlteracaoNivelContabilTCE(glfRSPlanoConta("cdNivelContabil"))
                        ElseIf glfObjetosVinculados.Count > 0 Then
                            blnVerificarAlteracaoNivelContabil = funVerificaAlteracaoNivelContabilTCE(glfMskCdNivelContabil.Text)
                        Else
                            ' This is the same guard as in the AUDESP block: with neither a stored
                            ' row nor screen controls, there is no level to pass.
                            strMsg = "Código da conta contábil não informado."
                            parMsgRetorno = strMsg
                            Exit Function
                        End If

                        If blnVerificarAlteracaoNivelContabil Then
                            'Dissemos que só pode alterar o nível do plano 2016 de uma conta contábil já incluída no TCE,
                            'se a conta contábil não tiver movimentação e, concluído o SCO, possa migrar a conta.
                            If glfServicosDB("idTipoConta").AsString = "A" Then
                                ' A nonzero result from funIntegridadeEmpenho marks the analytic
                                ' account as used by empenhos. In screen mode its level then
                                ' cannot change and is restored to glfNivelAnterior.
                                If funIntegridadeEmpenho(glfServicosDB("cdContaContabil").AsInteger, glfServicosDB("dtAlteracao").AsDate) <> 0 Then
                                    ' The flag is recomputed here because it currently holds the
                                    ' TCE helper's result, not the comparison with
                                    ' glfNivelAnterior.
                                    If glfRSPlanoConta.RecordCount > 0 Then
                                        blnVerificarAlteracaoNivelContabil = (glfRSPlanoConta("cdNivelContabil") <> glfNivelAnterior)
                                    ElseIf glfObjetosVinculados.Count > 0 Then
                                        blnVerificarAlteracaoNivelContabil = (glfMskCdNivelContabil.Text <> glfNivelAnterior)
                                    Else
                                        strMsg = "Código da conta contábil não informado."
                                        parMsgRetorno = strMsg
                                        Exit Function
                                    End If

                                    If glfObjetosVinculados.Count > 0 Then
                                        If blnVerificarAlteracaoNivelContabil Then
                                            strMsg = "Existe Empenho utilizando esta Conta Contábil, não poderá ser alterado o seu nível."
                                            parMsgRetorno = strMsg
                                            If (Not parCancelarGravacao) Then
                                                glfMskCdNivelContabil.Text = glfNivelAnterior
                                                subVoltaCampo(glfMskCdNivelContabil)
                                                Exit Function
                                            Else
                                                Exit Function
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                            ' The vigency is chosen again for the situação check, from the stored
                            ' row or from glfIdVigencia.
                            If glfRSPlanoConta.RecordCount > 0 Then
                                lngIdPlanoContaVigencia = glfRSPlanoConta("idPlanoContaVigencia")
                            Else
                                lngIdPlanoContaVigencia = glfIdVigencia
                            End If

                            ' Não pode gravar uma conta cuja situação esteja inativo e seu saldo não tenha sido zerado.
                            If Not FunValidaSituacao(
                                glfServicosDB("idSituacao").AsInteger,
                                glfServicosDB("cdContaContabil").AsInteger,
                                glfServicosDB("dtalteracao").AsDate,
                                glfServicosDB("cdUGVinculada").AsInteger,
                                glfServicosDB("idOrigemConta").AsInteger,
                                lngIdPlanoContaVigencia,
                                parMsgRetorno) Then
                                ' FunValidaSituacao writes its own message into parMsgRetorno. In
                                ' interactive mode, focus goes to the type combo.
                                If Not parCancelarGravacao Then
                                    subVoltaCampo(glfcboTipoConta)
                                End If
                                Exit Function
                            End If

                            ' The block runs when the UF/exercise part is false, when the origin 3
                            ' / situação 0 / trânsito part is false, or when fugVerificaNivelTCE
                            ' passes. And binds tighter than Or, so the first part reads (listed
                            ' UF And ≥2015) Or (<2015 And not RO) Or ≥2016. Example: exercise 2020
                            ' makes it true, and idOrigemConta 1 makes the second part false, so
                            ' the block runs and fugVerificaNivelTCE is never called.
                            If Not ((glbUFPrefeitura = "SP" Or glbUFPrefeitura = "ES" Or glbUFPrefeitura = "SC" Or glbUFPrefeitura = "PR" Or glbUFPrefeitura = "MG" Or glbUFPrefeitura = "RO") And glbExercicio >= 2015 _
                               Or glbExercicio < 2015 And glbUFPrefeitura <> "RO" Or glbExercicio >= 2016) _
                               OrElse Not (glfServicosDB("idOrigemConta").AsInteger = 3 And
                                glfServicosDB("idsituacao").AsInteger = 0 And
                                (Trim(glfServicosDB("idContaTransito").AsString) <> "S" Or
                                Year(glfServicosDB("dtAlteracao").AsDate) < 2016)) _
                               OrElse fugVerificaNivelTCE(2, glfServicosDB("cdContaContabil").AsInteger, glfCdContaContabilPai, parMsgRetorno, #12/30/1899#) Then

                                ' The superávit financeiro rule is checked before the MSC and
                                ' product fields are touched.
                                If Not funValidaSuperavitFinanceiro(strMsg) Then
                                    parMsgRetorno = strMsg
                                    ValidarDados = False
                                    Exit Function
                                End If

                                ' Desconsiderando do MSC
                                If glfGrupoAssunto.GrupoMSC_ContasDesconsideradas Then
                                    ' Antes de salvar, definir como Zero (0) para permitir remover qualquer identificação que já esteja salva
                                    glfServicosDB.Data.FieldByName("cdIdentificadorMSC").AsInteger = 0
                                Else
                                    ' A zero MSC identifier is inherited from the parent account
                                    ' as of dtAlteracao; a nonzero one is kept.
                                    If glfServicosDB.Data.FieldByName("cdIdentificadorMSC").AsInteger = 0 Then
                                        glfServicosDB.Data.FieldByName("cdIdentificadorMSC").AsInteger = funBuscaCdIdentificadorMSCPai(glfCdContaContabilPai, glfServicosDB.Data.FieldByName("dtAlteracao").AsDate)
                                    End If
                                End If


                                ' Product financeiro fields are rebuilt only outside update mode.
                                If glfAtualizaDados = False Then

                                    ' A product id of 0 is stored as null instead of zero.
                                    If glfServicosDB.Item("ID_PRODUTO_FINANCEIRO").AsInteger = 0 Then
                                        glfServicosDB.Item("ID_PRODUTO_FINANCEIRO").Value = VB6VariantMethods.Null6
                                    End If

                                    ' In screen mode the TCE fields are cleared here and refilled
                                    ' from the product shown on screen.
                                    If (glfObjetosVinculados.Count > 0) Then

                                        ' ProdutoFinanceiroServico decides, for the current UF,
                                        ' whether the TC account type follows the product.
                                        Dim produtoFinanceiroDependeDoTipoTC As Boolean = DirectCast(New ProdutoFinanceiroServico(False), IProdutoFinanceiroServico).UtilizarTipoContaTC(glbUFPrefeitura)

                                        'Removendo o preenchimento do campo ja que não utiliza mais o campo para a validação da exportação.
                                        glfServicosDB("idTipoContaBancariaTCE").AsInteger = 0

                                        ' In this branch the bank TCE type is cleared
                                        ' unconditionally, and the TC type only when the UF uses
                                        ' it. Accounts that are synthetic, unlicensed, or without
                                        ' a product therefore end with these fields empty.
                                        If produtoFinanceiroDependeDoTipoTC Then
                                            glfServicosDB("idTipoContaTC").AsInteger = 0
                                        End If

                                        'Limpando antes para verificar a regra
                                        glfServicosDB.Item("ID_PRODUTO_FINANCEIRO").Value = VB6VariantMethods.Null6

                                        ' Only analytic accounts receive a product, and
                                        ' fugLicencaUsoCliente must also return True.
                                        If glfServicosDB.Item("idTipoConta").AsString = "A" Then

                                            If fugLicencaUsoCliente() Then

                                                ' On success, the screen's product, when present,
                                                ' supplies the id, the bank TCE type and, for UFs
                                                ' that use it, the TC type. With no product
                                                ' selected, the fields stay cleared.
                                                If funValidarProdutoFinanceiro(strMsg) Then

                                                    'Usando regra que o Tipo do produto absorbe o tipo da conta TCE
                                                    If glfProdutoFinanceiroPadraoTela.ProdutoFinanceiro IsNot Nothing Then

                                                        glfServicosDB.Item("ID_PRODUTO_FINANCEIRO").Value = glfProdutoFinanceiroPadraoTela.ProdutoFinanceiro.Id
                                                        glfServicosDB.Item("idTipoContaBancariaTCE").AsInteger = glfProdutoFinanceiroPadraoTela.ProdutoFinanceiro.IdTipoContaTCE

                                                        'O Tipo de Conta TC só é atribuído quando a UF o utiliza.
                                                        If produtoFinanceiroDependeDoTipoTC Then
                                                            glfServicosDB("idTipoContaTC").AsInteger = glfProdutoFinanceiroPadraoTela.ProdutoFinanceiro.CodigoTipoContaTC
                                                        End If

                                                    End If

                                                Else

                                                    ' On failure the helper's message is returned. Focus
                                                    ' moves to the product field only when that field is
                                                    ' enabled and still empty.
                                                    parMsgRetorno = strMsg

                                                    If glfMskProdutoFinanceiro.Enabled AndAlso
                                                        Not supNumericoPreenchido(glfMskProdutoFinanceiro, False) Then

                                                        supVoltaCampo(glfMskProdutoFinanceiro)

                                                    End If

                                                    ValidarDados = False
                                                    Exit Function

                                                End If

                                            End If

                                        End If

                                    End If

                                End If

                                ' This is the only place the result becomes True. It is reached
                                ' only after every check on the current mode's path has passed.
                                ValidarDados = True

                            End If
                        End If

                    End If
                End If
            End If
        End If

    End Function

End Class
