' Anulação and reemissão of an orçamentário empenho: part of the controller that checks an
' anulação before it is saved and posts its effects. ValidarGravacao runs the checks in a fixed
' order and stops at the first failure; among them, ObterSaldoEmpenho loads the empenho's balances
' into shared fields that later checks read. The write helpers each walk the per-competence
' obligation records in _locDadosObrigacaoPorCompetencia and act only on rows with a positive
' vlValor, stopping at the first failed write. Limpar resets every shared field and drops the view
' model, so one must be assigned again before any other method runs.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SUControls
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.CP.Repositorio
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Dominio.Exceptions
Imports GARMETIX.Financeira.Dominio.financeiro
Imports GARMETIX.Financeira.Utils.Extensions
Imports GARMETIX.Financeira.Utils.Helpers

Partial Public Class AnulacaoEmpenhoOrcamentarioController

    ''' <summary>
    ''' Maps a month number to its two-month period: 1–2 gives 1, 3–4 gives 2, up to 11–12 giving 6.
    ''' A value outside 1–12 matches no case, so locBimestre keeps its default and the function
    ''' returns 0.
    ''' </summary>
    Private Function funIdentificaBimestre(parMes As Integer) As Integer

        Dim locBimestre As Short

        Select Case parMes
            Case 1, 2
                locBimestre = 1
            Case 3, 4
                locBimestre = 2
            Case 5, 6
                locBimestre = 3
            Case 7, 8
                locBimestre = 4
            Case 9, 10
                locBimestre = 5
            Case 11, 12
                locBimestre = 6
        End Select
        funIdentificaBimestre = locBimestre

    End Function
    ''' <summary>
    ''' Sums the balances of one empenho from DATAVIEW_SALDO_DESPESA into _locvlEmpenhado,
    ''' _locVlEmpenhadoOriginal, _locvlPago and, in anulação mode only, _locVlReserva. Returns False
    ''' after showing a message when the query fails, no row comes back, there is nothing left to
    ''' annul, or the requested amount is more than what is available.
    ''' </summary>
    Private Function ObterSaldoEmpenho(ByVal parcdUnidadeGestora As Integer, ByVal pardtAnoEmissao As Integer,
                                            ByVal parnrEmpenho As String, ByVal parnrSequenciaSubEmp As Integer,
                                            ByVal paridObrigacaoReconhecida As Integer, parvlAnulacao As Decimal) As Boolean
        Dim locsqlSaldo As String
        Dim locRst As DAORecordset


        ' Cleared first so that an early exit never leaves balances from an earlier empenho in
        ' these fields.
        _locvlEmpenhado = 0
        _locvlPago = 0
        _locVlReserva = 0

        ' The available amount depends on the obligation flag. With no recognized obligation it is
        ' vlEmLiquidacaoDisponivel. Otherwise it is the em-liquidação amount less what was already
        ' liquidated from it; for example, 1,000 minus 400 gives 600.
        If paridObrigacaoReconhecida = 0 Then
            locsqlSaldo = "SELECT Sum(vlEmLiquidacaoDisponivel) vlEmLiquidacaoDisponivel,"
        Else
            locsqlSaldo = "SELECT SUM(vlEmLiquidacaoMenosEstorno - vlLiquidadoMenosEstornoComEmLiquidacao) vlEmLiquidacaoDisponivel,"
        End If
        locsqlSaldo += " SUM(vlEmpenhadoLiquido) vlEmpenhadoLiquido, "
        locsqlSaldo += " SUM(vlPagoMenosEstorno) vlPagoMenosEstorno, SUM(vlReservaDeDotacaoMenosEstorno) vlReservaDeDotacaoMenosEstorno"
        locsqlSaldo += " FROM DATAVIEW_SALDO_DESPESA "
        locsqlSaldo += "WHERE cdUnidadeGestora = " & parcdUnidadeGestora
        locsqlSaldo += "  AND dtAnoEmissao = " & pardtAnoEmissao
        ' The empenho number is text, so it goes through funSQLAjustaString before it is put into
        ' the SQL.
        locsqlSaldo += "  AND nrEmpenho = " & modFuncoesString.funSQLAjustaString(parnrEmpenho)
        ' A sub-empenho sequence of 0 or less adds no filter, so the sums cover every sub-empenho
        ' of the empenho.
        If parnrSequenciaSubEmp > 0 Then
            locsqlSaldo += "  AND nrSequenciaSubempenho = " & parnrSequenciaSubEmp
        End If
        If Not modSUSQL.supConsultaSQL(locsqlSaldo, 0, glbDatabaseMvtoODBC, locRst) Then
            ObterSaldoEmpenho = False
            Exit Function
        End If
        ' SUM over no matching rows can still return one row of nulls. The IsNull checks below
        ' turn those nulls into 0, and in anulação mode that leads to the "sem saldo" message.
        If locRst.EOF Then
            Mensagem("Valores de Empenho não encontrado.")
            locRst.Close()
            ObterSaldoEmpenho = False
            Exit Function
        End If
        _locvlEmpenhado = If(modRotinas.IsNull(locRst("vlEmLiquidacaoDisponivel").Value),
                             0,
                             CDec(locRst("vlEmLiquidacaoDisponivel").Value))

        _locVlEmpenhadoOriginal = If(modRotinas.IsNull(locRst("vlEmpenhadoLiquido").Value),
                             0,
                             CDec(locRst("vlEmpenhadoLiquido").Value))

        _locvlPago = If(modRotinas.IsNull(locRst("vlPagoMenosEstorno").Value),
                        0,
                        CDec(locRst("vlPagoMenosEstorno").Value))
        ' The reservation balance is read only for an anulação; otherwise _locVlReserva stays at
        ' the 0 set above.
        If Me.Anulacao Then
            _locVlReserva = If(modRotinas.IsNull(locRst("vlReservaDeDotacaoMenosEstorno").Value),
                           0,
                           CDec(locRst("vlReservaDeDotacaoMenosEstorno").Value))
        End If
        locRst.Close()

        If Me.Anulacao Then
            If _locvlEmpenhado = 0 Then
                Mensagem("Empenho sem saldo para anular.")
                ObterSaldoEmpenho = False
                Exit Function
            End If


            ' Only a positive amount is compared with the balance; a zero or negative amount skips
            ' the check. Example: an anulação of 1,500.00 against 1,200.00 available is rejected,
            ' and the message shows both values.
            If parvlAnulacao <> 0 Then
                If parvlAnulacao > 0 AndAlso _locvlEmpenhado < parvlAnulacao Then
                    Mensagem("Valor da Anulação (" & Format(parvlAnulacao, "####,###,###,##0.00") & ") é maior Do que o valor disponível (" & Format(_locvlEmpenhado, "####,###,###,##0.00") & ").")
                    ObterSaldoEmpenho = False
                    Exit Function
                End If
            End If
        End If

        ObterSaldoEmpenho = True

    End Function

    ''' <summary>
    ''' Returns the controller to its empty state between operations. The arrays are re-dimensioned
    ''' to a single element rather than set to Nothing, and _locidEmpenho goes back to 1, not 0. The
    ''' competence dataset loses both its rows and its field definitions. Because the view model is
    ''' set to Nothing, callers must assign a new one before validating or saving.
    ''' </summary>
    Public Sub Limpar()
        _locVlEmpenhadoOriginal = 0
        ReDim _locCronograma(0)
        ReDim _locItemEmpenho(0)
        VB6ArrayMethods.Redim6(_locCentroCustos, 0, 0)
        _HabilitarSaldoDotacao = False
        _LocSequenciaMovimento = 0
        _locTipoMovimento = ""
        _locBimEmiEmpenho = 0
        _locBimMovEmpenho = 0
        _locSaldoDespesa = 0
        _locSaldoDespesaDigitado = 0
        _locNrMovtoDisponivel = 0
        _locSeqMovSistema = 0
        _locNrNotaReserva = 0
        _locidEmpenho = 1
        _locnrControleFatoContabil = ""
        _locCdDespesaPrincipal = 0
        _locCdDespesaSecundaria = 0
        _locCdAplicacaoDespesaZero = False
        _locvlEmpenhado = 0
        _locVlReserva = 0
        _locvlPago = 0
        _locVlEmpenhadoOriginal = 0
        _locEmpenhoIntegracaoLC = False
        _locNrSequenciaAnulacaoLC = 0
        _locDtPedEmpenho = Nothing
        _locNrPedEmpenho = 0
        _locAnoProcesso = 0
        _locTpProcesso = 0
        _locnrProcesso = 0
        _LocCdDespesa = 0
        _locCdFornecedor = 0
        _locvlMovimento = 0
        _locVlReservaLC = 0
        _locCdTipoProcesso = 0
        _locAlteracao = False
        _locCdCentroCusto = 0
        _locAlteracaoCCusto = False
        _locSeqCentroCusto = 0
        _locTotalPercentual = 0
        _locTotalCentroCusto = 0
        _locSeqMovtoLiquidacao = 0
        ReDim _tabCdCentroCusto(0)
        ReDim _tabVlCentroCusto(0)
        _locCentrosdeCustosAnulacao = New Dictionary(Of Integer, Decimal)
        _qtItemPadrao = 0
        _unItemPadrao = ""
        _dsItemPadrao = ""
        _locDadosObrigacaoPorCompetencia.DeleteAll()
        _locDadosObrigacaoPorCompetencia.DeleteFields()
        Me.AnulacaoEmpenhoViewModel = Nothing
        Me._Mensagens.Buffer.Clear()
    End Sub
    ''' <summary>
    ''' Passes the movement date to FuncoesGenericas.AtualizaDataMovimento on the movement database
    ''' and returns its result unchanged.
    ''' </summary>
    Public Function fugAtualizaDataMovimento(pardtMovimento As Date) As Boolean

        Dim locRETURN As Boolean

        Dim locFuncoesGenericas = New GARMETIX.Financeira.Aplicacao.FuncoesGenericas

        locRETURN = locFuncoesGenericas.AtualizaDataMovimento(pardtMovimento, modConstantesGerais.glbDatabaseMvtoODBC)

        fugAtualizaDataMovimento = locRETURN

    End Function
    ''' <summary>
    ''' Reverses the em-liquidação entries of an empenho that has a recognized obligation. An
    ''' empenho with idObrigacaoReconhecida = 0 has nothing to reverse and counts as success. The
    ''' header fields are filled once. Each competence row with a positive value then overwrites
    ''' only the sequence, value and competence account and runs Executa. The first failure returns
    ''' False with the error in parMensagemErro, and rows already executed stay executed.
    ''' </summary>
    Private Function funEstornaEmLiquidacao(ByRef parMensagemErro As String) As Boolean

        Dim locEmLiquidacao As clsEmpenhoEmLiquidacao

        If Me.AnulacaoEmpenhoViewModel.EmpenhoViewModel.idObrigacaoReconhecida = 0 Then
            Return True
        End If

        locEmLiquidacao = New clsEmpenhoEmLiquidacao

        locEmLiquidacao.Data.FieldByName("cdUnidadeGestora").AsInteger = AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora
        locEmLiquidacao.Data.FieldByName("dtMovimento").AsDate = AnulacaoEmpenhoViewModel.DataMovimento
        locEmLiquidacao.Data.FieldByName("dtAnoEmissao").AsInteger = AnulacaoEmpenhoViewModel.EmpenhoViewModel.dtAnoEmissao
        locEmLiquidacao.Data.FieldByName("idEmpenho").AsInteger = 1
        locEmLiquidacao.Data.FieldByName("nrEmpenho").AsString = AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho
        locEmLiquidacao.Data.FieldByName("idEstorno").AsInteger = 1
        locEmLiquidacao.Data.FieldByName("cdDespesa").AsInteger = _locCdDespesaPrincipal
        locEmLiquidacao.Data.FieldByName("cdDespesaSecundaria").AsInteger = _locCdDespesaSecundaria
        locEmLiquidacao.Data.FieldByName("idPodeEstornarObrigacaoReconhecida").AsInteger = 1

        ' The loop starts from MoveFirst because the same dataset is walked by the other helpers,
        ' which can leave its cursor at EOF.
        _locDadosObrigacaoPorCompetencia.MoveFirst()

        Do While Not _locDadosObrigacaoPorCompetencia.EOF
            If _locDadosObrigacaoPorCompetencia.FieldByName("vlValor").AsCurrency > 0 Then
                locEmLiquidacao.Data.FieldByName("nrSequenciaSistema").AsInteger = _locDadosObrigacaoPorCompetencia.FieldByName("nrSequenciaEmLiquidacao").AsInteger
                locEmLiquidacao.Data.FieldByName("vlMovimento").AsCurrency = _locDadosObrigacaoPorCompetencia.FieldByName("vlValor").AsCurrency
                locEmLiquidacao.Data.FieldByName("cdObrigacaoReconhecidaCompetencia").AsInteger = _locDadosObrigacaoPorCompetencia.FieldByName("cdContaContabil").AsInteger
                If Not locEmLiquidacao.Executa(parMensagemErro, True) Then
                    Return False
                End If
            End If
            _locDadosObrigacaoPorCompetencia.MoveNext()
        Loop

        Return True

    End Function
    ''' <summary>
    ''' Picks the date of the movement being undone. In anulação mode it is the date typed in the
    ''' view model. Otherwise it is read from the Movimento table by management unit and the given
    ''' sequence.
    ''' </summary>
    Private Function funRetornaDataMovimentoAnulacao(ByVal locSequenciaMovimento As Integer) As Date

        If Me.Anulacao Then
            Return AnulacaoEmpenhoViewModel.DataMovimento
        Else
            Return CDate(modSUSQL.supValorSQL("SELECT dtMovimento FROM Movimento WHERE cdUnidadeGestora = " &
                                              AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora & "  AND nrSequencia = " & locSequenciaMovimento,
                           512, glbDatabaseMvtoODBC, "dtMovimento", 0))
        End If

    End Function
    ''' <summary>
    ''' Inserts one PPALancamentoObrigacao row per competence entry with a positive value. Each row
    ''' is tied to the current management unit, the exercise, the view model's movement date and
    ''' _LocSequenciaMovimento. The empenho number, emission year and em-liquidação sequence are
    ''' left blank or zero. The first failed insert returns False.
    ''' </summary>
    Private Function funInsereObrigacaoCompetencia() As Boolean
        Dim locDBObrigacao As clsContainerDB
        locDBObrigacao = New clsContainerDB
        locDBObrigacao.Inicializar("PPALancamentoObrigacao", 6, enumAcessoBancoDados.Escrita)
        locDBObrigacao.Servico = enumContainerDBServico.enuInsert
        locDBObrigacao.CamposChave = "nrSequenciaObrigacao"
        locDBObrigacao.GeraId = True
        _locDadosObrigacaoPorCompetencia.MoveFirst()
        Do While Not _locDadosObrigacaoPorCompetencia.EOF
            If _locDadosObrigacaoPorCompetencia.FieldByName("vlValor").AsCurrency > 0 Then
                ' The key and id settings are applied again on every pass, so each Executar
                ' generates a new nrSequenciaObrigacao instead of reusing the previous row's key.
                locDBObrigacao.CamposChave = "nrSequenciaObrigacao"
                locDBObrigacao.GeraId = True
                locDBObrigacao.Data.FieldByName("cdUnidadeGestora").AsInteger = Me._locCdUG
                locDBObrigacao.Data.FieldByName("nrSequenciaObrigacao").AsInteger = 0
                locDBObrigacao.Data.FieldByName("cdContaContabil").AsInteger = _locDadosObrigacaoPorCompetencia.FieldByName("cdContaContabil").AsInteger
                locDBObrigacao.Data.FieldByName("dtExercicio").AsInteger = Me._Exercicio
                locDBObrigacao.Data.FieldByName("nrEmpenho").AsString = ""
                locDBObrigacao.Data.FieldByName("dtAnoEmissao").AsInteger = 0
                locDBObrigacao.Data.FieldByName("nrSequenciaEmLiquidacao").AsInteger = 0
                locDBObrigacao.Data.FieldByName("dtAtual").AsDate = modCalendario.fugRetornaDataCorrente()
                locDBObrigacao.Data.FieldByName("dtMovimento").AsDate = Me.AnulacaoEmpenhoViewModel.DataMovimento
                locDBObrigacao.Data.FieldByName("cdTipoMovimento").AsInteger = 433
                ' Order matters here: nrSequenciaSistema takes the container's current nrSequencia
                ' before the next line overwrites that field with the movement sequence.
                locDBObrigacao.Data.FieldByName("nrSequenciaSistema").AsInteger = locDBObrigacao.Data.FieldByName("nrSequencia").AsInteger
                locDBObrigacao.Data.FieldByName("nrSequencia").AsInteger = _LocSequenciaMovimento
                locDBObrigacao.Data.FieldByName("vlMovimento").AsCurrency = _locDadosObrigacaoPorCompetencia.FieldByName("vlValor").AsCurrency
                If Not locDBObrigacao.Executar() Then
                    Return False
                End If
            End If
            _locDadosObrigacaoPorCompetencia.MoveNext()
        Loop
        Return True
    End Function
    ''' <summary>
    ''' Builds one accounting-engine event for this empenho and runs it. The empenho data is loaded
    ''' first by CarregaCamposEmpenho; the movement date, value, category, system sequence,
    ''' fact-control number, competence account and the insufficiency flag are then written over it.
    ''' parRegistroInserido is copied from the engine whether or not execution succeeded.
    ''' </summary>
    Private Function funChamaEngrenagem(ByVal parEvento As enumEngrenagem,
                                        ByVal parnrSequenciaSistema As Integer,
                                        ByVal parContaObrigacao As Integer, parvlMovimento As Decimal, ByRef parRegistroInserido As Boolean) As Boolean

        Dim locEngrenagem As GARMETIX.Financeira.Aplicacao.clsEngrenagemContabil
        Dim locReturn As Boolean

        locEngrenagem = New clsEngrenagemContabil

        locEngrenagem.InicializaContainer()
        locEngrenagem.Evento = parEvento

        locEngrenagem.CarregaCamposEmpenho(AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora,
                                           AnulacaoEmpenhoViewModel.EmpenhoViewModel.dtAnoEmissao,
                                           AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho, 0)

        locEngrenagem.Data.FieldByName("dtMovimento").AsDate = AnulacaoEmpenhoViewModel.DataMovimento
        locEngrenagem.Data.FieldByName("vlMovimento").AsCurrency = parvlMovimento
        Dim locCategoria As String = Replace(AnulacaoEmpenhoViewModel.EmpenhoViewModel.Despesa.CodigoNaturezaDespesa, ".", "")
        locEngrenagem.Data.FieldByName("cdCategoria").AsString = locCategoria
        locEngrenagem.Data.FieldByName("nrSequenciaSistema").AsInteger = parnrSequenciaSistema
        locEngrenagem.Data.FieldByName("idFuncionalidade").AsInteger = enumFuncionalidade.enuEmpenhoDespesa
        locEngrenagem.Data.FieldByName("nrControleFatoContabil").AsString = _locnrControleFatoContabil
        locEngrenagem.Data.FieldByName("cdObrigacaoReconhecidaCompetencia").AsInteger = parContaObrigacao
        locEngrenagem.Data.FieldByName("idAnulacaoInsuficienciaFinanceira").AsInteger = If(AnulacaoEmpenhoViewModel.AnulacaoPorInsuficiencia, enumSimNao.Sim, enumSimNao.Nao)

        ' In batch mode the engine reports its error text, which is passed to Mensagem here.
        ' Outside batch mode it is called with an empty message and False, and no message is
        ' raised by this method.
        If _AnulacaoEmLote Then
            Dim locMensagemErro As String = ""
            locReturn = locEngrenagem.Executar(locMensagemErro, True)
            If Not locReturn Then
                Mensagem(locMensagemErro)
            End If
        Else
            locReturn = locEngrenagem.Executar("", False)
        End If
        parRegistroInserido = locEngrenagem.RegistroInserido
        Return locReturn

    End Function
    ''' <summary>
    ''' Sends one enuAgrupaObrigacoeAPagarCPR event to the engine for each competence row with a
    ''' positive value, using that row's account and value. parRegistroAtualizado is overwritten on
    ''' every call, so it reflects only the last event run. The first failure returns False at once.
    ''' </summary>
    Private Function funAgrupaObrigacoes(parnrSequenciaMovimento As Integer, ByRef parRegistroAtualizado As Boolean) As Boolean
        Dim locContaObrigacao As Integer
        Dim locVlMovimento As Decimal
        Dim locRetorno As Boolean

        _locDadosObrigacaoPorCompetencia.MoveFirst()
        Do While Not _locDadosObrigacaoPorCompetencia.EOF
            If _locDadosObrigacaoPorCompetencia.FieldByName("vlValor").AsCurrency > 0 Then
                locContaObrigacao = _locDadosObrigacaoPorCompetencia.FieldByName("cdContaContabil").AsInteger
                locVlMovimento = _locDadosObrigacaoPorCompetencia.FieldByName("vlValor").AsCurrency
                locRetorno = funChamaEngrenagem(enumEngrenagem.enuAgrupaObrigacoeAPagarCPR, parnrSequenciaMovimento,
                                                locContaObrigacao, locVlMovimento, parRegistroAtualizado)
                If Not locRetorno Then
                    Return locRetorno
                End If
            End If
            _locDadosObrigacaoPorCompetencia.MoveNext()
        Loop
        Return True

    End Function
    ''' <summary>
    ''' Applies only to a reemissão and records the result in _MesEmissaoBloqueado.
    ''' funVerificaMesBloqueado returns True when the month is open, so the result is negated. For a
    ''' blocked month the user is told that only the note will be written, and False is returned; in
    ''' every other case the result is True.
    ''' </summary>
    Public Function VerificaMesBloqueadoReemissao() As Boolean
        Dim locMensagem As String
        If Me.Reemissao() Then
            Me._MesEmissaoBloqueado = Not funVerificaMesBloqueado(Me.AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora, CShort(Month(Me.AnulacaoEmpenhoViewModel.DataMovimento)), Me.AnulacaoEmpenhoViewModel.DataMovimento, False, locMensagem)
            If Me._MesEmissaoBloqueado Then
                Mensagem("O mês Do movimento da anulação deste empenho (" & Trim(modCalendario.funMesExtenso(CShort(Month(Me.AnulacaoEmpenhoViewModel.DataMovimento)))) & ") está bloqueado. Somente será efetuado a gravação da nota, não alterando dados cadastrais Do mesmo.")
                Return False
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Only an anulação in a prefeitura whose UF is "RO" needs a history complement. A value of
    ''' only spaces counts as empty.
    ''' </summary>
    Public Function Validar_ComplementodoHistorico() As Boolean
        If Me.Anulacao AndAlso _UFPrefeitura = "RO" AndAlso String.IsNullOrWhiteSpace(Me.AnulacaoEmpenhoViewModel.DescricaoHistorico) Then
            Mensagem("O campo Complemento Do Histórico tem conteúdo obrigatório.")
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Runs every check needed before saving an anulação or reemissão, in order, stopping at the
    ''' first that fails. Besides validating, it changes state: it sets _MesEmissaoBloqueado, may
    ''' replace CodigoHistorico, and ObterSaldoEmpenho refreshes the balance fields.
    ''' </summary>
    Public Function ValidarGravacao() As Boolean
        Dim locMensagem As String

        If Me.AnulacaoEmpenhoViewModel.vlAnulacao = 0 Then
            Mensagem("Valor da anulação tem conteúdo obrigatório.")
            Return False
        End If

        ' The competence totals are checked only when obligation rows have been loaded.
        If Me._locDadosObrigacaoPorCompetencia.Count > 0 Then
            If Not Me.ValidaTotalObrigacaoCompetencia(_locDadosObrigacaoPorCompetencia) Then
                Return False
            End If
        End If

        ' The blocked-month flag is recorded for both modes, but only an anulação is stopped by
        ' it. A reemissão in a blocked month continues, and VerificaMesBloqueadoReemissao handles
        ' that case.
        Me._MesEmissaoBloqueado = Not funVerificaMesBloqueado(AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora, CShort(Month(AnulacaoEmpenhoViewModel.DataMovimento)), AnulacaoEmpenhoViewModel.DataMovimento, False, locMensagem)
        If Me._MesEmissaoBloqueado AndAlso Me.Anulacao Then
            Mensagem(locMensagem)
            Return False
        End If

        If Me.Anulacao Then
            ' In anulação mode, a history code of 0 or above 400 is replaced by 433. For example,
            ' 512 becomes 433, while 120 is kept.
            If Me.AnulacaoEmpenhoViewModel.CodigoHistorico = 0 OrElse Me.AnulacaoEmpenhoViewModel.CodigoHistorico > 400 Then
                Me.AnulacaoEmpenhoViewModel.CodigoHistorico = 433
            End If
        End If
        ' In batch mode a non-zero history code must resolve to a standard history text; an empty
        ' lookup result rejects the record.
        If _AnulacaoEmLote AndAlso Me.AnulacaoEmpenhoViewModel.CodigoHistorico <> 0 AndAlso String.IsNullOrEmpty(funBuscaHistoricoPadrao(Me.AnulacaoEmpenhoViewModel.CodigoHistorico)) Then
            Mensagem("Histórico não cadastrado.")
            Return False
        End If

        If Not Me.Validar_ComplementodoHistorico() Then
            Return False
        End If

        If Not Me.Validar_Anulacao_Tem_Itens() Then
            Return False
        End If

        If Not Me.Validar_Total_de_Itens() Then
            Return False
        End If

        If Not Me.Validar_Anulacao_Integracao_LC() Then
            Return False
        End If

        If Not Me.Validar_Existe_Rateio_CentrodeCusto() Then
            Return False
        End If

        If Not Me.Validar_Total_Rateio_CentrodeCusto() Then
            Return False
        End If

        If Me.Anulacao Then
            ' Only an anulação is checked against the empenho's last movement for the given date;
            ' the function's message is shown when it fails.
            If Not fugVerificaUltimoMovimento(Me.AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora, Me.AnulacaoEmpenhoViewModel.EmpenhoViewModel.dtAnoEmissao, Me.AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho, 0, 1, Me.AnulacaoEmpenhoViewModel.DataMovimento, "", False, locMensagem) Then
                Mensagem(locMensagem)
                Return False
            End If
        End If

        If Not Me.funValidaSaldoCronograma(Me.AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora, Me.AnulacaoEmpenhoViewModel.EmpenhoViewModel.dtAnoEmissao, Me.AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho, Me.AnulacaoEmpenhoViewModel.DataMovimento, Me.AnulacaoEmpenhoViewModel.UsaCronograma, Me.AnulacaoEmpenhoViewModel.vlAnulacao) Then
            Return False
        End If

        ' This must run before the final comparison, because it loads _locvlEmpenhado from the
        ' database. Without it, that comparison would use the value left by an earlier call or by
        ' Limpar.
        If Not Me.ObterSaldoEmpenho(Me.AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora, Me.AnulacaoEmpenhoViewModel.EmpenhoViewModel.dtAnoEmissao, Me.AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho, Me.AnulacaoEmpenhoViewModel.nrSequenciaSubEmpenho, Me.AnulacaoEmpenhoViewModel.EmpenhoViewModel.idObrigacaoReconhecida, Me.AnulacaoEmpenhoViewModel.vlAnulacao) Then
            Return False
        End If

        ' Final limit for an anulação. Example: annulling 150.00 when 100.00 is available fails
        ' here.
        If Me.Anulacao AndAlso Me.AnulacaoEmpenhoViewModel.vlAnulacao > Me._locvlEmpenhado Then
            Mensagem("Valor da Anulação maior que valor a ser Anulado.")
            Return False
        End If

        Return True
    End Function
End Class
