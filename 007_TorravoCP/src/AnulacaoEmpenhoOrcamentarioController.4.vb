' Records the annulment of a budget commitment ("empenho") by running a fixed chain of database
' writes from Gravar, where each step returns a Boolean and the first False ends the chain with
' False. When Anulacao is set, Gravar writes a history complement, reverses the liquidation and
' writes the movement before updating schedule, balances, obligations and the log. Otherwise it
' only rewrites dtMesConciliacao on an existing movement. The steps share state through controller
' fields: GravaComplHistorico sets _locnrHistDisponivel, and funGravaMovimentoAnulacao sets
' _LocSequenciaMovimento and, in one cost-centre mode, _locSeqCentroCusto. GravaCentroCusto then
' moves cost-centre balances and flags them as reversed once they net to zero.
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary

Partial Public Class AnulacaoEmpenhoOrcamentarioController

    'Variável que armazena conteudo do formulario Parametros


    Function Gravar(parImprimeNota As Boolean) As Boolean

        ' Any exception from the steps below is caught at the end, passed to TratamentoExcecoes
        ' and turned into False. The writes that already ran are not undone anywhere in this
        ' method.
        Try
            ' Bloqueia acessos multiusuários pois um usuário está gravando ou desfazendo
            sugBloqueiaAcessoMultiUsuario()

            ' The Anulacao branch creates new records. The other branch creates nothing and only
            ' adjusts the movement row that already exists.
            If Anulacao Then 'verifica se é uma anulação de empenho
                'Atualiza a Data do Movimento
                If Not fugAtualizaDataMovimento(AnulacaoEmpenhoViewModel.DataMovimento) Then
                    ' This failure does not return here. The text goes to
                    ' sugRepassaMensagemExcecao, and the save continues unless that call raises.
                    TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível atualizar a data Do movimento.")
                End If

                'Grava Historico
                If Trim(AnulacaoEmpenhoViewModel.DescricaoHistorico) <> "" Then
                    ' A history complement is written only when the description is not blank after
                    ' Trim. When it is skipped, _locnrHistDisponivel keeps whatever value it
                    ' already held, and the movement and schedule steps read that value.
                    If Not GravaComplHistorico() Then
                        Return False
                    End If
                End If

                'Estorna a liquidação do empenho
                Dim msgErroLiquidacao As String = ""
                ' msgErroLiquidacao carries the callee's error text back, so the front end gets
                ' the specific reason through Mensagem instead of a generic failure.
                If Not funEstornaEmLiquidacao(msgErroLiquidacao) Then
                    ' caso a exceção seja acionada dentro desse método; foi repassada mensagem do erro para ser tratada no front
                    Mensagem(msgErroLiquidacao)
                    Return False
                End If
                If Not GravaMovimento() Then
                    Return False
                End If

            Else
                ' The update below runs only for a December movement date, a movement type of
                ' "Anulação" and a sequence already above zero. In every other case this branch
                ' writes nothing.
                If Month(AnulacaoEmpenhoViewModel.DataMovimento) = 12 Then
                    If _locTipoMovimento = "Anulação" Then
                        If _LocSequenciaMovimento > 0 Then
                            Dim sql As AutoStringBuilder = "Update Movimento Set "

                            ' The outer test already fixed the month at 12, so only
                            ' AnulacaoPorInsuficiencia chooses between 99 and 0. This is the same
                            ' rule funGravaMovimentoAnulacao uses when it inserts a movement.
                            If Month(AnulacaoEmpenhoViewModel.DataMovimento) = 12 And AnulacaoEmpenhoViewModel.AnulacaoPorInsuficiencia Then
                                sql &= "dtMesConciliacao = 99"
                            Else
                                sql &= "dtMesConciliacao = 0"
                            End If

                            ' The filter is the movement sequence plus the managing unit, so only
                            ' that one movement row of the unit changes.
                            sql &= " Where nrSequencia = " & _LocSequenciaMovimento
                            sql &= " AND cdUnidadeGestora = " & _locCdUG

                            If Not supExecutaSQL(sql, 2048, glbDatabaseMvtoODBC) Then
                                Return False
                            End If
                        End If
                    End If
                End If
            End If
            ' With this flag set, the balance later handed to GravarNotadeAnulacao is the value
            ' the user typed, not the computed one.
            If _HabilitarSaldoDotacao Then    'Anulação de Empenho Secundária sem orçamento
                _locSaldoDespesa = _locSaldoDespesaDigitado
            End If
            'Grava Itens do empenho
            If Not _MesEmissaoBloqueado Then
                ' Items are written only when the month of issue is not blocked. A blocked month
                ' skips this step and the save goes on.
                If Not GravaItemEmpenho() Then
                    Return False
                End If
            End If

            'Grava Saldo CentroCusto
            If Not GravaCentroCusto() Then
                Return False
            End If

            Dim msgErro As String = ""
            ' This step runs on both branches. It uses _LocSequenciaMovimento, which the movement
            ' write may have replaced, and the date that funRetornaDataMovimentoAnulacao derives
            ' from that sequence.
            If Not fugGravaMovimentoPessoa(AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora, AnulacaoEmpenhoViewModel.EmpenhoViewModel.dtAnoEmissao, AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho, _LocSequenciaMovimento, 1, funRetornaDataMovimentoAnulacao(_LocSequenciaMovimento), msgErro) Then 'cdComponenteImportado = 1 (o registro éoriundo de uma importaçãoo), 0 (o registro não foi importado)
                ' caso a exceção seja acionada dentro desse método; foi repassada mensagem do erro para ser tratada no front
                Mensagem(msgErro)
                Return False
            End If

            'Verifica se é uma anulação por Insuficiencia de Saldo
            If Anulacao Then 'verifica se é uma anulação de empenho
                ' Schedule lines are updated only when the annulment uses a schedule, and only
                ' after the movement exists.
                If AnulacaoEmpenhoViewModel.UsaCronograma Then
                    'Cronograma de Despesa computado pela Rotina - Roteiro de Contabilização

                    Dim cd_Orgao_Cronograma As Short
                    Dim cd_Unidade_Cronograma As Short
                    Dim cd_Depto_Cronograma As Short

                    ' With a secondary expense, the organisational codes come from the principal
                    ' expense rather than from the commitment's own expense. The configured level
                    ' decides how many codes are filled. For example, enuUsaCronogramaOrgao fills
                    ' only the body code, and the unit and department codes stay at the Short
                    ' default of 0.
                    If AnulacaoEmpenhoViewModel.EmpenhoViewModel.UsaDespesaSecundaria Then
                        If _idUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgao Then
                            cd_Orgao_Cronograma = AnulacaoEmpenhoViewModel.DespesaPrincial.CodigoOrgao
                        ElseIf _idUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Then
                            cd_Orgao_Cronograma = AnulacaoEmpenhoViewModel.DespesaPrincial.CodigoOrgao
                            cd_Unidade_Cronograma = AnulacaoEmpenhoViewModel.DespesaPrincial.CodigoUnidadeOrcamentaria
                        ElseIf _idUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                            cd_Orgao_Cronograma = AnulacaoEmpenhoViewModel.DespesaPrincial.CodigoOrgao
                            cd_Unidade_Cronograma = AnulacaoEmpenhoViewModel.DespesaPrincial.CodigoUnidadeOrcamentaria
                            cd_Depto_Cronograma = AnulacaoEmpenhoViewModel.DespesaPrincial.CodigoUnidadeExecutora
                        End If
                    Else
                        If _idUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgao Then
                            cd_Orgao_Cronograma = AnulacaoEmpenhoViewModel.EmpenhoViewModel.Despesa.CodigoOrgao
                        ElseIf _idUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Then
                            cd_Orgao_Cronograma = AnulacaoEmpenhoViewModel.EmpenhoViewModel.Despesa.CodigoOrgao
                            cd_Unidade_Cronograma = AnulacaoEmpenhoViewModel.EmpenhoViewModel.Despesa.CodigoUnidadeOrcamentaria
                        ElseIf _idUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                            cd_Orgao_Cronograma = AnulacaoEmpenhoViewModel.EmpenhoViewModel.Despesa.CodigoOrgao
                            cd_Unidade_Cronograma = AnulacaoEmpenhoViewModel.EmpenhoViewModel.Despesa.CodigoUnidadeOrcamentaria
                            cd_Depto_Cronograma = AnulacaoEmpenhoViewModel.EmpenhoViewModel.Despesa.CodigoUnidadeExecutora
                        End If
                    End If

                    Dim NaturezaDespesa As String
                    NaturezaDespesa = Replace(AnulacaoEmpenhoViewModel.EmpenhoViewModel.Despesa.CodigoNaturezaDespesa, ".", "")

                    Dim i As Integer
                    ' The schedule array is read from index 1. An array with UBound 0 yields no
                    ' iterations, and months with a zero value are skipped.
                    For i = 1 To UBound(_locCronograma)
                        If _locCronograma(i).vlCronograma <> 0 Then
                            Dim msgErroCronograma As String = ""
                            ' The two calls differ only in the resource source and the ninth
                            ' argument. When _locCdAplicacaoDespesaZero is set, the source goes
                            ' through CInt and 0 is passed in place of the commitment's
                            ' application code. Both calls still pass cdAplicacao in the later
                            ' position.
                            If _locCdAplicacaoDespesaZero Then
                                If Not funAtualizaCronograma(433, AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora, _locCronograma(i).dtMesCronograma, AnulacaoEmpenhoViewModel.DataMovimento, cd_Orgao_Cronograma, cd_Unidade_Cronograma, cd_Depto_Cronograma, CInt(AnulacaoEmpenhoViewModel.CdFonteRecurso), 0, CShort(Mid(NaturezaDespesa, 2, 1)), AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho, 0, _locnrHistDisponivel, _LocSequenciaMovimento, _locSeqMovSistema, _locCronograma(i).vlCronograma, AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdAplicacao, 0, 0, 0, msgErroCronograma) Then
                                    Return False
                                End If
                            Else
                                If Not funAtualizaCronograma(433, AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora, _locCronograma(i).dtMesCronograma, AnulacaoEmpenhoViewModel.DataMovimento, cd_Orgao_Cronograma, cd_Unidade_Cronograma, cd_Depto_Cronograma, AnulacaoEmpenhoViewModel.CdFonteRecurso, AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdAplicacao, CShort(Mid(NaturezaDespesa, 2, 1)), AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho, 0, _locnrHistDisponivel, _LocSequenciaMovimento, _locSeqMovSistema, _locCronograma(i).vlCronograma, AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdAplicacao, 0, 0, 0, msgErroCronograma) Then
                                    Return False
                                End If
                            End If
                        End If
                    Next
                End If

                ' The principal expense balance is always written. The secondary balance follows
                ' only when a secondary expense code above zero is present, and the supplier
                ' balance and the commitment values come after that.
                If Not GravaSaldoDespesa() Then
                    Return False
                End If

                If _locCdDespesaSecundaria > 0 Then
                    If Not GravaSaldoDespesaSecundaria() Then
                        Return False
                    End If
                End If

                If Not GravaSaldoFornecedor() Then
                    Return False
                End If

                If Not GravaValoresEmpenhoOrc() Then
                    Return False
                End If

                ' Competence obligations are inserted before the branch below, which reads
                ' _locDadosObrigacaoPorCompetencia.Count.
                If Not funInsereObrigacaoCompetencia() Then
                    Return False
                End If
                Dim msgErroEngrenagem As String = ""
                Dim lRetorno As Boolean
                ' If the commitment has a recognised obligation and competence data was collected,
                ' the obligations are grouped for this movement. In every other case the
                ' eAnulacaoDespesa engine is called with the annulled value.
                If AnulacaoEmpenhoViewModel.EmpenhoViewModel.idObrigacaoReconhecida = 1 AndAlso _locDadosObrigacaoPorCompetencia.Count > 0 Then
                    'Chama Rotina para agrupar obrigações e inserir na Despesa Obrigação
                    If Not funAgrupaObrigacoes(_LocSequenciaMovimento, lRetorno) Then
                        Return False
                    End If
                Else
                    ' passada mensagem do erro para ser tratada no front
                    If Not funChamaEngrenagem(enumEngrenagem.eAnulacaoDespesa, _LocSequenciaMovimento, 0, AnulacaoEmpenhoViewModel.vlAnulacao, lRetorno) Then
                        Return False
                    End If
                End If

                ' The bidding/order integration is updated only when integration is enabled and
                ' this commitment takes part in it.
                If _locUtilizaIntegracaoLC Then
                    If _locEmpenhoIntegracaoLC Then
                        If Not AtualizaIntLicitacaoPedido() Then
                            msgErroEngrenagem = _Mensagens
                            Return False
                        End If
                    End If
                End If

                ' Builds the log service text, with the value shown to two decimals and group
                ' separators. For example, commitment 15, expense 7 and value 1234.5 give
                ' "Empenho: nº 15 Despesa:7 Valor:" followed by 1234.5 formatted with the current
                ' culture's separators.
                glbFuncao = cDescricaoLog
                glbServico = "Empenho: nº " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho & _
                             " Despesa:" & AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdDespesa & _
                             " Valor:" & Format(AnulacaoEmpenhoViewModel.vlAnulacao, "###,###,###,##0.00")
                If Not funIncluiLog(AnulacaoEmpenhoViewModel.DataMovimento, glbFuncao, glbServico, "A") Then
                    Return False
                End If
            End If
            'Grava Nota de Anulação
            If UBound(_locItemEmpenho) > 0 Then
                ' The note is written only when items exist, since UBound > 0 because items start
                ' at index 1. It is also written only when the commitment is not listed as direct,
                ' or when printing was requested.
                If Not _locListaEmpenhoDireto OrElse (_locListaEmpenhoDireto AndAlso parImprimeNota) Then
                    If Not GravarNotadeAnulacao(AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora, AnulacaoEmpenhoViewModel.EmpenhoViewModel.dtAnoEmissao, AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho, AnulacaoEmpenhoViewModel.DataMovimento, AnulacaoEmpenhoViewModel.vlAnulacao, _locCdDespesaPrincipal, _locSaldoDespesa, _locTipoMovimento, _LocSequenciaMovimento, _locUGConfigFormulario) Then
                        Return False
                    End If
                End If
            End If

            ' For "PR", every annulment updates the daily-expense documents keyed by the system
            ' sequence.
            If _UFPrefeitura = "PR" Then
                If Anulacao Then
                    If Not Atualiza_DocumentosDiarias_PR(AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora, AnulacaoEmpenhoViewModel.EmpenhoViewModel.dtAnoEmissao, AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho, AnulacaoEmpenhoViewModel.vlAnulacao, _locSeqMovSistema) Then Return False
                End If
            End If

            ' When printing is requested, a note sequence exists and the commitment type is 1, the
            ' same "PR" update runs a second time, keyed by _locSequenciaNota instead.
            If parImprimeNota Then
                If _locSequenciaNota <> 0 Then
                    If _UFPrefeitura = "PR" Then
                        If Anulacao Then
                            If AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdTipoEmpenho = 1 Then
                                If Not Atualiza_DocumentosDiarias_PR(AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora, AnulacaoEmpenhoViewModel.EmpenhoViewModel.dtAnoEmissao, AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho, AnulacaoEmpenhoViewModel.vlAnulacao, _locSequenciaNota) Then Return False
                            End If
                        End If
                    End If
                End If
            End If
            ' True is reached only when every step above succeeded.
            Return True
        Catch ex As Exception
            ' Exceção repassada para ser tratada no front (Método chamado na camada de interface com o ajax)
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Inserts one movement row for the annulment, storing parSequenciaAnulacao in cdEmenta. It
    ''' then copies the sequence numbers generated by Executar into controller fields that later
    ''' steps of Gravar use as keys.
    ''' </summary>
    Private Function funGravaMovimentoAnulacao(parSequenciaAnulacao As Integer) As Boolean
        'Grava Movimento Anulação ou Reforço
        Dim lObjMovimento As New clsMovimento()
        With lObjMovimento
            .DescricaoLog = cDescricaoLog

            ' The movement type is set, and the container initialised, before any field is
            ' assigned through Data.
            .TipoMovimento = enumMovimento.enuMovimento
            .InicializaContainer()
            .Data("dtMovimento").AsDate = AnulacaoEmpenhoViewModel.DataMovimento
            .Data("cdDespesa").AsInteger = _locCdDespesaPrincipal
            .Data("cdDespesaSecundaria").AsInteger = _locCdDespesaSecundaria
            .Data("cdObjetoDespesa").AsInteger = AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdObjetoDespesa
            .Data("dtAnoEmissao").AsInteger = AnulacaoEmpenhoViewModel.EmpenhoViewModel.dtAnoEmissao
            .Data("nrEmpenho").AsString = AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho
            .Data("idEmpenho").AsInteger = _locidEmpenho
            .Data("cdFornecedor").AsInteger = AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdFornecedor
            .Data("cdTipoMovimento").AsInteger = 433
            .Data("cdHistoricoPadrao").AsInteger = AnulacaoEmpenhoViewModel.CodigoHistorico
            ' The annulled amount is stored as a positive value. The reversal is expressed by the
            ' movement type rather than by the sign.
            .Data("vlMovimento").AsCurrency = AnulacaoEmpenhoViewModel.vlAnulacao
            .Data("nrComplHistorico").AsInteger = _locnrHistDisponivel

            ' This is the month of the original commitment's issue, not of the annulment date.
            .Data("dtMesEmissaoEmpenho").AsInteger = Month(AnulacaoEmpenhoViewModel.EmpenhoViewModel.dtEmissaoEmpenho)

            ' dtMesConciliacao becomes 99 only for a December annulment flagged as insufficiency,
            ' and 0 in all other cases. The existing-row update in Gravar applies the same rule.
            If Month(AnulacaoEmpenhoViewModel.DataMovimento) = 12 Then
                If AnulacaoEmpenhoViewModel.AnulacaoPorInsuficiencia Then
                    .Data("dtMesConciliacao").AsInteger = 99
                Else
                    .Data("dtMesConciliacao").AsInteger = 0
                End If

            Else
                .Data("dtMesConciliacao").AsInteger = 0
            End If

            .Data("vlReservado").AsCurrency = 0
            .Data("cdEmenta").AsInteger = parSequenciaAnulacao
            .Data("nrNotaReservaSaldo").AsInteger = _locNrNotaReserva
            .Data("cdGrupoEvento").AsInteger = 40
            .Data("idClasseEvento").AsInteger = 1
            .Data("cdUsuario").AsInteger = glbcdUsuarioAutentica
            .Data("cdUnidadeGestora").AsInteger = _locCdUG
            .Data("nrSequenciaSistema").AsInteger = _locSeqMovSistema
            .Data("cdHistoricoSistema").AsInteger = 433

            .Data("cdFonteRecurso").AsInteger = AnulacaoEmpenhoViewModel.CdFonteRecurso
            .Data("cdAplicacao").AsInteger = AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdAplicacao
            .Data("idFatoContabil").AsInteger = 1 ' 1 - com Ingresso de Disponibilidade 2 - sem ingresso de disponibilidade

            If Not .Executar() Then
                Return False
            Else
                ' These values are read back after Executar, so they are available only after a
                ' successful execution. On failure the fields keep their old values.
                _locnrControleFatoContabil = .Data("nrControleFatoContabil").AsString
                _locNrMovtoDisponivel = .Data("nrSequencia").AsInteger
                ' The new row's sequence replaces _LocSequenciaMovimento, which later drives the
                ' person movement, the schedule, the engine call and the note.
                _LocSequenciaMovimento = _locNrMovtoDisponivel
                If _idUtilizaCentroCusto = enuidUtilizaCentroCusto.enuCentroCustoEmpenho Then
                    _locSeqCentroCusto = _locNrMovtoDisponivel
                End If
            End If
        End With
        Return True
    End Function

    ''' <summary>
    ''' Writes the cost-centre side of the annulment in one of two modes. One-to-one mode only
    ''' lowers the single centre's balance and returns at once. The other mode writes a
    ''' MovimentoCentroCusto row per centre, then marks the empenho's rows as reversed when they sum
    ''' to zero.
    ''' </summary>
    Private Function GravaCentroCusto() As Boolean
        Dim rdoAnulacao As DAORecordset

        ' In one-to-one mode no MovimentoCentroCusto rows are created, and a centre code of 0
        ' means there is nothing to write. The method returns True before the closing sum check.
        If _idUtilizaCentroCusto = enuidUtilizaCentroCusto.enuCentroCustoEmpenhoUM_UM Then
            If _locCdCentroCusto > 0 Then
                Dim lobjSaldoCentroCusto As New objSaldoCentroCusto
                With lobjSaldoCentroCusto
                    .cdCentroCusto = _locCdCentroCusto
                    .dtMesMovimento = Month(AnulacaoEmpenhoViewModel.DataMovimento) ' Tabela Movimento Centro de Custo
                    ' The balance drops by the annulled value. For example, an annulment of 300.00
                    ' posts -300.00 as vlEmpenhado.
                    .vlEmpenhado = AnulacaoEmpenhoViewModel.vlAnulacao * -1
                End With
                If Not lobjSaldoCentroCusto.funAtualizaRegistro_SaldoCentroCusto(cDescricaoLog, AnulacaoEmpenhoViewModel.DataMovimento, enuFormulario.fusAnulacaoEmpenhoOrcamentario) Then
                    Return False
                End If
            End If
            Return True
        Else
            ' Quando for reemissão exclui o registro da movimentacao centro de custo antes de inserir novamente
            If Reemissao Then
                ' On reissue, the earlier annulment rows (tpLancamento 2) for this sequence and
                ' commitment are deleted first. Re-inserting them below would otherwise find an
                ' existing row and stop with the sequence error.
                If Not supExecutaSQL("DELETE FROM MovimentoCentroCusto" & _
                                     " WHERE nrSequencia = " & _LocSequenciaMovimento & _
                                     " And idEmpenho = 1" & _
                                     " And dtAnoEmissao = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.dtAnoEmissao & _
                                     " And nrEmpenho = " & funSQLAjustaString(AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho) & _
                                     " And nrSequenciaSubempenho = 0 and TpLancamento = 2 " & _
                                     " And cdUnidadeGestora = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora, _
                                     0, _
                                     glbDatabaseMvtoODBC) Then
                    rdoAnulacao.Close()
                    Return False
                End If
                ' The per-centre inserts below are keyed on the movement sequence whose rows were
                ' just deleted.
                _locSeqCentroCusto = _LocSequenciaMovimento
                ' These stored values are applied to the balances with the sign they carry in the
                ' dictionary. The per-centre path below negates its values instead.
                For Each lElement As KeyValuePair(Of Integer, Decimal) In _locCentrosdeCustosAnulacao
                    Dim objCentroCusto As New objSaldoCentroCusto
                    objCentroCusto.cdCentroCusto = lElement.Key
                    objCentroCusto.dtMesMovimento = Month(AnulacaoEmpenhoViewModel.DataMovimento)
                    objCentroCusto.vlEmpenhado = lElement.Value
                    If Not objCentroCusto.funAtualizaRegistro_SaldoCentroCusto(cDescricaoLog, AnulacaoEmpenhoViewModel.DataMovimento, enuFormulario.fusAnulacaoEmpenhoOrcamentario) Then
                        Return False
                    End If
                Next
            End If

            'Para UM X UM não gera movimentoCentroCusto
            If _idUtilizaCentroCusto = enuidUtilizaCentroCusto.enuCentroCustoEmpenho Then
                ' Runs only in per-commitment mode, and centres are read from index 1. Each centre
                ' gets one annulment row (tpLancamento 2, idEstorno 0), followed by a balance
                ' update.
                For i As Integer = 1 To UBound(_locCentroCustos)
                    If Not supConsultaSQL("Select * FROM MovimentoCentroCusto WHERE cdUnidadeGestora = " & _locCdUG & " And cdCentroCusto = " & CStr(Val(_locCentroCustos(i).cdCentroCusto.Value)) & " And nrSequencia = " & _locSeqCentroCusto, _
                                    0, _
                                    glbDatabaseMvtoODBC, _
                                    rdoAnulacao) Then
                        Return False
                    Else
                        ' EOF means no row yet exists for this centre and sequence, so one is
                        ' inserted. A row that already exists is treated as a sequence conflict,
                        ' and the whole save stops with the integrity message.
                        If rdoAnulacao.EOF Then
                            'Insere MovimentoCentroCusto p/Anulação
                            If Not supExecutaSQL("INSERT INTO MovimentoCentroCusto (" & _
                                                 "nrSequencia, " & _
                                                 "cdCentroCusto, " & _
                                                 "cdUnidadeGestora, " & _
                                                 "dtAnoEmissao, " & _
                                                 "nrEmpenho, " & _
                                                 "nrSequenciaSubempenho, " & _
                                                 "idEmpenho, " & _
                                                 "tpLancamento, " & _
                                                 "idEstorno, " & _
                                                 "nrSequenciaSistema, " & _
                                                 "vlMovimento) " & _
                                                 "VALUES (" & _
                                                 _locSeqCentroCusto.ToString & _
                                                 ", " & CStr(Val(_locCentroCustos(i).cdCentroCusto.Value)) & _
                                                 ", " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora & _
                                                 ", " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.dtAnoEmissao & _
                                                 ", " & funSQLAjustaString(AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho) & _
                                                 ", 0 " & _
                                                 ", 1 " & _
                                                 ", 2 " & _
                                                 ", 0 " & _
                                                 ", " & _locSeqMovSistema.ToString & _
                                                 ", " & supConverteNumeroFormatoAmericano(CDbl(CDec(_locCentroCustos(i).vlCentroCusto))) & _
                                                 ")", 0, _
                                                 glbDatabaseMvtoODBC) Then
                                rdoAnulacao.Close()
                                Return False
                            End If
                        Else
                            rdoAnulacao.Close()
                            Mensagem("Erro na busca da próxima sequência Do Movimento, execute a Recuperação de Integridade Referencial Do CPADM.")
                            Return False
                        End If
                        rdoAnulacao.Close()
                        Dim lobjSaldoCentroCusto As New objSaldoCentroCusto
                        With lobjSaldoCentroCusto
                            .cdCentroCusto = _locCentroCustos(i).cdCentroCusto.Value
                            .dtMesMovimento = Month(AnulacaoEmpenhoViewModel.DataMovimento) ' Tabela Movimento Centro de Custo
                            ' The centre's balance is reduced by its own share. For example, a
                            ' share of 250.00 posts -250.00.
                            .vlEmpenhado = CDec(_locCentroCustos(i).vlCentroCusto) * -1 ' Tabela Movimento Centro de Custo
                        End With
                        If Not lobjSaldoCentroCusto.funAtualizaRegistro_SaldoCentroCusto(cDescricaoLog, AnulacaoEmpenhoViewModel.DataMovimento, enuFormulario.fusAnulacaoEmpenhoOrcamentario) Then
                            Return False
                        End If
                    End If
                Next
            End If
        End If

        ' Nets the commitment's cost-centre rows for this system sequence, counting tpLancamento 1
        ' as positive and every other type as negative. For example, a launch of 500 and an
        ' annulment of 500 give 0.
        If Not supConsultaSQL("Select SUM(iif(tpLancamento = 1, vlMovimento, vlMovimento * -1)) As Saldo FROM MovimentoCentroCusto WHERE nrSequenciaSistema = " & _locSeqMovSistema & _
                              " And idEmpenho = 1" & _
                              " And dtAnoEmissao = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.dtAnoEmissao & _
                              " And nrEmpenho = " & funSQLAjustaString(AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho) & _
                              " And nrSequenciaSubempenho = 0" & _
                              " And cdUnidadeGestora = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora, _
                              0, _
                              glbDatabaseMvtoODBC, _
                              rdoAnulacao) Then
            Return False
        End If
        If rdoAnulacao.EOF = False Then
            'Para U X M não gera movimentoCentroCusto
            If CDec(rdoAnulacao("saldo").Value) = 0 Then 'So verifica saldo quando existe mais de um centro de custo
                If Not supExecutaSQL("UPDATE MovimentoCentroCusto Set idEstorno = 1" & _
                                     " WHERE nrSequenciaSistema = " & _locSeqMovSistema & _
                                     " And idEmpenho = 1" & _
                                     " And dtAnoEmissao = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.dtAnoEmissao & _
                                     " And nrEmpenho = " & funSQLAjustaString(AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho) & _
                                     " And nrSequenciaSubempenho = 0" & _
                                     " And cdUnidadeGestora = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora, _
                                     0, _
                                     glbDatabaseMvtoODBC) Then
                    rdoAnulacao.Close()
                    Return False
                End If
            End If
        End If
        rdoAnulacao.Close()
        Return True
    End Function

    ''' <summary>
    ''' Writes the history description as a new complement, passing number 0. It then takes the
    ''' number the callee stored on the object and keeps it in _locnrHistDisponivel, where the
    ''' movement insert and the schedule update pick it up.
    ''' </summary>
    Private Function GravaComplHistorico() As Boolean
        GravaComplHistorico = False
        Dim objObjetoComplementoHistorico As New objComplementoHistorico
        objObjetoComplementoHistorico.cdUnidadeGestora = _locCdUG
        objObjetoComplementoHistorico.nrComplHistorico = 0
        ' RTrim removes only trailing spaces, so leading spaces in the description are kept.
        objObjetoComplementoHistorico.dsComplHistorico = RTrim(AnulacaoEmpenhoViewModel.DescricaoHistorico)
        If Not objObjetoComplementoHistorico.funAtualizaRegistro_ComplementoHistorico(AnulacaoEmpenhoViewModel.DataMovimento) Then
            Return False
        Else
            _locnrHistDisponivel = objObjetoComplementoHistorico.nrComplHistorico
            objObjetoComplementoHistorico = Nothing
            Return True
        End If
    End Function


End Class
