' Builds and records accounting movements for the current posting, reading header data from cDados
' and the debit/credit accounts from the current row of cDadosContasContabeis.
' funCriaContainerContas runs the posting query through funCriaConsultaLancamentos and fills
' cDadosContasContabeis with one row per returned posting. subCarregaContas_CLP_Ja_Utilizado can
' then replace custom accounts on those rows with the accounts of movements already stored.
' funInsereMovimento turns one side of a row into an executed movement, adds the signed amount to
' cContaContabilInversaoSaldo and usually runs the current-account routine.
' funInsereMovimentoAuxiliar and MontaContainerContaReduzida record contract or covenant data and
' reduced-account rows from the same shared header.
Imports GARMETIX.Financeira
Imports GARMETIX.Financeira.CP
Imports GARMETIX.Financeira.PL
Imports GARMETIX.Financeira.REINF
Imports GARMETIX.Financeira.RF

Partial Public Class clsLancamentoContabil
    
    ''' <summary>
    ''' Fills parMovimento.Data from whichever cDadosContasContabeis row is current and executes it.
    ''' parLancamentoDebito chooses the principal side: for a row with cdContaDebito 100 and
    ''' cdContaCredito 200, True gives account 100 with contra-entry 200 and the debit
    ''' custom-account columns, while False gives 200 with contra-entry 100 and the credit columns.
    ''' Returns False on the first failing step, leaving any message in parMensagemErro.
    ''' </summary>
    Private Function funInsereMovimento(ByVal parMovimento As Torravo.CP.clsMovimento, ByVal parLancamentoDebito As Boolean, ByRef parMensagemErro As String) As Boolean
        Dim clsContaCorrente As New Torravo.CP.clsContaCorrenteTCE
        Dim intCdContaPrincipal As Integer
        Dim intCdContaPartida As Integer
        Dim intTipoContaPersonalizadaPrincipal As Integer
        Dim intContaPersonalizadaPrincipal As Integer
        If parLancamentoDebito Then
            intCdContaPrincipal = cDadosContasContabeis.FieldByName("cdContaDebito").AsInteger
            intCdContaPartida = cDadosContasContabeis.FieldByName("cdContaCredito").AsInteger
            intTipoContaPersonalizadaPrincipal = cDadosContasContabeis.FieldByName("idTipoDebito").AsInteger
            intContaPersonalizadaPrincipal = cDadosContasContabeis.FieldByName("cdContaDebitoLCP").AsInteger
        Else
            intCdContaPrincipal = cDadosContasContabeis.FieldByName("cdContaCredito").AsInteger
            intCdContaPartida = cDadosContasContabeis.FieldByName("cdContaDebito").AsInteger
            intTipoContaPersonalizadaPrincipal = cDadosContasContabeis.FieldByName("idTipoCredito").AsInteger
            intContaPersonalizadaPrincipal = cDadosContasContabeis.FieldByName("cdContaCreditoLCP").AsInteger
        End If
        ' The level check runs before anything is written into parMovimento, so a rejected
        ' principal account leaves the movement data untouched.
        If funValidaNivelTCE(intCdContaPrincipal, parMensagemErro) = False Then
            funInsereMovimento = False
            Exit Function
        End If
        Dim intTipoMovimento As Short
        Dim intCodigoHistorico As Short
        Dim intCodigoHistoricoSistema As Short
        '23/04/2010 - Ajusta o histórico e o tipo de movimento necessário
        subCalculaHistoricoMovimento(parLancamentoDebito, intTipoMovimento, intCodigoHistorico, intCodigoHistoricoSistema)
        Dim cMovimento As SULibrary.clsContainer
        With parMovimento.Data
            .FieldByName("cdHistoricoPadrao").AsInteger = intCodigoHistorico
            .FieldByName("cdHistoricoSistema").AsInteger = intCodigoHistoricoSistema
            .FieldByName("nrSequencia").AsInteger = 0 'Este dado é omitido pois será gerado automaticamente a cada contabilização da conta
            .FieldByName("dtMovimento").AsDate = cDados.FieldByName("dtMovimento").AsDate
            .FieldByName("cdTipoMovimento").AsInteger = intTipoMovimento
            .FieldByName("cdContaContabil").AsInteger = intCdContaPrincipal
            .FieldByName("cdContraPartida").AsInteger = intCdContaPartida
            .FieldByName("dtVigenciaConjunto").AsDate = cDadosContasContabeis.FieldByName("dtVigenciaConjunto").AsDate
            .FieldByName("idConjuntoLancamento").AsInteger = cDadosContasContabeis.FieldByName("idConjuntoLancamento").AsInteger
            .FieldByName("dtVigenciaLancamento").AsDate = cDadosContasContabeis.FieldByName("dtVigenciaLancamento").AsDate
            .FieldByName("idLancamento").AsInteger = cDadosContasContabeis.FieldByName("idLancamento").AsInteger
            .FieldByName("idTipoContaLCP").AsInteger = intTipoContaPersonalizadaPrincipal
            .FieldByName("cdContaLCP").AsInteger = intContaPersonalizadaPrincipal
            ' The header's idBcteFinanceiro is copied only when it has a value; otherwise the
            ' movement keeps what it already holds.
            If cDados.FieldByName("idBcteFinanceiro").AsString <> "" Then
                .FieldByName("idBcteFinanceiro").AsString = cDados.FieldByName("idBcteFinanceiro").AsString
            End If
            'Prepara a Inversão de Saldo para Contas Orçamentárias (PCASP)
            parMovimento.EhMovimentoEstorno = False
            ' Balance-update flags and the month are set before
            ' funAjustaInformacaoSuperavitFinanceiro, which receives the whole movement and the
            ' posting container.
            parMovimento.AtualizaSaldoContabil = True
            parMovimento.MesMovimentoSaldoContabil = cDados.FieldByName("dtMesMovimento").AsInteger
            subGeraLOGContabilizacao2(3, "funAjustaInformacaoSuperavitFinanceiro", "")
            If Not funAjustaInformacaoSuperavitFinanceiro(parMovimento, parLancamentoDebito, cDadosContasContabeis, parMensagemErro) Then
                funInsereMovimento = False
                Exit Function
            End If
            subGeraLOGContabilizacao2(4, "funAjustaInformacaoSuperavitFinanceiro", "")
            ' nrSequenciaSistema is not assigned anywhere in this method, so it must already be
            ' filled in the movement data. When it is missing, the message names the principal
            ' account.
            If .FieldByName("nrSequenciaSistema").AsInteger = 0 Then
                'Não foi informado um lancamento de origem do lançamento
                parMensagemErro = "Não foi informado o lançamento de origem para a contabilização da Conta " & CStr(.FieldByName("cdContaContabil").AsInteger)
                funInsereMovimento = False
                Exit Function
            Else
                ' A failed Executar returns False without setting a message here.
                If Not parMovimento.Executar Then
                    funInsereMovimento = False
                    Exit Function
                Else
                    ' The account is added to the accumulated totals only after the movement
                    ' executes, so failed movements never reach cContaContabilInversaoSaldo.
                    subGuardaContaContabilMovimentada(parLancamentoDebito, intCdContaPrincipal, .FieldByName("idLancamento").AsInteger)
                    'Carrega dados do Movimento para poder gerar conta corrente gerencial
                    cMovimento = New SULibrary.clsContainer
                    cMovimento.LoadFromContainer(cDados)
                    cMovimento.FieldByName("idSuperavitFinanceiro").AsString = .FieldByName("idSuperavitFinanceiro").AsString
                    cMovimento.FieldByName("idBcteFinanceiro").AsString = .FieldByName("idBcteFinanceiro").AsString
                    '20/02/2020 - Chamado 154348
                    cMovimento.FieldByName("idLancamento").AsInteger = .FieldByName("idLancamento").AsInteger
                    cMovimento.FieldByName("cdFonteRecurso").AsInteger = .FieldByName("cdFonteRecurso").AsInteger
                    cMovimento.FieldByName("cdAplicacao").AsInteger = .FieldByName("cdAplicacao").AsInteger
                    cMovimento.FieldByName("inLancamentoComplementar").AsBoolean = cDadosContasContabeis.FieldByName("inLancamentoComplementar").AsBoolean
                    'Fim - 20/02/2020 - Chamado 154348
                    If cDados.FieldByName("idFuncionalidade").AsInteger <> 133 AndAlso cDados.FieldByName("idFuncionalidade").AsInteger <> 158 Then
                        'Exclusão programada e adaptação para padrão TCESP - 19/07/2019  não registra
                        'conta corrente na Prestação de Contas, pois fica registrada na funcionalidade de envio dos arquivos CTM/FMS
                        subGeraLOGContabilizacao2(3, "Conta Corrente", "")
                        ' Background execution is switched on only when idExecucaoSegundoPlano is
                        ' exactly 1.
                        clsContaCorrente.ExecucaoSistemaSegundoPlano = cDados.FieldByName("idExecucaoSegundoPlano").AsInteger = 1
                        ' The side is passed as "D" or "C", and the reversal flag is True for any
                        ' non-zero idEstorno. On failure the routine is released and the function
                        ' stops with parMensagemErro as filled during the call.
                        If Not clsContaCorrente.Executar(If(parLancamentoDebito, "D", "C"), cMovimento, .FieldByName("dtVigenciaLancamento").AsDate, .FieldByName("idLancamento").AsInteger, .FieldByName("nrSequencia").AsInteger, .FieldByName("nrSequenciaSistema").AsInteger, parMovimento.cdTipoMovimentoOrigem, .FieldByName("cdContaContabil").AsInteger, (.FieldByName("idEstorno").AsInteger <> 0), cDados.FieldByName("CD_COMPLEMENTO_FONTE_DESPESA").AsInteger, parMensagemErro, False, False, "", 0, False) Then
                            clsContaCorrente = Nothing
                            funInsereMovimento = False
                            Exit Function
                        Else
                            subGeraLOGContabilizacao2(4, "Conta Corrente", "")
                            'Chamado 102288 - Realiza cópia das informações de Destinação de Recurso e Aplicação do Lançamento para o Movimento
                            'de Execução de sistema, pois são informações que possuem utilização no relatório CTM/FMS
                            If .FieldByName("idEmpenho").AsInteger = 2 Then
                                If .FieldByName("cdFonteRecurso").AsInteger = 0 Then .FieldByName("cdFonteRecurso").AsInteger = cMovimento.FieldByName("cdFonteRecurso").AsInteger
                                If .FieldByName("cdAplicacao").AsInteger = 0 Then .FieldByName("cdAplicacao").AsInteger = cMovimento.FieldByName("cdAplicacao").AsInteger
                            End If
                        End If
                    End If
                End If
            End If
        End With
        ' Reached on success and on both skipped paths, meaning functionalities 133 and 158 also
        ' return True.
        clsContaCorrente = Nothing
        funInsereMovimento = True
    End Function

    ''' <summary>
    ''' Keeps one row per account code in cContaContabilInversaoSaldo. Locate reuses an existing
    ''' row, otherwise Insert adds one. vlLancamento accumulates signed header amounts: a debit of
    ''' 150 followed by a credit of 40 on the same account leaves 110.
    ''' </summary>
    Private Sub subGuardaContaContabilMovimentada(ByVal parAtualizaDebito As Boolean, ByVal parContaContabil As Integer, Optional ByVal paridLancamento As Integer = 0)
        'Adiciona a contaContabil movimentada, para atualizar posteriormente seu SALANT
        If Not cContaContabilInversaoSaldo.Locate("cdContaContabil", parContaContabil) Then
            cContaContabilInversaoSaldo.Insert()
        End If
        ' Associa a conta movimentada a sua devida conta principal:
        cContaContabilInversaoSaldo.FieldByName("cdUnidadeGestora").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger
        cContaContabilInversaoSaldo.FieldByName("cdContaContabil").AsInteger = parContaContabil
        With cContaContabilInversaoSaldo.FieldByName("vlLancamento")
            .AsCurrency = .AsCurrency + If(parAtualizaDebito, cDados.FieldByName("vlMovimento").AsCurrency, cDados.FieldByName("vlMovimento").AsCurrency * -1)
        End With
        ' idLancamento changes only for positive values, so a call with the default 0 keeps the
        ' earlier posting id.
        If paridLancamento > 0 Then cContaContabilInversaoSaldo.FieldByName("idLancamento").AsInteger = paridLancamento
    End Sub

    ''' <summary>
    ''' Returns True without touching the database when both nrConvenio and nrContrato are blank
    ''' after trimming. Otherwise it inserts one MovimentoAuxiliar row, keyed by the header's
    ''' unidade gestora and parNrSequencia, into the movement ODBC database.
    ''' </summary>
    Private Function funInsereMovimentoAuxiliar(ByVal parNrSequencia As Integer) As Boolean
        '30/06/2009 - Verifica se é para efetuar ou não a insercao do MovimentoAuxiliar
        If Trim(cDados.FieldByName("nrConvenio").AsString) = "" And Trim(cDados.FieldByName("nrContrato").AsString) = "" Then
            'Caro não informe este tipo de movimentação auxiliar
            funInsereMovimentoAuxiliar = True
        Else
            Dim cMovimentoAuxiliar As clsContainerDB
            cMovimentoAuxiliar = New clsContainerDB
            With cMovimentoAuxiliar
                .Inicializar("MovimentoAuxiliar", GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuMovimentoODBC, SULibrary.TipoParametro.Padrao)
                .Servico = enumContainerDBServico.enuInsert 'Inserir
                .Data.FieldByName("cdUnidadeGestora").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger
                .Data.FieldByName("nrSequencia").AsInteger = parNrSequencia
                .Data.FieldByName("dtAnoContrato").AsInteger = cDados.FieldByName("dtAnoContrato").AsInteger
                ' Each "Inicial" field receives the same value as its current counterpart.
                .Data.FieldByName("dtAnoContratoInicial").AsInteger = cDados.FieldByName("dtAnoContrato").AsInteger
                .Data.FieldByName("nrContratoInicial").AsString = cDados.FieldByName("nrContrato").AsString
                .Data.FieldByName("nrTermoAditivo").AsString = cDados.FieldByName("nrTermoAditivo").AsString
                .Data.FieldByName("dtAnoConvenio").AsInteger = cDados.FieldByName("dtAnoConvenio").AsInteger
                .Data.FieldByName("dtAnoConvenioInicial").AsInteger = cDados.FieldByName("dtAnoConvenio").AsInteger
                .Data.FieldByName("nrContratoDividaFundada").AsString = cDados.FieldByName("nrContratoDividaFundada").AsString
                .Data.FieldByName("nrConvenio").AsString = cDados.FieldByName("nrConvenio").AsString
                .Data.FieldByName("nrConvenioInicial").AsString = cDados.FieldByName("nrConvenio").AsString
                ' An insert failure returns False without setting any message here.
                If Not .Executar Then
                    funInsereMovimentoAuxiliar = False
                    Exit Function
                End If
            End With
            funInsereMovimentoAuxiliar = True
        End If
    End Function

    ''' <summary>
    ''' Runs the SQL from funMontaConsultaLancamento against one of two databases. A reversal
    ''' (idEstorno 1) outside functionality 159 and without estornoComRegra reads postings already
    ''' stored in the movement ODBC database. Every other case queries the accounting database.
    ''' Returns False when Exec fails, with no message set here, or when no rows come back.
    ''' </summary>
    Private Function funCriaConsultaLancamentos(ByVal parConsulta As RecordSetFinanceira, ByRef parMensagemErro As String) As Boolean
        If cDados.FieldByName("idEstorno").AsInteger = 1 And Not cDados.FieldByName("idFuncionalidade").AsInteger = 159 And Not cDados.FieldByName("estornoComRegra").Value Then
            'estorno, busca os lancamentos da base ODBC e não procura regra
            parConsulta.setSQL(funMontaConsultaLancamento, GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuMovimentoODBC)
        Else
            parConsulta.setSQL(funMontaConsultaLancamento, GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuContabilidade)
        End If
        If parConsulta.Exec Then
            If parConsulta.EOF Then
                'Não existe o lançamento que se procura
                If cDados.FieldByName("idEstorno").AsInteger = 1 And Not cDados.FieldByName("idFuncionalidade").AsInteger = 159 And Not cDados.FieldByName("estornoComRegra").Value Then
                    ' The message cites the protocol when nrSequenciaEstorno is 0, and the
                    ' sequence otherwise.
                    parMensagemErro = ";Não foi possível localizar os lançamentos de estorno com " & If(cDados.FieldByName("nrSequenciaEstorno").AsInteger = 0, " protocolo: " & cDados.FieldByName("cdProtocoloIdentificacaoEstorno").AsString, " sequência: " & CStr(cDados.FieldByName("nrSequenciaEstorno").AsInteger))
                Else
                    parMensagemErro = ";O CLP ou o LCP informado não possui vigência válida."
                End If
            Else
                ' For reversals, the header's idConjuntoLancamento is filled from the query only
                ' when it is still 0. idLancamento is always overwritten from the row where the
                ' recordset stands after Exec.
                If cDados.FieldByName("idEstorno").AsInteger = 1 And cDados.FieldByName("idConjuntoLancamento").AsInteger = 0 Then
                    cDados.FieldByName("idConjuntoLancamento").AsInteger = parConsulta("idConjuntoLancamento")
                End If
                cDados.FieldByName("idLancamento").AsInteger = parConsulta("idLancamento")
                funCriaConsultaLancamentos = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Fills cDadosContasContabeis with one row per query result and returns True only if every
    ''' check passes. subInicializaContainerContas runs only after the query succeeds, so a failed
    ''' query leaves the container as it was. The Using block disposes the recordset on every exit,
    ''' including the early ones.
    ''' </summary>
    Private Function funCriaContainerContas(ByRef parMensagemErro As String) As Boolean
        Using consulta As New RecordSetFinanceira
            Dim lancamentoCtPCASPAjuste As Boolean
            With consulta
                If Not funCriaConsultaLancamentos(consulta, parMensagemErro) Then Exit Function
                subInicializaContainerContas()
                .MoveFirst()
                While Not .EOF
                    cDadosContasContabeis.Insert()
                    cDadosContasContabeis.LoadRecordFromRecordset(consulta.snapShot)
                    ' Each row gets the header's idConjuntoLancamento, which
                    ' funCriaConsultaLancamentos may just have set for a reversal.
                    cDadosContasContabeis.FieldByName("idConjuntoLancamento").AsInteger = cDados.FieldByName("idConjuntoLancamento").AsInteger
                    cDadosContasContabeis.FieldByName("cdUnidadeGestora").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger
                    cDadosContasContabeis.FieldByName("dtMovimento").AsDate = cDados.FieldByName("dtMovimento").AsDate
                    cDadosContasContabeis.FieldByName("nrSequenciaSistema").AsInteger = cDados.FieldByName("nrSequenciaSistema").AsInteger
                    cDadosContasContabeis.FieldByName("cdChavePesquisaLista").AsString = cDados.FieldByName("cdChavePesquisaLista").AsString
                    If cDados.FieldByName("idFuncionalidade").AsInteger = 86 Then
                        'Para transferencia financeira deve-se atualizar o container com os dados da estrutura do próprio movimento
                        cDadosContasContabeis.FieldByName("cdFonteRecurso").AsInteger = cDados.FieldByName("cdFonteRecurso").AsInteger
                        cDadosContasContabeis.FieldByName("cdFonteRecurso2").AsInteger = cDados.FieldByName("cdFonteRecurso2").AsInteger
                        cDadosContasContabeis.FieldByName("cdAplicacao").AsInteger = cDados.FieldByName("cdAplicacao").AsInteger
                        cDadosContasContabeis.FieldByName("cdAplicacao2").AsInteger = cDados.FieldByName("cdAplicacao2").AsInteger
                        ' Also marks the second fund source as supplied for this functionality.
                        cDadosContasContabeis.FieldByName("cdFonteRecurso2Informada").AsBoolean = True
                    End If
                    ' The flag turns True as soon as any row has idTipoDebito 4 with
                    ' cdContaDebitoLCP 31, and it is never reset inside the loop.
                    If cDadosContasContabeis.FieldByName("idTipoDebito").AsInteger = 4 Then
                        If cDadosContasContabeis.FieldByName("cdContaDebitoLCP").AsInteger = 31 Then
                            lancamentoCtPCASPAjuste = True
                        End If
                    End If
                    .MoveNext()
                End While
                ' For functionalities 7 and 9 under PCASP, a result set with no such row makes the
                ' function return False. cDadosContasContabeis stays filled even then.
                If cDados.FieldByName("idFuncionalidade").AsInteger = 7 Or cDados.FieldByName("idFuncionalidade").AsInteger = 9 Then
                    If modConstantesGerais.glbUsaPCASP And Not lancamentoCtPCASPAjuste Then
                        parMensagemErro = ";Para o Pagamento de Empenho Orçamentário e de Restos a Pagar é obrigatório a utilização do Elemento Comum Montagem a Pagar."
                        Exit Function
                    End If
                End If
            End With
        End Using
        funCriaContainerContas = True
    End Function


    ''' <summary>
    ''' 03/02/2015 - Guarda as contas contábeis Conta Debito e Credito movimentadas.
    ''' </summary>
    Public Sub MontaContainerContaReduzida()
        ' Appends one row per call with no duplicate check. The posting id comes from the current
        ' cDadosContasContabeis row, and the amount is the unsigned header vlMovimento.
        With cDadosContaReduzida
            .Insert()
            .FieldByName("Lancamento").AsInteger = cDadosContasContabeis.FieldByName("idLancamento").AsInteger
            .FieldByName("DataMovimento").AsDate = cDados.FieldByName("dtMovimento").AsDate
            .FieldByName("UnidadeGestora").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger
            .FieldByName("ValorLancamento").AsCurrency = cDados.FieldByName("vlMovimento").AsCurrency
        End With
    End Sub

    Private Sub subCarregaContas_CLP_Ja_Utilizado()
        ' Carrega o container cDadosContasContabeis com as personalizacoes das contas ja utilizadas;
        Dim consulta As VBLibrary.DAORecordset
        Dim sql As String
        ' Acts only when idConjuntoLancamentoUtilizado is not blank and modConsultas.InInt returns
        ' True for the header's idConjuntoLancamento against that value.
        If Not Trim(cDados.FieldByName("idConjuntoLancamentoUtilizado").AsString) = "" Then
            If modConsultas.InInt(cDados.FieldByName("idConjuntoLancamento").AsInteger, cDados.FieldByName("idConjuntoLancamentoUtilizado").AsString) Then
                With cDadosContasContabeis
                    .MoveFirst()
                    While Not .EOF
                        ' For each posting row, this looks for a stored movement with the same
                        ' unidade gestora, system sequence, posting, set, validity dates,
                        ' functionality, rule and VPD sequence, restricted to cdTipoMovimento 464.
                        sql = "SELECT cdContaContabil, cdContrapartida" & _
                                "  FROM Movimento" & _
                                " WHERE cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger & _
                                "   AND nrSequenciaSistema = " & cDados.FieldByName("nrSequenciaSistema").AsInteger & _
                                "   AND idLancamento = " & .FieldByName("idLancamento").AsInteger & _
                                "   AND dtVigenciaLancamento = " & modFuncoesString.funSQLAjustaData(.FieldByName("dtVigenciaLancamento").AsDate) & _
                                "   AND idConjuntoLancamento = " & .FieldByName("idConjuntoLancamento").AsInteger & _
                                "   AND dtVigenciaConjunto = " & modFuncoesString.funSQLAjustaData(.FieldByName("dtVigenciaConjunto").AsDate) & _
                                "   AND idFatoContabil = " & cDados.FieldByName("idFuncionalidade").AsInteger & _
                                "   AND cdRegraMotor = " & modFuncoesString.funSQLAjustaString(cDados.FieldByName("cdRegra").AsString) & _
                                "   AND nrSequenciaMovimentoVPD = " & cDados.FieldByName("nrSequenciaMovimentoVPD").AsInteger & _
                                "   AND cdTipoMovimento = 464"
                        ' A failed query leaves the sub mid-loop. Rows already handled keep their
                        ' new accounts, and later rows are left unchanged.
                        If Not SULibrary.modSUSQL.supCreateRecordset(sql, 0, Nothing, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.dbOpenDynaset, 2, consulta) Then
                            '----------------------------------------------------------------------------------
                            ' Tratamento de erros efetuado dentro da funcao
                            '----------------------------------------------------------------------------------
                            Exit Sub
                        End If
                        ' When a match exists, each side whose type is not 4 is forced to type 1.
                        ' The debit custom account comes from cdContaContabil and the credit one
                        ' from cdContrapartida, while sides of type 4 keep their values.
                        If Not consulta.EOF Then
                            'Observacao: Sempre assumira que eh "Personalizada" na hora da contabilizacao
                            If .FieldByName("idTipoDebito").AsInteger <> 4 Then
                                .FieldByName("idTipoDebito").AsInteger = 1
                                .FieldByName("cdContaDebitoLCP").AsInteger = consulta("cdContaContabil").Value
                            End If
                            If .FieldByName("idTipoCredito").AsInteger <> 4 Then
                                .FieldByName("idTipoCredito").AsInteger = 1
                                .FieldByName("cdContaCreditoLCP").AsInteger = consulta("cdContrapartida").Value
                            End If
                        End If
                        ' The recordset is closed on every pass before the container advances, so
                        ' each row gets a fresh query.
                        consulta.Close()
                        .MoveNext()
                    End While
                End With
            End If
        End If
    End Sub

End Class
