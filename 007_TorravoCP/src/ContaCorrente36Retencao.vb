' Builds the rows for the CC36 current-account detail of one retention accounting entry. The
' constructor receives the entry data and a template container. Processar finds the entry's
' retention code and the retention's pension regime and type. It then finds the related
' liquidation sequence and fills the container in one of two ways: it splits the entry value
' across DetalhamentoRetencao rows, or it inserts a single row through AdicionaMultiplo_36.
' ObterDadosProcessados hands back that same container, so it reflects the rows only after
' Processar has run.
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Public Class ContaCorrente36Retencao
    Implements IContaCorrente36

    ''' <summary>
    ''' Entry being processed; each field it reads (UG, sequences, idempenho, vlMovimento,
    ''' cdNaturezaDespesa, dtMovimento) drives the lookups and the split in Processar.
    ''' </summary>
    Private _dadosLancamentoContabil As clsContainer
    ''' <summary>
    ''' Output container owned by this instance; Processar overwrites or appends to it and
    ''' ObterDadosProcessados returns it.
    ''' </summary>
    Private _dadosContaCorrente36 As clsContainer

    ''' <summary>
    ''' Origin movement type code; only tested against 453 and 454 when choosing the liquidation
    ''' lookup.
    ''' </summary>
    Private _codigoTipoMovimentoOrigem As Int16

    ''' <summary>
    ''' The passed CC36 container is not kept; a fresh container takes its fields, so later loads
    ''' and inserts touch only this instance's copy.
    ''' </summary>
    Public Sub New(codigoTipoMovimentoOrigem As Int16, dadosLancamentoContabil As clsContainer, dadosContaCorrente36 As clsContainer)
        Me._codigoTipoMovimentoOrigem = codigoTipoMovimentoOrigem
        Me._dadosLancamentoContabil = dadosLancamentoContabil
        Me._dadosContaCorrente36 = New clsContainer
        Me._dadosContaCorrente36.LoadFieldsFromContainer(dadosContaCorrente36)
    End Sub
    ''' <summary>
    ''' Returns the working container itself, so it is only meaningful after Processar has filled
    ''' it.
    ''' </summary>
    Private Function ObterDadosProcessados() As clsContainer Implements IContaCorrente36.ObterDadosProcessados
        Return Me._dadosContaCorrente36
    End Function

    ''' <summary>
    ''' Throws when the retention is not found, or when its regime is 0 while its type requires
    ''' detailing; otherwise returns False on every path and leaves the result in
    ''' _dadosContaCorrente36.
    ''' </summary>
    Private Function Processar() As Boolean Implements IContaCorrente36.Processar
        Dim strSQL As String = ""
        Dim nrLiquidacao As Integer
        Dim inMovimentoRestos As String = ""
        Dim nrEstorno As Integer
        Dim pcContribuicao As Decimal
        Dim cdRetencao As Int16
        Dim objDetContribuicoesPrev As New clsDetContribuicoesPrev
        Dim CdTipoRegimePrevidenciario_Retencao As enuTipoRegimePrevidenciario_CC36
        Dim idTipoRetencaoCorrespondente As Int16
        Dim contador As Int16 = 0

        Dim idTipoRetencao As Int16

        Dim contMovimento As Decimal
        Dim vlRetencaoPrincipal As Decimal

        Dim dadosRateio As New clsContainer

        Dim dadosRetencao As New clsContainer
        Dim objControleRetencao As New clsControleRetencao

        ' Initialised from the global exercise, UF and creation-UG values before any of its
        ' lookups run.
        objDetContribuicoesPrev.Inicializa(glbExercicio, glbUFPrefeitura, glbCdUgCriacao)

        ' Limpa dados para rateio
        dadosRateio.DeleteAll()

        ' For idempenho 1, contador takes idObrigacaoReconhecida of the matching Empenho, with 0
        ' passed as the fallback; contador 1 later selects the 430/431/432 liquidation lookup and
        ' the proportional split of the fallback path.
        If _dadosLancamentoContabil.FieldByName("idempenho").AsInteger = 1 Then
            strSQL = "SELECT idObrigacaoReconhecida FROM Empenho "
            ' Only the text value goes through funSQLAjustaString; the numeric fields are
            ' concatenated as-is.
            strSQL = strSQL & "WHERE nrEmpenho = " & funSQLAjustaString(_dadosLancamentoContabil.FieldByName("nrEmpenho").AsString)
            strSQL = strSQL & " AND cdUnidadeGestora = " & _dadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger
            strSQL = strSQL & " AND dtAnoEmissao = " & _dadosLancamentoContabil.FieldByName("dtAnoEmissao").AsInteger
            contador = CShort(modSUSQL.supValorSQL(strSQL, 0, glbDatabaseMvtoODBC, "idObrigacaoReconhecida", 0))
        End If

        ' The reversal sequence, when positive, replaces the system sequence as the key for the
        ' retention-code and liquidation lookups (except the 430/431/432 lookup, which always uses
        ' nrSequenciaSistema).
        If _dadosLancamentoContabil.FieldByName("nrSequenciaEstorno").AsInteger > 0 Then
            nrEstorno = _dadosLancamentoContabil.FieldByName("nrSequenciaEstorno").AsInteger
        Else
            nrEstorno = _dadosLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger
        End If

        ' Recuperar dados da Retencao
        cdRetencao = clsContaCorrenteTCE.funVlCampoMovimentoOrigem("cdRetencao",
                                               _dadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsShort,
                                               nrEstorno,
                                               False)

        strSQL = ""
        strSQL = strSQL & " SELECT R.idTipoPlanoPrevidenciario AS cdTipoRegimePrevidenciario"
        strSQL = strSQL & "       ,R.idTipo "
        strSQL = strSQL & "       ,CP.CODIGO AS CODIGO_TIPO_CONTRIBUICAO"
        strSQL = strSQL & " FROM DATAVIEW_PPARETENCAO_TODA_SITUACAO R"
        strSQL = strSQL & " LEFT JOIN " & glbPrefixoPPA & "ppa.DBO.TIPO_CONTRIBUICAO_PREVIDENCIARIA CP ON CP.ID = R.ID_TIPO_CONTRIBUICAO_PREVIDENCIARIA "
        ' The entry's UG is first mapped through the database function funRetornacdUGRetencao for
        ' the current exercise, so the retention is matched on that UG, not the raw one.
        strSQL = strSQL & " WHERE R.cdUnidadeGestora = " & glbPrefixoPPA & "PPA.dbo.funRetornacdUGRetencao(" & _dadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger & "," & glbExercicio & ") "
        strSQL = strSQL & " AND R.cdRetencao = " & cdRetencao

        dadosRetencao.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, 0, False)

        ' An empty result stops processing with the retention code in the message.
        If dadosRetencao.EOF Then
            Throw New Exception("Retençao não encontrada. " & "(" & cdRetencao & ")")
        End If

        CdTipoRegimePrevidenciario_Retencao = dadosRetencao.FieldByName("cdTipoRegimePrevidenciario").AsInteger


        idTipoRetencaoCorrespondente = dadosRetencao.FieldByName("idTipo").AsInteger

        idTipoRetencao = dadosRetencao.FieldByName("CODIGO_TIPO_CONTRIBUICAO").AsInteger

        objControleRetencao = New clsControleRetencao

        ' A regime of 0 means it was not filled in; that is only fatal when the retention type
        ' uses detailing for that regime.
        If dadosRetencao.Locate("cdTipoRegimePrevidenciario", 0) AndAlso objControleRetencao.TipoRetencaoUsaDetalhamento(idTipoRetencaoCorrespondente, CdTipoRegimePrevidenciario_Retencao) Then
            Throw New Exception("Campo Regime Previdenciário da Retenção não informado. " & "(Retenção: " & cdRetencao & ")")
        End If

        ' Three ways to reach the liquidation sequence: origin types 453/454 with idempenho 2
        ' search movements 450/451; contador 1 on a type without detailing searches 430/431/432 by
        ' the system sequence; every other case searches 534/443/440/540 by nrEstorno. On the
        ' second test, And evaluates TipoRetencaoUsaDetalhamento even when contador is not 1.
        If InLng(Me._codigoTipoMovimentoOrigem, "453,454") AndAlso _dadosLancamentoContabil.FieldByName("idempenho").AsInteger = 2 Then
            nrLiquidacao = clsContaCorrenteTCE.funVlCampoMovimentoTipo("nrSequencia",
                                                           "450,451",
                                                           "450,451",
                                                           _dadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger,
                                                           nrEstorno,
                                                           "",
                                                           "0")

        ElseIf contador = 1 And objControleRetencao.TipoRetencaoUsaDetalhamento(idTipoRetencaoCorrespondente, CdTipoRegimePrevidenciario_Retencao) = False Then
            nrLiquidacao = clsContaCorrenteTCE.funVlCampoMovimentoTipo("nrSequencia",
                                                           "430,431,432",
                                                           "430,431,432",
                                                           _dadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger,
                                                           _dadosLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger,
                                                           "",
                                                           "0")
        Else
            nrLiquidacao = clsContaCorrenteTCE.funVlCampoMovimentoTipo("nrSequencia",
                                                           "534,443,440,540",
                                                           "534,443,440,540",
                                                           _dadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger,
                                                           nrEstorno,
                                                           "",
                                                           "0")
        End If

        ' Third-party-services RGPS retentions skip the detail query and go straight to a single
        ' row built from the entry.
        If CdTipoRegimePrevidenciario_Retencao <> enuTipoRegimePrevidenciario_CC36.RGPS_ServicosdeTerceiros Then

            strSQL = ""
            strSQL = strSQL & " SELECT A.cdUnidadeGestora AS cdUGDevedora"
            strSQL = strSQL & "       ,dtAnoCompetencia"
            strSQL = strSQL & "       ,dtMesCompetencia"
            strSQL = strSQL & "       ,vlPercentualContribuicao AS pcContribuicao "
            strSQL = strSQL & "       ,vlBasedeCalculo AS vlBaseCalculoContribuicao"
            strSQL = strSQL & "       ,A.vlRetencao"
            strSQL = strSQL & "       ,A.vlMovimento "
            strSQL = strSQL & "       ,Controle.dtPrevisaoVencimento AS dtVencimento"
            strSQL = strSQL & " FROM DetalhamentoRetencao A"
            strSQL = strSQL & " INNER JOIN ControleRetencao Controle ON Controle.cdRetencao = A.cdRetencao"
            strSQL = strSQL & "                                     AND Controle.nrLancamento = A.nrSequenciaControleRetencao"
            strSQL = strSQL & " WHERE a.cdUnidadeGestora = " & _dadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger
            strSQL = strSQL & "   and a.nrSequenciaLiquidacao = " & nrLiquidacao
            strSQL = strSQL & "   AND A.cdRetencao = " & cdRetencao

            ' Detail rows for this UG, liquidation and retention replace what the working
            ' container held before.
            Me._dadosContaCorrente36.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, 0, False)

            ' The split runs when the type does not need detailing, even with no rows. A detailing
            ' type needs at least one row, and every row must have competence month, year,
            ' percentage and base. The validator leaves the cursor past the rows it checked, hence
            ' the MoveFirst below.
            If Not objControleRetencao.TipoRetencaoUsaDetalhamento(idTipoRetencaoCorrespondente, CdTipoRegimePrevidenciario_Retencao) OrElse
               (Me._dadosContaCorrente36.Count > 0 AndAlso funValidarElementosComunsCC_36(Me._dadosContaCorrente36)) Then

                ' Ordering fixes which row is visited last, and that row absorbs the rounding
                ' remainder.
                Me._dadosContaCorrente36.OrderBy("vlMovimento")
                Me._dadosContaCorrente36.MoveFirst()

                ' Each row gets a share of the entry value in proportion to its vlMovimento over
                ' the grouped retention total. The last row gets the total minus what earlier rows
                ' took. Example: total 100, row 30, entry 50 gives pc 30 and Round6(50 * 0.30, 2)
                ' = 15.00, added to contMovimento.
                While Not Me._dadosContaCorrente36.EOF

                    'Acumula rateio
                    dadosRateio.LoadFromContainer(Me._dadosContaCorrente36, "", False)
                    ' The rateio container is reloaded from the working rows and grouped by
                    ' percentage and base on every pass, and vlRetencao is read from its current
                    ' row.
                    dadosRateio.GroupBy("pcContribuicao,vlBaseCalculoContribuicao", False)
                    vlRetencaoPrincipal = dadosRateio.FieldByName("vlRetencao").AsCurrency

                    '___________________________________________________________________________________
                    'Se percentual de retencao for diferente do empenho, realiza rateio
                    pcContribuicao = (Me._dadosContaCorrente36.FieldByName("vlMovimento").AsCurrency * 100) / vlRetencaoPrincipal

                    '   Tratando ultima retencao do empenho
                    If Me._dadosContaCorrente36.Index = Me._dadosContaCorrente36.Count Then
                        ' Index equal to Count is treated as the last row; it takes the difference
                        ' rather than a rounded share.
                        Me._dadosContaCorrente36.FieldByName("vlMovimento").AsCurrency = vlRetencaoPrincipal - contMovimento
                    Else
                        Me._dadosContaCorrente36.FieldByName("vlMovimento").AsCurrency = Round6(Me._dadosLancamentoContabil.FieldByName("vlMovimento").AsCurrency * (pcContribuicao / 100), 2)

                        contMovimento += Round6(Me._dadosContaCorrente36.FieldByName("vlMovimento").AsCurrency, 2)
                    End If

                    ' The regime found for the retention is stamped on every row, whatever the
                    ' detail row held.
                    Me._dadosContaCorrente36.FieldByName("cdTipoRegimePrevidenciario").AsInteger = CdTipoRegimePrevidenciario_Retencao

                    ' From the exercise threshold onward the contribution type comes from the
                    ' expense nature, regime, retention and UG; earlier exercises map idTipo 1 to
                    ' 5 and 2 to 3 and leave other types untouched.
                    If glbExercicio >= 2018 Then
                        Me._dadosContaCorrente36.FieldByName("cdTipoContribuicaoPrevidenciaria").AsInteger =
                        objDetContribuicoesPrev.funRetornaTipoContribuicao(Me._dadosLancamentoContabil.FieldByName("cdNaturezaDespesa").AsString,
                                                                                                                     CdTipoRegimePrevidenciario_Retencao,
                                                                                                                     cdRetencao,
                                                                                                                     Me._dadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsShort,
                                                                                                                     0
                                                                                                                     )
                    Else

                        Select Case idTipoRetencaoCorrespondente
                            Case 1
                                Me._dadosContaCorrente36.FieldByName("cdTipoContribuicaoPrevidenciaria").AsInteger = 5
                            Case 2
                                Me._dadosContaCorrente36.FieldByName("cdTipoContribuicaoPrevidenciaria").AsInteger = 3
                        End Select
                    End If

                    Me._dadosContaCorrente36.MoveNext()
                End While

                ' Reached with no rows only when the retention type does not use detailing, since
                ' the detailing branch needed rows; the regime is then taken from the expense
                ' nature instead.
                If Me._dadosContaCorrente36.Count = 0 Then

                    'Verificar se o retorno de seque deve vir o agrupamento utilizando a liquidacao de estorno
                    CdTipoRegimePrevidenciario_Retencao = objDetContribuicoesPrev.funRetornaidRegimePrevidenciario(_dadosLancamentoContabil.FieldByName("cdNaturezaDespesa").AsString)

                    If CdTipoRegimePrevidenciario_Retencao <> enuTipoRegimePrevidenciario_CC36.RGPS_ServicosdeTerceiros Then

                        strSQL = ""
                        strSQL = strSQL & " SELECT A.cdUnidadeGestora AS cdUGDevedora"
                        strSQL = strSQL & "       ,dtAnoCompetencia"
                        strSQL = strSQL & "       ,dtMesCompetencia"
                        strSQL = strSQL & "       ,vlPercentualContribuicao AS pcContribuicao "
                        strSQL = strSQL & "       ,vlBasedeCalculo AS vlBaseCalculoContribuicao"
                        strSQL = strSQL & "       ,vlMovimento "
                        strSQL = strSQL & "       ,cdTipoRegimePrevidenciario"
                        strSQL = strSQL & "       ,vlLiquidacao"
                        strSQL = strSQL & "       ,cdTipoContribuicaoPrevidenciaria "
                        strSQL = strSQL & "       ,VENCIMENTO.dtVencimento"
                        strSQL = strSQL & " FROM DetalhamentoRetencao A"
                        strSQL = strSQL & " LEFT JOIN DATAVIEW_VENCIMENTOS_EMPENHO VENCIMENTO ON VENCIMENTO.nrSequenciaLiquidacao = A.nrSequenciaLiquidacao"

                        strSQL = strSQL & " WHERE A.cdUnidadeGestora = " & _dadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger
                        strSQL = strSQL & "   AND A.nrSequenciaLiquidacao = " & nrLiquidacao

                        ' Detail rows are restricted to the same remainder ("S") or current ("N")
                        ' classification as the entry, and to rows not linked to a retention
                        ' control.
                        inMovimentoRestos = "N"
                        If clsContaCorrenteTCE.funRegistroInMovimentoRestos(_dadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger,
                                                _dadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsShort,
                                                _dadosLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger) Then
                            inMovimentoRestos = "S"
                        End If

                        strSQL = strSQL & " AND inMovimentoRestos = " & funSQLAjustaString(inMovimentoRestos)
                        strSQL = strSQL & " AND nrSequenciaControleRetencao = 0"

                        Me._dadosContaCorrente36.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, 0, False)


                        'CASO SEJA UMA rf07 direta
                        If Me._dadosContaCorrente36.FieldByName("cdTipoRegimePrevidenciario").AsInteger > 0 Then
                            CdTipoRegimePrevidenciario_Retencao = CType(Me._dadosContaCorrente36.FieldByName("cdTipoRegimePrevidenciario").AsInteger, enuTipoRegimePrevidenciario_CC36)
                        End If

                        Me._dadosContaCorrente36.MoveFirst()

                        While Not Me._dadosContaCorrente36.EOF

                            ' With contador 1 the split uses each row's share of its liquidation
                            ' value. Example: vlMovimento 20 of vlLiquidacao 200 is 10%, so an
                            ' entry of 500 gives 50.00. The last row takes the entry value minus
                            ' contMovimento, so the parts add up to the entry.
                            If contador = 1 Then
                                pcContribuicao = (Me._dadosContaCorrente36.FieldByName("vlMovimento").AsCurrency * 100) / Me._dadosContaCorrente36.FieldByName("vlLiquidacao").AsCurrency

                                '   Tratando ultima retencao do empenho
                                If Me._dadosContaCorrente36.Index = Me._dadosContaCorrente36.Count Then
                                    Me._dadosContaCorrente36.FieldByName("vlMovimento").AsCurrency = Me._dadosLancamentoContabil.FieldByName("vlMovimento").AsCurrency - contMovimento
                                Else
                                    Me._dadosContaCorrente36.FieldByName("vlMovimento").AsCurrency = Round6(Me._dadosLancamentoContabil.FieldByName("vlMovimento").AsCurrency * (pcContribuicao / 100), 2)

                                    contMovimento += Round6(Me._dadosContaCorrente36.FieldByName("vlMovimento").AsCurrency, 2)
                                End If
                            Else
                                ' Without contador 1 no split is made: every row carries the full
                                ' entry value.
                                Me._dadosContaCorrente36.FieldByName("vlMovimento").AsCurrency = Me._dadosLancamentoContabil.FieldByName("vlMovimento").AsCurrency
                            End If

                            Me._dadosContaCorrente36.FieldByName("cdTipoRegimePrevidenciario").AsInteger = CdTipoRegimePrevidenciario_Retencao

                            ' With contador 1 the contribution type loaded from
                            ' DetalhamentoRetencao is kept; otherwise it is recomputed from the
                            ' expense nature and regime alone.
                            If contador <> 1 Then
                                Me._dadosContaCorrente36.FieldByName("cdTipoContribuicaoPrevidenciaria").AsInteger =
                                objDetContribuicoesPrev.funRetornaTipoContribuicao(Me._dadosLancamentoContabil.FieldByName("cdNaturezaDespesa").AsString,
                                                                                                 CdTipoRegimePrevidenciario_Retencao,
                                                                                                 0,
                                                                                                 0,
                                                                                                 0
                                                                                                )
                            End If

                            Me._dadosContaCorrente36.MoveNext()

                        End While
                    Else

                        ' Third-party-services regime in the fallback path: one row with the
                        ' entry's UG, date-derived competence and full value.
                        AdicionaMultiplo_36(_dadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsShort,
                                                     _dadosLancamentoContabil.FieldByName("dtMovimento").AsDate,
                                                     _dadosLancamentoContabil.FieldByName("vlMovimento").AsCurrency)

                    End If
                End If
            End If
        Else
            ' The due date comes from the retention's detail for this liquidation and is the only
            ' override passed to the single row.
            Dim dtVencimento As Date = objDetContribuicoesPrev.ObterDadosDetalhamentoPorRetencao(_dadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsShort,
                                                                                                    cdRetencao,
                                                                                                    nrLiquidacao)
            AdicionaMultiplo_36(_dadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsShort,
                                _dadosLancamentoContabil.FieldByName("dtMovimento").AsDate,
                                _dadosLancamentoContabil.FieldByName("vlMovimento").AsCurrency,
                                parDtVencimento:=dtVencimento)
        End If

        ' Callers get the outcome from ObterDadosProcessados, not from this value.
        Return False
    End Function

    ''' <summary>
    ''' Appends one row at the end of the working container; competence month and year default to
    ''' the movement date when not given as positive values.
    ''' </summary>
    Private Sub AdicionaMultiplo_36(parCdUnidadeGestora As Int16,
                               pardtMovimento As Date,
                               parvlMovimento As Decimal,
                               Optional parDtMesCompetencia As Int16 = 0,
                               Optional parDtAnoCompetencia As Int16 = 0,
                               Optional parDtVencimento As Date = #1/1/2018#)
        ' Zero or negative arguments fall back to the movement date, e.g. a movement in month 3
        ' with no month passed gives dtMesCompetencia 3.
        Dim dtAnoCompetencia As Int16 = If(parDtAnoCompetencia > 0,
                                           parDtAnoCompetencia,
                                           Year(pardtMovimento))
        Dim dtMesCompetencia As Int16 = If(parDtMesCompetencia > 0,
                                           parDtMesCompetencia,
                                           Month(pardtMovimento))

        ' The new row becomes current, so the following field writes go to it.
        Me._dadosContaCorrente36.Insert()
        Me._dadosContaCorrente36.FieldByName("cdUGDevedora").AsInteger = parCdUnidadeGestora
        Me._dadosContaCorrente36.FieldByName("dtAnoCompetencia").AsInteger = dtAnoCompetencia
        Me._dadosContaCorrente36.FieldByName("dtMesCompetencia").AsInteger = dtMesCompetencia
        Me._dadosContaCorrente36.FieldByName("vlMovimento").AsCurrency = parvlMovimento
        ' SinDoc 12200
        ' Por solicitação do E-TCE, o tipo da previdencia que eles exigem para CC36 é "OUTRAS"
        ' Daí por deante, seguiremos a decisão para CC36 e criando novos debates para as
        ' FRs em futuras sprints / demandas
        Me._dadosContaCorrente36.FieldByName("cdTipoRegimePrevidenciario").AsInteger = 5
        ' Contribution type, percentage and base are zeroed because this row is not backed by a
        ' detail record.
        Me._dadosContaCorrente36.FieldByName("cdTipoContribuicaoPrevidenciaria").AsInteger = 0
        Me._dadosContaCorrente36.FieldByName("pcContribuicao").AsCurrency = 0.0 ' Representa %
        Me._dadosContaCorrente36.FieldByName("vlBaseCalculoContribuicao").AsCurrency = 0.0

        ' Without an explicit due date the row gets the parameter's default.
        Me._dadosContaCorrente36.FieldByName("dtVencimento").AsDate = parDtVencimento

    End Sub

    ''' <summary>
    ''' Returns False at the first row missing competence month, year, percentage or base, and True
    ''' when all rows have them or there are no rows; the cursor is left wherever the scan stopped.
    ''' </summary>
    Private Shared Function funValidarElementosComunsCC_36(parDados As clsContainer) As Boolean
        parDados.MoveFirst()

        While Not parDados.EOF
            If IsEmpty6(parDados.FieldByName("dtMesCompetencia").Value) OrElse
                IsEmpty6(parDados.FieldByName("dtAnoCompetencia").Value) OrElse
                IsEmpty6(parDados.FieldByName("pcContribuicao").Value) OrElse
                IsEmpty6(parDados.FieldByName("vlBaseCalculoContribuicao").Value) Then
                Return False
            End If

            parDados.MoveNext()
        End While
        ' Reached only after every row passed, so an empty container also counts as valid.
        Return True
    End Function
End Class
