' These members support posting the accounting entries of an expense payment or reversal. They
' build the SQL that yields the debit and credit accounts to post, and derive history and
' movement-type codes from the request's idFuncionalidade, with overrides from the screen. They
' also look up superávit indicators in earlier Movimento rows, test whether a table can be opened,
' load a ContaContabil through the cache, and decide when the permanent indicator applies to a
' Mista account. All of them read the request row cDados; the history and superávit routines also
' read the current row of cDadosContasContabeis, so that row must be positioned on the entry being
' posted before they are called.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary
Imports SULibrary
Imports Torravo.Common
Imports Torravo.LancamentoContabil
Imports GARMETIX.Financeira.CP.Aplicacao

Partial Public Class clsLancamentoContabil

    ''' <summary>
    ''' Returns one of three SELECTs, chosen from cDados, that all expose the same aliases
    ''' (idLancamento, cdContaDebitoLCP, cdContaCreditoLCP, idTipoDebito, idTipoCredito, idLCP,
    ''' dtVigenciaLancamento, dtVigenciaConjunto). This lets the caller read the accounts the same
    ''' way whichever branch ran. Every branch assigns vSQL, so the result is never the initial
    ''' empty value.
    ''' </summary>
    Private Function funMontaConsultaLancamento() As String

        Dim vSQL As String
        vSQL = ""
        ' Reversal branch: it applies when idEstorno is 1, the functionality is not JurosJudiciais
        ' and estornoComRegra is false. Instead of reading the standardized entry tables, it
        ' re-reads the Movimento rows already posted for the original payment.
        If cDados.FieldByName("idEstorno").AsInteger = 1 And cDados.FieldByName("idFuncionalidade").AsInteger <> enumEngrenagem.enuEngrenagem_JurosJudiciais And Not cDados.FieldByName("estornoComRegra").Value Then
            ' The original posting is replayed as is: cdContaContabil becomes the debit and
            ' cdContraPartida the credit, both typed 1. dsLancamento and idLCP are returned empty
            ' because Movimento does not supply them.
            vSQL = "SELECT DISTINCT idLancamento, '' dsLancamento, 1 idTipoDebito, cdContaContabil cdContaDebitoLCP,"
            vSQL = vSQL + " 1 idTipoCredito, cdContraPartida cdContaCreditoLCP, '' idLCP, dtVigenciaLancamento, dtVigenciaConjunto, idConjuntoLancamento"
            vSQL = vSQL + "  FROM Movimento"
            ' Only the two movement types this file's subCalculaHistoricoMovimento assigns by
            ' default to the debit and credit sides are searched.
            vSQL = vSQL + " WHERE cdTipoMovimento in (" & enuCdMovimentoPadronizado.enuDespesaPaga & "," & enuCdMovimentoPadronizado.enuRestoPagoPago & ") "

            ' A zero nrSequenciaEstorno means the original movement is located by its protocol
            ' identifier; any other value locates it by system sequence.
            If cDados.FieldByName("nrSequenciaEstorno").AsInteger = 0 Then
                vSQL = vSQL + "AND cdProtocoloIdentificacao = " & funSQLAjustaString(cDados.FieldByName("cdProtocoloIdentificacaoEstorno").AsString)
            Else
                vSQL = vSQL + "AND nrSequenciaSistema = " & cDados.FieldByName("nrSequenciaEstorno").AsInteger
            End If

            vSQL = vSQL + " AND cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger

            ' For RecebimentoDuplicidadeIndevida the filter on idLancamento is skipped, so every
            ' entry of the original movement is returned, not just the requested one.
            If cDados.FieldByName("idLancamento").AsInteger > 0 And cDados.FieldByName("idfuncionalidade").AsInteger <> GARMETIX.Financeira.Dominio.enumEngrenagem.enuEngrenagem_RecebimentoDuplicidadeIndevida Then
                vSQL = vSQL + "   AND idLancamento = " & cDados.FieldByName("idLancamento").AsInteger
            End If

            ' When a VPD account is set, the rows are further narrowed to the VPD movement
            ' sequence stored in the request.
            If cDados.FieldByName("cdContaContabilVPD").AsInteger <> 0 Then
                vSQL = vSQL + "   AND nrSequenciaMovimentoVPD = " & cDados.FieldByName("nrSequenciaMovimentoVPD").AsInteger
            End If
        ElseIf cDados.FieldByName("idLancamento").AsInteger > 0 Then
            ' Single-entry branch: it returns the active version of the requested entry whose
            ' dtVigencia is the latest one not after dtMovimento. For example, with versions
            ' starting on day 10 and day 20 and a movement on day 15, the subquery's MAX gives day
            ' 10, so that version is used.
            vSQL = "SELECT Lancamento.idLancamento, Lancamento.dsLancamento, Lancamento.idTipoCredito, Lancamento.cdContaCredito cdContaCreditoLCP, "
            vSQL = vSQL + "     Lancamento.idTipoDebito, Lancamento.cdContaDebito cdContaDebitoLCP, Lancamento.idLCP, "
            ' No set is involved here, so the entry's own dtVigencia also fills dtVigenciaConjunto
            ' to keep the column layout of the other branches.
            vSQL = vSQL + "     Lancamento.dtVigencia dtVigenciaLancamento, Lancamento.dtVigencia dtVigenciaConjunto"
            vSQL = vSQL + " FROM PPALancamentoPadronizado Lancamento "
            vSQL = vSQL + " WHERE Lancamento.idSituacao = " & enuSituacaoRegistro.enuAtivo
            vSQL = vSQL + "   AND Lancamento.idLancamento = " & cDados.FieldByName("idLancamento").AsInteger
            vSQL = vSQL + "   AND Lancamento.dtVigencia = (SELECT MAX(dtVigencia) FROM PPALancamentoPadronizado Vigencia "
            vSQL = vSQL + "                                 WHERE Vigencia.idLancamento = Lancamento.idLancamento"
            vSQL = vSQL + "                                   AND Vigencia.dtVigencia <= " & funRetornaDataFormatadaSemConversao(cDados.FieldByName("dtMovimento").AsDate)
            vSQL = vSQL + ")"
        Else
            ' Set branch: it returns every active entry of the request's idConjuntoLancamento,
            ' each in its version valid at dtMovimento, but only when the set itself is active in
            ' its own valid version.
            vSQL = "SELECT Lancamento.idLancamento, Lancamento.dsLancamento, Lancamento.idTipoCredito, Lancamento.cdContaCredito cdContaCreditoLCP,"
            vSQL = vSQL + "       Lancamento.idTipoDebito, Lancamento.cdContaDebito cdContaDebitoLCP, Lancamento.idLCP,"
            vSQL = vSQL + "       Lancamento.dtVigencia dtVigenciaLancamento, ItensConjunto.dtVigenciaConjunto, "
            ' cdRegra and cdProtocoloIdentificacao from the request are embedded as constant
            ' columns through funSQLAjustaString, so every returned row carries them.
            vSQL = vSQL + funSQLAjustaString(cDados.FieldByName("cdRegra").AsString) & " cdRegra, " & funSQLAjustaString(cDados.FieldByName("cdProtocoloIdentificacao").AsString) & " cdProtocoloIdentificacao"
            vSQL = vSQL + " FROM  PPALancamentoPadronizado Lancamento,"
            vSQL = vSQL + "       PPAItensConjuntoLancamentoPadronizado ItensConjunto,"
            vSQL = vSQL + "       PPAConjuntoLancamentoPadronizado Conjunto,"
            ' The two derived tables pick, per entry and per set, the latest dtVigencia not after
            ' dtMovimento. The joins below keep only items whose dtVigenciaConjunto matches the
            ' set's current version and whose entry row is the entry's current version.
            vSQL = vSQL + "       (SELECT idLancamento, Max (dtVigencia) dtVigencia FROM PPALancamentoPadronizado"
            vSQL = vSQL + "         WHERE dtVigencia <= " & funRetornaDataFormatadaSemConversao(cDados.FieldByName("dtMovimento").AsDate)
            vSQL = vSQL + "         GROUP BY idlancamento) LancamentoVigencia,"
            vSQL = vSQL + "       (SELECT idConjuntoLancamento, Max (dtVigencia) dtVigencia FROM PPAConjuntoLancamentoPadronizado"
            vSQL = vSQL + "         WHERE dtVigencia <= " & funRetornaDataFormatadaSemConversao(cDados.FieldByName("dtMovimento").AsDate)
            vSQL = vSQL + "         GROUP BY idConjuntoLancamento) ConjuntoVigencia"
            vSQL = vSQL + " WHERE Lancamento.idSituacao = " & enuSituacaoRegistro.enuAtivo
            vSQL = vSQL + "       AND ItensConjunto.idconjuntolancamento = " & cDados.FieldByName("idConjuntoLancamento").AsInteger
            vSQL = vSQL + "       AND Lancamento.idlancamento = LancamentoVigencia.idlancamento"
            vSQL = vSQL + "       AND Lancamento.dtvigencia = LancamentoVigencia.dtvigencia"
            vSQL = vSQL + "       AND Lancamento.idlancamento = ItensConjunto.idlancamento"
            vSQL = vSQL + "       AND ConjuntoVigencia.idConjuntoLancamento = ItensConjunto.idConjuntoLancamento"
            vSQL = vSQL + "       AND ConjuntoVigencia.dtVigencia = ItensConjunto.dtVigenciaConjunto"
            vSQL = vSQL + "       AND Conjunto.idConjuntoLancamento = ConjuntoVigencia.idConjuntoLancamento"
            vSQL = vSQL + "       AND Conjunto.dtVigencia = ConjuntoVigencia.dtVigencia"
            vSQL = vSQL + "       AND Conjunto.idSituacao = " & enuSituacaoRegistro.enuAtivo
            ' Rows are ordered by idLancamento so the entries of a set are processed in a stable
            ' order.
            vSQL = vSQL + " ORDER BY Lancamento.idlancamento"

        End If

        funMontaConsultaLancamento = vSQL
    End Function

    'Gera o historico com base no tipo lancamento
    Private Sub subCalculaHistoricoMovimento(ByVal parLancamentoDebito As Boolean, ByRef parCdTipoMovimento As Short, _
                                             ByRef parcdHistoricoPadrao As Short, ByRef parCdHistoricoSistema As Short)

        Dim vCodigoFuncionalidade As Short

        ' Sets the standard history code, system history code and movement type for one side of
        ' the entry; parLancamentoDebito selects the debit or credit variant. The defaults are the
        ' budget expense codes, then the functionality may replace either code, then nonzero
        ' screen values override both.
        vCodigoFuncionalidade = cDados.FieldByName("idFuncionalidade").AsInteger

        'despesa paga ***************************************************
        parcdHistoricoPadrao = IIf(parLancamentoDebito, enuCdHistoricoPadrao.DespesaDebitoOrcamentaria, enuCdHistoricoPadrao.DespesaCreditoOrcamentaria)
        parCdHistoricoSistema = IIf(parLancamentoDebito, enuCdHistoricoSistema.enuDespesaDebitoOrcamentaria, enuCdHistoricoSistema.enuDespesaCreditoOrcamentaria)

        Select Case vCodigoFuncionalidade
            Case enumEngrenagem.enuEngrenagem_RestoPagoProcessado
                parcdHistoricoPadrao = IIf(parLancamentoDebito, enuCdHistoricoPadrao.restoPagoDebitoOrcamentaria, enuCdHistoricoPadrao.restoPagoCreditoOrcamentaria)
                parCdHistoricoSistema = parcdHistoricoPadrao
            ' Reversão keeps the default standard history and changes only the system history.
            Case enumEngrenagem.enuEngrenagem_Reversao
                parCdHistoricoSistema = IIf(parLancamentoDebito, enuCdHistoricoSistema.enuCdHistoricoDespESOReversaoDeb, enuCdHistoricoSistema.enuCdHistoricoDespESOReversaoCred)
            Case enumEngrenagem.enuEngrenagem_Pagando_Resto_a_Pagar_Processado, enumEngrenagem.enuEngrenagem_Pagando_Resto_a_Pagar_Nao_Processado
                Dim vidConjuntoDespesaRLPPago As String
                Dim vdtVigenciaConjunto As Date
                Dim vidArea As enumTipoLancamentoPadronizado
                Dim vidLancamento As String
                Dim vcdConjuntoDespesaRLPPago As Short

                'pode ser regra 1,2,3 -- com prevencao ou pagando resto sem prevencao

                vidConjuntoDespesaRLPPago = cDadosContasContabeis.FieldByName("idConjuntoLancamento").AsString
                ' The current entry's set date and id come from cDadosContasContabeis, so this
                ' case depends on that row being positioned. Only when fugOpcaoMarcadaLCP returns
                ' True for the liquidation area is the "com prevenção" system history used.
                vdtVigenciaConjunto = cDadosContasContabeis.FieldByName("dtVigenciaConjunto").AsDate
                vidArea = clsLancamentoPadronizado.enumTipoLancamentoPadronizado.enuLancamentoLiquidacao
                vcdConjuntoDespesaRLPPago = 0

                vidLancamento = cDadosContasContabeis.FieldByName("idLancamento").AsString


                If fugOpcaoMarcadaLCP(vidLancamento, vdtVigenciaConjunto, vidArea, vcdConjuntoDespesaRLPPago) Then
                    parCdHistoricoSistema = enuCdHistoricoSistema.enuCdDespESOprocessadoComPrevencao
                End If

            Case enumEngrenagem.enuEngrenagem_CancelamentoAntecipado
                ' recursos antecipados
                If cDadosContasContabeis.FieldByName("idTipoDebito").AsInteger = 4 And cDadosContasContabeis.FieldByName("cdContaDebito").AsInteger = 37 Then
                    ' This applies only when the debit side of the current account row is type 4
                    ' with account 37; any other cancellation keeps the default system history.
                    parCdHistoricoSistema = enuCdHistoricoSistema.enuDespesaOrcamentariaRecAntecipadosCrdCancto
                End If
            Case enumEngrenagem.enuEngrenagem_PagamentoJurosJudicial
                parcdHistoricoPadrao = enuCdHistoricoPadrao.DespesaJurosConfissaoDebito
                parCdHistoricoSistema = parcdHistoricoPadrao
            Case enumEngrenagem.enuEngrenagem_PagamentoDespesaJudicialConfissaoDivida
                parcdHistoricoPadrao = enuCdHistoricoPadrao.DespesaConfisso
                parCdHistoricoSistema = parcdHistoricoPadrao
            Case enumEngrenagem.enuEngrenagem_PagamentoJurosJudicialVinculado
                parCdHistoricoSistema = enuCdHistoricoSistema.enuDespOrcJurosConfissaoDebito
            Case enumEngrenagem.enuEngrenagem_PagamentoDespesaJudicialConfissaoDividaVinculada
                parCdHistoricoSistema = enuCdHistoricoSistema.enuDespOrcConfissaoDebito
            Case enumEngrenagem.enuEngrenagem_CancelamentoRestoPagarProcessado
                parcdHistoricoPadrao = IIf(parLancamentoDebito, enuCdHistoricoPadrao.restoPagoExcluido, enuCdHistoricoPadrao.restoPagoEstornado)
                parCdHistoricoSistema = parcdHistoricoPadrao
            Case enumEngrenagem.enuEngrenagem_CancelamentoRestoPagarNaoProcessado
                ' The condition is negated: the credit side gets restoaPagarCancelado and the
                ' debit side gets restoaPagarCanceladoReaberto.
                parcdHistoricoPadrao = IIf(Not parLancamentoDebito, enuCdHistoricoPadrao.restoaPagarCancelado, enuCdHistoricoPadrao.restoaPagarCanceladoReaberto)
                parCdHistoricoSistema = parcdHistoricoPadrao
            Case enumEngrenagem.enuEngrenagem_RestosPagar_Inscricao
                parcdHistoricoPadrao = enuCdHistoricoPadrao.InscSemPrev_RestoaPagar
                parCdHistoricoSistema = parcdHistoricoPadrao
            Case enumEngrenagem.enuEngrenagem_RestosPagar_Inscricao_Reaberto
                parcdHistoricoPadrao = enuCdHistoricoPadrao.Reaberto_RestosPagarAberto
                parCdHistoricoSistema = parcdHistoricoPadrao

        End Select

        ' verifica se existe histórico definido na regra

        If cDados.FieldByName("cdHistoricoSistemaTela").AsInteger > 0 Then
            ' The screen overrides run after the Select Case, so a positive cdHistoricoSistemaTela
            ' or cdHistoricoPadraoTela wins over any functionality-specific code. Zero or negative
            ' leaves the computed value.
            parCdHistoricoSistema = cDados.FieldByName("cdHistoricoSistemaTela").AsInteger
        End If

        If cDados.FieldByName("cdHistoricoPadraoTela").AsInteger > 0 Then
            parcdHistoricoPadrao = cDados.FieldByName("cdHistoricoPadraoTela").AsInteger
        End If

        ' The movement type is decided separately from the history. Only the two inscription
        ' functionalities get their own types, and for the reopened one the mapping is again
        ' inverted: the credit side gets RestoNaoProcessadoDebito.
        If vCodigoFuncionalidade = enumEngrenagem.enuEngrenagem_RestosPagar_Inscricao Then ' 133
            parCdTipoMovimento = IIf(parLancamentoDebito, enuCdMovimentoPadronizado.enuRestoInscritoDebito, enuCdMovimentoPadronizado.enuRestoInscritoCredito)
        ElseIf vCodigoFuncionalidade = enumEngrenagem.enuEngrenagem_RestosPagar_Inscricao_Reaberto Then
            parCdTipoMovimento = IIf(Not parLancamentoDebito, enuCdMovimentoPadronizado.enuRestoNaoProcessadoDebito, enuCdMovimentoPadronizado.enuRestoNaoProcessadoCredito)
        Else
            ' Every other functionality posts DespesaPaga on the debit side and RestoPagoPago on
            ' the credit side.
            parCdTipoMovimento = IIf(parLancamentoDebito, enuCdMovimentoPadronizado.enuDespesaPaga, enuCdMovimentoPadronizado.enuRestoPagoPago)
        End If

    End Sub

    ' busca o indicador de superavit financeiro
    Private Function funRetornaIndicadorSuperavitFinanceiro(ByVal parnrSequenciaSistema As Integer, ByVal parContaDebito As Boolean) As String

        ' Finds an unreversed Movimento row (idEstorno 0) that shares unit and system sequence
        ' with the movement whose nrSequencia is given. That row must be of type 465 for a debit
        ' side or 464 for a credit side, with account and counterpart oriented the same way. On a
        ' debit side M1.cdContaContabil must equal the current debit account and
        ' M1.cdContrapartida the credit account; the credit side swaps them.
        Dim rsMovimento As VBLibrary.DAORecordset

        ' A zero return from supCreateRecordset is treated as success; otherwise no recordset is
        ' read and the function returns without assigning a value.
        If (Not supCreateRecordset("SELECT M1.idSuperavitFinanceiro" & _
                                   "  FROM Movimento M1, Movimento M2" & _
                                   " WHERE M1.cdUnidadeGestora = M2.cdUnidadeGestora" & _
                                   "   AND M1.nrSequenciaSistema = M2.nrSequenciaSistema" & _
                                   "   AND M1.cdTipoMovimento = " & IIf(parContaDebito, 465, 464) & _
                                   "   AND M1.idEstorno = 0" & _
                                   "   AND M2.cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger & _
                                   "   AND M2.nrSequencia = " & parnrSequenciaSistema & _
                                   "   AND M1.cdContaContabil = " & IIf(Not parContaDebito, cDadosContasContabeis.FieldByName("cdContaCredito").AsInteger, cDadosContasContabeis.FieldByName("cdContaDebito").AsInteger) & _
                                   "   AND M1.cdContrapartida = " & IIf(parContaDebito, cDadosContasContabeis.FieldByName("cdContaCredito").AsInteger, cDadosContasContabeis.FieldByName("cdContaDebito").AsInteger) & _
                                   "   AND M1.idLancamento = " & cDadosContasContabeis.FieldByName("idLancamento").AsInteger & _
                                   "   AND M1.idConjuntoLancamento = " & cDadosContasContabeis.FieldByName("idConjuntoLancamento").AsInteger, 0, Nothing, glbDatabaseMvtoODBC, CType(2, TipoRecordset), 2, _
                                   rsMovimento)) = 0 Then

            ' Only the first row is used. When no row matches or the column is null, the result is
            ' left unassigned, so callers get Nothing rather than a blank string.
            If Not rsMovimento.EOF Then
                If Not IsNull(rsMovimento("idSuperavitFinanceiro").Value) Then
                    funRetornaIndicadorSuperavitFinanceiro = Trim(rsMovimento("idSuperavitFinanceiro").Value)
                End If
            End If
            rsMovimento.Close()

        End If

    End Function

    ' verificar se existe banco de dados de exercício anterior
    ' caso não exite a abertura do BD acusará erro
    Private Function funExisteBDExercicioAnterior(ByVal parTabelaDataBaseAnterior As String) As Boolean

        funExisteBDExercicioAnterior = False

        ' The query reads at most one row, so the result is True whenever the table can be opened,
        ' even if it is empty, and False when opening fails.
        If (Not supCreateRecordset("SELECT TOP 1 1" & _
                                   " FROM " & parTabelaDataBaseAnterior, 128, Nothing, glbDatabaseMvtoODBC, CType(2, TipoRecordset), 2)) = 0 Then
            funExisteBDExercicioAnterior = True
        End If

    End Function

    ' carrega a conta contábil
    Private Function funCarregaContaContabil(ByVal parcdContaContabil As Integer, ByVal parUGMovimento As Short, ByVal pardtMovimento As Date,
                                             ByRef parContaContabil As ContaContabilDTO, ByRef parMensagem As String) As Boolean

        ' Pure delegation to CacheCadastros: the loaded account and any error message come back
        ' through the ByRef parameters, and the Boolean result is passed through unchanged.
        Return CacheCadastros.ObterContaContabil(parcdContaContabil, parUGMovimento, pardtMovimento, parContaContabil, parMensagem)

    End Function

    ''' <summary>
    ''' Returns the lowest idSuperavitFinanceiro, by the ascending ORDER BY with TOP 1, among the
    ''' unit's movements on this account of types 460, 461, 464 or 465. The last argument passed to
    ''' supValorSQL is an empty string.
    ''' </summary>
    Private Function FunObterSuperavitMovimento(ByVal parCodigoUnidadeGestora As Integer, ByVal parCodigoContaContabil As Integer) As String
        Return supValorSQL("SELECT TOP 1 idSuperavitFinanceiro" &
            " FROM Movimento" &
            " WHERE cdUnidadeGestora = " & parCodigoUnidadeGestora &
            " AND cdContaContabil = " & parCodigoContaContabil &
            " AND cdTipoMovimento IN (460,461,464,465)" &
            " ORDER BY idSuperavitFinanceiro",
            512,
            glbDatabaseMvtoODBC,
            "idSuperavitFinanceiro",
            "")

    End Function
    '''<date>18/12/2020</date>
    '''<summary>Determina se o indicador permanente será usado, conforme parâmetros</summary>    
    Private Function FunUtilizaIndicadorPermanenteLiquidacao(ByVal parEhContaDebito As Boolean, ByVal paridLancamento As Integer, ByVal parDtMovimento As Date, ByVal parContaContabil As Integer, ByVal parNivelContabil As String, ByVal parIndicadorSuperavitConta As enumIndicadorSuperavitFinanceiro) As Boolean
        ' Only accounts whose superávit indicator is Mista can use the permanent indicator; any
        ' other indicator returns False at once.
        If parIndicadorSuperavitConta <> enumIndicadorSuperavitFinanceiro.enuIndicadorSuperavitFinanceiro_Mista Then
            Return False
        End If

        ' First rule, valid in any exercise: for normal liquidation of an expense or of processed
        ' restos, a debit account at level-1 value 2 that belongs to the SOF cycle-5 inter-budget
        ' payment group uses the permanent indicator.
        If cDados.FieldByName("idFuncionalidade").AsInteger = enumEngrenagem.enuEngrenagem_NormalDespesaLiquidada OrElse cDados.FieldByName("idFuncionalidade").AsInteger = enumEngrenagem.enuEngrenagem_NormalRestoPagarProcessado Then
            If parEhContaDebito AndAlso funRetornaNivel(parNivelContabil, 1) = 2 Then
                If funPertenceGrupoAssunto(enuGrupoAssunto.enuPagamentoInterOrcamentariaSofCiclo5, parContaContabil) Then
                    Return True
                End If
            End If
        End If

        ' Second rule, only from exercise 2021 in MG, RS or RJ: on the debit side of the same two
        ' functionalities, both the liquidation and the recognition LCP options must be marked for
        ' the entry at dtMovimento. The account must also be outside the intra-budget extra-budget
        ' expense group.
        If glbExercicio >= 2021 Then
            If glbUFPrefeitura = "MG" OrElse glbUFPrefeitura = "RS" OrElse glbUFPrefeitura = "RJ" Then
                If parEhContaDebito Then
                    If cDados.FieldByName("idFuncionalidade").AsInteger = enumEngrenagem.enuEngrenagem_NormalDespesaLiquidada OrElse
                       cDados.FieldByName("idFuncionalidade").AsInteger = enumEngrenagem.enuEngrenagem_NormalRestoPagarProcessado Then
                        If CacheCadastros.OpcaoMarcadaLCP(paridLancamento, parDtMovimento, enumTipoLancamentoPadronizado.enuLancamentoLiquidacao) AndAlso
                           CacheCadastros.OpcaoMarcadaLCP(paridLancamento, parDtMovimento, enumTipoLancamentoPadronizado.enuLancamentoReconhecimento) AndAlso
                           Not funPertenceGrupoAssunto(enuGrupoAssunto.enuIntraORC_DespesaExtraorcamentaria, parContaContabil) Then
                            Return True
                        End If
                    End If
                End If
            End If

        End If

        ' Reached when neither rule matched.
        Return False
    End Function

    '''<date>18/12/2020</date>
    '''<summary>Determina se o indicador permanente será usado, conforme parâmetros</summary>    
    Private Function FunUtilizaIndicadorPermanenteRecursosAntecipados(ByVal parEhContaCredito As Boolean, ByVal parContaContabil As Integer, ByVal parTipoContaLCP As enuTipoContaLCP, ByVal parContaLCP As Integer, ByVal parIndicadorSuperavitConta As enumIndicadorSuperavitFinanceiro) As Boolean

        ' As in the liquidation check, only Mista accounts qualify.
        If parIndicadorSuperavitConta <> enumIndicadorSuperavitFinanceiro.enuIndicadorSuperavitFinanceiro_Mista Then
            Return False
        End If

        ' The single rule here applies only from exercise 2021 in MG, RS or RJ, and only to the
        ' credit side of the extra-budget or chronological-order payments of processed restos.
        If glbExercicio >= 2021 Then
            If glbUFPrefeitura = "MG" OrElse glbUFPrefeitura = "RS" OrElse glbUFPrefeitura = "RJ" Then
                If parEhContaCredito Then
                    If cDados.FieldByName("idFuncionalidade").AsInteger = enumEngrenagem.enuEngrenagem_PagamentoRestoPagarProcessadoExtraOrcamentario OrElse cDados.FieldByName("idFuncionalidade").AsInteger = enumEngrenagem.enuEngrenagem_PagamentoRestoPagarProcessadoOrdemCronologica Then
                        ' The credit account must be the request's cdContaAdiantamento and the LCP
                        ' side must be a common element with account 38. The account must also
                        ' fall outside the intra-budget extra-budget expense group.
                        If cDados.FieldByName("cdContaAdiantamento").AsInteger = parContaContabil AndAlso
                           parTipoContaLCP = enuTipoContaLCP.enuElementoComum AndAlso
                           parContaLCP = 38 Then
                            If Not funPertenceGrupoAssunto(enuGrupoAssunto.enuIntraORC_DespesaExtraorcamentaria, parContaContabil) Then
                                Return True
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' Any unmatched condition, including another UF or an exercise before 2021, returns False.
        Return False
    End Function

End Class
