' Decides the superávit indicator ("P" or "F") that one side, debit or credit, of an accounting
' entry carries, and fills and executes the main movement for a fixed set of functionalities.
' funAjustaInformacaoSuperavitFinanceiro reads the shared containers cDados and
' cDadosContasContabeis, loads account data through funCarregaContaContabil and walks an ordered
' chain of rules. The first rule that assigns a value usually ends the chain. Its last step calls
' funChamadaEngrenagemAR, funParametroARContaDisponibilidadeFinanClassificar and
' funPertenceGrupoAssunto to adjust entries raised by AR rules. funInsereMovimentoPrincipal maps
' the functionality to a movement type, finds the parent movement of a reversal, executes
' parMovimento and writes the new sequence number back into cDados. The field
' glfIndicadorContaDebitoMista carries a value from a debit-side call to the credit-side call that
' follows it, so the debit side must be processed first.
#Region " Imports "

Imports SULibrary.clsContainer
Imports VBLibrary.VB6Methods
Imports Torravo.CP.modCP
Imports Torravo.CP.modConstantesGerais
Imports Torravo.CP.modConsultas
Imports Torravo.CP.modCPGenerica
Imports Torravo.CP.modFuncoesGerais
Imports Torravo.CP.modFuncoesString
Imports Torravo.CP.modIAFinanceiro
Imports Torravo.CP.modValidacaoFormulario
Imports Torravo.CP.modValidacoes
Imports SUControls.supDataDbGrid
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio



#End Region

Partial Public Class clsLancamentoContabil

#Region "DECLARAÇÕES"

    '-- containt


    '-- fim das declarações

#End Region

#Region "PROPRIEDADES"

#End Region


#Region "FUNÇÕES E SUB-ROTINAS"


    ''' <summary>
    ''' Sets parMovimento.Data("idSuperavitFinanceiro") for the side picked by parContaDebito. It
    ''' returns True when a value was chosen or when the rules leave it blank on purpose. It returns
    ''' False when an account or recordset fails to load; the explicit False paths and the early
    ''' exits that leave the default result both end that way, and parMensagemErro then holds
    ''' whatever funCarregaContaContabil wrote.
    ''' </summary>
    Public Function funAjustaInformacaoSuperavitFinanceiro(parMovimento As clsMovimento, _
                                                        parContaDebito As Boolean, _
                                                        parDadosContasContabeis As SULibrary.clsContainer, _
                                                        ByRef parMensagemErro As String) As Boolean

        ' Account of the side being processed; it is assigned only inside the rule block that runs
        ' when the earlier steps leave the indicator blank.
        Dim lCdContaContabil As Integer
        ' Account on the opposite side. It is loaded instead of the main account for rules that
        ' judge the entry by its counterpart.
        Dim lCdContraPartida As Integer
        ' Keeps the level of the main account, because lContaContabil is later reloaded with the
        ' counterpart account and would lose it.
        Dim lNrNivel As String
        Dim lrd As VBLibrary.DAORecordset

        Dim lContaContabil As ContaContabilDTO

        Dim lcdContaContabilAnterior As String
        Dim lSql As String

        Dim lChaveSuperavit As String
        ' Key of the indicator the user typed for this side. A debit call reads
        ' "idSuperavitFinanceiroInformadoDebito" and a credit call reads "...Credito". A stored 2
        ' becomes "P", 3 becomes "F", and any other value means nothing was informed.
        lChaveSuperavit = "idSuperavitFinanceiroInformado" & If(parContaDebito, "Debito", "Credito")

        '-- inicializa o indicador de superavit
        parMovimento.Data("idSuperavitFinanceiro").AsString = ""

        ' When glbUsaPCASP is off, the indicator stays blank (it was just cleared) and the call
        ' still succeeds.
        If Not glbUsaPCASP Then
            funAjustaInformacaoSuperavitFinanceiro = True
            Exit Function
        End If

        If parContaDebito Then
            ' Cleared only on the debit side. The credit call for the same entry can then fall
            ' back to the value the debit call stored in the fact-158 history branch.
            glfIndicadorContaDebitoMista = ""
        End If

        ' Functionality 133 without manual balance implantation: an account with superávit
        ' indicator 2 at level 1 or 2 takes the indicator kept in glfIdSuperavitFinanceiro
        ' directly.
        If cDados.FieldByName("idFuncionalidade").AsInteger = 133 _
            And cDados.FieldByName("idImplantacaoSaldosManual").AsInteger = 0 Then

            ' Loads the account of the current side into lContaContabil; a failure leaves the
            ' function result at its default False.
            If Not funCarregaContaContabil(If(parContaDebito, parDadosContasContabeis.FieldByName("cdContaDebito").AsInteger, parDadosContasContabeis.FieldByName("cdContaCredito").AsInteger), _
                                           cDados.FieldByName("cdUnidadeGestora").AsInteger, _
                                           cDados.FieldByName("dtMovimento").AsDate, _
                                           lContaContabil, _
                                           parMensagemErro) Then
                Exit Function
            End If

            ' funRetornaNivel(..., 1) is compared with 1 and 2, which are the account groups this
            ' rule accepts.
            If lContaContabil.idIndicadorSuperavit = 2 _
            And (funRetornaNivel(lContaContabil.nrNivelConta, 1) = 1 _
                Or funRetornaNivel(lContaContabil.nrNivelConta, 1) = 2) Then

                parMovimento.Data("idSuperavitFinanceiro").AsString = Me.glfIdSuperavitFinanceiro

                funAjustaInformacaoSuperavitFinanceiro = True
                Exit Function
            End If
        End If

        ' Functionality 158 with a form-supplied indicator applies it to any account with
        ' indicator 2, with no check on the account group, unlike the rule for 133.
        If cDados.FieldByName("idFuncionalidade").AsInteger = 158 _
           And Me.glfIdSuperavitFinanceiro <> "" Then

            If Not funCarregaContaContabil(If(parContaDebito, parDadosContasContabeis.FieldByName("cdContaDebito").AsInteger, parDadosContasContabeis.FieldByName("cdContaCredito").AsInteger), _
                                           cDados.FieldByName("cdUnidadeGestora").AsInteger, _
                                           cDados.FieldByName("dtMovimento").AsDate, _
                                           lContaContabil, _
                                           parMensagemErro) Then
                Exit Function
            End If

            If lContaContabil.idIndicadorSuperavit = 2 Then
                parMovimento.Data("idSuperavitFinanceiro").AsString = Me.glfIdSuperavitFinanceiro
                funAjustaInformacaoSuperavitFinanceiro = True
                Exit Function
            End If

        End If


        '**************************************************************************************'
        '*** Movimentos rotina de estorno e ajustes *******************************************'
        If cDados.FieldByName("idEstorno").AsInteger = 1 Then
            ' A reversal copies the indicator of the original movement, found through its
            ' nrSequenciaSistema. If that lookup returns blank, the account rules below still run.
            parMovimento.Data("idSuperavitFinanceiro").AsString = funRetornaIndicadorSuperavitFinanceiro(parMovimento.Data("nrSequenciaSistema").AsInteger, _
                                                                                                         parContaDebito)
        Else
            ' Credit type 4 with LCP credit account 40 gives "P" on the debit side and "F" on the
            ' credit side. Debit type 4 with LCP debit account 40 under functionality 1 gives the
            ' mirror image.
            If parDadosContasContabeis.FieldByName("idTipoCredito").AsInteger = 4 _
                And parDadosContasContabeis.FieldByName("cdContaCreditoLCP").AsInteger = 40 Then
                parMovimento.Data("idSuperavitFinanceiro").AsString = If(parContaDebito, "P", "F")
            ElseIf parDadosContasContabeis.FieldByName("idTipoDebito").AsInteger = 4 _
                    And parDadosContasContabeis.FieldByName("cdContaDebitoLCP").AsInteger = 40 _
                    And cDados.FieldByName("idFuncionalidade").AsInteger = 1 Then
                parMovimento.Data("idSuperavitFinanceiro").AsString = If(parContaDebito, "F", "P")
            ElseIf Not parContaDebito Then
                ' On the credit side only, a standardized entry flagged as a revenue discount on
                ' the movement date gets "P"; otherwise the value stays blank for the rules below.
                If CacheCadastros.OpcaoMarcadaLCP(parDadosContasContabeis.FieldByName("idLancamento").AsInteger, _
                                                  cDados.FieldByName("dtMovimento").AsDate, _
                                                  enumTipoLancamentoPadronizado.crdDescontoReceita) Then
                    parMovimento.Data("idSuperavitFinanceiro").AsString = "P"
                End If
            End If
        End If

        ' The account-based rules run only when none of the steps above assigned a value.
        If parMovimento.Data("idSuperavitFinanceiro").AsString = "" Then

            '-- Recupera as contas contábeis relativa ao lançamento corrente
            lCdContaContabil = If(parContaDebito, parDadosContasContabeis.FieldByName("cdContaDebito").AsInteger, parDadosContasContabeis.FieldByName("cdContaCredito").AsInteger)
            ' The counterpart is the other side. For a debit call it is the credit account, and
            ' for a credit call it is the debit account.
            lCdContraPartida = If(Not parContaDebito, parDadosContasContabeis.FieldByName("cdContaDebito").AsInteger, parDadosContasContabeis.FieldByName("cdContaCredito").AsInteger)

            If Not funCarregaContaContabil(lCdContaContabil, _
                                           cDados.FieldByName("cdUnidadeGestora").AsInteger, _
                                           cDados.FieldByName("dtMovimento").AsDate, _
                                           lContaContabil, _
                                           parMensagemErro) Then
                funAjustaInformacaoSuperavitFinanceiro = False
                Exit Function
            End If

            '**' se a conta não é analitica do grupo 1 ou 2 não ajuste o indicador
            If Not funRetornaNivel(lContaContabil.nrNivelConta, 1) = 1 _
                AndAlso Not funRetornaNivel(lContaContabil.nrNivelConta, 1) = 2 Then
                funAjustaInformacaoSuperavitFinanceiro = True
                Exit Function
            End If

            lNrNivel = lContaContabil.nrNivelConta

            '**' No caso das contas de caixa de resultado permanente ou financeiro, já levar na conta
            '-- a informação do código
            If InInt(lContaContabil.idIndicadorSuperavit, "0,1") Then
                parMovimento.Data("idSuperavitFinanceiro").AsString = If(lContaContabil.idIndicadorSuperavit = 0, "P", "F")
            ElseIf parMovimento.Data("idFatoContabil").AsInteger = 82 _
                And lContaContabil.idIndicadorSuperavit = 2 Then
                parMovimento.Data("idSuperavitFinanceiro").AsString = "F"
            ElseIf parMovimento.Data("idFatoContabil").AsInteger = 86 _
                Or (cDados.FieldByName("idFuncionalidade").AsInteger = 133 And cDados.FieldByName("idImplantacaoSaldosManual").AsInteger = 1) Then
                If InInt(cDadosContasContabeis.FieldByName(lChaveSuperavit).AsInteger, "2,3") Then
                    parMovimento.Data("idSuperavitFinanceiro").AsString = If(cDadosContasContabeis.FieldByName(lChaveSuperavit).AsInteger = 2, "P", "F")
                Else
                    funAjustaInformacaoSuperavitFinanceiro = True
                    Exit Function
                End If
            Else
                'Caso o fato contábil 86 seja estorno de empenho FUNC 17 não deve ajustar o indicador superávit de acordo com a dc
                'A conta a débito é que tem o controle de superávit, normalmente passivo/não financeira.

                If parMovimento.Data("idFatoContabil").AsInteger = 86 _
                    Or parMovimento.Data("idEmpenho").AsInteger = 2 _
                    Or (parMovimento.Data("idFatoContabil").AsInteger = 133 _
                        And glbExercicio >= 2014) Then

                    ' Overwrites lContaContabil with the counterpart account; lCdContaContabil
                    ' still holds the current side's code for later use.
                    If Not funCarregaContaContabil(lCdContraPartida, _
                                                   cDados.FieldByName("cdUnidadeGestora").AsInteger, _
                                                   cDados.FieldByName("dtMovimento").AsDate, _
                                                   lContaContabil, _
                                                   parMensagemErro) Then
                        Exit Function
                    End If

                    ' Counterpart outside groups 1 and 2: the user-typed 2/3 wins first. Because
                    ' And binds tighter than Or, the next test reads (empenho with a receita) Or
                    ' (credit side of fact 15), and either gives "F". Otherwise the indicator
                    ' stays blank.
                    If Not funRetornaNivel(lContaContabil.nrNivelConta, 1) = 1 _
                       And Not funRetornaNivel(lContaContabil.nrNivelConta, 1) = 2 Then
                        If InInt(parDadosContasContabeis.FieldByName(lChaveSuperavit).AsInteger, "2,3") Then
                            parMovimento.Data("idSuperavitFinanceiro").AsString = If(parDadosContasContabeis.FieldByName(lChaveSuperavit).AsInteger = 2, "P", "F")
                            'acrescentado por causa de issue em modAPEmpenhoLiquidacao.funGeraDesdobramentoMovimentoEmpenho no
                            'qual monstando o rateio contra o passivo com outro controle, os outros controles nao ficavam corretos.
                        ElseIf parMovimento.Data("idEmpenho").AsInteger = 2 _
                                And parMovimento.Data("cdReceita").AsInteger > 0 _
                                Or (Not parContaDebito _
                                    And parMovimento.Data("idFatoContabil").AsInteger = 15) Then
                            parMovimento.Data("idSuperavitFinanceiro").AsString = "F"
                        Else
                            funAjustaInformacaoSuperavitFinanceiro = True
                            Exit Function
                        End If
                    Else
                        '** No caso das contas de caixa de resultado permanente ou financeiro, já levar na conta
                        '-- a informação do código
                        If InInt(lContaContabil.idIndicadorSuperavit, "0,1") Then
                            parMovimento.Data("idSuperavitFinanceiro").AsString = If(lContaContabil.idIndicadorSuperavit = 0, "P", "F")
                        ElseIf InInt(parDadosContasContabeis.FieldByName(lChaveSuperavit).AsInteger, "2,3") Then
                            parMovimento.Data("idSuperavitFinanceiro").AsString = If(parDadosContasContabeis.FieldByName(lChaveSuperavit).AsInteger = 2, "P", "F")
                        End If

                    End If
                ElseIf parMovimento.Data("idFatoContabil").AsInteger = 133 Then

                    '-- Tratamento paliativo para obter o exercício anterior para
                    '-- verificar o indicador de superavit do cod. reduzido da cta.
                    '-- O tratamento definitivo deve ser a gravação desta
                    '-- informação no histórico da conta contábil

                    If glbExercicio = 2013 Then
                        ' Drops the last three characters of glbPrefixoSql and appends the
                        ' two-digit year of glbDtMovimento minus one. A movement year that formats
                        ' as "14" gives a name ending in "13_CPC.dbo.ContaContabil".
                        lcdContaContabilAnterior = Mid(glbPrefixoSql, 1, Len6(glbPrefixoSql) - 3) & Format6(VariaveisGlobais.glbDtMovimento, "YY", 0, 0) - 1 & "_CPC.dbo.ContaContabil"

                        ' The query runs only when that prior-exercise table exists; otherwise the
                        ' indicator stays blank.
                        If funExisteBDExercicioAnterior(lcdContaContabilAnterior) Then

                            ' Maps the current account through the PPA from-to table back to the
                            ' previous exercise's accounts and keeps only system types 1 and 2.
                            lSql = "SELECT ContaContabil_Anterior.idSistemaConta FROM "
                            lSql = lSql & glbPrefixoPPA & "PPA.dbo.PPADeParaContaContabil DePara,"
                            lSql = lSql & lcdContaContabilAnterior & " ContaContabil_Anterior "
                            lSql = lSql & " WHERE DePara.cdContaDE = ContaContabil_Anterior.cdContaContabil"
                            lSql = lSql & "   AND DePara.cdContaPara = " & lCdContaContabil
                            lSql = lSql & "   AND ContaContabil_Anterior.idSistemaConta IN (1,2)"

                            If Not supCreateRecordset(lSql, _
                                                   DAODefault, _
                                                   Nothing, _
                                                   glbDatabaseMvtoODBC, _
                                                   supClientSide, _
                                                   supReadOnly, _
                                                   lrd) Then
                                ' A failed query leaves the default False result.
                                Exit Function
                            End If

                            If Not lrd.EOF Then
                                ' Only the first row is read: system type 1 gives "F" and any
                                ' other returned value (2) gives "P".
                                parMovimento.Data("idSuperavitFinanceiro").AsString = If(lrd.Item("idSistemaConta").Value = 1, "F", "P")
                            End If

                            lrd.Close()

                        End If
                    End If


                ElseIf parMovimento.Data("idFatoContabil").AsInteger = 158 Then

                    ' Fact 158 tries, in order, the indicator typed on the form, then "F" for any
                    ' movement with a receita or a real empenho number, then the account history.
                    If cDados.FieldByName("idSuperavitFinanceiro").AsString <> "" Then
                        parMovimento.Data("idSuperavitFinanceiro").AsString = cDados.FieldByName("idSuperavitFinanceiro").AsString

                    ElseIf parMovimento.Data("cdReceita").AsInteger > 0 OrElse (parMovimento.Data("nrEmpenho").AsString <> "000000" _
                                AndAlso (Not String.IsNullOrWhiteSpace(parMovimento.Data("nrEmpenho").AsString))) Then

                        parMovimento.Data("idSuperavitFinanceiro").AsString = "F"

                    Else
                        'Acertar o indicador superavit. financeiro com base no histórico contábil
                        parMovimento.Data("idSuperavitFinanceiro").AsString = FunObterSuperavitMovimento(cDados.FieldByName("cdUnidadeGestora").AsInteger, _
                                                                                                     lCdContaContabil)
                        ' The debit value is remembered so that a blank history result on the
                        ' credit side inherits it, which keeps both sides of a mixed entry
                        ' consistent.
                        If parContaDebito Then
                            'Armazenar o indicador de superavit da conta a debitar
                            '-- para tratar possível ajuste para a conta a creditar
                            '-- caso seja necessário diferenciar o indicador de superavit
                            glfIndicadorContaDebitoMista = parMovimento.Data("idSuperavitFinanceiro").AsString
                        Else
                            If String.IsNullOrWhiteSpace(parMovimento.Data("idSuperavitFinanceiro").AsString) Then
                                parMovimento.Data("idSuperavitFinanceiro").AsString = glfIndicadorContaDebitoMista
                            End If
                        End If
                    End If

                Else
                    ' Any other empenho entry keeps a blank indicator.
                    If parMovimento.Data("idEmpenho").AsInteger = 2 Then
                        funAjustaInformacaoSuperavitFinanceiro = True
                        Exit Function
                    Else
                        ' "P" is the default for the remaining cases; the rules below can only
                        ' replace it with "F" or confirm it.
                        parMovimento.Data("idSuperavitFinanceiro").AsString = "P"

                        ' When FunUtilizaIndicadorPermanenteLiquidacao applies, "P" is final. This
                        ' call uses the movement's own date and the level kept in lNrNivel.
                        If FunUtilizaIndicadorPermanenteLiquidacao(parContaDebito, _
                                                                   parMovimento.Data("idLancamento").AsInteger, _
                                                                   parMovimento.Data("dtMovimento").AsDate, _
                                                                   lCdContaContabil, _
                                                                   lNrNivel, _
                                                                   lContaContabil.idIndicadorSuperavit) Then
                            parMovimento.Data("idSuperavitFinanceiro").AsString = "P"
                            funAjustaInformacaoSuperavitFinanceiro = True
                            Exit Function
                        Else
                            ' The flag passed here is the opposite of parContaDebito.
                            If FunUtilizaIndicadorPermanenteRecursosAntecipados(Not parContaDebito, _
                                                                                lCdContaContabil, _
                                                                                parMovimento.Data("idTipoContaLCP").AsInteger, _
                                                                                parMovimento.Data("cdContaLCP").AsInteger, _
                                                                                lContaContabil.idIndicadorSuperavit) Then

                                parMovimento.Data("idSuperavitFinanceiro").AsString = "P"
                                funAjustaInformacaoSuperavitFinanceiro = True
                                Exit Function

                            Else

                                '-- Caso seja OBN de PrivadaxPrivada obrigar por padrão o campo superavit
                                '-- com o código P, para aceitar alteração e reclassificação (REMOÇÃO). 
                                '-- OBS.: Correção do soluti_0042895.
                                If (parMovimento.Data("idFatoContabil").AsInteger = 27 _
                                    OrElse parMovimento.Data("idFatoContabil").AsInteger = 29) _
                                    AndAlso funRetornaNivel(lNrNivel, 1) = 2 Then

                                    parMovimento.Data("idSuperavitFinanceiro").AsString = "P"

                                Else
                                    ' Functionalities 71 and 68 always end as "F".
                                    If cDados.FieldByName("idFuncionalidade").AsInteger = 71 _
                                       OrElse cDados.FieldByName("idFuncionalidade").AsInteger = 68 Then
                                        parMovimento.Data("idSuperavitFinanceiro").AsString = "F"
                                    Else

                                        Dim lGrupoNaturezaReceitaServico As IGrupoNaturezaReceitaServico = New GrupoNaturezaReceitaServico(False)

                                        'Em caso de conta de crédito ou débito a receber de curto prazo (formação do crédito que está provisionado)
                                        If lCdContaContabil = lCdContraPartida _
                                            AndAlso Me.glCdContaContabilCreditoAReceberCurtoPrazo = lCdContaContabil _
                                            AndAlso parMovimento.Data("idReceitaReconhecidaPreviamente").AsInteger = 1 _
                                            AndAlso Me.glNivelContaContabilCreditoAReceberCurtoPrazo.StartsWith("1.1.4.1.1") _
                                            AndAlso lContaContabil.idIndicadorSuperavit = 2 Then

                                            If cDados.FieldByName("idFuncionalidade").AsInteger = 27 _
                                            OrElse cDados.FieldByName("idFuncionalidade").AsInteger = 29 Then

                                                ' Applies only when the revenue nature kept in
                                                ' glIdNaturezaReceita belongs to the dívida ativa
                                                ' subject group.
                                                If lGrupoNaturezaReceitaServico.NaturezaPertenceGrupo(Me.glIdNaturezaReceita, _
                                                                                                      enuCodigoGruposAssuntoPlano.DividaAtiva, _
                                                                                                      glbDatabaseMvtoODBC) Then
                                                    'The natureza da receita does belong to grupo de assunto para divida ativa

                                                    'O lançamento padrão da ida para esta opção é 97, o lançamento padrão da volta é 96
                                                    'CP.idFuncionalidade = 27 ---> ida
                                                    'CP.idFuncionalidade = 29 ---> volta
                                                    If parContaDebito Xor cDados.FieldByName("idFuncionalidade").AsInteger = 29 Then
                                                        parMovimento.Data("idSuperavitFinanceiro").AsString = "F"
                                                    Else
                                                        parMovimento.Data("idSuperavitFinanceiro").AsString = "P"
                                                    End If

                                                End If

                                            End If
                                        End If

                                        If parMovimento.Data("idSuperavitFinanceiro").AsString = "F" _
                                           OrElse parMovimento.Data("idSuperavitFinanceiro").AsString = "P" _
                                           AndAlso False Then
                                        End If

                                        '-- A principio somente reconhecimento de receita previamente estimada, razao da atualização condicional,
                                        If parMovimento.Data("idFatoContabil").AsInteger = 27 _
                                           AndAlso parMovimento.Data("cdReceita").AsInteger > 0 _
                                           AndAlso parMovimento.Data("idReceitaReconhecidaPreviamente").AsInteger = 1 Then

                                            parMovimento.Data("idSuperavitFinanceiro").AsString = "P"

                                        ElseIf parMovimento.Data("cdReceita").AsInteger > 0 _
                                               OrElse parMovimento.Data("nrEmpenho").AsString <> "000000" Then


                                            parMovimento.Data("idSuperavitFinanceiro").AsString = "F"
                                        Else
                                            ' For the state code "PR", functionalities 56 and 57
                                            ' go straight to "F". Every other case loads the
                                            ' counterpart account.
                                            If glbUFPrefeitura = "PR" Then
                                                If cDados.FieldByName("idFuncionalidade").AsInteger = 56 _
                                                   OrElse cDados.FieldByName("idFuncionalidade").AsInteger = 57 Then

                                                    parMovimento.Data("idSuperavitFinanceiro").AsString = "F"
                                                Else

                                                    If Not funCarregaContaContabil(lCdContraPartida, _
                                                                                   cDados.FieldByName("cdUnidadeGestora").AsInteger, _
                                                                                   cDados.FieldByName("dtMovimento").AsDate, _
                                                                                   lContaContabil, _
                                                                                   parMensagemErro) Then
                                                        funAjustaInformacaoSuperavitFinanceiro = False
                                                        Exit Function
                                                    End If
                                                    ' Only counterpart indicator 1 changes the value, to
                                                    ' "F"; otherwise the "P" default, or the Xor result
                                                    ' above, stays.
                                                    If lContaContabil.idIndicadorSuperavit = 1 Then
                                                        parMovimento.Data("idSuperavitFinanceiro").AsString = "F"
                                                    End If
                                                End If
                                            Else
                                                If Not funCarregaContaContabil(lCdContraPartida, _
                                                                               cDados.FieldByName("cdUnidadeGestora").AsInteger, _
                                                                               cDados.FieldByName("dtMovimento").AsDate, _
                                                                               lContaContabil, _
                                                                               parMensagemErro) Then
                                                    funAjustaInformacaoSuperavitFinanceiro = False
                                                    Exit Function
                                                End If
                                                If lContaContabil.idIndicadorSuperavit = 1 Then
                                                    parMovimento.Data("idSuperavitFinanceiro").AsString = "F"
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        '**************************************************************************************'
        '*** Ajustes para processamento em conjunto ou através de mensagem engrenagem *********'

        If cDados.FieldByName("idSistema").AsInteger = 2 Then
            If funChamadaEngrenagemAR(cDados.FieldByName("cdRegra").AsString) Then
                '-- obtem a conta de crédito
                Dim cdContaCredito As Integer

                ' Despite its name, cdContaCredito receives the account of the side being
                ' processed: the debit account for a debit call and the credit account for a
                ' credit call.
                If parContaDebito Then
                    cdContaCredito = parDadosContasContabeis.FieldByName("cdContaDebito").AsInteger
                Else
                    cdContaCredito = parDadosContasContabeis.FieldByName("cdContaCredito").AsInteger
                End If

                If Not funCarregaContaContabil(cdContaCredito, _
                                               cDados.FieldByName("cdUnidadeGestora").AsInteger, _
                                               cDados.FieldByName("dtMovimento").AsDate, _
                                               lContaContabil, _
                                               parMensagemErro) Then
                    funAjustaInformacaoSuperavitFinanceiro = False
                    Exit Function
                End If

                ' Indicator 1 keeps the current value. Indicator 2 on a group-1 account becomes
                ' "P" when lCdContaContabil is the configured financial availability account, or
                ' when it is outside subject groups 1, 2, 13 and 17.
                If lContaContabil.idIndicadorSuperavit = 1 Then
                    funAjustaInformacaoSuperavitFinanceiro = True
                    Exit Function
                ElseIf lContaContabil.idIndicadorSuperavit = 2 _
                    And funRetornaNivel(lContaContabil.nrNivelConta, 1) = 1 Then
                    '*'Este trecho foi acertado em cima da conta a creditar'
                    '*'lCdContaContabil que sempre deve ser o lado da disponibilidade'
                    '*'Porém deixou de considerar a parametrização que indica a
                    '-- data e o código alternativo da conta de disponibilidade'

                    If funParametroARContaDisponibilidadeFinanClassificar(lCdContaContabil) _
                        OrElse Not funPertenceGrupoAssunto("1,2,13,17", lCdContaContabil) _
                        Then
                        parMovimento.Data("idSuperavitFinanceiro").AsString = "P"
                    End If
                End If
            End If
        End If

        funAjustaInformacaoSuperavitFinanceiro = True

    End Function


    ''' <summary>
    ''' Runs an existence query on DATAVIEW_GRUPO_ASSUNTO. parInGrupos is inserted as written, so
    ''' "1,2,13,17" produces IN (1,2,13,17), and the caller must pass a comma list of numbers.
    ''' </summary>
    Private Function funPertenceGrupoAssunto(parInGrupos As String, _
                                             parContaContabil As Integer) As Boolean
        funPertenceGrupoAssunto = supExisteSQL("SELECT TOP 1 1 from DATAVIEW_GRUPO_ASSUNTO " & _
                                 String.Format(" WHERE cdGrupoAssunto IN ({0}) and cdContaContabil = {1}", _
                                               parInGrupos, parContaContabil), _
                                 supReadOnlyReadFast, _
                                 glbDatabaseMvtoODBC)
    End Function


    ''' <summary>
    ''' True when the account equals the code returned by
    ''' fugRetornaContaDisponibilidadeFinanceira(0).
    ''' </summary>
    Private Function funParametroARContaDisponibilidadeFinanClassificar(parContaContabil As Integer) As Boolean

        If fugRetornaContaDisponibilidadeFinanceira(0) = parContaContabil Then
            funParametroARContaDisponibilidadeFinanClassificar = True
        Else
            funParametroARContaDisponibilidadeFinanClassificar = False
        End If

    End Function


    ''' <summary>
    ''' Single quotes in the rule code are doubled, but the match uses LIKE, so % or _ in parcdRegra
    ''' still act as wildcards. A query error returns the initial False.
    ''' </summary>
    Private Function funChamadaEngrenagemAR(ByVal parcdRegra As String) As Boolean
        'função refatorada para simplificar
        ' incluir somente regras que possam ser executadas pela tela

        'Retorna verdadeiro caso a regra em questão seja uma automatização
        'disparada por AR.

        Dim rgChamada As DAORecordset

        funChamadaEngrenagemAR = False

        If supCreateRecordset("" & _
                               " SELECT 1 FROM Regra  " & _
                               " WHERE cdRegra like '" & Replace(parcdRegra, "'", "''") & "' " & _
                               " AND (nmChamada like 'Lançamento' " & _
                               "  OR nmChamada like 'Suspensão por Parcelamento' " & _
                               "  OR nmChamada like 'Exclusão por Isenção' " & _
                               "  OR nmChamada like 'Extinção por Pagamento' " & _
                               "  OR nmChamada like 'Extinção por Remissão' " & _
                               "  OR nmChamada like 'Extinção por Compensação' " & _
                               "  OR nmChamada like 'Inscrição em Dívida Ativa' " & _
                               "  OR nmChamada like 'Recebimento de Tributos' " & _
                               "  OR nmChamada like 'Extinção por Prescrição e Decadência' " & _
                               "  OR nmChamada like 'Extinção por Dação em Pagamento' " & _
                               "  OR nmChamada like 'Dedução por Desconto' " & _
                               "  OR nmChamada like 'Dedução por FUNDEB' " & _
                               "  OR nmChamada like 'Dedução por Restituição' " & _
                               "  OR nmChamada like 'Dedução por Retificação' " & _
                               "  OR nmChamada like 'Dedução por Compensação' " & _
                               "  OR nmChamada like 'Dedução por Renúncia' " & _
                               "  OR nmChamada like 'Dedução por Outros' " & _
                               "  OR nmChamada like 'Extinção por Decisão Administrativa' " & _
                               "  OR nmChamada like 'Extinção por Decisão Judicial' " & _
                               "  ) ", _
                              DAODefault, _
                              Nothing, _
                              glbDataBasePAODBC, _
                              supClientSide, _
                              supReadOnly, _
                              rgChamada) = semERRO Then

            If rgChamada.EOF Then
                funChamadaEngrenagemAR = False
            Else
                funChamadaEngrenagemAR = True
            End If

            rgChamada.Close


        End If
    End Function


#Region "FUNÇÕES E SUB-ROTINAS DE MOVIMENTO"

    ''' <summary>
    ''' Functionalities outside the Select return True without touching parMovimento. For the mapped
    ''' ones the method fills the movement and calls Executar. It then returns the previous
    ''' nrSequenciaSistema through parNrSequenciaEstorno and stores the new nrSequencia in cDados
    ''' and in parMovimento.Data("nrSequenciaSistema").
    ''' </summary>
    Private Function funInsereMovimentoPrincipal(ByRef parMensagemErro As String, _
                                         ByRef parMovimento As clsMovimento, _
                                         ByRef parNrSequenciaEstorno As Integer) As Boolean

        Dim lcdTipoMovimento As Short
        Dim lSql As String

        Select Case cDados.FieldByName("idFuncionalidade").AsInteger
            Case 0
                '-- definida variação de acordo com o tipo de estorno
                '-- se é estorno total ou parcial
                lcdTipoMovimento = If(cDados.FieldByName("idEstorno").AsInteger = 0, 818, 819)
            Case 86
                lcdTipoMovimento = 816
            Case 95
                lcdTipoMovimento = 817
            Case 84
                lcdTipoMovimento = 820
            Case 71
                lcdTipoMovimento = 822
            Case 72
                lcdTipoMovimento = 823
            Case 133
                lcdTipoMovimento = 830
            Case 134
                lcdTipoMovimento = 831
            Case 158
                lcdTipoMovimento = 858
            Case 68
                lcdTipoMovimento = 834
            Case 69
                lcdTipoMovimento = 835
            Case Else
                funInsereMovimentoPrincipal = True
                Exit Function
        End Select

        'Obter o numero do movimento (NrSequencia) do pai a ser estornado ...
        '---------------------------------------------------------------------------------
        lSql = ""
        Dim rcGenerica As New RecordSetFinanceira
        ' The parent of a reversal is looked up only when no sequence number is present yet. A
        ' supplied nrSequenciaEstorno is used as is; otherwise the type-818 movement with the
        ' reversal protocol in the same management unit is searched.
        If cDados.FieldByName("idFuncionalidade").AsInteger = 0 AndAlso cDados.FieldByName("idEstorno").AsInteger = 1 Then
            If cDados.FieldByName("nrSequenciaSistema").AsInteger = 0 Then
                If cDados.FieldByName("nrSequenciaEstorno").AsInteger > 0 Then
                    '-- Tudo foi feito para receber o número da transação antes do preenchimento.
                    parMovimento.Data("nrSequenciaSistema").AsInteger = cDados.FieldByName("nrSequenciaEstorno").AsInteger
                Else
                    lSql = " SELECT nrSequencia"
                    lSql = lSql & "  FROM Movimento"
                    lSql = lSql & " WHERE cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
                    lSql = lSql & "   AND cdTipoMovimento = " & 818
                    lSql = lSql & "   AND cdProtocoloIdentificacao = " & funSQLAjustaString(cDados.FieldByName("cdProtocoloIdentificacaoEstorno").AsString)
                    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------
                    If Not rcGenerica.ExecSQL(lSql, enuBancoFinanceira.Financeira) Then
                        funInsereMovimentoPrincipal = False
                        Exit Function
                    End If
                    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------

                    If rcGenerica.EOF Then
                        ' An unknown protocol stops the reversal with a message, before anything
                        ' is executed.
                        parMensagemErro = "Não foi localizado o movimento pai a ser estornado"
                        funInsereMovimentoPrincipal = False
                        Exit Function
                    End If

                    'Salva o Número de Sequência do Movimento Financeiro anterior.
                    parMovimento.Data("nrSequenciaSistema").AsInteger = rcGenerica("nrSequencia")
                    '------------'
                    rcGenerica = Nothing
                    ' A fresh recordset object is created for the Receita check that runs after
                    ' the insert.
                    rcGenerica = New RecordSetFinanceira
                    '------------'
                End If
            End If
        End If

        '== Retira conta contábil e contrapartida contábil------------------------------------------------------
        If lcdTipoMovimento <> 822 AndAlso lcdTipoMovimento <> 823 Then
            'Se não for operação de estorno (Transferência) associada a ajuste de contas, então não deve enviar a conta contábil.
            parMovimento.Data("cdContaContabil").AsInteger = 0
            ' The account pair is cleared except for types 822 and 823.
            parMovimento.Data("cdContraPartida").AsInteger = 0
        End If
        If cDados.FieldByName("idFuncionalidade").AsInteger = 68 _
            OrElse cDados.FieldByName("idFuncionalidade").AsInteger = 69 _
            OrElse cDados.FieldByName("idTipoExecucao").AsInteger = 3 Then
            ' Functionalities 68 and 69, and execution type 3, take the pair from cDados.
            ' cdContaContabil is replaced again further down, so only cdContraPartida keeps this
            ' value.
            parMovimento.Data("cdContaContabil").AsInteger = cDados.FieldByName("cdContaContabil").AsInteger
            parMovimento.Data("cdContraPartida").AsInteger = cDados.FieldByName("cdContaContabil2").AsInteger

        End If

        If cDados.FieldByName("idSistema").AsInteger = 2 _
            OrElse cDados.FieldByName("idSistema").AsInteger = 99 Then

            If cDados.FieldByName("idFuncionalidade").AsInteger <> 135 _
                AndAlso cDados.FieldByName("idFuncionalidade").AsInteger <> 136 Then

                ' System 2 or 99 marks the movement as AR-integrated, except under functionalities
                ' 135 and 136.
                parMovimento.Data("idTipoIntegracaoAR").AsInteger = 1

            End If
        End If

        '-- codificação inicial a 15 de março de 2018
        parMovimento.Data("cdTipoMovimento").AsInteger = lcdTipoMovimento

        If cDados.FieldByName("idImplantacaoSaldosManual").AsInteger = 1 Then
            ' With manual balance implantation the system history is 850, or 851 for a reversal;
            ' otherwise the system history repeats the movement type.
            parMovimento.Data("cdHistoricoSistema").AsInteger = If(cDados.FieldByName("idEstorno").AsInteger = 0, 850, 851)
        Else
            parMovimento.Data("cdHistoricoSistema").AsInteger = parMovimento.Data("cdTipoMovimento").AsInteger
        End If
        parMovimento.Data("cdHistoricoPadrao").AsInteger = parMovimento.Data("cdTipoMovimento").AsInteger

        'Programação Inicial pronta em 20050512
        'Incluido o histórico padrão 883 REMOVER c.cdHistoricoPadrao          'cdHistoricoPadrao=883
        'Incluido o histórico padrão 884 APLICAR  c.cdHistoricoPadrao          'cdHistoricoPadrao=884
        If cDados.FieldByName("cdHistoricoSistemaTela").AsInteger = 883 _
            OrElse cDados.FieldByName("cdHistoricoSistemaTela").AsInteger = 884 Then
            parMovimento.Data("cdHistoricoSistema").AsInteger = cDados.FieldByName("cdHistoricoSistemaTela").AsInteger
            If parMovimento.Data("cdHistoricoPadrao").AsInteger > 400 Then
                ' Screen histories 883 and 884 replace the system history. They replace the
                ' standard history only when it is above 400; for functionality 86 with 883, for
                ' example, the standard history goes from 816 to 883.
                parMovimento.Data("cdHistoricoPadrao").AsInteger = cDados.FieldByName("cdHistoricoSistemaTela").AsInteger
            End If

        End If

        '-- codificação de 1 de Abril de 2019.
        parMovimento.Data("dtMovimento").AsDate = cDados.FieldByName("dtMovimento").AsDate


        parMovimento.Data("vlMovimento").AsCurrency = cDados.FieldByName("vlMovimento").AsCurrency
        parMovimento.EhMovimentoEstorno = (cDados.FieldByName("idEstorno").AsInteger = 1)

        ' Zero before Executar. Afterwards the field holds the generated sequence number that is
        ' read further down.
        parMovimento.Data("nrSequencia").AsInteger = 0

        '-- Informação de vigência contribui para a inclusão na Base Financeira
        If lcdTipoMovimento = 858 Then
            ' Type 858 also takes the validity dates of the account set and the screen's standard
            ' history, overriding the 883/884 substitution above.
            parMovimento.Data("dtVigenciaConjunto").AsDate = cDadosContasContabeis.FieldByName("dtVigenciaConjunto").AsDate
            parMovimento.Data("dtVigenciaLancamento").AsDate = cDadosContasContabeis.FieldByName("dtVigenciaLancamento").AsDate
            '-- ao definir o historico de sistema, redefine o de negócio
            parMovimento.Data("cdHistoricoPadrao").AsInteger = cDados.FieldByName("cdHistoricoPadraoTela").AsInteger
        End If

        If cDados.FieldByName("idFuncionalidade").AsInteger = 95 _
           OrElse cDados.FieldByName("idFuncionalidade").AsInteger = 72 Then
            ' Functionalities 95 and 72 use the credit account as cdContaContabil, and all others
            ' use the debit account.
            parMovimento.Data("cdContaContabil").AsInteger = cDadosContasContabeis.FieldByName("cdContaCredito").AsInteger
        Else
            parMovimento.Data("cdContaContabil").AsInteger = cDadosContasContabeis.FieldByName("cdContaDebito").AsInteger
        End If

        If cDados.FieldByName("idFuncionalidade").AsInteger = 86 _
            AndAlso cDados.FieldByName("cdHistoricoSistemaTela").AsInteger <> 883 _
            AndAlso cDados.FieldByName("idEstorno").AsInteger = 0 Then
            ' A non-reversal under functionality 86 that is not screen history 883 takes the
            ' source and application from the account set; every other case takes them from
            ' cDados.
            parMovimento.Data("cdFonteRecurso").AsInteger = cDadosContasContabeis.FieldByName("cdFonteRecurso").AsInteger
            parMovimento.Data("cdAplicacao").AsInteger = cDadosContasContabeis.FieldByName("cdAplicacao").AsInteger
        Else
            parMovimento.Data("cdFonteRecurso").AsInteger = cDados.FieldByName("cdFonteRecurso").AsInteger
            parMovimento.Data("cdAplicacao").AsInteger = cDados.FieldByName("cdAplicacao").AsInteger
        End If

        If Not parMovimento.Executar Then

            ' parMovimento is passed ByRef, so on failure the caller's reference is also set to
            ' Nothing.
            parMovimento = Nothing
            funInsereMovimentoPrincipal = False
            Exit Function
        End If

        'Salva o Número de Sequência do Movimento Financeiro anterior.
        parNrSequenciaEstorno = parMovimento.Data("nrSequenciaSistema").AsInteger
        ' Moves the new sequence number into nrSequenciaSistema and clears nrSequencia back to 0,
        ' the same as before Executar.
        cDados.FieldByName("nrSequenciaSistema").AsInteger = parMovimento.Data("nrSequencia").AsInteger
        parMovimento.Data("nrSequenciaSistema").AsInteger = parMovimento.Data("nrSequencia").AsInteger
        parMovimento.Data("nrSequencia").AsInteger = 0
        If lcdTipoMovimento <> 822 AndAlso lcdTipoMovimento <> 823 Then
            'Se não for operação de estorno (Transferência) associada a ajuste de contas,
            'então não deve limpar no momento do Insert.
            parMovimento.Data("cdContaContabil").AsInteger = 0
            ' The account pair is cleared again, with the same 822/823 exception, once Executar
            ' has run.
            parMovimento.Data("cdContraPartida").AsInteger = 0
        End If

        If parMovimento.Data("idFatoContabil").AsInteger = 86 _
            OrElse parMovimento.Data("idFatoContabil").AsInteger = 95 Then

            If parMovimento.Data("idSistema").AsInteger = 2 _
                OrElse parMovimento.Data("idSistema").AsInteger = 99 Then
                'acertar não sei por que motivo esta parte dos devedores estava em comum com ARS

                If lcdTipoMovimento = 818 Then

                    '---------------------------------------------------------------------------------
                    'Verifica se a receita informada é uma receita válida.
                    lSql = "SELECT cdReceita"
                    ' This receita check runs only for type 818, which arises from functionality 0
                    ' without reversal, and it comes after Executar.
                    lSql = lSql & "  FROM Receita"
                    lSql = lSql & " WHERE cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
                    lSql = lSql & " AND cdReceita = " & cDados.FieldByName("cdReceita").AsInteger

                    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------
                    rcGenerica.setSQL(lSql, enuBancoFinanceira.Financeira, supReadOnlyReadFast)

                    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------
                    If Not rcGenerica.Exec Then
                        rcGenerica = Nothing
                        funInsereMovimentoPrincipal = False
                        Exit Function
                    End If
                    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------
                    If rcGenerica.EOF Then
                        rcGenerica = Nothing
                        ' The message names both the receita code and the management unit that
                        ' were searched.
                        parMensagemErro = "Não foi possível localizar a receita: " & cDados.FieldByName("cdReceita").AsInteger & " para a UG:" & cDados.FieldByName("cdUnidadeGestora").AsInteger
                        funInsereMovimentoPrincipal = False
                        Exit Function
                    End If
                End If
            End If

        End If

        'Tratado novo campo da Movimento: idBCTEfinanceiro.

        If cDados.FieldByName("idBcteFinanceiro").AsString <> "" Then
            ' idBcteFinanceiro is copied only when cDados has a non-empty value, and only after
            ' Executar has run.
            parMovimento.Data("idBcteFinanceiro").AsString = cDados.FieldByName("idBcteFinanceiro").AsString

        End If

        funInsereMovimentoPrincipal = True

    End Function


#End Region

#End Region


End Class
