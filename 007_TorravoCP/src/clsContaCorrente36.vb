' Builds the rows of current account 36 (social security contribution detail) that belong to an
' accounting entry. ContaCorrente36Servico reads the entry's idFuncionalidade and picks one of
' five strategies, and for liquidations that strategy is ContaCorrente36Liquidacao. The chosen
' strategy is wrapped in ContaCorrente36 and processed, and its output is loaded back into the
' caller's container. The liquidation strategy first works out the contribution regime from the
' expense nature. Outside the third-party-services regime, it reads retention detail rows for the
' matching liquidation sequence. In that regime it adds a single row instead, dated from the
' movement.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary.clsGridData
Imports SULibrary.modSULIB
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio.clsItemGrid4

''' <summary>
''' Works on its own container, which the constructor builds from the caller's fields, and hands it
''' back through ObterDadosProcessados once Processar has filled it.
''' </summary>
Public Class ContaCorrente36Liquidacao
    Implements IContaCorrente36

    Private ReadOnly _ehRefazMovimentoContaCorrente As Boolean
    Private ReadOnly _contaContabil As Integer
    Private ReadOnly _dadosLancamentoContabil As SULibrary.clsContainer

    Private ReadOnly _dadosContaCorrente36 As SULibrary.clsContainer

    Sub New(ByVal ehRefazMovimentoContaCorrente As Boolean, ByVal contaContabil As Integer, ByVal dadosLancamentoContabil As SULibrary.clsContainer, ByVal dadosContaCorrente36 As SULibrary.clsContainer)

        _ehRefazMovimentoContaCorrente = ehRefazMovimentoContaCorrente
        _contaContabil = contaContabil
        _dadosLancamentoContabil = dadosLancamentoContabil
        ' A fresh container receives the caller's fields, so the rows Processar loads or inserts
        ' go into this instance.
        _dadosContaCorrente36 = New SULibrary.clsContainer
        _dadosContaCorrente36.LoadFieldsFromContainer(dadosContaCorrente36)

    End Sub

    Private Function IContaCorrente36_ObterDadosProcessados() As SULibrary.clsContainer Implements IContaCorrente36.ObterDadosProcessados
        Return _dadosContaCorrente36
    End Function

    Private Function IContaCorrente36_Processar() As Boolean Implements IContaCorrente36.Processar

        Dim stSQL                   As String
        Dim OrdemMovimento          As Integer
        Dim nrSequenciaLiquidacao   As Integer
        Dim objContribuicaoPrev     As New clsDetContribuicoesPrev
        Dim idTipoRegimePrevidenciario As enuTipoRegimePrevidenciario_CC36
        Dim plngCdNaturezaDespesa   As Object = Nothing

        stSQL = ""

        Try

            objContribuicaoPrev.Inicializa(glbExercicio, glbUFPrefeitura, glbCdUgCriacao)

            supTiraMascara(_dadosLancamentoContabil("cdNaturezaDespesa").AsString, plngCdNaturezaDespesa)

            ' The regime comes from the entry's expense nature first, and a regime stored on the
            ' retention rows can override it after the query.
            idTipoRegimePrevidenciario = objContribuicaoPrev.funRetornaidRegimePrevidenciario(_dadosLancamentoContabil("cdNaturezaDespesa").AsString)

            If idTipoRegimePrevidenciario <> enuTipoRegimePrevidenciario_CC36.RGPS_ServicosdeTerceiros Then

                stSQL = " SELECT cdUnidadeGestora AS cdUGDevedora             "
                stSQL += "      ,dtAnoCompetencia                             "
                stSQL += "      ,dtMesCompetencia                             "
                stSQL += "      ,vlPercentualContribuicao AS pcContribuicao   "
                stSQL += "      ,vlBasedeCalculo AS vlBaseCalculoContribuicao "
                stSQL += "      ,cdTipoRegimePrevidenciario                   "
                stSQL += " FROM DetalhamentoRetencao A                        "
                stSQL += " WHERE a.cdUnidadeGestora = " & _dadosLancamentoContabil("cdUnidadeGestora").AsInteger
                ' The liquidation sequence used in the filter depends on the functionality: normal
                ' and transfer liquidations use the entry's own sequence, while TCE liquidations
                ' use the sequence of the originating movement.
                If InLng(_dadosLancamentoContabil("idFuncionalidade").AsInteger, enuEngrenagem.LiquidacaoNormal & "," & enuEngrenagem.LiquidacaoTransferencia & "," & enuEngrenagem.LiquidacaoTCE) Then
                    If _dadosLancamentoContabil("idFuncionalidade").AsInteger = enuEngrenagem.LiquidacaoTCE Then
                        stSQL += " AND a.nrSequenciaLiquidacao = " & CInt(clsContaCorrenteTCE.funVlCampoMovimentoOrigem("nrSequenciaSistema", _dadosLancamentoContabil("cdUnidadeGestora").AsInteger, _dadosLancamentoContabil("nrSequenciaSistema").AsInteger, False))
                    Else
                        stSQL += "   and a.nrSequenciaLiquidacao = " & _dadosLancamentoContabil("nrsequenciasistema").AsInteger
                    End If
                ElseIf InLng(_dadosLancamentoContabil("idFuncionalidade").AsInteger, enuEngrenagem.LiquidacaoAnulacao & "," & enuEngrenagem.LiquidacaoCancelamento & "," & enuEngrenagem.LiquidacaoProtesto) Then
                    ' A protest first finds its originating liquidation, then the related movement
                    ' of type EmissaoEmpenho with origin OB_ContaCorrente, and uses that
                    ' movement's sequence.
                    If _dadosLancamentoContabil("idFuncionalidade").AsInteger = enuEngrenagem.LiquidacaoProtesto Then
                        nrSequenciaLiquidacao = clsContaCorrenteTCE.funVlCampoMovimentoOrigem("nrSequenciaSistema", _dadosLancamentoContabil("cdUnidadeGestora").AsInteger, _dadosLancamentoContabil("nrSequenciaSistema").AsInteger, False)
                        OrdemMovimento = clsContaCorrenteTCE.funVlCampoMovimentoTipo("nrSequenciaSistema", enuEngrenagem.EmissaoEmpenho & "", enuEngrenagem.OrigemMovimento.OB_ContaCorrente & "", _dadosLancamentoContabil("cdUnidadeGestora").AsInteger, nrSequenciaLiquidacao, "", "0")
                        stSQL += " AND a.nrSequenciaLiquidacao = " & OrdemMovimento
                    ElseIf _ehRefazMovimentoContaCorrente Then
                        stSQL += "   and a.nrSequenciaLiquidacao = " & CInt(clsContaCorrenteTCE.funVlCampoMovimentoOrigem("nrSequenciaSistema", _dadosLancamentoContabil("cdUnidadeGestora").AsInteger, _dadosLancamentoContabil("nrSequenciaSistema").AsInteger, False))
                    Else
                        stSQL += "   and a.nrSequenciaLiquidacao = " & _dadosLancamentoContabil("nrSequenciaEstorno").AsInteger
                    End If
                End If

                ' Only retention detail rows whose nrSequenciaControleRetencao is zero are read.
                stSQL += " AND nrSequenciaControleRetencao = 0"

                _dadosContaCorrente36.LoadFromSQL(stSQL, glbDatabaseMvtoODBC, 0, False)

                ' Checks only the row the container is on right after loading; when that value is
                ' positive, it replaces the regime for every row below.
                If _dadosContaCorrente36("cdTipoRegimePrevidenciario").AsInteger > 0 Then idTipoRegimePrevidenciario = CType(_dadosContaCorrente36("cdTipoRegimePrevidenciario").AsInteger, enuTipoRegimePrevidenciario_CC36)

                _dadosContaCorrente36.MoveFirst()
                While Not _dadosContaCorrente36.EOF
                    ' Every row receives the entry's full vlMovimento, together with the chosen
                    ' regime and the contribution type derived from the expense nature, the regime
                    ' and the account.
                    _dadosContaCorrente36("vlMovimento").AsCurrency = _dadosLancamentoContabil("vlMovimento").AsCurrency
                    _dadosContaCorrente36("cdTipoRegimePrevidenciario").AsInteger = idTipoRegimePrevidenciario
                    _dadosContaCorrente36("cdTipoContribuicaoPrevidenciaria").AsInteger = objContribuicaoPrev.funRetornaTipoContribuicao(_dadosLancamentoContabil("cdNaturezaDespesa").AsString, idTipoRegimePrevidenciario, 0, 0, _contaContabil)
                    _dadosContaCorrente36.MoveNext()
                End While

            Else

                If _dadosLancamentoContabil.FieldExists("dtMovimentoRGPSServicosTerceiros") Then
                    ' The date specific to third-party services is preferred when the entry
                    ' carries that field; otherwise the movement date is used.
                    AdicionaMultiplo_36(_dadosLancamentoContabil("cdUnidadeGestora").AsShort, _dadosLancamentoContabil("dtMovimentoRGPSServicosTerceiros").AsDate, _dadosLancamentoContabil("vlMovimento").AsCurrency)
                Else
                    AdicionaMultiplo_36(_dadosLancamentoContabil("cdUnidadeGestora").AsShort, _dadosLancamentoContabil("dtMovimento").AsDate, _dadosLancamentoContabil("vlMovimento").AsCurrency)
                End If

            End If

            ' True only when at least one row was loaded or added. On an exception the message is
            ' shown and the function returns its default, False.
            Return _dadosContaCorrente36.Count > 0

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Appends one row with regime InformacoesComplementares and zero rate, base and contribution
    ''' type. Both calls in Processar pass only the first three arguments, so the competence comes
    ''' from the movement date and dtVencimento takes the parameter's default.
    ''' </summary>
    Private Sub AdicionaMultiplo_36(ByVal parCdUnidadeGestora As Short,
                                    ByVal pardtMovimento As Date,
                                    ByVal parvlMovimento As Decimal,
                                    Optional ByVal parDtMesCompetencia As Short = 0,
                                    Optional ByVal parDtAnoCompetencia As Short = 0,
                                    Optional ByVal parDtVencimento As Date = #1/1/2018#)

        Dim dataCompetenciaAno, dataCompetenciaMes As Short
        ' Usa as datas da competencia do sistema de origem, se recebidas.
        ' Se o sistema de origem não mandou informações de Competência
        ' Assume as datas do movimento.
        dataCompetenciaAno = If(parDtAnoCompetencia > 0, parDtAnoCompetencia, Year(pardtMovimento))
        dataCompetenciaMes = If(parDtMesCompetencia > 0, parDtMesCompetencia, Month(pardtMovimento))
        _dadosContaCorrente36.Insert()
        _dadosContaCorrente36("cdUGDevedora").AsInteger = parCdUnidadeGestora
        _dadosContaCorrente36("dtAnoCompetencia").AsInteger = dataCompetenciaAno
        _dadosContaCorrente36("dtMesCompetencia").AsInteger = dataCompetenciaMes
        _dadosContaCorrente36("vlMovimento").AsCurrency = parvlMovimento
        _dadosContaCorrente36("cdTipoRegimePrevidenciario").AsInteger = enuTipoRegimePrevidenciario_CC36.InformacoesComplementares
        _dadosContaCorrente36("cdTipoContribuicaoPrevidenciaria").AsInteger = 0
        _dadosContaCorrente36("pcContribuicao").AsCurrency = 0.0
        _dadosContaCorrente36("vlBaseCalculoContribuicao").AsCurrency = 0.0
        _dadosContaCorrente36("dtVencimento").AsDate = parDtVencimento

    End Sub

End Class

''' <summary>
''' Routes an accounting entry to the strategy that matches its functionality and writes the
''' processed rows back into the container supplied by the caller.
''' </summary>
Public Class ContaCorrente36Servico

    Private ReadOnly codigoTipoMovimentoOrigem As Short
    Private ReadOnly ehRefazContaCorrente As Boolean
    Private ReadOnly codigoContaContabil As Integer
    Private ReadOnly dadosLancamentoContabil As SULibrary.clsContainer
    Private ReadOnly dadosContaCorrente36 As SULibrary.clsContainer
    Private ReadOnly funcionalidade As enumEngrenagem

    Sub New(ByVal parCdTipoMovimentoOrigem As Short, ByVal parEhRefazContaCorrente As Boolean, ByVal parCdContaContabil As Integer, ByVal parDadosLancamentoContabil As SULibrary.clsContainer, ByVal parDadosContaCorrente36 As SULibrary.clsContainer)

        codigoTipoMovimentoOrigem = parCdTipoMovimentoOrigem
        ehRefazContaCorrente = parEhRefazContaCorrente
        codigoContaContabil = parCdContaContabil
        dadosLancamentoContabil = parDadosLancamentoContabil
        dadosContaCorrente36 = parDadosContaCorrente36
        ' The functionality is read once here and fixes which strategy Processar will use.
        funcionalidade = parDadosLancamentoContabil("idFuncionalidade").AsShort
    End Sub

    Sub Processar()

        ' The checks run in order and the first match wins. An entry whose functionality is in
        ' none of the lists leaves dadosContaCorrente36 unchanged.
        If ehLiquidacao() Then
            Dim contaCorrente36 As ContaCorrente36
            contaCorrente36 = New ContaCorrente36(New ContaCorrente36Liquidacao(ehRefazContaCorrente, codigoContaContabil, dadosLancamentoContabil, dadosContaCorrente36))
            contaCorrente36.Processar()
            ' The result is read only after Processar, and it is loaded back into the same
            ' container the caller passed in, so the caller sees the rows without receiving a
            ' return value.
            dadosContaCorrente36.LoadFromContainer(contaCorrente36.ObterDadosContaCorrente, "", False)
        ElseIf ehEmissaoEmpenho() Then
            Dim contaCorrente36 As ContaCorrente36
            contaCorrente36 = New ContaCorrente36(New ContaCorrente36EmissaoEmpenho(dadosLancamentoContabil, dadosContaCorrente36))
            contaCorrente36.Processar()
            dadosContaCorrente36.LoadFromContainer(contaCorrente36.ObterDadosContaCorrente, "", False)
        ElseIf ehPagamentoEmpenho() Then
            Dim contaCorrente36 As ContaCorrente36
            contaCorrente36 = New ContaCorrente36(New ContaCorrente36PagamentoEmpenho(codigoContaContabil, dadosLancamentoContabil, dadosContaCorrente36))
            contaCorrente36.Processar()
            dadosContaCorrente36.LoadFromContainer(contaCorrente36.ObterDadosContaCorrente, "", False)
        ElseIf ehRetencaoEmpenho() Then
            Dim contaCorrente36 As ContaCorrente36
            contaCorrente36 = New ContaCorrente36(New ContaCorrente36Retencao(codigoTipoMovimentoOrigem, dadosLancamentoContabil, dadosContaCorrente36))
            contaCorrente36.Processar()
            dadosContaCorrente36.LoadFromContainer(contaCorrente36.ObterDadosContaCorrente, "", False)
        ElseIf ehPagamentoDocumentoExtra() Then
            Dim contaCorrente36 As ContaCorrente36
            contaCorrente36 = New ContaCorrente36(New ContaCorrente36PagamentoExtra(dadosLancamentoContabil, dadosContaCorrente36))
            contaCorrente36.Processar()
            dadosContaCorrente36.LoadFromContainer(contaCorrente36.ObterDadosContaCorrente, "", False)
        End If

    End Sub

    ''' <summary>
    ''' Covers the same six liquidation functionalities that ContaCorrente36Liquidacao uses to
    ''' choose its sequence filter.
    ''' </summary>
    Private Function ehLiquidacao() As Boolean
        Return funcionalidade = enumEngrenagem.LiquidacaoNormal Or
               funcionalidade = enumEngrenagem.LiquidacaoTransferencia Or
               funcionalidade = enumEngrenagem.LiquidacaoAnulacao Or
               funcionalidade = enumEngrenagem.LiquidacaoCancelamento Or
               funcionalidade = enumEngrenagem.LiquidacaoProtesto Or
               funcionalidade = enumEngrenagem.LiquidacaoTCE
    End Function

    Private Function ehEmissaoEmpenho() As Boolean
        Return funcionalidade = enumEngrenagem.EmissaoEmpenho Or funcionalidade = enumEngrenagem.EmissaoOutroDocumento
    End Function

    Private Function ehPagamentoEmpenho() As Boolean
        Return funcionalidade = enumEngrenagem.PagamentoEmpenho Or
               funcionalidade = enumEngrenagem.PagamentoAnulacao Or
               funcionalidade = enumEngrenagem.PagamentoCancelamento Or
               funcionalidade = enumEngrenagem.PagamentoProtesto
    End Function

    ''' <summary>
    ''' Both the posting and the annulment of a retention go to the retention strategy, which also
    ''' receives the origin movement type.
    ''' </summary>
    Private Function ehRetencaoEmpenho() As Boolean
        Return funcionalidade = enumEngrenagem.LancamentoRetencao Or funcionalidade = enumEngrenagem.AnulacaoLancamentoRetencao
    End Function

    Private Function ehPagamentoDocumentoExtra() As Boolean
        Return funcionalidade = enumEngrenagem.PagamentoCancelamentoDocumentoExtra Or funcionalidade = enumEngrenagem.PagamentoEmissaoDocumentoExtra
    End Function

End Class
