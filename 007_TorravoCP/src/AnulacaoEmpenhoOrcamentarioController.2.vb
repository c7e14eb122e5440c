' Loads and checks everything needed to annul or re-issue an annulment of an empenho before any
' posting happens. BuscarDadosAnulacao builds AnulacaoEmpenhoViewModel through
' AnulacaoEmpenhoServico.Criar, copies the caller's global settings into class fields, and then
' takes one of two paths: the Reemissao path re-reads balances and item lines of an existing
' annulment movement, and the Anulacao path checks the empenho balance, the LC integration
' requests and the dotação balance. Both paths then fill the reserve note, cost centre, funding
' source, empenho balance and obligation data. The results are left in the underscore-prefixed
' fields and on the view model for the class's other methods to use. The method returns True only
' when it reaches its last line.
Imports SULibrary.modSUSQL
Imports VBLibrary

Partial Public Class AnulacaoEmpenhoOrcamentarioController

    ''' <summary>
    ''' Returns True when the annulment data was loaded and every check passed. It returns False
    ''' after reporting a message through Mensagem, or when any query fails. Most results are not
    ''' returned but stored in class fields such as _locSaldoDespesa, _locItemEmpenho,
    ''' _locNrNotaReserva and the centre-of-cost tables.
    ''' </summary>
    Public Function BuscarDadosAnulacao(ByVal parcdUnidadeGestora As Short, ByVal pardtAnoEmissao As Short, ByVal parnrEmpenho As String, ByVal parnrSequenciaSubEmp As Short, ByVal parDtMovimento As Date, ByVal parVlAnulacao As Decimal, ByVal parSequenciaAnulacao As Integer, ByVal parDatExpiracao As DateTime, ByVal parUsaCronograma As Boolean, ByVal parOperacao As String, ByVal parglbidUtilizaCentroCusto As enuidUtilizaCentroCusto,
                            ByVal parglbidutilizafonterecurso As enuidUtilizaFonteRecurso, ByVal parglbidUtilizacronograma As enuidUtilizaCronograma, ByVal parglbUsaAudesp As Boolean, ByVal parglbUFPrefeitura As String, ByVal parglbCDUGCriacao As Short, ByVal parExercicio As Short,
                            ByVal parDatabasePPA As DAODatabase, ByVal parDatabaseMovto As DAODatabase) As Boolean

        Dim locSQL As AutoStringBuilder
        Dim rstMovtoCronograma As DAORecordset : Dim rstSaldoDespesa As DAORecordset
        Dim locMsgErro As String
        Dim rstBuscaAnulacaoLC As DAORecordset : Dim rstBuscaAnulacaoLCPre As DAORecordset
        Dim rstMovto As DAORecordset
        Dim rstCentroCusto As DAORecordset

        ' The False is set first so that every later Exit Function, which carries no value, still
        ' makes the call return False.
        BuscarDadosAnulacao = False

        ' Criar receives the UG, year, empenho number, movement date, subempenho sequence, value,
        ' creation UG and both databases. If it returns Nothing, nothing else can be loaded, so
        ' the method stops.
        AnulacaoEmpenhoViewModel = New GARMETIX.Financeira.CP.Aplicacao.AnulacaoEmpenhoServico().Criar(parcdUnidadeGestora, pardtAnoEmissao, parnrEmpenho, parDtMovimento,
                                                                                                    parnrSequenciaSubEmp, parVlAnulacao, parglbCDUGCriacao, parDatabasePPA, parDatabaseMovto)

        If AnulacaoEmpenhoViewModel IsNot Nothing Then
            ' These caller values override what Criar produced. Value editing starts enabled, and
            ' the LC branch further down turns it off when the amount comes from an integration
            ' request.
            AnulacaoEmpenhoViewModel.DataExpiracao = parDatExpiracao
            AnulacaoEmpenhoViewModel.UsaCronograma = parUsaCronograma
            AnulacaoEmpenhoViewModel.vlAnulacao = parVlAnulacao
            AnulacaoEmpenhoViewModel.PermiteAlterarValor = True
        Else
            Mensagem("Erro ao obter as informações para a anulação.")
            Exit Function
        End If

        ' These checks apply only to empenhos with a secondary expense. The second check reads
        ' DespesaPrincial.DescricaoNaturezaDespesa safely only because this first check has
        ' already returned when DespesaPrincial is Nothing.
        If AnulacaoEmpenhoViewModel.EmpenhoViewModel.UsaDespesaSecundaria AndAlso AnulacaoEmpenhoViewModel.DespesaPrincial Is Nothing Then
            Mensagem("Despesa principal não cadastrada.")
            Return False
        End If

        If AnulacaoEmpenhoViewModel.EmpenhoViewModel.UsaDespesaSecundaria AndAlso String.IsNullOrEmpty(AnulacaoEmpenhoViewModel.DespesaPrincial.DescricaoNaturezaDespesa) Then
            Mensagem("Natureza da despesa principal não cadastrada.")
            Return False
        End If

        ' The view model's own validation runs after the principal-expense checks. Its Erros text
        ' is shown as is.
        If Not AnulacaoEmpenhoViewModel.EhValido() Then
            Mensagem(AnulacaoEmpenhoViewModel.Erros)
            Exit Function
        End If

        ' The settings are copied into fields so that the other methods of this partial class can
        ' read them without receiving the parameters again.
        _Operacao = parOperacao
        _UsaAudesp = parglbUsaAudesp
        _UFPrefeitura = parglbUFPrefeitura
        _idUtilizaCentroCusto = parglbidUtilizaCentroCusto
        _Exercicio = parExercicio
        _idUtilizaCronograma = parglbidUtilizacronograma

        _locCdUG = AnulacaoEmpenhoViewModel.EmpenhoViewModel.CdUnidadeGestora
        _locCdDespesaPrincipal = AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdDespesa
        _locCdDespesaSecundaria = AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdDespesaSecundaria
        ' Both bimesters come from the month alone. One is taken from the empenho's emission date
        ' and the other from the annulment movement date, each through funIdentificaBimestre.
        _locBimEmiEmpenho = funIdentificaBimestre(Month(AnulacaoEmpenhoViewModel.EmpenhoViewModel.dtEmissaoEmpenho))
        _locBimMovEmpenho = funIdentificaBimestre(Month(AnulacaoEmpenhoViewModel.DataMovimento))


        ' The zero-application flag is filled only under Audesp, and it keeps its previous value
        ' otherwise. When the empenho uses a secondary expense, the application code is read from
        ' the principal expense instead of the empenho's own expense.
        If _UsaAudesp = True Then
            If AnulacaoEmpenhoViewModel.EmpenhoViewModel.UsaDespesaSecundaria = True Then
                _locCdAplicacaoDespesaZero = AnulacaoEmpenhoViewModel.DespesaPrincial.CodigoAplicacao = 0
            Else
                _locCdAplicacaoDespesaZero = AnulacaoEmpenhoViewModel.EmpenhoViewModel.Despesa.CodigoAplicacao = 0
            End If
        End If
        ' Ajustado para tratar integrador LC
        ' INICIO
        _locEmpenhoIntegracaoLC = False
        ' FIM
        If Reemissao Then
            ' This is the re-emission path. The annulment sequence passed by the caller becomes
            ' the movement sequence used by every later query. Since _locTipoMovimento is fixed to
            ' "Anulação" here, the item query below always takes the idItem = 2 filter on this
            ' path.
            _locTipoMovimento = "Anulação"
            _locCdTipoProcesso = AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdTipoLicitacao
            _LocSequenciaMovimento = parSequenciaAnulacao

            ' The method looks for an LC annulment request (idTipoLancamento 2) that was already
            ' processed (idAtualizacao 1). The expense filter uses the secondary expense when it
            ' is non-zero and the principal one otherwise. The year filter is the movement date's
            ' year, not pardtAnoEmissao. A match marks the empenho as LC-integrated and takes the
            ' movement value from parVlAnulacao.
            If _locUtilizaIntegracaoLC Then
                locSQL = "Select cdDespesa From MovimentoIntegracaoPedidoLC where idAtualizacao = 1"
                locSQL &= " And cdUnidadeGestora = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora
                locSQL &= " And dtAnoEmpenho = " & Year(parDtMovimento)
                locSQL &= " And nrEmpenho = " & funSQLAjustaString(parnrEmpenho)
                If AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdDespesaSecundaria = 0 Then
                    locSQL &= " And cdDespesa = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdDespesa
                Else
                    locSQL &= " And cdDespesa = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdDespesaSecundaria
                End If
                locSQL &= " And cdTipoProcesso = " & _locCdTipoProcesso
                locSQL &= " And idTipoLancamento = 2"
                If Not supConsultaSQL(locSQL, enuSUSQL.enuSQLtrans, glbDatabaseMvtoODBC, rstBuscaAnulacaoLCPre) Then Exit Function
                If Not rstBuscaAnulacaoLCPre.EOF Then
                    _locEmpenhoIntegracaoLC = True
                End If
                rstBuscaAnulacaoLCPre.Close()
                If _locEmpenhoIntegracaoLC Then _locvlMovimento = parVlAnulacao
            End If
            ' The movement number is taken to be the annulment's own sequence.
            _locNrMovtoDisponivel = _LocSequenciaMovimento
            ' For UF "MA", the dotação balance is rebuilt from the raw Movimento rows. Each Soma
            ' column is one movement type minus its paired reversal type. The code then computes
            ' SomaOrcado + SomaSuplementado + SomaCredEsp + SomaCredExt - SomaEmpenhado -
            ' SomaReducao - SomaReserva - SomaBloqueado. For example, Orcado 1000 plus
            ' Suplementado 200 minus Empenhado 700 minus Reserva 100, with the rest null, gives
            ' 400.
            If _UFPrefeitura = "MA" Then
                locSQL = "SELECT Sum(iif(cdTipoMovimento = 401,vlMovimento,0)) - Sum(iif(cdTipoMovimento = 405,vlMovimento,0)) as SomaOrcado, " &
                         "Sum(iif(cdTipoMovimento = 402,vlMovimento,0)) - Sum(iif(cdTipoMovimento = 406,vlMovimento,0)) as SomaSuplementado, " &
                         "Sum(iif(cdTipoMovimento = 409,vlMovimento,0)) - Sum(iif(cdTipoMovimento = 410,vlMovimento,0)) as SomaReducao, " &
                         "Sum(iif(cdTipoMovimento = 411,vlMovimento,0)) - Sum(iif(cdTipoMovimento = 412,vlMovimento,0)) as SomaReserva, " &
                         "Sum(iif(cdTipoMovimento = 403,vlMovimento,0)) - Sum(iif(cdTipoMovimento = 407,vlMovimento,0)) as SomaCredEsp, " &
                         "Sum(iif(cdTipoMovimento = 404,vlMovimento,0)) - Sum(iif(cdTipoMovimento = 408,vlMovimento,0)) as SomaCredExt, " &
                         "Sum(iif(cdTipoMovimento = 413,vlMovimento,0)) - Sum(iif(cdTipoMovimento = 414,vlMovimento,0)) as SomaBloqueado, " &
                         "Sum(iif(cdTipoMovimento = 430 or cdTipoMovimento = 431 or cdTipoMovimento = 432 or cdTipoMovimento = 434 or cdTipoMovimento = 448 or cdTipoMovimento = 480,vlMovimento,0)) - Sum(iif(cdTipoMovimento = 433 or cdTipoMovimento = 447 or cdTipoMovimento = 481,vlMovimento,0)) as SomaEmpenhado "
                locSQL &= "From Movimento "
                locSQL &= "WHERE cdUnidadeGestora = " & _locCdUG & " And cdDespesa = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdDespesa
                ' The date goes between # delimiters in month/day/year order, which is the
                ' date-literal form this SQL dialect expects. Rows on the movement date are also
                ' limited by nrSequencia below the annulment's own sequence.
                locSQL &= " AND (dtMovimento <= #" & VB6Methods.Format6(parDtMovimento, "mm/dd/yyyy", 0, 0) & "#"
                locSQL &= " Or (dtMovimento = #" & VB6Methods.Format6(parDtMovimento, "mm/dd/yyyy", 0, 0) & "#"
                locSQL &= " AND nrSequencia < " & _LocSequenciaMovimento & "))"

                If Not supConsultaSQL(locSQL, enuSUSQL.enuSQLtrans, glbDatabaseMvtoODBC, rstSaldoDespesa) Then Exit Function
                If Not rstSaldoDespesa.EOF Then
                    ' Every Soma column is null-checked separately, because a sum over no matching
                    ' rows comes back as Null. A Null column counts as 0 instead of making the
                    ' whole expression fail.
                    _locSaldoDespesa = If(IsNull(rstSaldoDespesa.Fields("SomaOrcado").Value), 0, CType(rstSaldoDespesa.Fields("SomaOrcado").Value, Decimal)) +
                        If(IsNull(rstSaldoDespesa.Fields("SomaSuplementado").Value), 0, CType(rstSaldoDespesa.Fields("SomaSuplementado").Value, Decimal)) +
                        If(IsNull(rstSaldoDespesa.Fields("SomaCredEsp").Value), 0, CType(rstSaldoDespesa.Fields("SomaCredEsp").Value, Decimal)) +
                        If(IsNull(rstSaldoDespesa.Fields("SomaCredExt").Value), 0, CType(rstSaldoDespesa.Fields("SomaCredExt").Value, Decimal)) -
                        If(IsNull(rstSaldoDespesa.Fields("SomaEmpenhado").Value), 0, CType(rstSaldoDespesa.Fields("SomaEmpenhado").Value, Decimal)) -
                        If(IsNull(rstSaldoDespesa.Fields("SomaReducao").Value), 0, CType(rstSaldoDespesa.Fields("SomaReducao").Value, Decimal)) -
                        If(IsNull(rstSaldoDespesa.Fields("SomaReserva").Value), 0, CType(rstSaldoDespesa.Fields("SomaReserva").Value, Decimal)) -
                        If(IsNull(rstSaldoDespesa.Fields("SomaBloqueado").Value), 0, CType(rstSaldoDespesa.Fields("SomaBloqueado").Value, Decimal))

                End If
                rstSaldoDespesa.Close()
            Else
                ' For the other UFs, the balance is not recomputed. It is read from the special
                ' item row with nrItem 100000 that belongs to this movement sequence, where
                ' vlUnitarioItem holds the stored balance.
                locSQL = "Select vlUnitarioItem From ItensEmpenho Where cdUnidadeGestora = " & _locCdUG & " And dtAnoEmissao = " & pardtAnoEmissao
                locSQL &= " And nrEmpenho = " & funSQLAjustaString(parnrEmpenho) & " And nrSequenciaSubempenho = 0"
                If _locTipoMovimento = "Anulação" Then
                    locSQL &= " And idEmpenho = 1 And nrSequenciaItens <> 0 And idItem = 2"
                Else
                    locSQL &= " And idEmpenho = 1 And nrSequenciaItens <> 0 And idItem = 3"
                End If
                locSQL &= " And nrSequenciaMovimento = " & _LocSequenciaMovimento
                locSQL &= " And nrItem = " & 100000
                If Not supConsultaSQL(locSQL, enuSUSQL.enuSQLtrans, glbDatabaseMvtoODBC, rstSaldoDespesa) Then Exit Function
                ' When the special row is missing, _locSaldoDespesa is not set here and
                ' _HabilitarSaldoDotacao is turned on instead.
                If Not rstSaldoDespesa.EOF Then
                    _locSaldoDespesa = rstSaldoDespesa.Fields("vlUnitarioItem").Value
                Else
                    '*** VALIDA PARAMETRO PARA SE HABILITAR O SALDO DA DOTACAO
                    _HabilitarSaldoDotacao = True
                End If
                rstSaldoDespesa.Close()
            End If
            ' This loads the printable item lines of the annulment movement. It skips idItem 1
            ' rows and the nrItem 100000 balance row, and keeps nrSequenciaItens order.
            locSQL = "Select * From ItensEmpenho Where cdUnidadeGestora = " & _locCdUG & " And dtAnoEmissao = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.dtAnoEmissao
            locSQL &= " And nrEmpenho = " & funSQLAjustaString(AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho) & " And nrSequenciaSubempenho = 0"
            locSQL &= " And idEmpenho = 1 And nrSequenciaItens <> 0 And idItem <> 1"
            locSQL &= " And nrSequenciaMovimento = " & _LocSequenciaMovimento
            locSQL &= " And nrItem <> " & 100000
            locSQL &= " Order by nrSequenciaItens"
            If Not supConsultaSQL(locSQL, enuSUSQL.enuSQLtrans, glbDatabaseMvtoODBC, rstSaldoDespesa) Then Exit Function
            If Not rstSaldoDespesa.EOF Then
                ' Moving to the last row and back is needed because a DAO recordset's RecordCount
                ' counts only the rows visited so far. Without it, the array would be sized too
                ' small.
                rstSaldoDespesa.MoveLast()
                rstSaldoDespesa.MoveFirst()
                ' The array is sized to RecordCount and filled from index 1, so element 0 is never
                ' written by this loop.
                ReDim _locItemEmpenho(rstSaldoDespesa.RecordCount)
                For Item As Integer = 1 To rstSaldoDespesa.RecordCount
                    ' An item number of 0 becomes an empty string. Otherwise the number is
                    ' converted with Str6 and trimmed.
                    _locItemEmpenho(Item).nrItem = Trim(If(CType(rstSaldoDespesa.Fields("nrItem").Value, Integer) = 0, "", VB6Methods.Str6(rstSaldoDespesa.Fields("nrItem").Value)))
                    ' The quantity and unit value are stored as display text formatted by
                    ' fugFormataCampo for the empenho form's field codes, not as numbers.
                    _locItemEmpenho(Item).nrQuantidade = fugFormataCampo(parcdUnidadeGestora, enuTipoDeFormulario.Empenho_SubEmpenho, enuCodigoCampoGerador.ItemQuantidade, CDec(rstSaldoDespesa.Fields("qtItem").Value))
                    _locItemEmpenho(Item).unItem = Trim(rstSaldoDespesa.Fields("unItem").Value)
                    ' A null description leaves both text fields empty. Otherwise dsItem is cut to
                    ' 500 characters and dsItem8000 keeps the full right-trimmed text.
                    If IsNull(rstSaldoDespesa.Fields("dsItem").Value) Then
                        _locItemEmpenho(Item).dsItem = ""
                        _locItemEmpenho(Item).dsItem8000 = ""
                    Else
                        _locItemEmpenho(Item).dsItem = RTrim(Left(rstSaldoDespesa.Fields("dsItem").Value, 500))
                        _locItemEmpenho(Item).dsItem8000 = RTrim(rstSaldoDespesa.Fields("dsItem").Value)
                    End If
                    _locItemEmpenho(Item).vlUnitario = fugFormataCampo(parcdUnidadeGestora, enuTipoDeFormulario.Empenho_SubEmpenho, enuCodigoCampoGerador.ItemValorUnitario, CDec(rstSaldoDespesa.Fields("vlUnitarioItem").Value))
                    ' The total is filled only when both quantity and unit value are non-zero,
                    ' using the unit-value format code. For example, quantity 3 at 12.50 gives
                    ' 37.50. If either is zero, vlTotal keeps whatever the element already held.
                    If CDec(rstSaldoDespesa.Fields("qtItem").Value) <> 0 AndAlso CDec(rstSaldoDespesa.Fields("vlUnitarioItem").Value) <> 0 Then
                        _locItemEmpenho(Item).vlTotal = fugFormataCampo(parcdUnidadeGestora, enuTipoDeFormulario.Empenho_SubEmpenho, enuCodigoCampoGerador.ItemValorUnitario,
                                                                        CDec(rstSaldoDespesa.Fields("vlUnitarioItem").Value) * CDec(rstSaldoDespesa.Fields("qtItem").Value))
                    End If
                    rstSaldoDespesa.MoveNext()
                Next
                ' _locAlteracao is set only when at least one item line was loaded.
                _locAlteracao = True
            End If
            rstSaldoDespesa.Close()
        Else
            ' This is the new-annulment path. The movement sequence comes from the view model's
            ' SequenciaEmissao instead of a parameter.
            If Anulacao Then
                _LocSequenciaMovimento = AnulacaoEmpenhoViewModel.SequenciaEmissao
                '*** VERIFICA SALDO DO EMPENHO POR OBRIGACAO
                If AnulacaoEmpenhoViewModel.EmpenhoViewModel.idObrigacaoReconhecida = 0 Then
                    locSQL = "SELECT Sum(vlEmLiquidacaoDisponivel) SaldoEmpenho"
                Else
                    locSQL = "SELECT SUM(vlEmLiquidacaoMenosEstorno - vlLiquidadoMenosEstornoComEmLiquidacao) SaldoEmpenho"
                End If
                locSQL &= "  FROM DATAVIEW_SALDO_DESPESA"
                locSQL &= " WHERE cdUnidadeGestora = " & _locCdUG
                locSQL &= "   AND dtAnoEmissao = " & Year(parDtMovimento)
                locSQL &= "   AND nrEmpenho =  " & funSQLAjustaString(parnrEmpenho)
                locSQL &= "   AND idEmpenho = 1"
                locSQL &= "   AND dtMovimento <= " & funSQLAjustaData(parDtMovimento)
                If Not supConsultaSQL(locSQL, enuSUSQL.enuSQLtrans, glbDatabaseMvtoODBC, rstMovtoCronograma) Then Exit Function
                If Not rstMovtoCronograma.EOF Then
                    ' Only a non-null sum of zero or less blocks the annulment. No row, or a Null
                    ' sum, lets the process continue.
                    If IsNull(rstMovtoCronograma.Fields("SaldoEmpenho").Value) = False Then
                        If CType(rstMovtoCronograma.Fields("SaldoEmpenho").Value, Decimal) <= 0 Then
                            Mensagem("Empenho sem saldo para Anulação nesta data.")
                            rstMovtoCronograma.Close()
                            Return False
                        End If
                    End If
                End If
                rstMovtoCronograma.Close()
                '*** VERIFICA SE EXISTE EMPENHO REFERENTE A ANULACAO SOLICITADA
                '*** Verifica se já existe Provisionamento para não permitir Anulação
                If Not fugVerificaUltimoMovimento(parcdUnidadeGestora, pardtAnoEmissao, parnrEmpenho, 0, 1, parDtMovimento, "", False, locMsgErro) Then
                    Mensagem(locMsgErro)
                    Exit Function
                End If
                '** Verifica se a UG está Exportando o Arquivo GARMETIX LC
                If _locUtilizaIntegracaoLC AndAlso Trim(AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrProcessoCompra) <> "" Then
                    _locCdTipoProcesso = AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdTipoLicitacao
                    ' When no LC annulment request has been chosen yet, the pending (idAtualizacao
                    ' 0) annulment requests are counted per expense. A returned group supplies the
                    ' expense code used by the detailed lookup below.
                    If _locNrSequenciaAnulacaoLC = 0 Then
                        locSQL = "Select cdDespesa, Count(*) as NrAnulacao From MovimentoIntegracaoPedidoLC where idAtualizacao = 0"
                        locSQL &= " And cdUnidadeGestora = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora
                        locSQL &= " And dtAnoEmpenho = " & Year(parDtMovimento)
                        locSQL &= " And nrEmpenho = " & funSQLAjustaString(parnrEmpenho)
                        If AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdDespesaSecundaria = 0 Then
                            locSQL &= " And cdDespesa = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdDespesa
                        Else
                            locSQL &= " And cdDespesa = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdDespesaSecundaria
                        End If
                        locSQL &= " And cdTipoProcesso = " & _locCdTipoProcesso
                        locSQL &= " And idTipoLancamento = 2 GROUP BY cdDespesa"
                        If Not supConsultaSQL(locSQL, enuSUSQL.enuSQLtrans, glbDatabaseMvtoODBC, rstBuscaAnulacaoLC) Then Exit Function
                        If Not rstBuscaAnulacaoLC.EOF Then
                            If CType(rstBuscaAnulacaoLC.Fields("NrAnulacao").Value, Integer) = 0 Then
                                Mensagem("Empenho somente poderá ser anulado via integração com sistema GARMETIX LC.")
                                rstBuscaAnulacaoLC.Close()
                                Return False
                            End If
                            _LocCdDespesa = CType(rstBuscaAnulacaoLC.Fields("cdDespesa").Value, Integer)
                        Else
                            ' When no pending annulment exists, a processed LC issue
                            ' (idTipoLancamento 1) for this empenho means it came from the
                            ' integration. In that case it may not be annulled by hand, so the
                            ' method refuses.
                            locSQL = "Select cdDespesa From MovimentoIntegracaoPedidoLC where idAtualizacao = 1"
                            locSQL &= " And cdUnidadeGestora = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora
                            locSQL &= " And dtAnoEmpenho = " & Year(parDtMovimento)
                            locSQL &= " And nrEmpenho = " & funSQLAjustaString(parnrEmpenho)
                            locSQL &= " And cdTipoProcesso = " & _locCdTipoProcesso
                            locSQL &= " And idTipoLancamento = 1"
                            If Not supConsultaSQL(locSQL, enuSUSQL.enuSQLtrans, glbDatabaseMvtoODBC, rstBuscaAnulacaoLCPre) Then Exit Function
                            If Not rstBuscaAnulacaoLCPre.EOF Then
                                Mensagem("Empenho somente poderá ser anulado via integração com o GARMETIX LC.")
                                rstBuscaAnulacaoLCPre.Close()
                                rstBuscaAnulacaoLC.Close()
                                Return False
                            End If
                            rstBuscaAnulacaoLCPre.Close()
                        End If
                        rstBuscaAnulacaoLC.Close()
                    End If
                    ' The pending annulment request is then fetched for the chosen expense. It is
                    ' narrowed to the stored LC sequence when one is already known.
                    locSQL = "Select * From MovimentoIntegracaoPedidoLC where idAtualizacao = 0"
                    locSQL &= " And cdUnidadeGestora = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora
                    locSQL &= " And dtAnoEmpenho = " & Year(parDtMovimento)
                    locSQL &= " And nrEmpenho = " & funSQLAjustaString(parnrEmpenho)
                    locSQL &= " And cdDespesa = " & _LocCdDespesa
                    locSQL &= " And cdTipoProcesso = " & _locCdTipoProcesso
                    If _locNrSequenciaAnulacaoLC > 0 Then locSQL &= " And NrSequencia = " & _locNrSequenciaAnulacaoLC
                    locSQL &= " And idTipoLancamento = 2"
                    If Not supConsultaSQL(locSQL, enuSUSQL.enuSQLtrans, glbDatabaseMvtoODBC, rstBuscaAnulacaoLC) Then Exit Function
                    If rstBuscaAnulacaoLC.EOF Then
                        ' With no pending request for this expense, the same processed-issue test
                        ' applies again. A match refuses the annulment, and otherwise the manual
                        ' annulment goes ahead without LC data.
                        locSQL = "Select * From MovimentoIntegracaoPedidoLC where idAtualizacao = 1"
                        locSQL &= " And cdUnidadeGestora = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora
                        locSQL &= " And dtAnoEmpenho = " & Year(parDtMovimento)
                        locSQL &= " And nrEmpenho = " & funSQLAjustaString(parnrEmpenho)
                        locSQL &= " And cdDespesa = " & _LocCdDespesa
                        locSQL &= " And cdTipoProcesso = " & _locCdTipoProcesso
                        If _locNrSequenciaAnulacaoLC > 0 Then locSQL &= " And NrSequencia = " & _locNrSequenciaAnulacaoLC
                        locSQL &= " And idTipoLancamento = 1"
                        If Not supConsultaSQL(locSQL, enuSUSQL.enuSQLtrans, glbDatabaseMvtoODBC, rstBuscaAnulacaoLCPre) Then Exit Function
                        If Not rstBuscaAnulacaoLCPre.EOF Then
                            Mensagem("Empenho só poderá ser anulado via integração com sistema GARMETIX LC.")
                            rstBuscaAnulacaoLCPre.Close()
                            rstBuscaAnulacaoLC.Close()
                            Return False
                        End If
                        rstBuscaAnulacaoLCPre.Close()
                    Else
                        ' The request's date, number, process, expense, supplier, value and
                        ' sequence are kept in fields. Storing nrSequencia also means a later call
                        ' skips the counting query above.
                        _locDtPedEmpenho = VB6Methods.CDate6(rstBuscaAnulacaoLC.Fields("dtMovimento").Value)
                        _locNrPedEmpenho = rstBuscaAnulacaoLC.Fields("nrPedidoEmpenho").Value
                        _locAnoProcesso = CShort(rstBuscaAnulacaoLC.Fields("dtAnoProcesso").Value)
                        _locTpProcesso = CShort(rstBuscaAnulacaoLC.Fields("cdTipoProcesso").Value)
                        _locnrProcesso = CInt(rstBuscaAnulacaoLC.Fields("nrProcesso").Value)
                        _LocCdDespesa = CInt(rstBuscaAnulacaoLC.Fields("cdDespesa").Value)
                        _locCdFornecedor = CInt(rstBuscaAnulacaoLC.Fields("cdFornecedor").Value)
                        _locvlMovimento = CDec(rstBuscaAnulacaoLC.Fields("vlMovimento").Value)
                        _locNrSequenciaAnulacaoLC = rstBuscaAnulacaoLC.Fields("nrSequencia").Value
                        ' DateDiff counts the days from the request date to the movement date, so
                        ' a negative value means the movement is earlier than the request. For
                        ' example, a request dated the 10th and a movement dated the 8th give -2
                        ' and are refused.
                        If VB6VariantMethods.DateDiff6("d", _locDtPedEmpenho, parDtMovimento, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                            rstBuscaAnulacaoLC.Close()
                            Mensagem("Data de Movimento menor que data do pedido de anulação de empenho.")
                            Return False
                        End If
                        ' The request's value replaces the annulment value, and value editing is
                        ' switched off, so the annulled amount always equals what the integration
                        ' asked for.
                        _locVlReservaLC = CType(rstBuscaAnulacaoLC.Fields("vlMovimento").Value, Decimal)
                        AnulacaoEmpenhoViewModel.vlAnulacao = CType(rstBuscaAnulacaoLC.Fields("vlMovimento").Value, Decimal)
                        _locEmpenhoIntegracaoLC = True
                        AnulacaoEmpenhoViewModel.PermiteAlterarValor = False
                    End If
                    rstBuscaAnulacaoLC.Close()
                End If
                ' The dotação balance is summed from QuerySaldoDespesa up to the movement date for
                ' the principal expense. A missing row is refused, while a Null sum counts as 0.
                locSQL = "Select SUM(vlSaldoDisponivel) as SaldoDespesa "
                locSQL &= "From QuerySaldoDespesa "
                locSQL &= "Where cdUnidadeGestora = " & _locCdUG & " And cdDespesa = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdDespesa & " And dtMovimento <= #" & VB6Methods.Format6(parDtMovimento, "mm/dd/yyyy", 0, 0) & "#"
                If Not supConsultaSQL(locSQL, enuSUSQL.enuSQLtrans, glbDatabaseMvtoODBC, rstMovto) Then Exit Function
                If rstMovto.EOF Then
                    Mensagem("Dotação sem saldo.")
                    rstMovto.Close()
                    Return False
                End If
                _locSaldoDespesa = If(IsNull(rstMovto.Fields("SaldoDespesa").Value), 0, CType(rstMovto.Fields("SaldoDespesa").Value, Decimal))
                rstMovto.Close()
                ' The disbursement-schedule balance is loaded for the annulment value.
                ' _locVlEmpenhadoOriginal is passed in here, and it is compared later with
                ' vlAnulacao to decide whether the cost-centre rateio is inserted.
                If Not funCarregaSaldoCronogramaEstornar(AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora, AnulacaoEmpenhoViewModel.EmpenhoViewModel.dtAnoEmissao,
                                                     AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho, parDtMovimento, parUsaCronograma, AnulacaoEmpenhoViewModel.vlAnulacao, _locVlEmpenhadoOriginal) Then
                    Mensagem("Nao foi possivel obter o saldo do cronograma de desembolso do Empenho.")
                    Return False
                End If
            End If
        End If

        ' Both paths continue here. The empenho's issue movement is found by type: cdTipoEmpenho 1
        ' maps to 430, 2 to 431, and any other value to 432. Its reserve note and sequence are
        ' kept. If there is no row, both fields keep the values they already had.
        locSQL = "Select nrNotaReservaSaldo, vlReservado, nrSequencia From Movimento "
        locSQL &= "Where cdUnidadeGestora = " & _locCdUG & " And dtAnoEmissao = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.dtAnoEmissao
        locSQL &= " And nrEmpenho =  " & funSQLAjustaString(AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho)
        locSQL &= " And NrSequenciaSubempenho = 0 And IdEmpenho = 1"
        Select Case AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdTipoEmpenho
            Case 1
                locSQL &= " And cdTipoMovimento = 430"
            Case 2
                locSQL &= " And cdTipoMovimento = 431"
            Case Else
                locSQL &= " And cdTipoMovimento = 432"
        End Select
        If Not supConsultaSQL(locSQL, enuSUSQL.enuSQLtrans, glbDatabaseMvtoODBC, rstSaldoDespesa) Then
            Return False
        End If
        If Not rstSaldoDespesa.EOF Then
            _locNrNotaReserva = CType(rstSaldoDespesa.Fields("nrNotaReservaSaldo").Value, Integer)
            '** Controla o número do Movimento de Reserva do Sistema
            _locSeqMovSistema = CType(rstSaldoDespesa.Fields("nrSequencia").Value, Integer)
        End If
        rstSaldoDespesa.Close()

        ' In one-to-one cost-centre mode, the empenho has a single centre, read from
        ' MovimentoCentroCusto. The year filter is taken from the movement date.
        If _idUtilizaCentroCusto = enuidUtilizaCentroCusto.enuCentroCustoEmpenhoUM_UM Then
            locSQL = "SELECT cdCentroCusto FROM MovimentoCentroCusto"
            locSQL &= " WHERE idEmpenho = 1"
            locSQL &= " AND dtAnoEmissao = " & Year(parDtMovimento)
            locSQL &= " AND nrEmpenho = " & funSQLAjustaString(parnrEmpenho)
            locSQL &= " AND nrSequenciaSubempenho = 0"
            locSQL &= " AND cdUnidadeGestora = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.CdUnidadeGestora
            If Not supConsultaSQL(locSQL, enuSUSQL.enuSQLtrans, glbDatabaseMvtoODBC, rstCentroCusto) Then
                Return False
            End If
            If Not rstCentroCusto.EOF Then
                _locCdCentroCusto = CType(rstCentroCusto.Fields("cdCentroCusto").Value, Integer)
            End If
            rstCentroCusto.Close()
        End If

        'Pegando o Fonte de Recurso do Despesa
        If parglbidutilizafonterecurso = enuidUtilizaFonteRecurso.enuNaoUsaFonteRecurso Then
            locSQL = "SELECT cdFonteRecurso FROM Despesa WHERE cdDespesa = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdDespesa
            AnulacaoEmpenhoViewModel.CdFonteRecurso = supValorSQL(locSQL, enuSUSQL.enuSQLtrans, glbDatabaseMvtoODBC, "cdFonteRecurso", 0)
        End If

        ' ObterSaldoEmpenho receives the obligation flag and the final annulment value. That value
        ' may already have been replaced by the LC request above.
        If Not ObterSaldoEmpenho(parcdUnidadeGestora, pardtAnoEmissao, parnrEmpenho, parnrSequenciaSubEmp, AnulacaoEmpenhoViewModel.EmpenhoViewModel.idObrigacaoReconhecida, AnulacaoEmpenhoViewModel.vlAnulacao) Then
            Return False
        End If

        ' In per-empenho cost-centre mode, the issue movement's sequence is found again so that
        ' its centre entries can be summed. It stays 0 when the issue movement is not found.
        If _idUtilizaCentroCusto = enuidUtilizaCentroCusto.enuCentroCustoEmpenho Then
            If _idUtilizaCentroCusto = enuidUtilizaCentroCusto.enuCentroCustoEmpenho Then
                _locSeqMovtoLiquidacao = 0
                locSQL = "Select nrSequencia From Movimento "
                locSQL &= "Where cdUnidadeGestora = " & _locCdUG & " And dtAnoEmissao = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.dtAnoEmissao
                locSQL &= " And nrEmpenho = " & funSQLAjustaString(AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho)
                locSQL &= " And NrSequenciaSubempenho = 0 And IdEmpenho = 1"
                Select Case AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdTipoEmpenho
                    Case 1
                        locSQL &= " And cdTipoMovimento = 430"
                    Case 2
                        locSQL &= " And cdTipoMovimento = 431"
                    Case Else
                        locSQL &= " And cdTipoMovimento = 432"
                End Select
                If Not supConsultaSQL(locSQL, enuSUSQL.enuSQLtrans, glbDatabaseMvtoODBC, rstSaldoDespesa) Then Exit Function
                If Not rstSaldoDespesa.EOF Then
                    _locSeqMovtoLiquidacao = CInt(rstSaldoDespesa.Fields("nrSequencia").Value)
                End If
                rstSaldoDespesa.Close()
            End If

            ' The balance of each centre is its type-1 entries minus all other entries, over rows
            ' linked to the issue sequence either directly or through nrSequenciaSistema. For
            ' example, 1000 launched and 300 reversed leave 700. The Anulacao path ignores
            ' reversals, and the Reemissao path excludes the annulment being re-issued so that its
            ' own amounts do not lower the balance.
            locSQL = "SELECT cdCentroCusto, SUM(IIF(tpLancamento = 1, vlMovimento, vlMovimento * -1)) as Saldo FROM MovimentoCentroCusto"
            locSQL &= " WHERE idEmpenho = 1 "
            If Anulacao Then
                locSQL &= " AND idEstorno = 0"
            End If
            locSQL &= " AND dtAnoEmissao = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.dtAnoEmissao
            locSQL &= " AND nrEmpenho = " & funSQLAjustaString(AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho)
            locSQL &= " AND nrSequenciaSubempenho = 0"
            locSQL &= " AND (nrSequencia = " & _locSeqMovtoLiquidacao
            locSQL &= " OR nrSequenciaSistema = " & _locSeqMovtoLiquidacao & ")"

            locSQL &= " AND cdUnidadeGestora = " & _locCdUG
            If Reemissao Then
                locSQL &= " AND nrSequencia <> " & _LocSequenciaMovimento
            End If
            locSQL &= " GROUP BY cdCentroCusto"
            If Not supConsultaSQL(locSQL, enuSUSQL.enuSQLtrans, glbDatabaseMvtoODBC, rstCentroCusto) Then
                Return False
            End If
            ' The tables are re-sized only when rows exist and are filled from index 1, keeping
            ' the same count-then-fill pattern as the item array. With no rows, the loop below
            ' does not run and the tables keep their previous size.
            If Not rstCentroCusto.EOF Then
                rstCentroCusto.MoveLast()
                rstCentroCusto.MoveFirst()
                ReDim _tabCdCentroCusto(rstCentroCusto.RecordCount)
                ReDim _tabVlCentroCusto(rstCentroCusto.RecordCount)
            End If
            Dim I As Integer = 1
            While Not rstCentroCusto.EOF
                _tabCdCentroCusto(I) = CInt(rstCentroCusto.Fields("cdCentroCusto").Value)
                _tabVlCentroCusto(I) = If(IsNull(rstCentroCusto.Fields("saldo").Value), 0, CType(rstCentroCusto.Fields("saldo").Value, Decimal))
                I += 1
                rstCentroCusto.MoveNext()
            End While
            rstCentroCusto.Close()

            If Reemissao Then
                ' On re-emission, the amounts the earlier annulment took from each centre
                ' (TpLancamento 2) are collected into the dictionary. Only the first value seen
                ' for a centre code is kept, and duplicates are skipped.
                locSQL = "SELECT cdCentroCusto, vlMovimento FROM MovimentoCentroCusto"
                locSQL &= " WHERE idEmpenho = 1 AND TpLancamento = 2 "
                locSQL &= " AND dtAnoEmissao = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.dtAnoEmissao
                locSQL &= " AND nrEmpenho = " & funSQLAjustaString(AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho)
                locSQL &= " AND nrSequenciaSubempenho = 0"
                locSQL &= " AND nrSequencia = " & _LocSequenciaMovimento
                locSQL &= " AND cdUnidadeGestora = " & _locCdUG
                locSQL &= " ORDER BY cdCentroCusto"
                If Not supConsultaSQL(locSQL, enuSUSQL.enuSQLtrans, glbDatabaseMvtoODBC, rstCentroCusto) Then
                    Return False
                End If
                If Not rstCentroCusto.EOF Then
                    While Not rstCentroCusto.EOF
                        If Not _locCentrosdeCustosAnulacao.ContainsKey(CInt(rstCentroCusto.Fields("cdCentroCusto").Value)) Then
                            _locCentrosdeCustosAnulacao.Add(CInt(rstCentroCusto.Fields("cdCentroCusto").Value), If(IsNull(rstCentroCusto.Fields("vlMovimento").Value), 0, CType(rstCentroCusto.Fields("vlMovimento").Value, Decimal)))
                        End If
                        rstCentroCusto.MoveNext()
                    End While
                    rstCentroCusto.Close()
                End If
            End If

            ' The cost-centre rateio is inserted automatically only for LC-integrated annulments
            ' whose value equals the originally committed amount, meaning a full annulment.
            If _locEmpenhoIntegracaoLC Then
                If AnulacaoEmpenhoViewModel.vlAnulacao = _locVlEmpenhadoOriginal Then
                    InsereRateioCentrodeCusto()
                End If
            End If
        End If

        ' For empenhos with a recognised obligation, the per-competency data is loaded. Batch
        ' annulment also updates it right away, while other modes leave it loaded for later.
        If AnulacaoEmpenhoViewModel.EmpenhoViewModel.idObrigacaoReconhecida = 1 Then
            ObterDadosObrigacaoporCompetencia()
            If _AnulacaoEmLote Then
                AtualizaObrigacaoPorCompetencia()
            End If
        End If

        ' This is the only place the result becomes True, so reaching it means every query and
        ' check above succeeded.
        BuscarDadosAnulacao = True

    End Function

End Class
