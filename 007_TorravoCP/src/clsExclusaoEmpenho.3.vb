Imports CP.Geral.Dados.Bll


Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dados
Imports CP.Cripto

Partial Public Class clsExclusaoEmpenho

#Region "IntegracaoLC"
    Private Function funExcluiIntegracaoLC(ByRef parMensagemErro As String) As Boolean

        Dim vSQL As String
        Dim vResultado As Boolean

        ' Extra commitments (idEmpenho = 2, the same kind that Executar sends to the EmpenhoExtra
        ' tables) and sub-commitments have no LC integration to undo, so they count as success.
        If cDados.FieldByName("idEmpenho").AsInteger = 2 OrElse cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger > 0 Then
            Return True
        End If

        Dim servicoLC As IIntegracaoLCServico = New IntegracaoLCServico()
        If Not servicoLC.ExcluirIntegracaoEmpenho(cDados.FieldByName("cdUnidadeGestora").AsInteger,
                                                        cDados.FieldByName("dtAnoEmissao").AsInteger,
                                                        cDados.FieldByName("nrEmpenho").AsString,
                                                        glbDataBaseCPODBC,
                                                        glbDatabaseMvtoODBC,
                                                        vResultado
                                            ) Then
            Return False
        End If

        ' The service sets vResultado. When it is False the LC movement rows are deleted. When it
        ' is True they are kept but unlinked: idAtualizacao goes back to 0, and the year and
        ' number are blanked.
        If Not vResultado Then
            vSQL = "DELETE FROM MovimentoIntegracaoPedidoLC"
        Else
            vSQL = "UPDATE MovimentoIntegracaoPedidoLC SET " &
                        "idAtualizacao = 0, " &
                        "dtAnoEmpenho = 0, " &
                        "nrEmpenho = ' '"
        End If

        ' Only type 1 rows already marked as updated (idAtualizacao = 1) are touched here. Type 2
        ' rows are handled separately below.
        vSQL = vSQL &
                " WHERE idAtualizacao = 1 AND" &
                " idTipoLancamento = 1 AND" &
                " cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger & " AND" &
                " dtAnoEmpenho = " & cDados.FieldByName("dtAnoEmissao").AsInteger & " AND" &
                " nrEmpenho = " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)

        If Not SULibrary.supExecutaSQL(vSQL, , glbDatabaseMvtoODBC) Then
            parMensagemErro = "Erro na atualização do Movimento do Pedido de Empenho no GARMETIX CP."
            Return False
        End If

        ' Type 2 rows are deleted whatever vResultado was and whatever their idAtualizacao is.
        vSQL = "DELETE FROM MovimentoIntegracaoPedidoLC" &
               " WHERE idTipoLancamento = 2 AND" &
               " cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger & " AND" &
               " dtAnoEmpenho = " & cDados.FieldByName("dtAnoEmissao").AsInteger & " AND" &
               " nrEmpenho = " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)

        If Not SULibrary.supExecutaSQL(vSQL, , glbDatabaseMvtoODBC) Then
            parMensagemErro = "Erro na atualização do Movimento do Pedido de Empenho no GARMETIX CP."
            Return False
        End If

        Return True

    End Function
#End Region

#Region "ADM Despesas"
    Public Function funExcluiAdmDespesas(ByRef parMensagemErro As String) As Boolean
        Dim obj_adm As New ADMDespesasSRV()

        Dim vSQL As String = ""
        vSQL = vSQL & " SELECT ID_ADM_PEDIDO_EMPENHO "
        ' The database name comes from glbExercicio, not from the commitment's dtAnoEmissao. For
        ' example, with glbPrefixoSql "X" and exercise 2024 it reads XCPE2024.dbo.EMPENHO.
        vSQL &= " FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.EMPENHO EMP "
        vSQL &= " WHERE EMP.cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
        vSQL &= "   AND EMP.dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsString
        vSQL &= "   AND EMP.nrEmpenho = " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)

        ' The default 0 covers both a missing commitment row and a commitment with no linked ADM
        ' order. Either way nothing is updated.
        Dim prID_ADM_PEDIDO_EMPENHO As Integer = SULibrary.supValorSQL(vSQL, 0, glbDatabaseMvtoODBC, "ID_ADM_PEDIDO_EMPENHO", 0)

        If prID_ADM_PEDIDO_EMPENHO <> 0 Then
            ' Passing String.Empty detaches the order from this commitment instead of deleting the
            ' order.
            If Not obj_adm.Atualizar_Empenho_do_Pedido(prID_ADM_PEDIDO_EMPENHO, String.Empty) Then
                parMensagemErro = "Erro na atualização do Movimento do Pedido de Empenho no Adminstração de Despesas."
                Return False
            End If
        End If

        Return True
    End Function
#End Region

#Region "IntegracaoGD"
    Private Function funExcluiIntegracaoGD(ByRef parMensagemErro As String) As Boolean

        Dim servicoGD As IIntegracaoGestaoDocumentosServico = New IntegracaoGestaoDocumentosServico()
        ' Only budget commitments (idEmpenho = 1) are cancelled in GD. The sub-commitment sequence
        ' is passed, so a sub-commitment cancels only its own documents.
        If cDados.FieldByName("idEmpenho").AsInteger = 1 Then
            If Not servicoGD.Cancelar(cDados.FieldByName("cdUnidadeGestora").AsInteger,
                                                            cDados.FieldByName("dtAnoEmissao").AsInteger,
                                                            cDados.FieldByName("nrEmpenho").AsString,
                                                            cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger,
                                                            glbcdUsuarioAutentica,
                                                            glbDatabaseMvtoODBC,
                                                            parMensagemErro
                                                ) Then
                Return False
            End If
        End If

        Return True

    End Function
#End Region

    ''' <summary>
    ''' Runs the deletions in a fixed order and stops at the first step that returns False. Steps
    ''' that already ran are not reversed by this method. Messages come back through parMensagemErro
    ''' only from the steps that receive it. The others show their own message.
    ''' </summary>
    Public Function Executar(ByRef parMensagemErro As String) As Boolean
        Dim vAtualizaAdmDespesas As Boolean

        If Not funPodeExcluir(parMensagemErro) Then
            Return False
        End If

        ' Evaluated before anything is deleted. The result is used only at the end, to decide
        ' whether funExcluiMovimento runs.
        vAtualizaAdmDespesas = CarregarSequenciaMovimentos()

        'Exclui movimento de cheques
        If Not funExcluiChequeBordero() Then
            'função já apresenta a mensagem
            Return False
        End If

        'Insere os Logs
        If Not funInsereLog(parMensagemErro) Then
            'função já apresenta a mensagem
            Return False
        End If

        'Exclui Integraçao GD
        If Not funExcluiIntegracaoGD(parMensagemErro) Then
            'função já apresenta a mensagem
            Return False
        End If

        'Exclui o saldo do fornecedor se houver (fornecedor anterior da nota fiscal realizada)
        'Isto ocorre somente quando for empenho estimativo 
        'Atualiza saldo do fornecedor
        If Not funAtualizaSaldoFornecedor() Then
            'função já apresenta a mensagem
            Return False
        End If

        'Exclui da tabela de notas a serem impressasd
        If Not funExcluiNotaAImprimir() Then
            'função já apresenta a mensagem
            Return False
        End If

        'Exclui Historico Movimento
        If Not funExcluiMovimentoAutenticacao() Then
            'função já apresenta a mensagem
            Return False
        End If

        'Exclui Complemento Histórico
        If Not funExcluiComplementoHistorico() Then
            'função já apresenta a mensagem
            Return False
        End If

        'Exclui OP
        If Not funExcluiOP() Then
            'função já apresenta a mensagem
            Return False
        End If

        'Exclui Valores Empenho
        If Not funExcluiValoresEmpenho() Then
            'função já apresenta a mensagem
            Return False
        End If

        If Not funExcluiIntegracaoLC(parMensagemErro) Then
            'função já apresenta a mensagem
            Return False
        End If

        If Not funExcluiAdmDespesas(parMensagemErro) Then
            'função já apresenta a mensagem
            Return False
        End If

        'Exclui os Itens do Empenho
        If Not funExcluiTabela("ItensEmpenho", True, True) Then
            'função já apresenta a mensagem
            Return False
        End If

        'Exclui parcelas
        If Not funExcluiTabela("Parcelas", True) Then
            'função já apresenta a mensagem
            Return False
        End If

        'Exclui RetencaoEmpenho
        If Not funExcluiTabela("RetencaoEmpenho", True, True) Then
            'função já apresenta a mensagem
            Return False
        End If

        'Exclui movimento de vencimento
        If Not funExcluiTabela("MovimentoVencimentoEmpenho", True, , "inVencimento in " & If(cDados.FieldByName("idEmpenho").AsInteger = 2, "(4)", If(cDados.FieldByName("dtAnoEmissao").AsInteger = glbExercicio, "(1)", "(2,3)"))) Then
            'função já apresenta a mensagem
            Return False
        End If

        'Exclui saldo de vencimento
        If Not funExcluiTabela("SaldoVencimentoEmpenho", True, , "inVencimento in " & If(cDados.FieldByName("idEmpenho").AsInteger = 2, "(4)", If(cDados.FieldByName("dtAnoEmissao").AsInteger = glbExercicio, "(1)", "(2,3)"))) Then
            'função já apresenta a mensagem
            Return False
        End If

        'Exclui saldo de pagamento
        If Not funExcluiTabela("SaldoPagamentoEmpenho", True, , "inVencimento in " & If(cDados.FieldByName("idEmpenho").AsInteger = 2, "(4)", If(cDados.FieldByName("dtAnoEmissao").AsInteger = glbExercicio, "(1)", "(2,3)"))) Then
            'função já apresenta a mensagem
            Return False
        End If

        ' The three vencimento deletions just above pick inVencimento by kind and year: extra
        ' commitments use (4), commitments issued in the current exercise use (1), and earlier
        ' years use (2,3). For example, exercise 2024 with a budget commitment from 2023 gives
        ' "inVencimento in (2,3)". From here on, budget commitments (idEmpenho = 1) clear their
        ' own tables. Every other value removes only the EXTRA retention and the EmpenhoExtra row.
        If cDados.FieldByName("idEmpenho").AsInteger = 1 Then
            'Exclui movimento de fonte de recurso
            If Not funExcluiTabela("MovimentoFonteRecurso", True) Then
                'função já apresenta a mensagem
                Return False
            End If

            'Exclui o sub controle
            If Not funExcluiTabela("SubEmpenho", True) Then
                'função já apresenta a mensagem
                Return False
            End If

            'Exclui o SubempenhoResto Pago
            If Not funExcluiTabela("SubempenhoRestosPago", True) Then
                'função já apresenta a mensagem
                Return False
            End If

            ' The Empenho row itself goes only when the main commitment is deleted. Deleting a
            ' sub-commitment keeps the parent, and funCorrigeMontagemPagar later updates that
            ' parent row.
            If cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger = 0 Then

                'Exclui empenho
                If Not funExcluiTabela("Empenho", False) Then
                    'função já apresenta a mensagem
                    Return False
                End If
            End If

            'Exclui controles e status de integração
            If Not funExcluiTabela("MovimentoIntegracaoStatus", True) Then
                'função já apresenta a mensagem
                Return False
            End If

            'Estadual
            If Not funExcluiTabela("PPAContasControleEmpenho", False, , "dtexercicio = " & glbExercicio, enuBancoFinanceira.PL) Then
                'função já apresenta a mensagem
                Return False
            End If

            ' This table lives in the ES database, just as the PPA control above lives in PL and
            ' is filtered by the current exercise.
            If Not funExcluiTabela("ES_DoctosEmpenho", True, , , enuBancoFinanceira.TC) Then
                'função já apresenta a mensagem
                Return False
            End If

            'Excluir itens de documento de liquidação
            'Esta exclusão é possível apenas não sendo cnab, codigos de barra ou integração da GD.
            If Not ExcluirDocumentoLiquidacao(cDados.FieldByName("cdUnidadeGestora").AsInteger, 0, cDados.FieldByName("dtAnoEmissao").AsInteger, _
                                              cDados.FieldByName("nrEmpenho").AsString, cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger, Nothing) Then
                Return False
            End If

            ' The state-specific document tables are chosen by glbUFPrefeitura. Each is matched on
            ' dtAnoEmpenho instead of dtAnoEmissao.
            If glbUFPrefeitura = "RJ" Then

                If Not funExcluiTabela("RJ_DocumentoNotaFiscal", True, True, , enuBancoFinanceira.TC, "dtAnoEmpenho") Then
                    'função já apresenta a mensagem
                    Return False
                End If

                If Not funExcluiTabela("RJ_DocumentoRecibo", True, True, , enuBancoFinanceira.TC, "dtAnoEmpenho") Then
                    'função já apresenta a mensagem
                    Return False
                End If

                If Not funExcluiTabela("RJ_DocumentoBilhete", True, True, , enuBancoFinanceira.TC, "dtAnoEmpenho") Then
                    'função já apresenta a mensagem
                    Return False
                End If

                If Not funExcluiTabela("RJ_DocumentoFolhaPagto", True, True, , enuBancoFinanceira.TC, "dtAnoEmpenho") Then
                    'função já apresenta a mensagem
                    Return False
                End If

                If Not funExcluiTabela("RJ_DocumentoDiarias", True, True, , enuBancoFinanceira.TC, "dtAnoEmpenho") Then
                    'função já apresenta a mensagem
                    Return False
                End If

                If Not funExcluiTabela("RJ_DocumentoDiversos", True, True, , enuBancoFinanceira.TC, "dtAnoEmpenho") Then
                    'função já apresenta a mensagem
                    Return False
                End If
            ElseIf glbUFPrefeitura = "SC" Then
                'Federal
                If Not funExcluiTabela("SC_DocumentoNotaFiscal", True, True, , enuBancoFinanceira.TC, "dtAnoEmpenho") Then
                    'função já apresenta a mensagem
                    Return False
                End If

                If Not funExcluiTabela("SC_DocumentoRecibo", True, True, , enuBancoFinanceira.TC, "dtAnoEmpenho") Then
                    'função já apresenta a mensagem
                    Return False
                End If

                If Not funExcluiTabela("SC_DocumentoBilhete", True, True, , enuBancoFinanceira.TC, "dtAnoEmpenho") Then
                    'função já apresenta a mensagem
                    Return False
                End If

                If Not funExcluiTabela("SC_DocumentoFolhaPagto", True, True, , enuBancoFinanceira.TC, "dtAnoEmpenho") Then
                    'função já apresenta a mensagem
                    Return False
                End If

                If Not funExcluiTabela("SC_DocumentoDiarias", True, True, , enuBancoFinanceira.TC, "dtAnoEmpenho") Then
                    'função já apresenta a mensagem
                    Return False
                End If

                If Not funExcluiTabela("SC_DocumentoDiversos", True, True, , enuBancoFinanceira.TC, "dtAnoEmpenho") Then
                    'função já apresenta a mensagem
                    Return False
                End If
            End If

            If Not funExcluiTabela("DespesaNova", False) Then
                'função já apresenta a mensagem
                Return False
            End If

        Else
            'Exclui a retenção efetuada no EXTRA
            If Not funExcluiTabela("RetencaoFonteDocExtra", False) Then
                'função já apresenta a mensagem
                Return False
            End If

            'Exclui o empenho
            If Not funExcluiTabela("EmpenhoExtra", False) Then
                'função já apresenta a mensagem
                Return False
            End If

        End If

        ' The RP retention detail exists only for ES.
        If glbUFPrefeitura = "ES" Then
            If Not funExcluiTabelaDetalhamentoRetencaoRP() Then
                Return False
            End If
        End If

        ' MovimentoRestos is cleared only when the whole commitment is deleted, never for a single
        ' sub-commitment.
        If cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger = 0 Then
            'Exclui MoviemntoRestos
            If Not funExcluiTabela("MovimentoRestos", True, True) Then
                'função já apresenta a mensagem
                Return False
            End If
        End If

        If Not funExcluiTabela("SC_DocumentoBilhete", True, True, , enuBancoFinanceira.TC, "dtAnoEmpenho") Then
            'função já apresenta a mensagem
            Return False
        End If

        If Not funExcluiTabela("SC_DocumentoDiarias", True, True, , enuBancoFinanceira.TC, "dtAnoEmpenho") Then
            'função já apresenta a mensagem
            Return False
        End If

        If Not funExcluiTabela("SC_DocumentoDiversos", True, True, , enuBancoFinanceira.TC, "dtAnoEmpenho") Then
            'função já apresenta a mensagem
            Return False
        End If

        If Not funExcluiTabela("SC_DocumentoFolhaPagto", True, True, , enuBancoFinanceira.TC, "dtAnoEmpenho") Then
            'função já apresenta a mensagem
            Return False
        End If

        If Not funExcluiTabela("SC_DocumentoNotaFiscal", True, True, , enuBancoFinanceira.TC, "dtAnoEmpenho") Then
            'função já apresenta a mensagem
            Return False
        End If

        If Not funExcluiTabela("SC_DocumentoRecibo", True, True, , enuBancoFinanceira.TC, "dtAnoEmpenho") Then
            'função já apresenta a mensagem
            Return False
        End If

        If Not funExcluiTabela("RJ_DocumentoBilhete", True, True, , enuBancoFinanceira.TC, "dtAnoEmpenho") Then
            'função já apresenta a mensagem
            Return False
        End If

        If Not funExcluiTabela("RJ_DocumentoDiarias", True, True, , enuBancoFinanceira.TC, "dtAnoEmpenho") Then
            'função já apresenta a mensagem
            Return False
        End If

        If Not funExcluiTabela("RJ_DocumentoDiversos", True, True, , enuBancoFinanceira.TC, "dtAnoEmpenho") Then
            'função já apresenta a mensagem
            Return False
        End If

        If Not funExcluiTabela("RJ_DocumentoFolhaPagto", True, True, , enuBancoFinanceira.TC, "dtAnoEmpenho") Then
            'função já apresenta a mensagem
            Return False
        End If

        If Not funExcluiTabela("RJ_DocumentoNotaFiscal", True, True, , enuBancoFinanceira.TC, "dtAnoEmpenho") Then
            'função já apresenta a mensagem
            Return False
        End If

        If Not funExcluiTabela("RJ_DocumentoRecibo", True, True, , enuBancoFinanceira.TC, "dtAnoEmpenho") Then
            'função já apresenta a mensagem
            Return False
        End If

        'Exclui itens do empenho da ultima INICIO
        If glbExercicio < 2016 Then
            ' DoctosEmpenho is deleted only while the exercise is earlier than 2016.
            If Not funExcluiTabela("DoctosEmpenho", True, True) Then
                'função já apresenta a mensagem
                Return False
            End If
        End If
        'Exclui itens do empenho da ultima FIM
        'Rotina para excluir controle retenção do empenho
        Dim cControleRetencao As New clsControleRetencao

        ' nrEmpenho and nrEmpenhoFinal hold the same number, so the retention control sees a range
        ' of exactly one commitment, dated today.
        With cControleRetencao
            .cdUnidadeGestora = cDados.FieldByName("cdUnidadeGestora").AsInteger
            .dtAnoEmissao = cDados.FieldByName("dtAnoEmissao").AsInteger
            .nrEmpenho = cDados.FieldByName("nrEmpenho").AsString
            .nrEmpenhoFinal = cDados.FieldByName("nrEmpenho").AsString
            .nrSequenciaSubEmpenho = cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger
            .idEmpenho = cDados.FieldByName("idEmpenho").AsInteger
            .dtMovimento = Today
        End With

        If Not cControleRetencao.ExcluiEmpenho Then
            Return False
        End If

        ' Justifications are kept only for RJ, so only RJ removes them.
        If glbUFPrefeitura = "RJ" Then
            Dim service As JustificativaEmpenhoServico = New JustificativaEmpenhoServico()
            Dim viewModel As GARMETIX.Financeira.CP.Aplicacao.JustificativaEmpenhoViewModel = New JustificativaEmpenhoViewModel()
            viewModel.CodigoUnidadeGestora = cDados.FieldByName("cdUnidadeGestora").AsInteger
            viewModel.AnoEmissao = cDados.FieldByName("dtAnoEmissao").AsInteger
            viewModel.NumeroEmpenho = cDados.FieldByName("nrEmpenho").AsString
            If (Not service.Remover(viewModel, glbDatabaseMvtoODBC)) Then
                Return False
            End If
        End If

        If vAtualizaAdmDespesas Then
            'Exclui a previsãoao Nota de Recebimento
            If Not funExcluiMovimento(parMensagemErro) Then
                'função já apresenta a mensagem
                Return False
            End If
        End If

        ' Runs after all the dependent rows are gone, and only matters for budget sub-commitments.
        If Not funCorrigeMontagemPagar() Then
            'função já apresenta a mensagem
            Return False
        End If

        ' Renumbering comes after every deletion, so the commitment being removed no longer takes
        ' part.
        If Not funAtualizaNumeracaoEmpenho() Then
            'função já apresenta a mensagem
            Return False
        End If

        ' The balance check is last and applies only to a main commitment with an expense
        ' (cdDespesa > 0). It sees the balance as the preceding steps left it. A sub-commitment
        ' never triggers it.
        If cDados.FieldByName("cdDespesa").AsInteger > 0 AndAlso cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger = 0 Then
            If Not funSaldoDisponivelDespesaMaiorIgualZero(cDados.FieldByName("cdUnidadeGestora").AsInteger, cDados.FieldByName("cddespesa").AsInteger) Then
                parMensagemErro = "Valor do movimento excederá o saldo disponível da despesa, deixando-a negativa. Processo Cancelado!"
                Return False
            End If
        End If

        Return True
    End Function

    Private Function funSaldoDisponivelDespesaMaiorIgualZero(ByVal parUnidadeGestora As Integer, ByVal parDespesa As Integer) As Boolean

        Dim vrVlSaldoDisponivelDespesa As Double

        ' Sums every QuerySaldoDespesa row for the unit and expense.
        Dim vSQL As VBLibrary.AutoStringBuilder = " SELECT Sum(vlSaldoDisponivel) AS vlSaldoDisponivel"
        vSQL += " From QuerySaldoDespesa"
        vSQL += " Where cdUnidadeGestora = " & parUnidadeGestora
        vSQL += " And cdDespesa = " & parDespesa

        ' With no rows the default 0 is returned, which counts as a non-negative balance.
        vrVlSaldoDisponivelDespesa = SULibrary.supValorSQL(vSQL, 512, glbDatabaseMvtoODBC, "vlSaldoDisponivel", 0)
        ' Zero passes. Only a strictly negative balance blocks the deletion.
        If vrVlSaldoDisponivelDespesa < 0 Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' When a sub-commitment is removed and its parent has nothing liquidated, resets the parent's
    ''' cdContaExercicioAPagar to 0.
    ''' </summary>
    Private Function funCorrigeMontagemPagar() As Boolean

        Dim vrValorLiquidado As Double
        Dim rst2 As VBLibrary.DAORecordset = Nothing

        'Somente na exclusão de subempenho
        If cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger = 0 Or cDados.FieldByName("idEmpenho").AsInteger = 2 Then
            ' The existing rule also skips extra commitments (idEmpenho = 2), not only main ones.
            Return True
        End If

        ' Reads the parent row (nrSequenciaSubempenho = 0), not the sub-commitment being deleted.
        Dim vSQL As String = "Select vlLiquidado" & _
                             " From ValoresEmpenho" & _
                             " Where cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger & _
                             " AND dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger & _
                             " AND nrEmpenho = " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString) & _
                             " AND nrSequenciaSubempenho = 0"

        If Not SULibrary.supCreateRecordset(vSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.vbRSADFORWARD, SULibrary.glbPlataforma, rst2) Then
            Return False
        End If

        ' With no parent values row, nothing is changed and the method still succeeds.
        If Not rst2.EOF Then
            vrValorLiquidado = rst2("vlLiquidado").Value

            If vrValorLiquidado = 0 Then
                ' The UPDATE matches on unit, year and number only, so it hits every Empenho row
                ' with that key.
                vSQL = "UPDATE Empenho SET cdContaExercicioAPagar = 0" & _
                       " Where cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger & _
                       " AND dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger & _
                       " AND nrEmpenho = " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)

                ' The UPDATE goes through supCreateRecordset in vbRSUPDATE mode instead of
                ' supExecutaSQL.
                If Not SULibrary.supCreateRecordset(vSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.vbRSUPDATE, SULibrary.glbPlataforma) Then
                    Return False
                End If
            End If
        End If

        rst2.Close()
        Return True

    End Function

End Class
