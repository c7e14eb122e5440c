' Rebuilds the current-account (movimentocc_tce) detail rows of one accounting movement. It reads
' the movement with its auxiliary and contract columns, then reads its parent system movement. It
' fills the shared glfEngrenagemContabil container with commitment, expense, revenue, fund and
' application fields chosen by the movement's idFatoContabil. It then deletes the existing rows
' for that sequence and account, and hands the container to clsContaCorrenteTCE.Executar, which
' produces the new detail. Executar must be the entry point because it sets glfAbriuBaseIN, which
' gates the revenue-nature lookup in the IN database. Sequences whose parent is missing are
' collected in SequenciasInvalidas across calls.
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary


''' <summary>
''' One instance can process many sequences in a row: the container field is reset at the start of
''' each run, while the two string properties keep accumulating and are never cleared here.
''' </summary>
Public Class clsRefazMovimentoCC

    ''' <summary>
    ''' Shared by funRefazMovimentoCC and subCarregaCamposFatoContabil; every FieldByName read and
    ''' write in this class goes to this one container, so the order in which loaders run decides
    ''' which value wins.
    ''' </summary>
    Private glfEngrenagemContabil As New clsEngrenagemContabil
    ''' <summary>
    ''' Only Executar assigns this; when it is False the Audesp revenue-nature step is skipped
    ''' entirely.
    ''' </summary>
    Private glfAbriuBaseIN As Boolean

    ''' <summary>
    ''' Comma-separated list of sequence numbers whose parent system movement was not found; for
    ''' example, failing on 101 and then on 205 leaves "101, 205".
    ''' </summary>
    Public Property SequenciasInvalidas As String

    ''' <summary>
    ''' Passed ByRef into clsContaCorrenteTCE.Executar, so VB copies any change back into this
    ''' property after that call returns.
    ''' </summary>
    Public Property SequenciasNaoDetalhadas As String

    ''' <summary>
    ''' Returns True only when the detail rebuild reaches clsContaCorrenteTCE.Executar and that call
    ''' succeeds; parMensagemErro and parRequerManutencao are filled by that step, so earlier query
    ''' failures return False without touching them.
    ''' </summary>
    Public Function Executar(parCdContaCorrenteTCE As Int16, _
                             parNrSequencia As Integer, _
                             parCdUnidadeGestora As Integer, _
                             ByRef parMensagemErro As String, _
                             ByRef parRequerManutencao As Boolean, _
                             ByVal parRefazTodos As Boolean, _
                             parAbriuBaseIN As Boolean) As Boolean

        ' Must be stored before the rebuild runs, because funRefazMovimentoCC reads the field
        ' rather than a parameter.
        glfAbriuBaseIN = parAbriuBaseIN
        Executar = funRefazMovimentoCC(parCdContaCorrenteTCE, _
                                       parNrSequencia, _
                                       parCdUnidadeGestora, _
                                       parMensagemErro, _
                                       parRequerManutencao, _
                                       parRefazTodos)

    End Function

    ''' <summary>
    ''' Steps in order: read the movement, read its parent, load fact-specific fields, apply revenue
    ''' nature from the IN base, load the system movement, delete old rows, adjust fund and
    ''' application, then call the current-account engine; each failed query returns False at that
    ''' point.
    ''' </summary>
    Private Function funRefazMovimentoCC(parCdContaCorrenteTCE As Int16, _
                                         parNrSequencia As Integer, _
                                         parCdUnidadeGestora As Integer, _
                                         ByRef parMensagemErro As String, _
                                         ByRef parRequerManutencao As Boolean, _
                                         ByVal parRefazTodos As Boolean) As Boolean

        Dim glfSnapMovimento As DAORecordset
        Dim glfSnapMovimentoLocal As DAORecordset
        Dim glfSnapSistema As DAORecordset
        Dim glfMovimento As New clsMovimento
        Dim glfContaCorrenteTCE As New clsContaCorrenteTCE
        Dim lngCodigoAplicacao As Integer
        Dim lngCodigoFonteRecurso As Integer
        Dim intCodigoHistorico As Short
        Dim lngCodigoContraPartida As Integer
        Dim datDataVigenciaLancamento As Date
        Dim idFatoContabil As enumEngrenagem
        Dim strNomeFato As String
        Dim ehCCMSC As Boolean

        Dim AplicaFonteAplicacao As Boolean

        ' IsDefined checks the numeric value, so any account code not declared in enumCC_MSC gives
        ' False; a True value turns off the IN revenue lookup and turns on the contrapartida copy
        ' further down.
        ehCCMSC = [Enum].IsDefined(GetType(enumCC_MSC), CType(parCdContaCorrenteTCE, enumCC_MSC))

        ' The LEFT JOINs keep movements that have no auxiliary or contract row, leaving those
        ' columns null; a.* and b.* put both tables' columns into one row that the container later
        ' loads whole.
        If Not supConsultaSQL("select a.cdunidadeGestora, a.nrsequencia, a.*," & _
                                       "      b.nrContratoInicial as nrContrato, b.*," & _
                                       "      c.cdTipoContratacao" & _
                                       " FROM Movimento a" & _
                                       " LEFT JOIN MOVIMENTOAUXILIAR b on b.cdUnidadeGestora = a.cdUnidadeGestora and b.nrSequencia = a.nrSequencia " & _
                                       " LEFT JOIN ContratoInicial c on c.cdUnidadeGestora = b.cdUnidadeGestora and c.dtAnoContratoInicial = b.dtAnoContrato and c.nrContratoInicial = b.nrContratoInicial" & _
                                       " where a.nrSequencia = " & funSQLAjustaNumerico(parNrSequencia) & _
                                       "   AND a.cdUnidadeGestora = " & CStr(parCdUnidadeGestora), _
                                       512, _
                                       glbDatabaseMvtoODBC, _
                                       glfSnapMovimento) Then

            funRefazMovimentoCC = False
            Exit Function

        End If

        ' The parent is the movement whose nrSequencia equals this row's nrSequenciaSistema in the
        ' same UG; its history, contrapartida, fund and application codes are used as fallbacks
        ' below.
        glbSQL = "select a.nrSequencia, a.cdHistoricoSistema, a.cdContrapartida,a.cdAplicacao, a.cdFonteRecurso FROM Movimento a"
        glbSQL = glbSQL & " where a.nrSequencia = " & funSQLAjustaNumerico(glfSnapMovimento!nrSequenciaSistema.Value)
        glbSQL = glbSQL & "   AND a.cdUnidadeGestora = " & funSQLAjustaNumerico(glfSnapMovimento!cdUnidadeGestora.Value)

        If Not supCreateRecordset(glbSQL, _
                                  512, _
                                  glbDatabaseMvto, _
                                  glbDatabaseMvtoODBC, _
                                  dbopensnapshot, _
                                  glbPlataforma, _
                                  glfSnapMovimentoLocal) Then

            funRefazMovimentoCC = False
            Exit Function

        End If

        ' Missing parent: record the sequence, flag the parent's detail rows with status 5 and a
        ' message, and return False so the caller treats this sequence as not rebuilt.
        If glfSnapMovimentoLocal.EOF Then

            ' The separator is added only when the list already has an entry, so the first item
            ' has no leading comma.
            If SequenciasInvalidas <> "" Then
                SequenciasInvalidas = SequenciasInvalidas & ", "
            End If

            SequenciasInvalidas = SequenciasInvalidas & funSQLAjustaNumerico(parNrSequencia)

            ' This update is keyed by the parent's sequence (nrSequenciaSistema), not by
            ' parNrSequencia, plus the UG and this account code.
            glbSQL = "UPDATE movimentocc_tce"
            glbSQL = glbSQL & " SET idStatus = " & funSQLAjustaNumerico(5)
            glbSQL = glbSQL & " , dsStatus = " & funSQLAjustaString("Não foi localizado o registro pai (" & funSQLAjustaNumerico(glfSnapMovimento("nrSequenciaSistema").Value) & ")do lançamento contábil.")
            glbSQL = glbSQL & " WHERE nrSequencia = " & funSQLAjustaNumerico(glfSnapMovimento("nrSequenciaSistema").Value)
            glbSQL = glbSQL & "   AND cdUnidadeGestora = " & funSQLAjustaNumerico(glfSnapMovimento("cdUnidadeGestora").Value)
            glbSQL = glbSQL & "   AND cdContaCorrenteTCE = " & CStr(parCdContaCorrenteTCE)

            ' Runs as a direct statement with no recordset returned; if it fails, the method
            ' returns False at once.
            If Not supCreateRecordset(glbSQL, _
                                      adOpenForwardOnly, _
                                      glbDatabaseMvto, _
                                      glbDatabaseMvtoODBC, _
                                      dbExecuteDirect, _
                                      glbPlataforma) Then
                funRefazMovimentoCC = False
                Exit Function
            End If

            glfSnapMovimentoLocal.Close()
            ' Even after a successful status update the result stays False, so the sequence counts
            ' as not rebuilt.
            funRefazMovimentoCC = False
            Exit Function

        End If

        ' Values are copied out before the snapshot is closed: the history code drives the
        ' commitment loader's deduction lookup, the contrapartida feeds the MSC branch, and fund
        ' and application serve as fallbacks.
        intCodigoHistorico = glfSnapMovimentoLocal("cdhistoricosistema").Value
        lngCodigoContraPartida = glfSnapMovimentoLocal("cdContrapartida").Value
        lngCodigoFonteRecurso = glfSnapMovimentoLocal("cdFonteRecurso").Value
        lngCodigoAplicacao = glfSnapMovimentoLocal("cdAplicacao").Value
        glfSnapMovimentoLocal.Close()

        ' The container is reset and then filled from every column of the movement row, so later
        ' FieldByName reads start from the movement's own values until a loader overwrites them.
        glfEngrenagemContabil.InicializaContainer()
        glfEngrenagemContabil.Data.LoadRecordFromRecordset(glfSnapMovimento)

        ' Only the local copy can be replaced: a row with idFatoContabil 0 and history 443 takes
        ' the ReceitaCorrente branch, yet idfuncionalidade in the container is still set to 0 from
        ' the raw column.
        idFatoContabil = glfSnapMovimento("idFatoContabil").Value

        ' Tratamento para lançamentos de receita com histórico 443 ou 444 e idFatoContabil em branco
        If idFatoContabil = 0 AndAlso InInt(glfSnapMovimento("cdhistoricosistema").Value, "443,444") Then
            idFatoContabil = enumEngrenagem.ReceitaCorrente
        End If

        glfEngrenagemContabil.Data.FieldByName("idfuncionalidade").AsInteger = glfSnapMovimento("idFatoContabil").Value
        ' The history complement text is looked up from the movement's complement number within
        ' this UG.
        glfEngrenagemContabil.Data.FieldByName("dsComplementoHistorico").AsString = _
            funBuscaComplHistorico(glfSnapMovimento("nrComplHistorico").Value, parCdUnidadeGestora)

        AplicaFonteAplicacao = True

        ' Each listed fact loads fields through subCarregaCamposFatoContabil; a fact not listed in
        ' any case loads nothing extra and keeps only the columns copied from the row.
        Select Case idFatoContabil

            Case enumEngrenagem.LancamentoManualAtivo, _
                 enumEngrenagem.LancamentoManualPassivo, _
                 enumEngrenagem.ReceitaCorrente, _
                 enumEngrenagem.ReceitaFORMEX, _
                 enumEngrenagem.RecebimentoEmpenhoExtra, _
                 enumEngrenagem.LancamentoManualAtivoA9, _
                 enumEngrenagem.ReceitaCorrente, _
                 enumEngrenagem.ReceitaOutrasEntidades, _
                 enumEngrenagem.AnulacaoFormalizacaoEmpenhoExtraDESCONTINUADO, _
                 enumEngrenagem.AnulacaoEmpenhoExtraDESCONTINUADO, _
                 enumEngrenagem.FormalizacaoEmpenhoExtraDESCONTINUADO, _
                 enumEngrenagem.Tributos, _
                 enumEngrenagem.TributosRC, _
                 enumEngrenagem.ReceitaCorrenteRecebimentoDeActive, _
                 enumEngrenagem.ReceitaCorrenteApropriada, _
                 enumEngrenagem.ReceitaNaoEfetivada, _
                 enumEngrenagem.ReceitaCorrenteAReceber, _
                 enumEngrenagem.UsoLicencaEspecialAMEICTGORIGINAl, _
                 enumEngrenagem.Desconto15MantidoAdesao

                ' Type 1 loads commitment or expense fields, plus revenue fields when the row has
                ' a revenue code.
                subCarregaCamposFatoContabil(1, glfSnapMovimento)

            Case enumEngrenagem.LancamentoMovimentacaoFinanceiraCP, _
                 enumEngrenagem.OrdemPagtoPagtoRP, _
                 enumEngrenagem.PagamentoDeRestosAPagarAutomatico, _
                 enumEngrenagem.PagamentoDespesaCorrente, _
                 enumEngrenagem.ExecucaoProgramacaoFinanceira, _
                 enumEngrenagem.ValorProgramadoProgramacaoFinanceira, _
                 enumEngrenagem.ValorProgramadoProgramacaoFinanceiraA9, _
                 enumEngrenagem.ExecucaoProgramacaoFinanceiraA9, _
                 enumEngrenagem.RegistroRestosAPagarProcessados, _
                 enumEngrenagem.RegistroRestosAPagarProcessadosDesdobrado, _
                 enumEngrenagem.EstornoRegistroRestosAPagarProcessadosDesdobrado, _
                 enumEngrenagem.RetencaoCirculante, _
                 enumEngrenagem.LancamentoManualPassivoA9, _
                 enumEngrenagem.RetencaoCirculanteA9, _
                 enumEngrenagem.LancamentoMovimentacaoFinanceiraCPRPD, _
                 enumEngrenagem.ContingenciaAdministrativaCrcableCP, _
                 enumEngrenagem.RetencaoPassivoCivelCp, _
                 enumEngrenagem.cp10dias, _
                 enumEngrenagem.ReceitaCorrenteApropriadaPC

                subCarregaCamposFatoContabil(1, glfSnapMovimento)

            Case enumEngrenagem.EfetivacaoEmpenhoTransporteCreditosUG, _
                 enumEngrenagem.AnulacaoEmpenhoRestoaPagar, _
                 enumEngrenagem.EfetivacaoEmpenhoProcessadoDireto, _
                 enumEngrenagem.EfetivacaoEmpenhoNaoProcessadoAutomatica, _
                 enumEngrenagem.ApropriacaoAReceberTransferencia, _
                 enumEngrenagem.ApropriacaoAReceberEmpenhado, _
                 enumEngrenagem.EfetivacaoEmpenhoRestoNaoProcessado, _
                 enumEngrenagem.ReversaoEmpenhoNaoProcessado, _
                 enumEngrenagem.ConvenioAdministrativoAssinado, _
                 enumEngrenagem.ConvenioInstitucionalAssinado, _
                 enumEngrenagem.Contingenciapassivacivell, _
                 enumEngrenagem.CreditoIntegracaoPCExercicioAnterior, _
                 enumEngrenagem.EstornoCreditoIntegracaoPCExercicioAnterior, _
                 enumEngrenagem.EstornoApropriacaoReceitaCorrente, _
                 enumEngrenagem.Provisaofimdeexercicio, _
                 enumEngrenagem.InscricaoRestosAPagarProcessados, _
                 enumEngrenagem.CancelamentoProvisaoFimdeExercicio, _
                 enumEngrenagem.reforcoanulacaoprovisaofimdeexercicio, _
                 enumEngrenagem.ContingenciaAdministrativaFimdeExercicio, _
                 enumEngrenagem.ContingenciaPassivoNaoCirculanteFimdeExercicio, _
                 enumEngrenagem.CreditoIntegracaoFimdeExercicio, _
                 enumEngrenagem.ReforcoIntegracao, _
                 enumEngrenagem.ReforcoCreditoNaoProcessadoMCASP, _
                 enumEngrenagem.RegistroPagamentoRestoAPagarTransportado, _
                 enumEngrenagem.EfetivacaoEmpenhoRestoProcessadoContaContNC, _
                 enumEngrenagem.CancelamentoEmpenhoRestosAPagar, _
                 enumEngrenagem.EstornoCancelamentoEmpenhoRestosAPagar, _
                 enumEngrenagem.RetencoesLiquidezCP, _
                 enumEngrenagem.VlrAReceberporCreditosTributarios

                subCarregaCamposFatoContabil(1, glfSnapMovimento)

            Case enumEngrenagem.LiquidacaoImpostoaPagar, _
                 enumEngrenagem.LiquidacaoContribuicaoSocialliquidadaIntraOFSS, _
                 enumEngrenagem.LiquidacaoPrevidenciariolIntraOFSS, _
                 enumEngrenagem.LiquidacaoISSIntraOFSS, _
                 enumEngrenagem.LiquidacaoISSaPagar, _
                 enumEngrenagem.EfetivacaoLiquidaoProcessadaniciodoMes, _
                 enumEngrenagem.ContabilizaoPagamentoRestoAPagarNoNaoTransportado, _
                 enumEngrenagem.CancelamentoLiquidacao, _
                 enumEngrenagem.EstornoCancelamentoLiquidacao, _
                 enumEngrenagem.ReconheceDespesadeJurosMora, _
                 enumEngrenagem.RecllasificaodedespesasdoexercicioEmpenhos, _
                 enumEngrenagem.ReclassificacaodeDespesasdoExercicioResguardo, _
                 enumEngrenagem.CreditoIntegracaoPCExercicioAtual, _
                 enumEngrenagem.PrevistoaCompensar, _
                 enumEngrenagem.PrevistoaCompensarIntraOFSS, _
                 enumEngrenagem.RetencaoPassivoCivelLP, _
                 enumEngrenagem.RetencaoPassivoCivelNaoCirculanteLP, _
                 enumEngrenagem.EstornoProvisaoFerias, _
                 enumEngrenagem.EstornoProvisao13Salario, _
                 enumEngrenagem.tomadadecontaldentificado, _
                 enumEngrenagem.ProvisaodeFrias, _
                 enumEngrenagem.ProvisaodeDecimoterceiroSalario, _
                 enumEngrenagem.PatronalavellerNaoLiquidado

                subCarregaCamposFatoContabil(1, glfSnapMovimento)

            Case enumEngrenagem.EmpenhoAnuladoFormalizacaoDiarias, _
                 enumEngrenagem.EmpenhoFormalizacaoDiarias, _
                 enumEngrenagem.EmpenhoAnuladoFormalizacao, _
                 enumEngrenagem.EmpenhoFormalizacao, _
                 enumEngrenagem.EmpenhoAnuladoFormalizacaoCDP, _
                 enumEngrenagem.EmpenhoFormalizacaoCDP, _
                 enumEngrenagem.EmpenhoAAnuladoAntecipado, _
                 enumEngrenagem.EmpenhoAntecipado, _
                 enumEngrenagem.EmpenhoAAnuladoReservaCPUMDF, _
                 enumEngrenagem.EmpenhoReservaCPUMDF, _
                 enumEngrenagem.EmpenhoAnuladoReservaSA, _
                 enumEngrenagem.EmpenhoReservaSA, _
                 enumEngrenagem.EmpenhoAnuladoDE, _
                 enumEngrenagem.EmpenhoDE, _
                 enumEngrenagem.EmpenhoAnuladoAdiantamento, _
                 enumEngrenagem.EmpenhoAdiantamento, _
                 enumEngrenagem.EmpenhoAnuladoDiretoPagamento, _
                 enumEngrenagem.EmpenhoDiretoPagamento, _
                 enumEngrenagem.EfetivacaoEmpenhoProcessadoCreditoIP, _
                 enumEngrenagem.ReversaoEmpenhoProcessado, _
                 enumEngrenagem.EmpenhoAnuladoReservaREALCred, _
                 enumEngrenagem.EmpenhoReservaREALCred, _
                 enumEngrenagem.LiquidacaoOrdemPagamentoRestoProcessado, _
                 enumEngrenagem.AnulacaoLiquidacao, _
                 enumEngrenagem.AnulacaoEmpenho

                ' The parent's history code is passed on here so that idDeducaoReceita is derived
                ' from it when the row carries a revenue.
                subCarregaCamposFatoContabil(1, glfSnapMovimento, intCodigoHistorico)

            Case enumEngrenagem.ReceitaCorrenteApropriadaBloqueadaAnoAnterior, _
                 enumEngrenagem.ReceitaCorrenteApropriadaBloqueadaAnoAtual, _
                 enumEngrenagem.EstornoReceitaCorrenteApropriadaBloqueadaAnoAtual, _
                 enumEngrenagem.EstornoReceitaCorrenteApropriadaBloqueadaAnoAnterior

                ' Type 2 loads the commitment with the emission-year adjustment and the
                ' processed-commitment flag.
                subCarregaCamposFatoContabil(2, glfSnapMovimento)

        End Select

        ' For these two liquidation facts, zero fund or application left by the loaders falls back
        ' to the parent's values; for example, a loaded cdFonteRecurso of 0 with a parent value of
        ' 7 becomes 7, while a loaded 5 stays 5.
        If glfSnapMovimento("idFatoContabil").Value = enumEngrenagem.LiquidacaoOrdemPagamentoRestoProcessado OrElse _
                glfSnapMovimento("idFatoContabil").Value = enumEngrenagem.AnulacaoLiquidacao Then

            If glfEngrenagemContabil.Data.FieldByName("cdFonteRecurso").AsInteger = 0 Then
                glfEngrenagemContabil.Data.FieldByName("cdFonteRecurso").AsInteger = lngCodigoFonteRecurso
            End If

            If glfEngrenagemContabil.Data.FieldByName("cdAplicacao").AsInteger = 0 Then
                glfEngrenagemContabil.Data.FieldByName("cdAplicacao").AsInteger = lngCodigoAplicacao
            End If

        End If

        ' Only Audesp-origin movements, on non-MSC accounts and with the IN base open, have their
        ' revenue natures replaced from the IN database's revenue ids.
        If glfSnapMovimento("idsistema").Value = enumSistemaOrigem.Audesp AndAlso _
                Not ehCCMSC AndAlso _
                glfAbriuBaseIN Then

            Try

                ' Both start empty, so when a lookup finds nothing the container fields keep the
                ' values already loaded.
                Dim cdNaturezaReceitaBase = ""
                Dim cdNaturezaReceitaOriginalBase = ""

                ' The movement's protocol is embedded as a quoted literal, and TOP 1 takes a
                ' single row even if several values share that protocol; a failed query returns
                ' False and the Finally block still runs.
                If Not supConsultaSQL("   SELECT TOP 1 dtAnoContabil " & _
                                      "        ,idReceita" & _
                                      "        ,idReceitaAnterior" & _
                                      "  FROM MovimentoContabilPrincipal MOV " & _
                                      "  INNER JOIN MovimentoContabilValor VALOR ON MOV.idMovimentoContabilPrincipal = VALOR.idMovimentoContabilPrincipal " & _
                                      String.Format(" WHERE VALOR.nrProtocoloIntegracao = '{0}' ", glfSnapMovimento!cdProtocoloIdentificacao.Value), _
                                      adOpenForwardOnly, _
                                      glbDataBaseINODBC, _
                                      glfSnapSistema) Then

                    Return False

                End If

                If Not glfSnapSistema.EOF Then

                    ' The current and the previous revenue ids are both converted to nature codes
                    ' with the same UG and accounting year.
                    cdNaturezaReceitaBase = Me.ObterNaturezaReceitaAR(glfSnapMovimento!cdUnidadeGestora.Value, glfSnapSistema!dtAnoContabil.Value, glfSnapSistema!idReceita.Value)
                    cdNaturezaReceitaOriginalBase = Me.ObterNaturezaReceitaAR(glfSnapMovimento!cdUnidadeGestora.Value, glfSnapSistema!dtAnoContabil.Value, glfSnapSistema!idReceitaAnterior.Value)

                    If Not String.IsNullOrWhiteSpace(cdNaturezaReceitaBase) Then
                        glfEngrenagemContabil.Data.FieldByName("cdNaturezaReceita").AsString = cdNaturezaReceitaBase
                    End If

                    If Not String.IsNullOrWhiteSpace(cdNaturezaReceitaOriginalBase) Then
                        glfEngrenagemContabil.Data.FieldByName("cdNaturezaReceitaOriginal").AsString = cdNaturezaReceitaOriginalBase
                    End If

                End If

            Finally
                ' Runs on the normal path and on the early Return, closing the IN recordset either
                ' way.
                glfSnapSistema.Close()
            End Try

        End If

        ' Loads the parent system movement by UG and nrSequenciaSistema; its fund and application
        ' override the container later, and its cdTipoMovimentoOrigem is passed to the engine.
        glfMovimento.InicializaContainer()
        glfMovimento.Data("cdUnidadeGestora").AsInteger = glfSnapMovimento("cdUnidadeGestora").Value
        glfMovimento.Data("nrSequenciaSistema").AsInteger = glfSnapMovimento("nrSequenciaSistema").Value
        glfMovimento.CarregaContainerSistema()

        'exclui contas do sistema
        glbSQL = "DELETE FROM movimentocc_tce"
        ' The delete is keyed by parNrSequencia, the movement itself, together with the UG and
        ' this account, so the engine can then write fresh rows.
        glbSQL = glbSQL & " WHERE nrSequencia = " & funSQLAjustaNumerico(parNrSequencia)
        glbSQL = glbSQL & "   AND cdUnidadeGestora = " & CStr(parCdUnidadeGestora)
        glbSQL = glbSQL & "   AND cdContaCorrenteTCE = " & CStr(parCdContaCorrenteTCE)

        If Not supCreateRecordset(glbSQL, _
                                  512, _
                                  glbDatabaseMvto, _
                                  glbDatabaseMvtoODBC, _
                                  dbExecuteDirect, _
                                  glbPlataforma) Then
            funRefazMovimentoCC = False
            Exit Function
        End If

        ' Set explicitly from the movement row, so the retention check and the engine use this UG
        ' whatever the loaders wrote.
        glfEngrenagemContabil.Data.FieldByName("cdUnidadeGestora").AsInteger = glfSnapMovimento("cdUnidadeGestora").Value

        ' For reversals (idEstorno 1) the parent movement's PPA fact name is fetched; otherwise,
        ' or when no name is found, an empty name is passed to
        ' CarregaCamposChamadaEstornoComRegra.
        strNomeFato = ""
        If glfEngrenagemContabil.Data.FieldByName("idEstorno").AsInteger = 1 Then
            If Not supConsultaSQL("SELECT A.nmFatoContabil FROM Movimento, " & _
                                  glbPrefixoPPA & _
                                  "PPA.dbo.PPAFatoContabil A" & _
                                  " WHERE Movimento.idFatoContabil = A.cdFatoContabil" & _
                                  "   AND Movimento.cdUnidadeGestora = " & glfSnapMovimento("cdUnidadeGestora").Value & _
                                  "   AND Movimento.nrSequencia = " & glfSnapMovimento("nrSequenciaSistema").Value, _
                                  adOpenForwardOnly, _
                                  glbDatabaseMvtoODBC, _
                                  glfSnapSistema) Then

                funRefazMovimentoCC = False
                Exit Function

            End If

            If Not glfSnapSistema.EOF Then
                strNomeFato = glfSnapSistema("nmFatoContabil").Value
            End If

            glfSnapSistema.Close()

        End If

        glfEngrenagemContabil.CarregaCamposChamadaEstornoComRegra(strNomeFato)

        ' The retention check only matters for the two liquidation functionalities and only
        ' returns True for commitments with idEmpenho 2.
        If (glfEngrenagemContabil.Data.FieldByName("idFuncionalidade").AsInteger = enumEngrenagem.LiquidacaoOrdemPagamentoRestoProcessado Or _
        glfEngrenagemContabil.Data.FieldByName("idFuncionalidade").AsInteger = enumEngrenagem.AnulacaoLiquidacao) _
        AndAlso funDocumentoPertenceControleRetencoes(glfEngrenagemContabil.Data.FieldByName("cdUnidadeGestora").AsInteger, _
                                                      glfEngrenagemContabil.Data.FieldByName("dtAnoEmissao").AsInteger, _
                                                      glfEngrenagemContabil.Data.FieldByName("nrEmpenho").AsString, _
                                                      glfEngrenagemContabil.Data.FieldByName("idEmpenho").AsInteger) Then

            'Se o documento pertence ao controle de retenções e a conta corrente é de pagamento extra,
            'zeram-se os campos de fonte e aplicação para evitar que sejam indevidamente repassados ao pagamento extra

            If funVerificaCCPagamentoExtra(parCdContaCorrenteTCE) Then
                glfEngrenagemContabil.Data.FieldByName("cdFonteRecurso").AsInteger = 0
                glfEngrenagemContabil.Data.FieldByName("cdAplicacao").AsInteger = 0
                ' Jumping past the override block keeps the zeros; otherwise the parent's fund and
                ' application would overwrite them again.
                GoTo ProcontinuaSemAplicacaoFonte
            End If

        End If

        ' A non-zero parent value wins and a zero keeps the container's value; for example, parent
        ' 12 over container 5 gives 12, and parent 0 over container 5 gives 5.
        If AplicaFonteAplicacao = True Then
            glfEngrenagemContabil.Data.FieldByName("cdFonteRecurso").AsInteger = If(glfMovimento.Data("cdFonteRecurso").AsInteger <> 0, _
                                                                                    glfMovimento.Data("cdFonteRecurso").AsInteger, _
                                                                                    glfEngrenagemContabil.Data.FieldByName("cdFonteRecurso").AsInteger)
            glfEngrenagemContabil.Data.FieldByName("cdAplicacao").AsInteger = If(glfMovimento.Data("cdAplicacao").AsInteger <> 0, _
                                                                                    glfMovimento.Data("cdAplicacao").AsInteger, _
                                                                                    glfEngrenagemContabil.Data.FieldByName("cdAplicacao").AsInteger)
        End If

ProcontinuaSemAplicacaoFonte:

        ' For MSC accounts in the two liquidation functionalities, when glbUsaAudesp is off, the
        ' parent's contrapartida is copied into cdContaContabil2.
        If ehCCMSC Then
            If glfEngrenagemContabil.Data.FieldByName("idFuncionalidade").AsInteger = enumEngrenagem.LiquidacaoOrdemPagamentoRestoProcessado OrElse glfEngrenagemContabil.Data.FieldByName("idFuncionalidade").AsInteger = enumEngrenagem.AnulacaoLiquidacao Then
                If Not glbUsaAudesp Then
                    glfEngrenagemContabil.Data.FieldByName("cdContaContabil2").AsInteger = lngCodigoContraPartida
                End If
            End If
        End If

        ' This is the default used when dtVigenciaLancamento is null.
        datDataVigenciaLancamento = #12/30/1899#

        If Not IsNull(glfSnapMovimento("dtVigenciaLancamento").Value) Then
            datDataVigenciaLancamento = CDate(glfSnapMovimento("dtVigenciaLancamento").Value)
        End If

        ' Movement types 460, 463 and 464 are sent as "D" and every other type as "C";
        ' parMensagemErro, parRequerManutencao and SequenciasNaoDetalhadas are passed ByRef for
        ' the engine to fill.
        funRefazMovimentoCC = glfContaCorrenteTCE.Executar(If(InLng(glfSnapMovimento("cdTipoMovimento").Value, "460,463,464"), "D", "C"), _
                                                            glfEngrenagemContabil.Data, _
                                                            datDataVigenciaLancamento, _
                                                            glfSnapMovimento("idLancamento").Value, _
                                                            glfSnapMovimento("nrSequencia").Value, _
                                                            glfSnapMovimento("nrSequenciaSistema").Value, _
                                                            glfMovimento.cdTipoMovimentoOrigem, _
                                                            glfSnapMovimento("cdContaContabil").Value, _
                                                            glfSnapMovimento("idEstorno").Value, _
                                                            glfEngrenagemContabil.Data.FieldByName("CD_COMPLEMENTO_FONTE_DESPESA").AsInteger, _
                                                            parMensagemErro, _
                                                            True, _
                                                            parRequerManutencao, _
                                                            SequenciasNaoDetalhadas, _
                                                            parCdContaCorrenteTCE, _
                                                            parRefazTodos)

        ' On failure the main snapshot is closed and False is returned; on success the result is
        ' True.
        If Not funRefazMovimentoCC Then

            glfSnapMovimento.Close()
            funRefazMovimentoCC = False
            Exit Function

        Else

            funRefazMovimentoCC = True

        End If

    End Function

    ''' <summary>
    ''' parTipo is compared as an Object value: 1 loads commitment, expense and revenue data; 2
    ''' loads an intra commitment; any other value loads contract data. The funded-debt lookup runs
    ''' after every branch.
    ''' </summary>
    Private Sub subCarregaCamposFatoContabil(parTipo As Object, glfSnapMovimento As DAORecordset, Optional ByVal parCdHistoricoSistemaPai As Int16 = 0)
        Dim CdDividaFundada As Integer
        Select Case parTipo
            Case 1  'Empenho Principal
                ' A commitment is loaded only when idEmpenho is 1, the emission year is positive
                ' and the number is not "000000"; otherwise expense fields load when cdDespesa is
                ' positive, and neither loads when both tests fail.
                If glfSnapMovimento("idEmpenho").Value = 1 AndAlso _
                        glfSnapMovimento("dtAnoEmissao").Value > 0 AndAlso _
                        glfSnapMovimento("nrEmpenho").Value <> "000000" Then

                    glfEngrenagemContabil.CarregaCamposEmpenho(glfSnapMovimento("cdUnidadeGestora").Value, _
                                                               glfSnapMovimento("dtAnoEmissao").Value, _
                                                               glfSnapMovimento("nrEmpenho").Value, _
                                                               glfSnapMovimento("nrSequenciaSubEmpenho").Value, _
                                                               glfSnapMovimento("idEmpenho").Value)

                ElseIf glfSnapMovimento("cdDespesa").Value > 0 Then

                    ' The secondary expense code is passed only for ES and SP; every other state
                    ' passes 0.
                    If glbUFPrefeitura = "ES" OrElse glbUFPrefeitura = "SP" Then
                        glfEngrenagemContabil.CarregaCamposReceitaDespesa(1, _
                                                                          glfSnapMovimento("cdUnidadeGestora").Value, _
                                                                          glfSnapMovimento("cdDespesa").Value, _
                                                                          glfSnapMovimento("cdDespesaSecundaria").Value, _
                                                                          False)
                    Else
                        glfEngrenagemContabil.CarregaCamposReceitaDespesa(1, _
                                                                          glfSnapMovimento("cdUnidadeGestora").Value, _
                                                                          glfSnapMovimento("cdDespesa").Value, _
                                                                          0, _
                                                                          False)
                    End If

                End If

                ' The revenue load is independent of the branch above, so one row can fill both
                ' commitment or expense fields and revenue fields.
                If glfSnapMovimento("cdReceita").Value > 0 Then

                    glfEngrenagemContabil.CarregaCamposReceitaDespesa(2, _
                                                                      glfSnapMovimento("cdUnidadeGestora").Value, _
                                                                      glfSnapMovimento("cdReceita").Value, _
                                                                      0, _
                                                                      False)

                    ' A blank original nature takes the current nature, so later steps always see
                    ' an original value once a revenue is loaded.
                    If Trim(glfEngrenagemContabil.Data.FieldByName("cdNaturezaReceitaOriginal").AsString) = "" Then
                        glfEngrenagemContabil.Data.FieldByName("cdNaturezaReceitaOriginal").AsString = _
                            glfEngrenagemContabil.Data.FieldByName("cdNaturezaReceita").AsString
                    End If

                    ' parCdHistoricoSistemaPai defaults to 0 for the callers that do not pass the
                    ' parent history.
                    glfEngrenagemContabil.Data.FieldByName("idDeducaoReceita").AsInteger = fugRetornaIdDeducaoReceita(parCdHistoricoSistemaPai)
                    glfEngrenagemContabil.Data.FieldByName("ID_COMPLEMENTO_FONTE").AsInteger = glfSnapMovimento("ID_COMPLEMENTO_FONTE").Value

                End If

            Case 2  'Empenho Intra
                ' The emission year is kept when it differs from the year of glbDtMovimento; when
                ' the two match, the year of the row's own dtMovimento is used instead.
                glfEngrenagemContabil.CarregaCamposEmpenho(glfSnapMovimento("cdUnidadeGestora").Value, _
                                                           If(glfSnapMovimento("dtAnoEmissao").Value <> Year(glbDtMovimento), glfSnapMovimento("dtAnoEmissao").Value, Year(glfSnapMovimento("dtMovimento").Value)), _
                                                           glfSnapMovimento("nrEmpenho").Value, _
                                                           glfSnapMovimento("nrSequenciaSubEmpenho").Value, _
                                                           glfSnapMovimento("idEmpenho").Value)

                ' For these three functionalities the processed flag is reset to 0 and becomes 1
                ' only when funEhProcessado confirms it for the container's system sequence and
                ' UG.
                If glfEngrenagemContabil.Data.FieldByName("idfuncionalidade").AsInteger = CInt(enumEngrenagem.RecebimentoEmpenhoTransferencia) _
                        OrElse glfEngrenagemContabil.Data.FieldByName("idfuncionalidade").AsInteger = CInt(enumEngrenagem.EmpenhoReservaREALCred) _
                        OrElse glfEngrenagemContabil.Data.FieldByName("idfuncionalidade").AsInteger = CInt(enumEngrenagem.AnulacaoEmpenho) Then

                    glfEngrenagemContabil.Data.FieldByName("idEmpenhoProcessado").AsInteger = 0

                    If glfEngrenagemContabil.funEhProcessado(glfEngrenagemContabil.Data.FieldByName("nrSequenciaSistema").AsInteger, _
                                                             glfEngrenagemContabil.Data.FieldByName("cdUnidadeGestora").AsInteger) Then

                        glfEngrenagemContabil.Data.FieldByName("idEmpenhoProcessado").AsInteger = 1

                    End If

                End If

            Case Else
                ' Contract fields are keyed by the initial contract number, its year and the UG,
                ' taken from the joined contract columns.
                glfEngrenagemContabil.CarregaCamposContrato(glfSnapMovimento("nrContratoInicial").Value, _
                                                            glfSnapMovimento("dtAnoContratoInicial").Value, _
                                                            glfSnapMovimento("cdUnidadeGestora").Value)

        End Select

        ' When the container's ledger account maps to a funded debt for the UG's group,
        ' cdDividaFundada is set; otherwise it keeps whatever the row or the loaders gave it.
        If funContaDaDivida(glfEngrenagemContabil.Data.FieldByName("cdContaContabil").AsInteger, CdDividaFundada, glfEngrenagemContabil.Data.FieldByName("cdUnidadeGestora").AsInteger) Then
            glfEngrenagemContabil.Data.FieldByName("cdDividaFundada").AsInteger = CdDividaFundada
        End If

    End Sub

    ''' <summary>
    ''' A zero account returns False without querying and leaves parcdDivida unchanged; otherwise
    ''' the account is matched against both the current and the non-current liability columns, and
    ''' supValorSQL defaults to 0, which yields False.
    ''' </summary>
    Function funContaDaDivida(parContaContabil As Integer, _
                              ByRef parcdDivida As Integer, _
                              parCdUG As Integer) As Boolean

        Dim strSQL As String

        If parContaContabil = 0 Then

            funContaDaDivida = False

        Else

            strSQL = "         SELECT cdDividaFundada"
            strSQL = strSQL & "  FROM " & glbPrefixoPPA & "PPA.dbo.PPADividaFundada"
            strSQL = strSQL & " WHERE (cdContaContabilPassivoNaoCirculante = " & CStr(parContaContabil)
            strSQL = strSQL & "    OR  cdContaContabilPassivoCirculante = " & CStr(parContaContabil) & ")"
            ' Restricts the match to funded debts whose group contains the given UG.
            strSQL = strSQL & "   AND  cdGrupoUnidadeGestora IN (SELECT cdGrupoUnidadeGestora"
            strSQL = strSQL & "                                    FROM DATAVIEW_GRUPO_UG_MAP"
            strSQL = strSQL & "                                   WHERE cdUnidadeGestora = " & CStr(parCdUG) & ")"

            parcdDivida = supValorSQL(strSQL, 512, glbDatabaseMvtoODBC, "cdDividaFundada", 0)

            funContaDaDivida = parcdDivida > 0

        End If

    End Function

    ''' <summary>
    ''' The column aliases rename cdreceita to cdNaturezaReceita and cdRecReduzida to cdReceita,
    ''' matching ReceitaDTO; FirstOrDefault gives Nothing when the plan has no such revenue.
    ''' </summary>
    Private Function ObterDadosReceitaAR(parCdUnidadeGestora As Int16, _
                                              parDtAnoContabil As Int16, _
                                              parIdReceita As Int32) As ReceitaDTO

        Dim strfrom As String = ""

        strfrom &= "" & _
                    " SELECT cdreceita AS cdNaturezaReceita " & _
                    "       ,cdRecReduzida AS cdReceita " & _
                    " FROM PlanoContas PCRR "

        strfrom &= " WHERE PCRR.idReceita > 0 "
        strfrom &= String.Format("   AND cdUnidadeGestora = {0} ", parCdUnidadeGestora)
        strfrom &= String.Format("   AND PCRR.dtExercicio = {0} ", parDtAnoContabil)
        strfrom &= String.Format("   AND  PCRR.idReceita = {0} ", parIdReceita)

        Return supEnumeraSQL(Of ReceitaDTO)(strfrom,
                                         adOpenForwardOnly,
                                         glbDataBaseINODBC).FirstOrDefault

    End Function

    ''' <summary>
    ''' Returns the nature code found in the IN chart of accounts, or falls back to the cached
    ''' revenue's nature when that code is unknown for the exercise; the result is empty when
    ''' neither source yields one.
    ''' </summary>
    Private Function ObterNaturezaReceitaAR(parCdUnidadeGestora As Int16, _
                                            parDtAnoContabil As Int16, _
                                            parIdReceita As Int32) As String

        Dim strNaturezaReceita As String = ""
        Dim cdReceita As Integer = 0

        Try

            ' Both caches are loaded for 1 January of glbExercicio before any lookup, on every
            ' call.
            CacheCadastros.CarregaTodasNaturezasReceita(New Date(glbExercicio, 1, 1))
            CacheCadastros.CarregarTodasReceitas()

            Dim receitaAnterior = Me.ObterDadosReceitaAR(parCdUnidadeGestora,
                                                         parDtAnoContabil,
                                                         parIdReceita)

            If receitaAnterior IsNot Nothing Then
                strNaturezaReceita = receitaAnterior.cdNaturezaReceita
                cdReceita = receitaAnterior.cdReceita

            End If

            'Lidar com lançamentos por conta contra contas retificadoras não preenchidas que podem ser de uma receita válida
            'nro de receita não foi enviada mas natureza si poderia ser determinada pelos cadastros da receita

            If CacheCadastros.ObterIDNaturezaReceita(New Date(glbExercicio, 1, 1), strNaturezaReceita) = 0 Then

                If cdReceita > 0 Then
                    Dim receita As New ReceitaDTO

                    receita = CacheCadastros.ObterReceita(parCdUnidadeGestora, cdReceita)

                    If receita Is Nothing Then
                        Throw New ArgumentNullException(String.Format("Receita ({0}) não encontrada.", cdReceita))
                    End If

                    strNaturezaReceita = CacheCadastros.ObterNaturezaReceitaPorIDNaturezaReceita(receita.idNaturezaReceita)

                End If

            End If

            Return strNaturezaReceita

        Catch excecao As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(excecao)

        End Try

    End Function

    ''' <summary>
    ''' Only extra commitments (idEmpenho 2) are checked; their ledger account is read from
    ''' EmpenhoExtra, and clsControleRetencao decides whether that account uses retention control.
    ''' </summary>
    Private Function funDocumentoPertenceControleRetencoes(parCdUnidadeGestora As Int16, _
                                                           parDtAnoEmissao As Int16, _
                                                           parnrEmpenho As String, _
                                                           parIdEmpenho As Int16) As Boolean

        Dim rsDAO As DAORecordset

        If parIdEmpenho <> 2 Then
            Return False
        End If

        Dim strSQL As String = "SELECT cdContaContabil FROM EmpenhoExtra"
        Dim objDocOrcamentario As New clsControleRetencao

        If Not supConsultaSQL(strSQL & _
        " WHERE cdUnidadeGestora = " & CStr(parCdUnidadeGestora) & _
        "   AND dtAnoEmissao = " & CStr(parDtAnoEmissao) & _
        "   AND nrEmpenho = " & funSQLAjustaString(parnrEmpenho), _
                                   adOpenForwardOnly, _
                                   glbDatabaseMvtoODBC, _
                                   rsDAO) Then

            ' Returning Nothing from a Boolean function gives False, as it also does when no
            ' EmpenhoExtra row exists.
            Return Nothing
        End If

        If rsDAO.EOF Then
            Return Nothing
        End If

        ' The control object needs both the UG and the commitment's account before
        ' ContaUtilizaControleRetencoes is asked.
        objDocOrcamentario.cdUnidadeGestora = parCdUnidadeGestora
        objDocOrcamentario.cdContaContabil = rsDAO("cdContaContabil").Value
        rsDAO.Close()

        Return objDocOrcamentario.ContaUtilizaControleRetencoes()

    End Function

    ''' <summary>
    ''' True only for the codes listed for SP or for ES; for example, 13 matches in both states, 36
    ''' only in ES, and any other state always gives False.
    ''' </summary>
    Private Function funVerificaCCPagamentoExtra(parcdContaCorrente As Int16) As Boolean
        Return (glbUFPrefeitura = "SP" AndAlso InInt(parcdContaCorrente, "03,13,27")) OrElse (glbUFPrefeitura = "ES" AndAlso InInt(parcdContaCorrente, "13,27,36"))
    End Function

End Class
