' Builds the SQL text for three queries against the per-year CP database: payments of the empenhos
' linked to purchase processes, liquidations of empenhos, and the base years those queries span.
' Every builder reads glbNomeBancoCPE (and glbNomeBancoCPC) at the moment it runs. Because of
' this, the code that opens a year's database with funAbreBancoDadosCP must run before the SQL for
' that year is built. fugSQLConsultaLiquicoesCP joins one liquidation query per base year with
' UNION ALL. Those years can come from funRetornaAnoBase, and each liquidation query can itself
' append payment subqueries from later exercises.
Imports SULibrary
Imports [AS].Comum
Imports VBLibrary

Partial Public Module modCPLIBINT


    ''' <summary>
    ''' Método que retorna a SQL que será executada para a consulta em questão
    ''' </summary>
    ''' <param name="parExercicio">Parâmetro de Exercício</param>
    ''' <param name="parinUG">Parâmetro de UG</param>
    ''' <param name="pardtAnoProcesso">Parâmetro de Ano do Processo de compra</param>
    ''' <param name="parNrProcesso">Parâmetro de Processo de Compra</param>
    ''' <param name="parcdTipoProcesso">Parâmetro do Tipo de Processo</param>
    ''' <param name="parCdTipoModalidade">Parâmetro do Tipo de Modalidade</param>
    ''' <param name="parDtInicioPag">Parâmetro de Data Inicial do Pagamento</param>
    ''' <param name="parDtFimPag">Parâmetro de Data Final do Pagamento</param>
    ''' <returns>SQL da Consulta</returns>
    Private Function funRetornaSQLConsultaPagamentosEmpenhosCP(ByVal parExercicio As Short, ByVal parinUG As String, ByVal pardtAnoProcesso As Short, ByVal parNrProcesso As Integer, ByVal parcdTipoProcesso As Short, parDtInicioPag As Date, parDtFimPag As Date, parNaoUsaDataCorte As Boolean, parCdTipoModalidade As Short) As String
        ' Stays empty when the database cannot be opened or an exception occurs, so callers get an
        ' empty string, never partial SQL.
        Dim varRetorno As String = ""
        Dim varSQL As String = ""
        Dim strDataCorte As String = ""

        Try
            ' The CP database for parExercicio must be open first, because every table reference
            ' below is qualified with glbNomeBancoCPE.
            If Not funAbreBancoDadosCP("LCcetil", parExercicio) Then
                supSMsgBox(String.Format("Erro na Abertura do banco {0}.", "GARMETIX CP"), 48)
                Return varSQL
            End If

            ' The open call can succeed and still leave no database name; without a name the joins
            ' below would read ".dbo.EMPENHO", so the method stops with an empty result.
            If glbNomeBancoCPE = vbNullString Then
                supSMsgBox(String.Format("Erro na Abertura do banco {0}.", "GARMETIX CP"), 48)
                Return varSQL
            End If

            varSQL = ""
            ' The PEDIDO and PROCESSO aliases are not created here: the FROM fragment added from
            ' fugGetSQLProcessosPedidosLC must define both.
            varSQL = varSQL & "SELECT PEDIDO.* "
            varSQL = varSQL & "  ,PROCESSO.cdTipoModalidade"
            varSQL = varSQL & "  ,PROCESSO.ValorLicitacao"
            varSQL = varSQL & "  ,PROCESSO.daObjeto"
            varSQL = varSQL & "  ,PROCESSO.dtFaseProcesso"
            varSQL = varSQL & "  ,PROCESSO.nrModalidade "
            varSQL = varSQL & "  ,PROCESSO.PK_PROCESSO_LICITATORIO "

            ' AJUSTE_EMP is provided only by the join text from funRetornaSqlLeftJoinAjusteAudesp
            ' appended after the payment join.
            varSQL = varSQL & "  ,AJUSTE_EMP.DT_ANO_INSTRUMENTO_CONTRATUAL AS DTANOINSTRUMENTOCONTRATUAL"
            varSQL = varSQL & "  ,AJUSTE_EMP.NR_INSTRUMENTO_CONTRATUAL  AS NRINSTRUMENTOCONTRATUAL"
            varSQL = varSQL & "  ,AJUSTE_EMP.DT_ASSINATURA_CONTRATO AS dtAssinaturaContratada"
            varSQL = varSQL & "  ,AJUSTE_EMP.PK_CONTRATO "
            varSQL = varSQL & "  ,PROCESSO.ID_CONCLUIDO "
            varSQL = varSQL & "  ,PROCESSO.TP_ATUACAO "
            varSQL = varSQL & "  ,PROCESSO.INCREDENCIAMENTO "
            varSQL = varSQL & "  ,PROCESSO.dsTermoAditivo "

            ' These two columns are added only in generation mode, so code that reads the result
            ' in other modes must not expect them.
            If glbConsultasCP = enuConsultasCP.enuConsultaGeracao Then
                varSQL = varSQL & "  ,COALESCE(PROCESSO.CD_TP_AJUSTE_PRESTACAOCONTAS,0) AS CD_TP_AJUSTE_PRESTACAOCONTAS "
                varSQL = varSQL & "  ,PROCESSO.FL_INICIAIS_ENVIAR_AUDESP "
            End If

            'Empenho
            varSQL = varSQL & "  ,EMPENHO.dtEmissaoEmpenho"

            varSQL = varSQL & "  ,PAG.cdUnidadeGestora as cdUnidadeGestoraMovto "
            varSQL = varSQL & "  ,PAG.nrSequencia "
            varSQL = varSQL & "  ,PAG.SeqLiquidada "
            varSQL = varSQL & "  ,PAG.dtMovimento "
            varSQL = varSQL & "  ,PAG.VlPago "
            varSQL = varSQL & "  ,PAG.vlEstorno "

            varSQL = varSQL & " FROM  "

            ' The last argument is False; the same process filters are passed here and repeated in
            ' the WHERE clause below.
            varSQL = varSQL & fugGetSQLProcessosPedidosLC(parExercicio, parinUG, pardtAnoProcesso, parNrProcesso, parcdTipoProcesso, parCdTipoModalidade, False)

            ' Links each purchase order to its CP empenho through the managing unit, year and
            ' number stored on the order.
            varSQL = varSQL & " JOIN " & glbNomeBancoCPE & ".dbo.EMPENHO "
            varSQL = varSQL & "ON EMPENHO.cdUnidadeGestoraOriginal = PEDIDO.cdUnidadeGestoraDespesa AND "
            varSQL = varSQL & "   EMPENHO.dtAnoEmissao     = PEDIDO.dtAnoEmpenhoCP AND "
            varSQL = varSQL & "   EMPENHO.nrEmpenho        = PEDIDO.nrEmpenhoCP "

            ' PAG holds one row per movement with a nonzero paid value. VlEstorno sums the
            ' reversal movements (idEstorno = 1) that point back to it through nrSequenciaSistema.
            ' For example, a payment of 1000 with one reversal of 200 gives VlPago 1000 and
            ' VlEstorno 200. The reversal itself has no paid value, so it never appears as a row
            ' of its own.
            varSQL = varSQL & " JOIN ( "
            varSQL = varSQL & "  SELECT cdUnidadeGestora "
            varSQL = varSQL & "     ,dtAnoEmissao "
            varSQL = varSQL & "     ,nrempenho "
            varSQL = varSQL & "     ,dtmovimento "
            varSQL = varSQL & "     ,nrSequencia "
            varSQL = varSQL & "     ,nrSequenciaSistema as SeqLiquidada "
            varSQL = varSQL & "     ,COALESCE(vlPago,0) as VlPago "
            varSQL = varSQL & "     ,(SELECT COALESCE(SUM(vlMovimento), 0) "
            varSQL = varSQL & "       FROM " & glbNomeBancoCPE & ".dbo.DATAVIEW_MOVIMENTO EST "
            varSQL = varSQL & "       WHERE EST.cdUnidadeGestora = MOV.cdUnidadeGestora "
            varSQL = varSQL & "           AND EST.nrSequenciaSistema = MOV.nrSequencia "
            varSQL = varSQL & "           AND EST.idEstorno = 1 "
            varSQL = varSQL & "      ) AS VlEstorno "
            varSQL = varSQL & "  FROM " & glbNomeBancoCPE & ".dbo.DATAVIEW_MOVIMENTO MOV "
            varSQL = varSQL & "  WHERE COALESCE(vlPago,0) <> 0 "
            varSQL = varSQL & "  ) AS PAG "
            varSQL = varSQL & "ON PAG.cdUnidadeGestora = EMPENHO.cdUnidadeGestora AND "
            varSQL = varSQL & "   PAG.dtAnoEmissao = EMPENHO.dtAnoEmissao AND "
            varSQL = varSQL & "   PAG.nrEmpenho = EMPENHO.nrEmpenho "

            varSQL = varSQL & funRetornaSqlLeftJoinAjusteAudesp()

            ' The constant true condition lets every optional filter below start with AND,
            ' whichever of them are present.
            varSQL = varSQL & " WHERE 1=1"

            ' The text is inserted right after IN with no processing, so the caller must pass a
            ' complete parenthesised list of unit codes.
            If parinUG <> String.Empty Then
                varSQL = varSQL & " AND   PEDIDO.cdUnidadeGestoraDespesa IN " & parinUG
            End If

            ' A zero process number, year or type means "no filter" for that column.
            If parNrProcesso <> 0 Then
                varSQL = varSQL & " AND   PEDIDO.nrProcesso = " & parNrProcesso
            End If

            If pardtAnoProcesso <> 0 Then
                varSQL = varSQL & " AND   PEDIDO.dtanoProcesso = " & pardtAnoProcesso
            End If

            If parcdTipoProcesso <> 0 Then
                varSQL = varSQL & " AND   PEDIDO.cdTipoProcesso = " & parcdTipoProcesso
            End If

            ' The payment-date range applies only when both dates are later than the sentinel date
            ' literal; if either date is unset, payments of every date are returned.
            If (parDtInicioPag > #12/30/1899#) And (parDtFimPag > #12/30/1899#) Then
                varSQL = varSQL & " AND PAG.DtMovimento >= " & supRetornaDataSQL(parDtInicioPag) & " AND PAG.dtMovimento <= " & supRetornaDataSQL(parDtFimPag)

                ' Either the cut-off rule or the exercise-year rule is applied, and only while the
                ' date range is in effect and the caller has not turned off the cut-off.
                If Not parNaoUsaDataCorte Then
                    strDataCorte = fugCarregaDataCorte_AUDESP()
                    If VB6Methods.Len6(strDataCorte) > 0 Then
                        ' AND binds tighter than OR in SQL, so a row passes if it is (type 1 or no
                        ' type, and its reference date is on or after the cut-off), or if it is
                        ' (type 2 and its empenho emission date is on or after the cut-off). The
                        ' reference date is the first non-null value among the amendment signing
                        ' date, the contract signing date, the order's contract date and the
                        ' empenho date.
                        varSQL = varSQL & " AND ((PROCESSO.CD_TP_AJUSTE_PRESTACAOCONTAS = 1 OR PROCESSO.CD_TP_AJUSTE_PRESTACAOCONTAS IS NULL)"
                        varSQL = varSQL & "  AND (COALESCE(COALESCE(COALESCE(AJUSTE_EMP.DataAssinaturaTA, AJUSTE_EMP.DT_ASSINATURA_CONTRATO),PEDIDO.DTAJUSTECONTRATO), PEDIDO.DTEMPENHO) >= " & supRetornaDataSQL(strDataCorte) & ")"
                        varSQL = varSQL & "  OR (PROCESSO.CD_TP_AJUSTE_PRESTACAOCONTAS = 2 AND PEDIDO.DATA_EMISSAO_EMPENHO >= " & supRetornaDataSQL(strDataCorte) & "))"
                    Else
                        ' With no cut-off configured, only empenhos emitted in the queried
                        ' exercise year are kept.
                        varSQL = varSQL & " AND YEAR(EMPENHO.dtEmissaoEmpenho) = " & parExercicio
                    End If
                End If
            End If

            ' The user's organisation restrictions are added last, applied to the PEDIDO alias.
            varSQL = varSQL & funRetornaSqlFiltrosOrgaoUsuario("PEDIDO", TipoFiltroUsuarioOrgao.Pedido_Empenho)

            varRetorno = varSQL

        Catch ex As Exception
            ' The error is shown to the user, and an empty string is returned instead of the
            ' partly built SQL.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            varRetorno = ""
        End Try

        Return varRetorno
    End Function

    ''' <summary>
    ''' Builds the liquidations query for the CP database that is currently open. It returns one row
    ''' per liquidation movement of each empenho, and optionally one row per fiscal document and per
    ''' payment of that liquidation. The result has no WHERE clause, so callers can add their own
    ''' filters or join several of these queries with UNION ALL.
    ''' </summary>
    Private Function funSQLConsultaLiquidacoesCP(parIncluirDoctosFiscais As Boolean, parIncluirPagamentos As Boolean, parSoliquidados As Boolean, Optional ByRef parAnoCP As Short = 0) As String
        ' Every failure, including a failed base-year lookup, jumps to the handler and returns
        ' Nothing.
        On Error GoTo trata_erro

        Dim varSQL As String = ""
        Dim varSQLAnoBase As String = ""

        ' Both database names are used below (EMPENHO and the movements in CPE, LocalExtra in
        ' CPC); if either is missing, the function exits without a return value.
        If glbNomeBancoCPE = vbNullString Or glbNomeBancoCPC = vbNullString Then
            supSMsgBox(String.Format("Erro na Abertura do banco {0}.", "GARMETIX CP"), 48)
            Exit Function
        End If

        varSQL = vbNullString
        ' The _CP suffixes keep these empenho and supplier columns apart from columns of the same
        ' name in queries that wrap this SQL.
        varSQL = varSQL & " SELECT EMPCP.dtAnoEmissao "
        varSQL = varSQL & "  ,EMPCP.cdUnidadeGestora as cdUnidadeGestora_CP "
        varSQL = varSQL & "  ,EMPCP.nrEmpenho as nrEmpenho_CP "
        varSQL = varSQL & "  ,EMPCP.dtEmissaoEmpenho "
        varSQL = varSQL & "  ,EMPCP.nrprocessocompra"
        varSQL = varSQL & "  ,EMPCP.dtanoProcessocompra"
        varSQL = varSQL & "  ,EMPCP.cdFornecedor as cdFornecedor_CP "
        varSQL = varSQL & "  ,EMPCP.cdTipoLicitacao"
        varSQL = varSQL & "  ,EMPCP.cdDespesa"

        'Dados do Favorecido
        varSQL = varSQL & "  ,FNR.idTipoFornecedor "
        varSQL = varSQL & "  ,FNR.nrcgccpf as nrcgccpf_CP "
        varSQL = varSQL & "  ,FNR.nmfornecedor as nmFornecedor_CP "
        varSQL = varSQL & "  ,LX.sgUF as sgUF_CP "

        'Dados da Liquidação
        varSQL = varSQL & "  ,LIQ.dtmovimento"
        varSQL = varSQL & "  ,LIQ.nrSequencia"
        varSQL = varSQL & "  ,LIQ.vlLiquidado"
        varSQL = varSQL & "  ,LIQ.VlEstorno"
        varSQL = varSQL & "  ,LIQ.TemRetencaoINSS"
        varSQL = varSQL & "  ,LIQ.VALOR_RETENCAO"

        ' The document columns and both correlated totals are added together, so the column list
        ' stays the same for a given set of flags, which UNION ALL requires.
        If parIncluirDoctosFiscais Then
            varSQL = varSQL & "  ,DF.nrDocumento "
            varSQL = varSQL & "  ,DF.dtEmissaoDocto as dtEmissao "
            varSQL = varSQL & "  ,DF.vlDocumento "
            varSQL = varSQL & "  ,DF.tpDocumento as idTipoDocumento "

            ' The total and the count are computed per liquidation. The document join below
            ' repeats them on every document row: documents of 100 and 50 give two rows, each with
            ' total 150 and count 2.
            varSQL = varSQL & " ,(SELECT sum(DF.vlDocumento) total "
            varSQL = varSQL & " 	FROM " & glbNomeBancoCPE & ".dbo.DOCUMENTO_LIQUIDACAO DF"
            varSQL = varSQL & " 	WHERE DF.cdUnidadeGestora = LIQ.cdUnidadeGestora "
            varSQL = varSQL & " 		AND DF.dtAnoEmissao = LIQ.dtAnoEmissao "
            varSQL = varSQL & " 		AND DF.nrEmpenho = LIQ.nrEmpenho "
            varSQL = varSQL & " 		AND DF.nrSequencia = LIQ.nrSequencia "
            varSQL = varSQL & " ) AS TotalDocumentosLiquidacao "

            varSQL = varSQL & " ,(SELECT Count(DF.nrDocumento ) total "
            varSQL = varSQL & " 	FROM " & glbNomeBancoCPE & ".dbo.DOCUMENTO_LIQUIDACAO DF"
            varSQL = varSQL & " 	WHERE DF.cdUnidadeGestora = LIQ.cdUnidadeGestora "
            varSQL = varSQL & " 		AND DF.dtAnoEmissao = LIQ.dtAnoEmissao "
            varSQL = varSQL & " 		AND DF.nrEmpenho = LIQ.nrEmpenho "
            varSQL = varSQL & " 		AND DF.nrSequencia = LIQ.nrSequencia "
            varSQL = varSQL & " ) AS QuantidadeDocumentosLiquidacao "
        End If

        ' These columns come from the PAG subquery, which is joined only when this same flag is
        ' set.
        If parIncluirPagamentos Then
            varSQL = varSQL & "  ,PAG.dtMovimento as DtPagamento "
            varSQL = varSQL & "  ,PAG.VlPago "
            varSQL = varSQL & "  ,PAG.VlEstorno as VlEstornoPago "
            varSQL = varSQL & "  ,PAG.nrSequencia as nrSequenciaPagto "
            varSQL = varSQL & "  ,PAG.SeqLiquidada "
        End If

        varSQL = varSQL & " FROM " & glbNomeBancoCPE & ".dbo.EMPENHO EMPCP "


        varSQL = varSQL & " JOIN " & glbNomeBancoCPE & ".dbo.UnidadeGestora UG ON (EMPCP.cdUnidadeGestora = UG.cdUnidadeGestora)"

        varSQL = varSQL & " JOIN " & glbNomeBancoCPE & ".dbo.QueryFornecedor FNR ON (EMPCP.cdFornecedor = FNR.cdFornecedor)"
        ' Units with idFormaContabilizacao = 1 look up suppliers under a single unit chosen by the
        ' subquery (type 1, same accounting form, code below 9000). Other units use their own
        ' code. The subquery must yield one row for the comparison to work.
        varSQL = varSQL & "                                                        AND (FNR.cdUnidadeGestora = CASE"
        varSQL = varSQL & "                                                            WHEN UG.idFormaContabilizacao = 1 THEN"
        varSQL = varSQL & "                                                                (SELECT UG2.cdUnidadeGestora "
        varSQL = varSQL & "                                                                 FROM " & glbNomeBancoCPE & ".dbo.UnidadeGestora UG2"
        varSQL = varSQL & "                                                                 WHERE UG2.idFormaContabilizacao = 1 "
        varSQL = varSQL & "                                                                   AND UG2.idTipoInstituicao = 1"
        varSQL = varSQL & "                                                                   AND UG2.cdUnidadeGestora < 9000)"
        varSQL = varSQL & "                                                             ELSE"
        varSQL = varSQL & "                                                               UG.cdUnidadeGestora"
        varSQL = varSQL & "                                                             END)"

        ' LEFT JOIN keeps suppliers that have no extra location record; sgUF_CP is then null.
        varSQL = varSQL & " LEFT JOIN " & glbNomeBancoCPC & ".dbo.LocalExtra LX ON FNR.cdfornecedor = LX.cdFornecedor "
        varSQL = varSQL & "                                                    AND LX.cdUnidadeGestora = " & modLCUG.funRetornaUGAdministracaoDireta()

        ' An inner join keeps only empenhos with at least one liquidation. A left join also keeps
        ' empenhos without one, with null liquidation columns.
        If parSoliquidados Then
            varSQL = varSQL & " JOIN ( "
        Else
            varSQL = varSQL & " LEFT JOIN ( "
        End If

        varSQL = varSQL & "  SELECT cdUnidadeGestora "
        varSQL = varSQL & "     ,dtAnoEmissao "
        varSQL = varSQL & "     ,nrempenho "
        varSQL = varSQL & "     ,dtmovimento "
        varSQL = varSQL & "     ,nrSequencia "
        varSQL = varSQL & "     ,nrSequenciaSistema "
        varSQL = varSQL & "     ,vlLiquidado "
        ' Reversals are summed exactly as in the payment subqueries, matched through
        ' nrSequenciaSistema to this liquidation's sequence.
        varSQL = varSQL & "     ,( SELECT COALESCE(SUM(vlMovimento), 0) "
        varSQL = varSQL & "        FROM " & glbNomeBancoCPE & ".dbo.DATAVIEW_MOVIMENTO EST "
        varSQL = varSQL & "        WHERE EST.cdUnidadeGestora = MOV.cdUnidadeGestora "
        varSQL = varSQL & "           AND EST.nrSequenciaSistema = MOV.nrSequencia "
        varSQL = varSQL & "           AND EST.idEstorno = 1 "
        varSQL = varSQL & "        ) AS VlEstorno "
        ' This is a count, not a flag: any value above zero means the liquidation has retentions
        ' whose PPA retention type is 1 or 2.
        varSQL = varSQL & "     ,(SELECT COUNT(RE.cdretencao) "
        varSQL = varSQL & "       FROM " & glbNomeBancoCPE & ".dbo.RETENCAOEMPENHO RE "
        varSQL = varSQL & "       JOIN " & glbNomeBancoCPE & ".dbo.DataView_PPARetencao PPARet ON PPARET.cdUnidadeGestora = RE.cdunidadeGestora "
        varSQL = varSQL & "            AND PPARET.cdRetencao = RE.cdRetencao "
        varSQL = varSQL & "           AND PPARET.idTipo in(1, 2) "
        varSQL = varSQL & "       WHERE RE.cdunidadeGestora = mov.cdUnidadegestora "
        varSQL = varSQL & "           AND RE.nrSequenciaLiquidacao = MOV.nrSequencia "
        varSQL = varSQL & "        ) AS TemRetencaoINSS "
        ' Unlike the count above, this sum matches on year, empenho and liquidation sequence,
        ' without the managing unit.
        varSQL = varSQL & "     , (SELECT COALESCE(SUM(R.VLRETENCAO),0) VALOR_RETENCAO "
        varSQL = varSQL & "        FROM " & glbNomeBancoCPE & ".dbo.RETENCAOEMPENHO R "
        varSQL = varSQL & "        WHERE R.DTANOEMISSAO = MOV.DTANOEMISSAO "
        varSQL = varSQL & "          AND R.NREMPENHO = MOV.NREMPENHO "
        varSQL = varSQL & "          AND R.NRSEQUENCIALIQUIDACAO = MOV.NRSEQUENCIA "
        varSQL = varSQL & "       ) AS VALOR_RETENCAO "
        varSQL = varSQL & "  FROM " & glbNomeBancoCPE & ".dbo.DATAVIEW_MOVIMENTO MOV "
        ' Only movements with a nonzero liquidated value count as liquidations.
        varSQL = varSQL & "  WHERE COALESCE(vlLiquidado, 0) <> 0 "
        varSQL = varSQL & "  ) AS LIQ ON LIQ.cdUnidadeGestora = EMPCP.cdUnidadeGestora "
        varSQL = varSQL & "  AND LIQ.dtAnoEmissao = EMPCP.dtAnoEmissao "
        varSQL = varSQL & "  AND LIQ.nrEmpenho = EMPCP.nrEmpenho "
        If parIncluirDoctosFiscais Then
            ' A left join, so liquidations without documents are kept with null document columns.
            varSQL = varSQL & " LEFT JOIN " & glbNomeBancoCPE & ".dbo.DOCUMENTO_LIQUIDACAO DF ON "
            varSQL = varSQL & "   DF.cdUnidadeGestora = LIQ.cdUnidadeGestora AND "
            varSQL = varSQL & "   DF.dtAnoEmissao  = LIQ.dtAnoEmissao AND "
            varSQL = varSQL & "   DF.nrEmpenho = LIQ.nrEmpenho AND "
            varSQL = varSQL & "   DF.nrSequencia = LIQ.nrSequencia  "
        End If


        If parIncluirPagamentos Then
            varSQL = varSQL & " LEFT JOIN ( "
            ' The base subquery covers payments in the currently open database. Later exercises
            ' may be appended to the same derived table with UNION ALL before it is closed.
            varSQL = varSQL & " " & funSQLPagamentoCP()

            ' The later-year payments are added only when a base year before the current exercise
            ' is given. With a zero or current year, only the open database's payments are used.
            If parAnoCP > 0 And parAnoCP < glbExercicio Then
                'Instancia Container de Ano Base
                Dim varCTAnoBase As New clsContainer

                varSQLAnoBase = vbNullString
                ' Lists every exercise configured for integration that is later than the base
                ' year, since payments for that year's liquidations may sit in those databases.
                varSQLAnoBase = varSQLAnoBase & vbCr & "SELECT dtAnoExercicio AS AnoBase"
                varSQLAnoBase = varSQLAnoBase & vbCr & "FROM PARAMETROSINTEGRACAOLCCP"
                varSQLAnoBase = varSQLAnoBase & vbCr & "WHERE dtAnoExercicio > " & fugAjustaCampoSQL(parAnoCP, enuContainerDataType.ContainerInteger, False)

                If Not varCTAnoBase.LoadFromSQL(varSQLAnoBase, Nothing, 512, False) Then GoTo trata_erro

                While Not varCTAnoBase.EOF
                    ' The year's database is opened before funSQLPagamentoCP is called, because
                    ' that function embeds the current glbNomeBancoCPE in its text. If the open
                    ' fails, the whole query is abandoned and Nothing is returned.
                    If Not funAbreBancoDadosCP("LCJalbenia", CShort(varCTAnoBase.FieldByName("AnoBase").AsInteger)) Then
                        supSMsgBox("Não foi possível abrir o banco do CP." & vbNewLine _
                                 & " - Ano: " & varCTAnoBase.FieldByName("AnoBase").AsInteger & vbNewLine _
                                 & "O processo de geração dos arquivos de prestação de contas será interrompido.", vbCritical)
                        Exit Function
                    End If

                    ' Each appended part has the same columns as the base subquery, so UNION ALL
                    ' stays valid.
                    varSQL = varSQL & " UNION ALL " & funSQLPagamentoCP()

                    varCTAnoBase.MoveNext()
                End While

                varCTAnoBase = Nothing
            End If

            ' Matching on SeqLiquidada ties each payment to the exact liquidation it settles, not
            ' just to the empenho; a liquidation with two payments therefore yields two rows.
            varSQL = varSQL & "  ) AS PAG ON PAG.cdUnidadeGestora = EMPCP.cdUnidadeGestora "
            varSQL = varSQL & "  AND PAG.dtAnoEmissao = EMPCP.dtAnoEmissao "
            varSQL = varSQL & "  AND PAG.nrEmpenho = EMPCP.nrEmpenho "
            varSQL = varSQL & "  AND PAG.cdUnidadeGestora = LIQ.cdUnidadeGestora  "
            varSQL = varSQL & "  AND PAG.SeqLiquidada = LIQ.nrSequencia "

        End If

        funSQLConsultaLiquidacoesCP = varSQL

        Exit Function

' Shows the translated error. The function result is never assigned on this path, so it returns
' Nothing.
trata_erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        Exit Function
    End Function

    ''' <summary>
    ''' Returns the subquery text for payment movements in the database named by glbNomeBancoCPE at
    ''' call time. It is used as, or appended to, the PAG derived table.
    ''' </summary>
    Private Function funSQLPagamentoCP() As String
        Dim varRetrono As String

        Try
            varRetrono = vbNullString
            varRetrono = varRetrono & "  SELECT cdUnidadeGestora "
            varRetrono = varRetrono & "     ,dtAnoEmissao "
            varRetrono = varRetrono & "     ,nrempenho "
            varRetrono = varRetrono & "     ,dtmovimento "
            varRetrono = varRetrono & "     ,nrSequencia "
            varRetrono = varRetrono & "     ,nrSequenciaSistema AS SeqLiquidada "
            varRetrono = varRetrono & "     ,COALESCE(vlPago, 0) AS VlPago "
            varRetrono = varRetrono & "     ,( "
            varRetrono = varRetrono & "        SELECT COALESCE(SUM(vlMovimento), 0) "
            varRetrono = varRetrono & "        FROM " & glbNomeBancoCPE & ".dbo.DATAVIEW_MOVIMENTO EST "
            varRetrono = varRetrono & "        WHERE EST.cdUnidadeGestora = MOV.cdUnidadeGestora "
            varRetrono = varRetrono & "           AND EST.nrSequenciaSistema = MOV.nrSequencia "
            varRetrono = varRetrono & "           AND EST.idEstorno = 1 "
            varRetrono = varRetrono & "        ) AS VlEstorno "

            varRetrono = varRetrono & "  FROM " & glbNomeBancoCPE & ".dbo.DATAVIEW_MOVIMENTO MOV "

            ' A payment is kept only while its paid value minus its reversals is above zero. Paid
            ' 500 with 500 reversed gives 0 and the row is dropped. Paid 500 with 200 reversed
            ' gives 300 and the row is kept, with VlPago 500 and VlEstorno 200.
            varRetrono = varRetrono & "  WHERE COALESCE(vlPago, 0) <> 0 "
            varRetrono = varRetrono & "        AND (VLPAGO - ("
            varRetrono = varRetrono & "             SELECT COALESCE(SUM(VLMOVIMENTO), 0)"
            varRetrono = varRetrono & "             FROM " & glbNomeBancoCPE & ".DBO.DATAVIEW_MOVIMENTO EST"
            varRetrono = varRetrono & "             WHERE EST.CDUNIDADEGESTORA = MOV.CDUNIDADEGESTORA"
            varRetrono = varRetrono & "               AND EST.NRSEQUENCIASISTEMA = MOV.NRSEQUENCIA"
            varRetrono = varRetrono & "               AND EST.IDESTORNO = 1"
            varRetrono = varRetrono & "            )) > 0"
        Catch ex As Exception
            ' On an exception the message is shown and the text built so far is still returned.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
        Return varRetrono
    End Function


    ''' <summary>
    '''      SQL consultando Liquidação de Empenhos
    ''' </summary>
    ''' <param name="parSoliquidados">Indica se vai considerar apenas liquidados ou não</param>
    ''' <param name="parAnoCP">Parâmetro (opcional) pois no banco do RN empenhos anulados regrados aparecem no exercício seguinte.
    ''' Para identificar, é feita a consulta nos exercícios anteriores ao exerício-base</param>
    ''' <returns>SQL. Liquidações do Exercıcio - Somando-se as Liquidações anuladas dos exercícios
    ''' anteriores</returns>
    ''' <history>30/09/2014 - Tratamento de erro para chamada sem utilização do parâmetro opcional parAnoCP</history>
    Public Function fugSQLConsultaLiquicoesCP(ByVal parIncluirDoctosFiscais As Boolean, ByVal parIncluirPagamentos As Boolean _
                                              , ByVal parSoliquidados As Boolean _
                                              , Optional parAnoCP As SULibrary.clsContainer = Nothing) As String
        ' varSQL is reset to Nothing below; concatenating with Nothing yields text, so the first
        ' loop pass still works.
        Dim varSQL As String = ""
        Dim varConector As String = ""

        Try
            varSQL = Nothing
            Call sugConfiguraPadraoConsulta()

            ' A missing or empty year container produces one query against the database already
            ' open, with no later-year payments.
            If Not parAnoCP Is Nothing Then
                If parAnoCP.Count = 0 Then
                    varSQL = funSQLConsultaLiquidacoesCP(parIncluirDoctosFiscais, parIncluirPagamentos, parSoliquidados)
                Else
                    ' Groups the rows by AnoBase before they are walked, so the years are visited
                    ' in grouped order.
                    Call parAnoCP.GroupBy("AnoBase", False)

                    varConector = Nothing

                    While Not parAnoCP.EOF
                        ' Each year's database is opened before its query is built, because
                        ' funSQLConsultaLiquidacoesCP reads glbNomeBancoCPE as it builds. A failed
                        ' open ends the method without a return value.
                        If Not funAbreBancoDadosCP("LCJalbenia", CShort(parAnoCP.FieldByName("AnoBase").AsInteger)) Then
                            supSMsgBox("Não foi possível abrir o banco do CP." & vbNewLine _
                                 & " - Ano: " & parAnoCP.FieldByName("AnoBase").AsInteger & vbNewLine _
                                 & "O processo de geração dos arquivos de prestação de contas será interrompido.", vbCritical)
                            Exit Function
                        End If

                        ' The year is passed on as parAnoCP, so payments from later exercises are
                        ' also added for that year. For years A and B the result is line break,
                        ' line break, SQL for A, line break, UNION ALL, line break, SQL for B.
                        varSQL = varSQL & vbCr & varConector & vbCr & funSQLConsultaLiquidacoesCP(parIncluirDoctosFiscais, parIncluirPagamentos, parSoliquidados, VB6SpecialMethods.ByVal6(parAnoCP.FieldByName("AnoBase").AsInteger))

                        'Logo após a primeira execução, irá adicionar UNION entre a primeira seleção e as demais que ocorrerem
                        varConector = " UNION ALL "

                        ' Without this move the loop would repeat the same year forever.
                        parAnoCP.MoveNext()
                    End While
                End If
            Else
                varSQL = funSQLConsultaLiquidacoesCP(parIncluirDoctosFiscais, parIncluirPagamentos, parSoliquidados)
            End If

            fugSQLConsultaLiquicoesCP = varSQL
        Catch ex As Exception
            ' Errors are shown to the user and the function returns whatever was assigned before
            ' the failure, which is normally Nothing.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function
    ''' <summary>
    ''' Identifica, caso tenha uma reestimativa de empenho seja regrada(mantendo a data de emissao original) no RN, o possível
    ''' empenho de liquidação que será gerado pelo sistema CP
    ''' </summary>
    Public Function funRetornaAnoBase(ByVal parDados As SULibrary.clsContainer) As SULibrary.clsContainer
        ' A failed load jumps here and the function returns Nothing; a successful run leaves
        ' through the Return above the handler.
        On Error GoTo trata_erro
        Dim varSQL As String = ""
        Dim varRet As New SULibrary.clsContainer

        ' Nothing is the result for every path that does not reach the Return below.
        funRetornaAnoBase = Nothing

        ' Rewinds parDados so every row is processed, wherever the caller left the cursor. Each
        ' row must provide NrEmpenhoCP and dtAnoEmpenhoCP.
        parDados.MoveFirst()
        While Not parDados.EOF
            varSQL = Nothing
            ' The first part returns the CP empenho year itself when at least one financial
            ' execution row is linked to the empenho.
            varSQL = varSQL & vbCr & "SELECT DISTINCT DP.dtAnoEmpenhoCP AnoBase"
            varSQL = varSQL & vbCr & "FROM DATAVIEW_PEDIDOEMPENHO DP"
            varSQL = varSQL & vbCr & "INNER JOIN EXECUCAOAUDESP_FINANCEIRO EF ON DP.dtAnoEmpenhoCP = EF.DT_ANO_EMPENHOCP"
            varSQL = varSQL & vbCr & "                                       AND EF.NR_EMPENHOCP = DP.nrEmpenhoCP"
            varSQL = varSQL & vbCr & "WHERE DP.nrEmpenhoCP = " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parDados.FieldByName("NrEmpenhoCP").AsString), SULibrary.enuContainerDataType.ContainerString, False)
            varSQL = varSQL & vbCr & "  AND DP.DTANOEMPENHOCP = " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parDados.FieldByName("dtAnoEmpenhoCP").AsInteger), SULibrary.enuContainerDataType.ContainerInteger, False)
            varSQL = varSQL & vbCr & "  AND DP.dtAnoEmpenho = EF.DT_ANO_EMPENHO "
            varSQL = varSQL & vbCr & "  AND DP.nrEmpenho = EF.NR_EMPENHO "
            varSQL = varSQL & vbCr & "GROUP BY DP.dtAnoEmpenhoCP"
            varSQL = varSQL & vbCr & " UNION ALL "
            ' The second part returns the year of each liquidation date, falling back to the CP
            ' empenho year when the date is null. For a CP empenho of year Y liquidated in Y and
            ' Y+1, the two parts yield Y, Y and Y+1; UNION ALL keeps the repeated Y.
            varSQL = varSQL & vbCr & "SELECT DISTINCT COALESCE(YEAR(EF.DT_LIQUIDACAO),DP.dtAnoEmpenhoCP) AnoBase"
            varSQL = varSQL & vbCr & "FROM DATAVIEW_PEDIDOEMPENHO DP"
            varSQL = varSQL & vbCr & "INNER JOIN EXECUCAOAUDESP_FINANCEIRO EF ON DP.dtAnoEmpenhoCP = EF.DT_ANO_EMPENHOCP"
            varSQL = varSQL & vbCr & "                                       AND EF.NR_EMPENHOCP = DP.nrEmpenhoCP"
            varSQL = varSQL & vbCr & "WHERE DP.nrEmpenhoCP = " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parDados.FieldByName("NrEmpenhoCP").AsString), SULibrary.enuContainerDataType.ContainerString, False)
            varSQL = varSQL & vbCr & "  AND DP.DTANOEMPENHOCP = " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parDados.FieldByName("dtAnoEmpenhoCP").AsInteger), SULibrary.enuContainerDataType.ContainerInteger, False)
            varSQL = varSQL & vbCr & "  AND DP.dtAnoEmpenho = EF.DT_ANO_EMPENHO "
            varSQL = varSQL & vbCr & "  AND DP.nrEmpenho = EF.NR_EMPENHO "
            varSQL = varSQL & vbCr & "GROUP BY EF.DT_LIQUIDACAO, DP.dtAnoEmpenhoCP"


            ' The query for each row is loaded into the single container that is returned; its
            ' AnoBase column is the field fugSQLConsultaLiquicoesCP reads.
            If Not varRet.LoadFromSQL(varSQL, Nothing, 0, True) Then GoTo trata_erro

            parDados.MoveNext()

        End While

        ' When no query ran, for example with an empty parDados, the AnoBase field is still
        ' created. The caller can then read the column, find zero rows and build the single-year
        ' query.
        If varRet.FieldCount = 0 Then
            varRet.AddField("AnoBase", SULibrary.enuContainerDataType.ContainerInteger)
        End If

        ' Returns before the handler label, so a successful call never shows an error.
        Return varRet
trata_erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Function
End Module
