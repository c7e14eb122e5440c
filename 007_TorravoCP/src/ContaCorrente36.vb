' Fills a container with per-competence contribution rows for one accounting entry, using a
' strategy the caller picks. ContaCorrente36 holds an IContaCorrente36 and forwards both calls to
' it. ContaCorrente36EmissaoEmpenho and ContaCorrente36PagamentoEmpenho each build a new container
' from the caller's field layout and first call DeleteRegFonteDestinoReceita for the entry. They
' then either load DetalhamentoRetencao rows for the related liquidation and rescale their
' vlMovimento to the entry's value, or insert one row with fixed defaults. Processar must run
' before the data is read, because only Processar loads or inserts the rows.
Imports SULibrary
Imports VBLibrary

Public Class ContaCorrente36

    ''' <summary>
    ''' Strategy that does the work; the wrapper keeps no state of its own.
    ''' </summary>
    Protected _iContaCorrente36 As IContaCorrente36

    Public Sub New(iContaCorrente36 As IContaCorrente36)
        _iContaCorrente36 = iContaCorrente36
    End Sub

    ''' <summary>
    ''' Runs the strategy's processing; its Boolean result is not passed back to the caller.
    ''' </summary>
    Public Sub Processar()
        _iContaCorrente36.Processar()
    End Sub

    ''' <summary>
    ''' Returns the strategy's own container instance, so it reflects whatever the last Processar
    ''' call left in it.
    ''' </summary>
    Public Function ObterDadosContaCorrente() As clsContainer
        Return _iContaCorrente36.ObterDadosProcessados()
    End Function

End Class

''' <summary>
''' Strategy for the commitment-issue entry: reads detailed retentions when the entry has a
''' recognized obligation, otherwise produces one default row.
''' </summary>
Public Class ContaCorrente36EmissaoEmpenho
    Implements IContaCorrente36
    ''' <summary>
    ''' Entry being posted; the code reads its unit, launch type, system sequence, functionality,
    ''' value and date through FieldByName.
    ''' </summary>
    Private _dadosLancamentoContabil As clsContainer
    ''' <summary>
    ''' Output container, created in the constructor and filled only by Processar.
    ''' </summary>
    Private _dadosContaCorrente36 As clsContainer

    Public Sub New(dadosLancamentoContabil As clsContainer, dadosContaCorrente36 As clsContainer)
        _dadosLancamentoContabil = dadosLancamentoContabil
        ' A fresh instance is used, so rows are written here rather than into the container the
        ' caller passed in.
        _dadosContaCorrente36 = New clsContainer()
        _dadosContaCorrente36.LoadFieldsFromContainer(dadosContaCorrente36)
    End Sub

    Public Function Processar() As Boolean Implements IContaCorrente36.Processar

        Dim strComando As String = ""
        Dim pcContribuicao As Decimal
        Dim parCdTipoRegimePrev As enuTipoRegimePrevidenciario_CC36
        Dim ValorInformado As Decimal = 0.0
        ' Runs first on both branches, keyed by unit, launch type and system sequence of the
        ' entry.
        DeleteRegFonteDestinoReceita(_dadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger,
                       _dadosLancamentoContabil.FieldByName("cdTipoLancamentoCP").AsInteger,
                       _dadosLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger)

        ' The recognized-obligation flag on the entry picks between the retention-detail query and
        ' the single default row.
        If _dadosLancamentoContabil.FieldByName("idObrigacaoReconhecida").AsBoolean Then

            strComando = ""
            strComando = strComando & " SELECT A.cdUnidadeGestora as cdUGDevedora"
            strComando = strComando & "       ,A.dtAnoCompetencia"
            strComando = strComando & "       ,A.dtMesCompetencia"
            strComando = strComando & "       ,A.vlPercentualContribuicao as pcContribuicao"
            strComando = strComando & "       ,A.vlBasedeCalculo AS vlBaseCalculoContribuicao"
            strComando = strComando & "       ,A.vlMovimento"
            strComando = strComando & "       ,A.cdTipoContribuicaoPrevidenciaria"
            strComando = strComando & "       ,A.vlLiquidacao "
            strComando = strComando & "       ,A.cdTipoRegimePrevidenciario "
            strComando = strComando & "       ,EMPENHO.dtVencimento"
            strComando = strComando & " FROM DetalhamentoRetencao A"
            strComando = strComando & " INNER JOIN MOVIMENTO MOV ON MOV.cdUnidadeGestora = A.cdUnidadeGestora "
            strComando = strComando & "                         AND MOV.NRSEQUENCIA = A.NRSEQUENCIALIQUIDACAO "
            strComando = strComando & " INNER JOIN EMPENHO ON EMPENHO.cdUnidadeGestora = MOV.cdUnidadeGestora  "
            strComando = strComando & "                   AND EMPENHO.dtAnoEmissao = MOV.dtAnoEmissao"
            strComando = strComando & "                   AND EMPENHO.nrEmpenho = MOV.nrEmpenho"
            ' Only retention rows with a zero control sequence are selected, within the entry's
            ' unit.
            strComando = strComando & " WHERE A.nrSequenciaControleRetencao = 0"
            strComando = strComando & "   AND A.cdUnidadeGestora = " & _dadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger

            ' With functionality 2 the entry's own system sequence is the liquidation sequence;
            ' with 1 the sequence is taken from the origin movement; any other value adds no
            ' liquidation filter.
            If _dadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = 2 Then
                strComando = strComando & " AND A.nrSequenciaLiquidacao = " & _dadosLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger
            ElseIf _dadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = 1 Then
                strComando = strComando & " AND A.nrSequenciaLiquidacao = " & CInt(clsContaCorrenteTCE.funVlCampoMovimentoOrigem("nrSequenciaSistema", _dadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, _dadosLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger, False))
            End If

            ' Replaces the container contents with the query result, keeping the column aliases
            ' cdUGDevedora, pcContribuicao and vlBaseCalculoContribuicao.
            _dadosContaCorrente36.LoadFromSQL(strComando, glbDatabaseMvtoODBC, 0, False)

            ' The regime is read from the current row after loading and later written onto every
            ' row; if it is not positive the local keeps its default value.
            If _dadosContaCorrente36.FieldByName("cdTipoRegimePrevidenciario").AsInteger > 0 Then parCdTipoRegimePrev = CType(_dadosContaCorrente36.FieldByName("cdTipoRegimePrevidenciario").AsInteger, enuTipoRegimePrevidenciario_CC36)

            _dadosContaCorrente36.MoveFirst()
            While Not _dadosContaCorrente36.EOF
                ' With several rows the entry value is split in proportion to each row's share of
                ' its liquidation; a single row simply takes the whole entry value.
                If _dadosContaCorrente36.Count > 1 Then
                    ' Share as a percentage, e.g. row vlMovimento 30 and vlLiquidacao 200 give 15;
                    ' a zero vlLiquidacao makes this Decimal division throw.
                    pcContribuicao = _dadosContaCorrente36.FieldByName("vlMovimento").AsCurrency * 100 / _dadosContaCorrente36.FieldByName("vlLiquidacao").AsCurrency
                    ' Index is compared with Count, so the last row is the one at position Count;
                    ' it takes the remainder instead of its own share.
                    If _dadosContaCorrente36.Index = _dadosContaCorrente36.Count Then
                        ' Here the remainder is the row's vlLiquidacao minus the rounded amounts
                        ' already given to earlier rows.
                        _dadosContaCorrente36.FieldByName("vlMovimento").AsCurrency = _dadosContaCorrente36.FieldByName("vlLiquidacao").AsCurrency - ValorInformado
                    Else
                        ' Example: entry value 100 and share 15 give 15.00, which is added to
                        ' ValorInformado for the last row's remainder.
                        _dadosContaCorrente36.FieldByName("vlMovimento").AsCurrency = _dadosLancamentoContabil.FieldByName("vlMovimento").AsCurrency * (pcContribuicao) / 100
                        _dadosContaCorrente36.FieldByName("vlMovimento").AsCurrency = VB6Methods.Round6(_dadosContaCorrente36.FieldByName("vlMovimento").AsCurrency, 2)
                        ValorInformado = ValorInformado + VB6Methods.Round6(_dadosContaCorrente36.FieldByName("vlMovimento").AsCurrency, 2)
                    End If
                Else
                    ' Single-row case: the row's own value is replaced by the entry value.
                    _dadosContaCorrente36.FieldByName("vlMovimento").AsCurrency = _dadosLancamentoContabil.FieldByName("vlMovimento").AsCurrency
                End If
                _dadosContaCorrente36.FieldByName("cdTipoRegimePrevidenciario").AsInteger = parCdTipoRegimePrev
                _dadosContaCorrente36.MoveNext()
            End While

        Else
            ' No recognized obligation: one row built from the entry's unit, movement date and
            ' value with all optional arguments left at their defaults.
            AdicionaMultiplo_36(_dadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsShort,
                             _dadosLancamentoContabil.FieldByName("dtMovimento").AsDate,
                             _dadosLancamentoContabil.FieldByName("vlMovimento").AsCurrency)
        End If

    End Function

    Public Function ObterDadosProcessados() As clsContainer Implements IContaCorrente36.ObterDadosProcessados

        Return _dadosContaCorrente36

    End Function

    ''' <summary>
    ''' Appends one row to the output container with regime 5, contribution type 0 and zero
    ''' percentage and base; used when no retention detail applies.
    ''' </summary>
    Private Sub AdicionaMultiplo_36(parCdUnidadeGestora As Short,
                           pardtMovimento As Date,
                           parvlMovimento As Decimal,
                           Optional parDtMesCompetencia As Short = 0,
                           Optional parDtAnoCompetencia As Short = 0,
                           Optional parDtVencimento As Date = #1/1/2018#)

        Dim sngDtAno As Short
        Dim sngDtMes As Short

        ' A zero competence argument falls back to the movement date, e.g. a movement in March
        ' with no month given yields month 3.
        sngDtAno = IIf(parDtAnoCompetencia > 0, parDtAnoCompetencia, Year(pardtMovimento))
        sngDtMes = IIf(parDtMesCompetencia > 0, parDtMesCompetencia, Month(pardtMovimento))

        ' Insert adds the new row, and the field writes below apply to that row.
        _dadosContaCorrente36.Insert()
        _dadosContaCorrente36.FieldByName("cdUGDevedora").AsInteger = parCdUnidadeGestora
        _dadosContaCorrente36.FieldByName("dtAnoCompetencia").AsInteger = sngDtAno
        _dadosContaCorrente36.FieldByName("dtMesCompetencia").AsInteger = sngDtMes
        _dadosContaCorrente36.FieldByName("vlMovimento").AsCurrency = parvlMovimento
        _dadosContaCorrente36.FieldByName("cdTipoRegimePrevidenciario").AsInteger = 5
        _dadosContaCorrente36.FieldByName("cdTipoContribuicaoPrevidenciaria").AsInteger = 0
        _dadosContaCorrente36.FieldByName("pcContribuicao").AsCurrency = 0.0
        _dadosContaCorrente36.FieldByName("vlBaseCalculoContribuicao").AsCurrency = 0.0
        _dadosContaCorrente36.FieldByName("dtVencimento").AsDate = parDtVencimento
    End Sub


End Class

''' <summary>
''' Strategy for the commitment-payment entry: finds the liquidation behind the payment, loads its
''' retention detail, and sets value, regime and, when needed, contribution type on each row.
''' </summary>
Public Class ContaCorrente36PagamentoEmpenho
    Implements IContaCorrente36

    Private _dadosContaCorrente36 As clsContainer
    Private _dadosLancamentoContabil As clsContainer
    ''' <summary>
    ''' Account code passed to funRetornaTipoContribuicao when rows without a recognized obligation
    ''' get their contribution type.
    ''' </summary>
    Private _contaContabil As Integer

    Public Sub New(parCdContacontabil As Integer,
                   parDadosLancamentoContabil As clsContainer,
                   parDadosContaCorrente36 As clsContainer)

        _dadosLancamentoContabil = parDadosLancamentoContabil
        _contaContabil = parCdContacontabil
        ' Rows are written to this new instance, not to the container received as argument.
        _dadosContaCorrente36 = New clsContainer()
        _dadosContaCorrente36.LoadFieldsFromContainer(parDadosContaCorrente36)
    End Sub
    ''' <summary>
    ''' Returns the output container exactly as Processar left it.
    ''' </summary>
    Private Function IContaCorrente36_ObterDadosProcessados() As clsContainer Implements IContaCorrente36.ObterDadosProcessados
        Return _dadosContaCorrente36
    End Function

    ''' <summary>
    ''' Private but reachable through IContaCorrente36; the function returns without assigning a
    ''' result on every path.
    ''' </summary>
    Private Function Processar() As Boolean Implements IContaCorrente36.Processar
        Dim strComando As String = ""
        Dim parNrSeqLiquidacao As Integer

        Dim parCdTipoRegimePrev As enuTipoRegimePrevidenciario_CC36
        Dim detContribuicaoPrev As clsDetContribuicoesPrev
        Dim inMovimentoRestos As String = ""
        Dim idObrigacaoReconhecidaEmpenho As Short = 0
        Dim ValorInformado As Decimal = 0.0
        DeleteRegFonteDestinoReceita(_dadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger,
                                    _dadosLancamentoContabil.FieldByName("cdTipoLancamentoCP").AsInteger,
                                    _dadosLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger)

        ' Initialised with the global exercise, state and creating unit before the regime and
        ' contribution-type lookups below.
        detContribuicaoPrev = New clsDetContribuicoesPrev()
        detContribuicaoPrev.Inicializa(glbExercicio, glbUFPrefeitura, glbCdUgCriacao)
        ' Starting regime comes from the entry's expense nature; a regime read from the loaded
        ' rows may replace it later.
        parCdTipoRegimePrev = detContribuicaoPrev.funRetornaidRegimePrevidenciario(_dadosLancamentoContabil.FieldByName("cdNaturezaDespesa").AsString)
        ' 1. Estes códigos sendo informados indicam que deve ser consultada a obrigação reconhecida no empenho
        ' 7 SERP
        ' 8-Empenho de restos a pagar
        If _dadosLancamentoContabil.FieldByName("idempenho").AsInteger = 1 Then
            ' Only for idempenho = 1 is the commitment's recognized-obligation flag read, matched
            ' by number, unit and issue year.
            strComando = "SELECT idObrigacaoReconhecida FROM Empenho "
            strComando = strComando & "WHERE nrEmpenho = " & funSQLAjustaString(_dadosLancamentoContabil.FieldByName("nrEmpenho").AsString)
            strComando = strComando & " AND cdUnidadeGestora = " & _dadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger
            strComando = strComando & " AND dtAnoEmissao = " & _dadosLancamentoContabil.FieldByName("dtAnoEmissao").AsInteger
            Using rs = New RecordSetFinanceira
                'Se não achar Empenho gerar pelos sistemas novos , fonte de origem do pagamento é sempre o tesouro para os salvos.
                If Not rs.ExecSQL(strComando, 2) Then Exit Function
                If rs.EOF Then Exit Function
                ' Any value other than 1 is treated like "not recognized" by the tests below.
                idObrigacaoReconhecidaEmpenho = CShort(rs("idObrigacaoReconhecida"))
            End Using
        End If



        ' cdTipoRegimePrev <> 4 , não é Retenção para terceiros
        If idObrigacaoReconhecidaEmpenho = 1 OrElse
            parCdTipoRegimePrev <> enuTipoRegimePrevidenciario_CC36.RGPS_ServicosdeTerceiros Then

            ' The detailed path runs when the obligation is recognized or the regime is not
            ' third-party services; otherwise the single default row is built. Within it,
            ' recognized obligations with functionality 7 or 8 search movement types 430, 431 and
            ' 432 for the liquidation sequence.
            If idObrigacaoReconhecidaEmpenho = 1 AndAlso
            InLng(_dadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger, "7, 8") Then
                parNrSeqLiquidacao = CInt(clsContaCorrenteTCE.funVlCampoMovimentoTipo("nrSequencia",
                                             "430,431,432",
                                             "430,431,432",
                                             _dadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger,
                                             _dadosLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger, "", "0"))
            Else
                ' All other detailed cases search movement types 534, 443, 440 and 540 instead.
                parNrSeqLiquidacao = CInt(clsContaCorrenteTCE.funVlCampoMovimentoTipo("nrSequencia",
                                             "534,443,440,540",
                                             "534,443,440,540",
                                             _dadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger,
                                             _dadosLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger, "", "0"))
            End If


            'Verifica se o registro na tabela de Saldo de Banco é um restos, e atribui ao campo "inMovimentoRestos" pois, dependendo do registro altera o join
            inMovimentoRestos = "N" 'se nulo olha padrao para tabela de movimento (sem restos)
            ' The carry-over flag decides both the joined movement table and the inMovimentoRestos
            ' filter, so the two always agree.
            If clsContaCorrenteTCE.funRegistroInMovimentoRestos(_dadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger,
                                        _dadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsShort,
                                        _dadosLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger) Then
                inMovimentoRestos = "S"
            End If

            strComando = ""
            strComando = strComando & " SELECT A.cdUnidadeGestora as cdUGDevedora"
            strComando = strComando & "       ,A.dtAnoCompetencia"
            strComando = strComando & "       ,A.dtMesCompetencia"
            strComando = strComando & "       ,A.vlPercentualContribuicao as pcContribuicao "
            strComando = strComando & "       ,A.vlBasedeCalculo AS vlBaseCalculoContribuicao"
            strComando = strComando & "       ,A.vlLiquidacao"
            strComando = strComando & "       ,A.vlMovimento"
            strComando = strComando & "       ,A.cdTipoRegimePrevidenciario"
            strComando = strComando & "       ,A.cdtipoContribuicaoPrevidenciaria "
            strComando = strComando & "       ,EMPENHO.dtVencimento"
            strComando = strComando & " FROM DetalhamentoRetencao A"

            If inMovimentoRestos = "S" Then
                strComando = strComando & " INNER JOIN MOVIMENTORESTOS MOV ON MOV.cdUnidadeGestora = A.cdUnidadeGestora "
                strComando = strComando & "                               AND MOV.NRSEQUENCIA = A.NRSEQUENCIALIQUIDACAO "
            Else
                strComando = strComando & " INNER JOIN MOVIMENTO MOV ON MOV.cdUnidadeGestora = A.cdUnidadeGestora "
                strComando = strComando & "                         AND MOV.NRSEQUENCIA = A.NRSEQUENCIALIQUIDACAO "
            End If


            strComando = strComando & " INNER JOIN EMPENHO ON EMPENHO.cdUnidadeGestora = MOV.cdUnidadeGestora  "
            strComando = strComando & "                   AND EMPENHO.dtAnoEmissao = MOV.dtAnoEmissao"
            strComando = strComando & "                   AND EMPENHO.nrEmpenho = MOV.nrEmpenho"

            ' Selection as in the issue strategy, but the liquidation sequence is the one found
            ' above.
            strComando = strComando & " WHERE nrSequenciaControleRetencao = 0"

            strComando = strComando & "   AND A.cdUnidadeGestora = " & _dadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger

            strComando = strComando & "   AND A.nrSequenciaLiquidacao = " & parNrSeqLiquidacao
            ' Quoted through funSQLAjustaString because the flag is a text column holding "S" or
            ' "N".
            strComando = strComando & "   AND A.inMovimentoRestos = " & funSQLAjustaString(inMovimentoRestos)

            ' Replaces the container contents with the retention rows for that liquidation.
            _dadosContaCorrente36.LoadFromSQL(strComando, glbDatabaseMvtoODBC, 0, False)

            ' A positive regime on the current loaded row overrides the one derived from the
            ' expense nature, and is then applied to all rows.
            If _dadosContaCorrente36.FieldByName("cdTipoRegimePrevidenciario").AsInteger > 0 Then parCdTipoRegimePrev = CType(_dadosContaCorrente36.FieldByName("cdTipoRegimePrevidenciario").AsInteger, enuTipoRegimePrevidenciario_CC36)

            _dadosContaCorrente36.MoveFirst()
            Dim pcContribuicao As Decimal
            While Not _dadosContaCorrente36.EOF
                ' With a recognized obligation the entry value is split proportionally even when
                ' only one row exists; that row is also the last, so it gets the full entry value.
                If idObrigacaoReconhecidaEmpenho = 1 Then
                    ' Example: rows with vlMovimento 30 of vlLiquidacao 200 and 70 of 200 on an
                    ' entry of 100 give 15.00 to the first and 100 - 15 = 85 to the last.
                    pcContribuicao = _dadosContaCorrente36.FieldByName("vlMovimento").AsCurrency * 100 / _dadosContaCorrente36.FieldByName("vlLiquidacao").AsCurrency
                    If _dadosContaCorrente36.Index = _dadosContaCorrente36.Count Then
                        ' Unlike the issue strategy, the last row's remainder is taken from the
                        ' entry value, so the rows add up to the entry value.
                        _dadosContaCorrente36.FieldByName("vlMovimento").AsCurrency = _dadosLancamentoContabil.FieldByName("vlMovimento").AsCurrency - ValorInformado
                    Else
                        _dadosContaCorrente36.FieldByName("vlMovimento").AsCurrency = _dadosLancamentoContabil.FieldByName("vlMovimento").AsCurrency * (pcContribuicao) / 100
                        _dadosContaCorrente36.FieldByName("vlMovimento").AsCurrency = VB6Methods.Round6(_dadosContaCorrente36.FieldByName("vlMovimento").AsCurrency, 2)
                        ValorInformado = ValorInformado + VB6Methods.Round6(_dadosContaCorrente36.FieldByName("vlMovimento").AsCurrency, 2)
                    End If
                Else
                    ' Without a recognized obligation every loaded row receives the whole entry
                    ' value.
                    _dadosContaCorrente36.FieldByName("vlMovimento").AsCurrency = _dadosLancamentoContabil.FieldByName("vlMovimento").AsCurrency
                End If

                _dadosContaCorrente36.FieldByName("cdTipoRegimePrevidenciario").AsInteger = parCdTipoRegimePrev
                ' Contribution type is only recomputed when the obligation is not recognized;
                ' otherwise the loaded value is kept.
                If idObrigacaoReconhecidaEmpenho <> 1 Then
                    _dadosContaCorrente36.FieldByName("cdTipoContribuicaoPrevidenciaria").AsInteger = detContribuicaoPrev.funRetornaTipoContribuicao(_dadosLancamentoContabil.FieldByName("cdNaturezaDespesa").AsString, parCdTipoRegimePrev, 0, 0, _contaContabil)
                End If

                _dadosContaCorrente36.MoveNext()
            End While

        Else
            ' Third-party retention with no recognized obligation: one default row dated by the
            ' entry's movement.
            AdicionaMultiplo_36(_dadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsShort,
                                 _dadosLancamentoContabil.FieldByName("dtMovimento").AsDate,
                                 _dadosLancamentoContabil.FieldByName("vlMovimento").AsCurrency)

            ' Runs after the insert because it edits the competence fields of the row just added;
            ' inMovimentoRestos is still empty on this branch.
            subAjustaCompetenciaMultiplo_36(_dadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsShort,
                                            _dadosLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger,
                                            _dadosLancamentoContabil.FieldByName("dtAnoEmissao").AsShort,
                                            _dadosLancamentoContabil.FieldByName("nrEmpenho").AsString, inMovimentoRestos)

        End If

    End Function

    ''' <summary>
    ''' Same default-row builder as in the issue strategy: regime 5, contribution type 0, zero
    ''' percentage and base, competence from the movement date unless given.
    ''' </summary>
    Private Sub AdicionaMultiplo_36(parCdUnidadeGestora As Short,
                           pardtMovimento As Date,
                           parvlMovimento As Decimal,
                           Optional parDtMesCompetencia As Short = 0,
                           Optional parDtAnoCompetencia As Short = 0,
                           Optional parDtVencimento As Date = #1/1/2018#)

        Dim sngDtAno As Short
        Dim sngDtMes As Short

        sngDtAno = IIf(parDtAnoCompetencia > 0, parDtAnoCompetencia, Year(pardtMovimento))
        sngDtMes = IIf(parDtMesCompetencia > 0, parDtMesCompetencia, Month(pardtMovimento))

        _dadosContaCorrente36.Insert()
        _dadosContaCorrente36.FieldByName("cdUGDevedora").AsInteger = parCdUnidadeGestora
        _dadosContaCorrente36.FieldByName("dtAnoCompetencia").AsInteger = sngDtAno
        _dadosContaCorrente36.FieldByName("dtMesCompetencia").AsInteger = sngDtMes
        _dadosContaCorrente36.FieldByName("vlMovimento").AsCurrency = parvlMovimento
        _dadosContaCorrente36.FieldByName("cdTipoRegimePrevidenciario").AsInteger = 5
        _dadosContaCorrente36.FieldByName("cdTipoContribuicaoPrevidenciaria").AsInteger = 0
        _dadosContaCorrente36.FieldByName("pcContribuicao").AsCurrency = 0.0
        _dadosContaCorrente36.FieldByName("vlBaseCalculoContribuicao").AsCurrency = 0.0
        _dadosContaCorrente36.FieldByName("dtVencimento").AsDate = parDtVencimento
    End Sub

    ''' <summary>
    ''' Changes the current row's competence only for the exercise checked below and carry-over
    ''' movements, setting the year of the matching carry-over movement and month 12.
    ''' </summary>
    Private Sub subAjustaCompetenciaMultiplo_36(parCdUnidadeGestora As Short, parnrSequenciaSistema As Integer, parDtAnoEmissao As Short, parnrEmpenho As String, parInMovimentoRestos As String)

        Dim dtUltimoMovimentoMultiplo As DAORecordset = Nothing

        'Acertar as competências, no exercicio de 2017, mvto de restos deixa de ser feito em dezembro, salário é pago conforme folha do mês anterior, por exemplo janeiro/2017 é referente dezembro/2016
        'Recuperando o mês para efetivo ajuste na competencia do mvto
        If glbExercicio = 2017 AndAlso parInMovimentoRestos = "S" Then
            ' Carry-over movement sequence looked up by type for the same unit and system
            ' sequence, with "0" as the fallback argument.
            Dim parNrSeqMovimentoRestos As Integer = CInt(clsContaCorrenteTCE.funVlCampoMovimentoTipo("nrSequencia", "440,443", "440,443,534", parCdUnidadeGestora, parnrSequenciaSistema, "", "0"))
            ' The query is restricted to the same unit, commitment number and issue year, so only
            ' that commitment's carry-over movement can match.
            If supConsultaSQL("SELECT dtMovimento FROM MovimentoRestos " &
                           " WHERE cdUnidadeGestora = " & parCdUnidadeGestora &
                           "   AND nrSequencia = " & parNrSeqMovimentoRestos &
                           "   AND dtAnoEmissao = " & parDtAnoEmissao &
                           "   AND nrEmpenho = " & funSQLAjustaString(parnrEmpenho), 0, glbDatabaseMvtoODBC, dtUltimoMovimentoMultiplo) Then
                ' When no movement is found the competence set by AdicionaMultiplo_36 stays
                ' unchanged.
                If Not dtUltimoMovimentoMultiplo.EOF Then
                    _dadosContaCorrente36.FieldByName("dtAnoCompetencia").AsInteger = Year(CDate(dtUltimoMovimentoMultiplo("dtMovimento").Value))
                    _dadosContaCorrente36.FieldByName("dtMesCompetencia").AsInteger = 12
                End If
                ' The recordset is closed only when supConsultaSQL reported success, which is the
                ' only case in which it is read.
                dtUltimoMovimentoMultiplo.Close()
            End If
        End If

    End Sub
End Class
