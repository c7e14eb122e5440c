' Keeps the timeline's event-type filters in step and loads the timeline from the database.
' subMarcaDesmarcaOpcoesFiltro writes one filter's state into its checkbox or option button, its
' menu item and its glfMostra_/glfOrdena_ flag. subCarrega reads those flags afterwards. It clears
' glfInstrumentosContratuais, then runs one SQL query for each enabled event type and loads the
' results into that collection. Last it sorts the collection and copies it into the tree views.
' The query builders and the repository all read the same supplier and date boxes
' (mskcdFornecedor, mskdt, mskdtAte) and the current glfProcesso.
Imports SULibrary.modSULIB
Imports [AS].Comum.modXLIB
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports LC.Resources
Imports [AS].GridPaginada
Imports Newtonsoft.Json
Imports [AS].PainelProcesso
Imports VB6 = VBLibrary.VB6Methods
Imports SULibrary
Imports [AS].Comum
Partial Public Class frmLinhaTempo
   Inherits SUControls.SUForm

   ''' <summary>
   ''' Sets one filter, chosen by its CNT_ key, to parSituacao. For most keys the checkbox, the menu
   ''' item and the module flag get the same state, so whichever control the user touches,
   ''' subCarrega later sees a matching flag.
   ''' </summary>
   Private Sub subMarcaDesmarcaOpcoesFiltro(ByVal parFiltro As String,
                                             ByVal parSituacao As Boolean)
      Try

         ' A key that matches no Case falls through and changes nothing, with no error.
         Select Case parFiltro
            Case CNT_PEDEMPENHO
               chkPedEmp.Value = VB6.Abs6(parSituacao)
               mnuPedEmpenho.Checked = parSituacao
               glfMostra_PedEmpenho = parSituacao

            Case CNT_PEDEMPENHOCOMPLEMENTAR
               chkPedEmpComplementar.Value = VB6.Abs6(parSituacao)
               mnuPedEmpenhoComplementar.Checked = parSituacao
               glfMostra_PedEmpenhoComplementar = parSituacao

            Case CNT_CONTRATO
               chkContrato.Value = VB6.Abs6(parSituacao)
               mnuContrato.Checked = parSituacao
               glfMostra_Contrato = parSituacao

            Case CNT_CARTACONTRATO
               chkCartaContrato.Value = VB6.Abs6(parSituacao)
               mnuCartaContrato.Checked = parSituacao
               glfMostra_CartaContrato = parSituacao

            Case CNT_TERMOADITIVO
               chkTermoAditivo.Value = VB6.Abs6(parSituacao)
               mnuTermoAditivo.Checked = parSituacao
               glfMostra_TermoAditivo = parSituacao

            Case CNT_PUBCONTRATOS
               chkPubContratos.Value = VB6.Abs6(parSituacao)
               mnuPubContratos.Checked = parSituacao
               glfMostra_PubContratos = parSituacao

            Case CNT_PUBTERMOADITIVO
               chkPubTermoAditivo.Value = VB6.Abs6(parSituacao)
               mnuPubTermoAditivo.Checked = parSituacao
               glfMostra_PubTermoAditivo = parSituacao

            Case CNT_PUBCARTACONTRATO
               chkPubCartaContrato.Value = VB6.Abs6(parSituacao)
               mnuPubCartaContrato.Checked = parSituacao
               glfMostra_PubCartaContrato = parSituacao

            Case CNT_AUTORIZACAOCOMPRAS
               chkAutorizacaoCompra.Value = VB6.Abs6(parSituacao)
               mnuAutorizacaoCompras.Checked = parSituacao
               glfMostra_AutorizacaoCompras = parSituacao

            Case CNT_ORDEMEXECUCAOSERVICOS
               chkOrdemExecServicos.Value = VB6.Abs6(parSituacao)
               mnuOrdemExecucaoServicos.Checked = parSituacao
               glfMostra_OrdemExecucaoServicos = parSituacao

            Case CNT_SUSPENSAOCONTRATO
               chkSuspensaoContrato.Value = VB6.Abs6(parSituacao)
               mnuSuspensaoContrato.Checked = parSituacao
               glfMostra_SuspensaoContrato = parSituacao

            Case CNT_CANCELAMENTOCONTRATO
               chkCancelamentoContrato.Value = VB6.Abs6(parSituacao)
               mnuCancelamentoContrato.Checked = parSituacao
               glfMostra_CancelamentoContrato = parSituacao

            Case CNT_RESCISAOCONTRATOS
               chkRescisaoContrato.Value = VB6.Abs6(parSituacao)
               mnuRescisaoContratos.Checked = parSituacao
               glfMostra_RescisaoContratos = parSituacao

            Case CNT_REAJUSTECONTRATOS
               chkReajusteContratos.Value = VB6.Abs6(parSituacao)
               mnuReajusteContratos.Checked = parSituacao
               glfMostra_ReajusteContratos = parSituacao

            Case CNT_ATA
               chkAta.Value = VB6.Abs6(parSituacao)
               mnuAta.Checked = parSituacao
               glfMostra_Ata = parSituacao
            Case CNT_PUBTERMOADITIVOATAREGISTROPRECO
               chkPubTermAditAtaRegisPreco.Value = VB6.Abs6(parSituacao)
               mnuPubTermAditAtaRegisPreco.Checked = parSituacao
               glfMostra_PubTermoAditivoAtaRegistroPreco = parSituacao

            Case CNT_PUBRESCISAOCONTRATUAL
               chkPubRescisaoContratual.Value = VB6.Abs6(parSituacao)
               mnuPubRescisaoContratual.Checked = parSituacao
               glfMostra_PubRescisaoContratual = parSituacao

            Case CNT_PUBATAREGISTROPRECO
               chkPubAtaRegisPreco.Value = VB6.Abs6(parSituacao)
               mnuPubAtaRegistroPreco.Checked = parSituacao
               glfMostra_PubAtaRegistroPreco = parSituacao

            Case CNT_TERMOADITIVOATAREGISTROPRECO
               chkTermoAditivoAtaRegistroPreco.Value = VB6.Abs6(parSituacao)
               mnuTermoAditivoAtaRegistroPreco.Checked = parSituacao
               glfMostra_TermoAditivoAtaRegistroPreco = parSituacao

            ' Sort order has no checkbox, so only the menu item and glfOrdena_Desc are set.
            ' subSetaOrdenacao in subCarrega is the step that reads this kind of state.
            Case CNT_ORDERNARDECRESCENTE
               mnuOrdernarDecrescente.Checked = parSituacao
               glfOrdena_Desc = parSituacao

            ' The two date-display keys drive option buttons and have no menu item. This method
            ' sets only the key it is given, so the caller decides the state of the other date
            ' option.
            Case CNT_EXIBE_DATA_VIGENCIA
               optDataVigencia.Value = VB6.Abs6(parSituacao)
               glfMostra_InicioVigencia = parSituacao

            Case CNT_EXIBE_DATA_ASSINATURA
               optDataAssinatura.Value = VB6.Abs6(parSituacao)
               glfMostra_Assinatura = parSituacao

         End Select

      Catch ex As Exception
         ' The error is shown to the user and not rethrown. Controls set before the failure keep
         ' their new state.
         supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
      End Try
   End Sub

   ''' <summary>
   ''' Rebuilds the whole timeline from scratch on each call, so it must run after the filter flags
   ''' are set. Each enabled event type adds its rows to the same collection, in the fixed order of
   ''' the blocks below.
   ''' </summary>
   Private Sub subCarrega()
      Dim strSQL As String = String.Empty

      Try

         ' The CP integration flag is read again for the current exercise on every load, not
         ' cached between loads.
         glfIntegraCP = modLCLIB.funCPintegrado(modLCLIB.glbExercicio)
         subMostraProgresso()

         ' Emptied before any query runs, so disabled event types from a previous load do not
         ' remain in the timeline.
         glfInstrumentosContratuais.DeleteAll()

         VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbHourglass

         'Monta SQL de pedidos de empenho
         If glfMostra_PedEmpenho = True Then
            ' Supplier code and date range come from the form's text boxes. Blank or unparsable
            ' text falls back to 0 and Date.MinValue before reaching the repository.
            strSQL = clsLinhaTempoRepository.MontaSQLPedidoEmpenho(glfProcesso.PKID, glfProcesso.IsMaiorDescontoTabela,
                                                                   enuTipoPedidoEmpenhoNovo.PedidoEmpenho, clsConversaoService.ParaInteger(mskcdFornecedor.Text, 0), clsConversaoService.ParaDate(mskdt.Text, Date.MinValue),
                                                                   clsConversaoService.ParaDate(mskdtAte.Text, Date.MinValue))
            ' This is the only load that passes False as the last argument. Every later load
            ' passes True.
            glfInstrumentosContratuais.LoadFromSQL(strSQL, Nothing, 0, False)
         Else
         End If

         'Monta SQL de pedidos de empenho complementar
         If glfMostra_PedEmpenhoComplementar = True Then
            strSQL = clsLinhaTempoRepository.MontaSQLPedidoEmpenho(glfProcesso.PKID, glfProcesso.IsMaiorDescontoTabela,
                                                                   enuTipoPedidoEmpenhoNovo.PedidoEmpenhoComplementar, clsConversaoService.ParaInteger(mskcdFornecedor.Text, 0),
                                                                   clsConversaoService.ParaDate(mskdt.Text, Date.MinValue), clsConversaoService.ParaDate(mskdtAte.Text, Date.MinValue))
            ' If glfMostra_PedEmpenho is off, this complementary-order load is the first call
            ' after DeleteAll, yet it still passes True.
            glfInstrumentosContratuais.LoadFromSQL(strSQL, Nothing,
                                                   0, True)
         Else
            'NADA A FAZER
         End If

         If glfMostra_Contrato = True Then
            strSQL = MontaSQLContrato()
            glfInstrumentosContratuais.LoadFromSQL(strSQL, Nothing,
                                             0, True)
         End If

         If glfMostra_CartaContrato = True Then
            strSQL = MontaSQLCartaContrato()
            glfInstrumentosContratuais.LoadFromSQL(strSQL, Nothing,
                                             0, True)
         End If

         If glfMostra_TermoAditivo = True Then
            strSQL = MontaSQLTermoAditivo()
            glfInstrumentosContratuais.LoadFromSQL(strSQL, Nothing,
                                             0, True)
         End If

         'Não é legal mas é o que temos para o 4.2.1 e 4.2.2
         If glfMostra_PubContratos = True Then
            ' The same MontaSQLPublicacao builder serves every publication kind; the
            ' enuTipoPublicacao value selects which one.
            strSQL = MontaSQLPublicacao(enuTipoPublicacao.Contrato)
            glfInstrumentosContratuais.LoadFromSQL(strSQL, Nothing,
                                             0, True)
         Else

         End If

         If glfMostra_PubCartaContrato = True Then
            strSQL = MontaSQLPublicacao(enuTipoPublicacao.CartaContrato)
            glfInstrumentosContratuais.LoadFromSQL(strSQL, Nothing,
                                             0, True)
         Else

         End If

         If glfMostra_PubTermoAditivo = True Then
            strSQL = MontaSQLPublicacao(enuTipoPublicacao.TermoAditivo)
            glfInstrumentosContratuais.LoadFromSQL(strSQL, Nothing,
                                             0, True)
         Else

         End If

         ' The registro de preço events (publication of ata addenda, publication of atas, atas and
         ' ata addenda) load only when the process is EhRegistroPreco, whatever the user's flag
         ' says. Because this is And, not AndAlso, EhRegistroPreco is evaluated even when the flag
         ' is False.
         If glfMostra_PubTermoAditivoAtaRegistroPreco = True And glfProcesso.EhRegistroPreco Then
            strSQL = MontaSQLPublicacao(enuTipoPublicacao.TermoAditivoAta)
            glfInstrumentosContratuais.LoadFromSQL(strSQL, Nothing,
                                             0, True)
         Else

         End If

         If glfMostra_PubAtaRegistroPreco = True And glfProcesso.EhRegistroPreco Then
            strSQL = MontaSQLPublicacao(enuTipoPublicacao.Ata)
            glfInstrumentosContratuais.LoadFromSQL(strSQL, Nothing,
                                             0, True)
         Else

         End If

         If glfMostra_Ata = True And glfProcesso.EhRegistroPreco Then
            strSQL = MontaSQLAta()
            glfInstrumentosContratuais.LoadFromSQL(strSQL, Nothing,
                                             0, True)
         End If

         If glfMostra_TermoAditivoAtaRegistroPreco = True And glfProcesso.EhRegistroPreco Then
            strSQL = subMontaSQLTermoAditivoAtaRegistroPreco()
            glfInstrumentosContratuais.LoadFromSQL(strSQL, Nothing,
                                             0, True)
         End If

         If glfMostra_AutorizacaoCompras = True Then
            ' The builder is shared: 3 goes with the purchase-authorization flag and 4, below,
            ' with the service-execution-order flag.
            strSQL = MontaSqlCompraServico(3)
            glfInstrumentosContratuais.LoadFromSQL(strSQL, Nothing,
                                             0, True)
         End If

         If glfMostra_OrdemExecucaoServicos = True Then
            strSQL = MontaSqlCompraServico(4)
            glfInstrumentosContratuais.LoadFromSQL(strSQL, Nothing,
                                             0, True)
         End If

         'Controle de carrega de eventos rescisão contratuais
         If glfMostra_RescisaoContratos = True Then
            strSQL = MontaSQLRescisaoContratos()
            glfInstrumentosContratuais.LoadFromSQL(strSQL, Nothing,
                                             0, True)
         End If

         If glfMostra_PubRescisaoContratual = True Then
            strSQL = MontaSQLPublicacao(enuTipoPublicacao.RESCISAO)
            glfInstrumentosContratuais.LoadFromSQL(strSQL, Nothing,
                                             0, True)
         End If

         If glfMostra_ReajusteContratos = True Then
            ' For chamamento público credenciamento processes, reajuste events come from
            ' reference-value maintenance rows instead of contract adjustments. Both queries tag
            ' their rows with TPEVENTO 10.
            If glfProcesso.IsChamamentoPublicoCredenciamento Then
               strSQL = MontaSqlManutencaoValorReferencia()
            Else
               strSQL = MontaSQLReajusteContratos()
            End If
            glfInstrumentosContratuais.LoadFromSQL(strSQL, Nothing,
                                             0, True)
         End If

         If glfMostra_SuspensaoContrato = True Then
            ' One builder again: 1 pairs with the suspension flag and 2, below, with the
            ' cancellation flag.
            strSQL = MontaSqlSuspensaoCancelamento(1)
            glfInstrumentosContratuais.LoadFromSQL(strSQL, Nothing,
                                             0, True)
         End If

         If glfMostra_CancelamentoContrato = True Then
            strSQL = MontaSqlSuspensaoCancelamento(2)
            glfInstrumentosContratuais.LoadFromSQL(strSQL, Nothing,
                                             0, True)
         End If

         ' Sorting and filling the tree views happen only after every enabled query has loaded.
         ' They are skipped if any load throws.
         subSetaOrdenacao()

         'Chama a subroutine que grava as informações nos treeViews
         subMoveDadosTreeview()

      Catch ex As Exception
         supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
      Finally
         ' Finally runs on success and on error, so the progress display is removed and the
         ' hourglass cursor is always reset.
         SubDestroiProgresso()
         VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
      End Try
   End Sub
   ''' <summary>
   ''' Builds the query for contract adjustment events of the current process. Each row carries
   ''' TPEVENTO 10, authorization, contract number/year, formatted supplier, adjustment value,
   ''' direction, reason and the expedition date as data.
   ''' </summary>
   Private Function MontaSQLReajusteContratos() As String
      Dim glhSQL As String
      glhSQL = " SELECT " & CStr(10) & " AS TPEVENTO"
      glhSQL = glhSQL & "    ,RJ.NRAUTORIZACAO AS AUTORIZACAO"
      glhSQL = glhSQL & "    ,RJ.DTANOAUTORIZACAO"
      ' Contract shows as number and year joined by a slash, for example 15 and 2020 give
      ' "15/2020".
      glhSQL = glhSQL & "    ,CAST(RJ.NRINSTRUMENTOCONTRATUAL AS VARCHAR) + CAST('/' AS VARCHAR(1)) + CAST(RJ.DTANOINSTRUMENTOCONTRATUAL AS VARCHAR) CONTRATO"
      glhSQL = glhSQL & "    ,CASE F.INPESSOAFISICAJURIDICA"
      glhSQL = glhSQL & "       WHEN 1"
      ' Type 1 pads NRCGCCPF with leading zeros to 11 digits and cuts it 3-3-3-2. For example
      ' 12345678901 becomes 123.456.789-01.
      glhSQL = glhSQL & "          THEN SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 1, 3) + '.' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 4, 3) + '.' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 7, 3) + '-' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 10, 2)"
      glhSQL = glhSQL & "       WHEN 2"
      ' Type 2 pads to 14 digits and cuts it 2-3-3-4-2. For example 1234567000199 becomes
      ' 01234567000199, then 01.234.567/0001-99. Any other type shows NRDOCUMENTOESTRANGEIRO
      ' instead.
      glhSQL = glhSQL & "          THEN SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 1, 2) + '.' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 3, 3) + '.' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 6, 3) + '/' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 9, 4) + '-' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 13, 2)"
      '16730 - 2017-01-30.
      glhSQL = glhSQL + "       Else f.NRDOCUMENTOESTRANGEIRO"
      '16730 - 2017-01-30.
      glhSQL = glhSQL & "       END + ' - ' + CASE"
      ' PG comes from a LEFT JOIN on the inTipoConsultaFornecedor parameter. A missing row gives
      ' NULL, which COALESCE turns into 1, so the legal name is used unless the parameter holds
      ' another value; then the trade name is used.
      glhSQL = glhSQL & "       WHEN COALESCE(PG.DSVALOR, 1) = 1"
      glhSQL = glhSQL & "          THEN F.NMFORNECEDOR"
      glhSQL = glhSQL & "       Else f.nmFantasia"
      glhSQL = glhSQL & "       END As dsFornecedor"
      ' Takes the proposal value with the lowest nrClassificacao linked to this adjustment. With
      ' no linked proposal the column is NULL.
      glhSQL = glhSQL & "    ,(SELECT TOP 1 vlCotacaoProposta FROM ClassificacaoProposta CP WHERE cp.FK_REAJUSTE = RJ.PKID ORDER BY nrClassificacao ASC) AS 'VALORREAJUSTE'"
      glhSQL = glhSQL & "    ,CASE"
      ' A positive Indice is labelled Aumento. Zero or negative is labelled Redução.
      glhSQL = glhSQL & "       WHEN RJ.Indice > 0"
      glhSQL = glhSQL & "          THEN 'Aumento'"
      glhSQL = glhSQL & "       Else 'Redução'"
      glhSQL = glhSQL & "       END As tipo"
      glhSQL = glhSQL & "    ,CAST(RJ.DSMOTIVO AS VARCHAR(100)) DSMOTIVO"
      glhSQL = glhSQL & "    ,RJ.dtExpedicao as data"
      glhSQL = glhSQL & "    ,'' AS TERMO_ADITIVO_FENRETEC"
      glhSQL = glhSQL & " FROM REAJUSTE RJ"
      glhSQL = glhSQL & " LEFT JOIN PARAMETROSGERAIS PG ON PG.DSCHAVE = """ & supDuplicaAspas("inTipoConsultaFornecedor") & """"
      glhSQL = glhSQL & " INNER JOIN INSTRUMENTOCONTRATUAL IC ON IC.NRINSTRUMENTOCONTRATUAL = RJ.NRINSTRUMENTOCONTRATUAL"
      glhSQL = glhSQL & "    AND IC.DTANOINSTRUMENTOCONTRATUAL = RJ.DTANOINSTRUMENTOCONTRATUAL"
      glhSQL = glhSQL & "    AND IC.CDUNIDADEGESTORA = RJ.CDUNIDADEGESTORA"
      ' Only instruments of type 1 match. Adjustments on other instrument types are excluded by
      ' this INNER JOIN.
      glhSQL = glhSQL & "    AND IC.TPINSTRUMENTOCONTRATUAL = 1"
      glhSQL = glhSQL & " INNER JOIN FORNECEDOR F ON F.CDFORNECEDOR = IC.CDFORNECEDOR"
      ' Item totals are summed per contract (year, number, UG), each product rounded to 2
      ' decimals. Being an INNER JOIN, it drops adjustments whose contract has no CONTRATO_ITEM
      ' rows.
      glhSQL = glhSQL & " INNER JOIN ("
      glhSQL = glhSQL & "      SELECT DT_ANO_INSTRUMENTO_CONTRATUAL"
      glhSQL = glhSQL & "         ,NR_INSTRUMENTO_CONTRATUAL"
      glhSQL = glhSQL & "         ,CD_UG"
      glhSQL = glhSQL & String.Format("         ,SUM({0}) AS VALORCONTRATO", clsSQL.CastAsDecMultiplyRound("QT_ITEM", "VL_UNITARIO", 2))
      glhSQL = glhSQL & "      From CONTRATO_ITEM"
      glhSQL = glhSQL & "      GROUP BY DT_ANO_INSTRUMENTO_CONTRATUAL"
      glhSQL = glhSQL & "         ,NR_INSTRUMENTO_CONTRATUAL"
      glhSQL = glhSQL & "         ,CD_UG"
      glhSQL = glhSQL & "      ) AS CI ON CI.DT_ANO_INSTRUMENTO_CONTRATUAL = RJ.DTANOINSTRUMENTOCONTRATUAL"
      glhSQL = glhSQL & "      AND CI.NR_INSTRUMENTO_CONTRATUAL = RJ.NRINSTRUMENTOCONTRATUAL"
      glhSQL = glhSQL & "      AND CI.CD_UG = RJ.CDUNIDADEGESTORA"
      ' The process is matched on its three-part key (year, number, type) taken from glfProcesso,
      ' with the numbers concatenated into the SQL text.
      glhSQL = glhSQL & " WHERE IC.DTANOPROCESSO =" & CStr(glfProcesso.DtAnoProcesso)
      glhSQL = glhSQL & " AND IC.NRPROCESSO =" & CStr(glfProcesso.NrProcesso)
      glhSQL = glhSQL & " AND IC.CDTIPOPROCESSO =" & CStr(glfProcesso.cdTipoProcesso)

      ' The supplier filter applies only when the box reads above zero. Fix drops any fraction, so
      ' "12.7" filters on supplier 12.
      If Val(mskcdFornecedor.Text) > 0 Then
         glhSQL = glhSQL & " AND IC.cdFornecedor = " & CStr(CLng(Fix(Val(mskcdFornecedor.Text))))
      End If

      ' Each bound is added only if its box holds a valid date, so either end can be open. Both
      ' bounds are inclusive and compare the contract's date, not the adjustment's expedition
      ' date.
      If fugDataValida(mskdt.FormattedText) Then
         glhSQL = glhSQL & String.Format(" AND IC.dtInstrumentoContratual >= {0} ", fugAjustaCampoSQL(mskdt.FormattedText, enuContainerDataType.Data, False))
      End If
      If fugDataValida(mskdtAte.FormattedText) Then
         glhSQL = glhSQL & String.Format(" AND IC.dtInstrumentoContratual <= {0} ", fugAjustaCampoSQL(mskdtAte.FormattedText, enuContainerDataType.Data, False))
      End If

      ' The result is returned by assigning to the function name.
      MontaSQLReajusteContratos = glhSQL

   End Function
   ''' <summary>
   ''' Builds the reajuste events for credenciamento processes from reference-value maintenance
   ''' rows. It matches on glfProcesso.PKID rather than the three-part key and applies no supplier
   ''' filter. DISTINCT over the type, the value and the date means several rows sharing a reference
   ''' date collapse into one event. The subquery's TOP 1 has no ORDER BY, so which row's value it
   ''' returns is not fixed.
   ''' </summary>
   Private Function MontaSqlManutencaoValorReferencia() As String
      Dim glhSQL As String
      glhSQL = " SELECT DISTINCT " & CStr(10) & " AS TPEVENTO"
      glhSQL = glhSQL & "    ,(SELECT TOP 1 VR.VL_REFERENCIA "
      glhSQL = glhSQL & "      FROM MANUTENCAO_VALOR_REFERENCIA VR "
      glhSQL = glhSQL & "      WHERE VR.ID_PROCESSOLICITATORIO = MVR.ID_PROCESSOLICITATORIO "
      glhSQL = glhSQL & "        AND MVR.DT_REFERENCIA = VR.DT_REFERENCIA) AS 'VALORREAJUSTE' "
      glhSQL = glhSQL & "    ,MVR.DT_REFERENCIA AS data"
      glhSQL = glhSQL & " FROM MANUTENCAO_VALOR_REFERENCIA MVR "
      glhSQL = glhSQL & " WHERE MVR.ID_PROCESSOLICITATORIO =" & CStr(glfProcesso.PKID)

      ' The date bounds here are inclusive and compare DT_REFERENCIA. Each one is added only when
      ' its box holds a valid date.
      If fugDataValida(mskdt.FormattedText) Then
         glhSQL = glhSQL & String.Format(" AND MVR.DT_REFERENCIA >= {0} ", fugAjustaCampoSQL(mskdt.FormattedText, enuContainerDataType.Data, False))
      End If
      If fugDataValida(mskdtAte.FormattedText) Then
         glhSQL = glhSQL & String.Format(" AND MVR.DT_REFERENCIA <= {0} ", fugAjustaCampoSQL(mskdtAte.FormattedText, enuContainerDataType.Data, False))
      End If

      MontaSqlManutencaoValorReferencia = glhSQL

   End Function

End Class
