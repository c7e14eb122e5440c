' Builds SQL SELECT text for reports on a bidding process and returns it as a string for the
' caller to run. Each function rebuilds the shared global glbSQL from scratch and returns it, so a
' later call overwrites the text of an earlier one; keep the returned value before calling again.
' Only the bid query runs anything itself: it opens its own SQL once to count the rows. When no
' rows come back, it swaps in a placeholder query so the consumer still gets one blank row per
' matching process. In all three functions an error goes to a handler that shows a translated
' message, and the function then returns Nothing instead of SQL.
Imports SULibrary
Imports VBLibrary

Partial Public Module modLCWORD
    ''' <summary>
    ''' Returns the SQL for a process's bids whose IDNEGOCIACAO is 0. When parinLancePorLote is 0 it
    ''' gives one row per item bid; otherwise it gives one row per lot bid. Both shapes expose the
    ''' same column names in the same order, so one report layout can read either result.
    ''' </summary>
    Public Function funSnapshot_LancesPregao(ByVal pardtAnoProcesso As Short, ByVal parNrProcesso As Integer, ByVal parinLancePorLote As Short) As String
        On Error GoTo trata
        Dim snpSnapshot As DAORecordset
        If parinLancePorLote = 0 Then
            glbSQL = " SELECT FORNECEDOR.cdFornecedor,"
            glbSQL = glbSQL & " FORNECEDOR.nmFantasia,"
            glbSQL = glbSQL & " FORNECEDOR.nmFornecedor,"
            glbSQL = glbSQL & " FORNECEDOR.nrCGCCPF, "
            glbSQL = glbSQL & " PREGAOLANCESTEMP.lote,"

            ' The lot name from the process price table wins, the item's own lot name is the
            ' fallback, and an empty string is used when neither exists.
            glbSQL = glbSQL & " CASE WHEN T.NM_LOTE IS NULL THEN ISNULL(ITEMOBJETO.nmLote, '') ELSE T.NM_LOTE END AS nmLote,"

            glbSQL = glbSQL & " ISNULL(ITEMOBJETO.nrItem, 0) AS nrItem,"
            glbSQL = glbSQL & " ISNULL(Produto.cdMaterial, 0) AS cdMaterial,"
            glbSQL = glbSQL & " ISNULL(Produto.dsMaterial, '') AS dsMaterial,"
            glbSQL = glbSQL & " ISNULL(ITEMOBJETO.qtItemObjeto, 0) AS qtItemObjeto,"
            glbSQL = glbSQL & " PREGAOLANCESTEMP.nrlance,"

            ' When clsProcesso.inMaiordescontoTabela is set, the bid column carries the percentage
            ' instead of the amount, under the same alias VLLANCE, so readers of the result need
            ' no change.
            If clsProcesso.inMaiordescontoTabela Then
                ' Zeros are appended to the number's text until four digits follow the point. LEN
                ' minus the CHARINDEX of '.' counts the digits after it, so '12.50' (length 5,
                ' point at position 3) gets 4-2 = 2 zeros and becomes '12.5000'. Text equal to
                ' '0.00' is shown as 'Declinou' instead.
                glbSQL = glbSQL & " (CASE CAST(PREGAOLANCESTEMP.VL_PERCENTUAL_LANCE AS VARCHAR(20)) WHEN '0.00' THEN 'Declinou'"
                glbSQL = glbSQL & "  ELSE CAST(PREGAOLANCESTEMP.VL_PERCENTUAL_LANCE AS VARCHAR(20)) + REPLICATE('0',(4-(LEN(CAST(PREGAOLANCESTEMP.VL_PERCENTUAL_LANCE AS VARCHAR(20)))- CHARINDEX('.',CAST(PREGAOLANCESTEMP.VL_PERCENTUAL_LANCE AS VARCHAR(20)) ))))END) VLLANCE,"
            Else
                ' Same padding rule applied to the bid amount, with '0.00' shown as 'Declinou'.
                glbSQL = glbSQL & " (CASE CAST(PREGAOLANCESTEMP.VLLANCE AS VARCHAR(20)) WHEN '0.00' THEN 'Declinou'"
                glbSQL = glbSQL & "  ELSE CAST(PREGAOLANCESTEMP.VLLANCE AS VARCHAR(20)) + REPLICATE('0',(4-(LEN(CAST(PREGAOLANCESTEMP.VLLANCE AS VARCHAR(20)))- CHARINDEX('.',CAST(PREGAOLANCESTEMP.VLLANCE AS VARCHAR(20)) ))))END) VLLANCE,"
            End If


            glbSQL = glbSQL & " ISNULL(Produto.dsCaracteristica, '') AS dsCaracteristica,"

            ' Price-table columns fall back to 0 or '', so a bid without a price table still fills
            ' every field.
            glbSQL = glbSQL & " ISNULL(TP.CD_TABELA, 0) AS CD_TABELA,"
            glbSQL = glbSQL & " ISNULL(TP.DS_TABELA, '') AS DS_TABELA,"
            glbSQL = glbSQL & " ISNULL(T.VL_PERCENTUAL, '') AS VL_PERCENTUAL,"
            glbSQL = glbSQL & " ISNULL(T.VL_ESTIMADO, '') AS VL_ESTIMADO"

            glbSQL = glbSQL & " FROM PREGAOLANCESTEMP"
            glbSQL = glbSQL & " INNER JOIN Fornecedor"
            glbSQL = glbSQL & "    ON Fornecedor.cdFornecedor = PREGAOLANCESTEMP.cdfornecedor"
            ' LEFT JOINs keep a bid row even when its item or product record is missing; the
            ' ISNULL calls above turn those gaps into 0 or ''.
            glbSQL = glbSQL & "  LEFT JOIN ITEMOBJETO"
            glbSQL = glbSQL & "    ON ITEMOBJETO.dtAnoProcesso = PREGAOLANCESTEMP.dtanoProcesso"
            glbSQL = glbSQL & "   AND ITEMOBJETO.nrProcesso = PREGAOLANCESTEMP.nrProcesso"
            glbSQL = glbSQL & "   AND ITEMOBJETO.Lote = PREGAOLANCESTEMP.lote"
            glbSQL = glbSQL & "   AND ITEMOBJETO.nrItem = PREGAOLANCESTEMP.nritem"
            glbSQL = glbSQL & "  LEFT JOIN Produto"
            glbSQL = glbSQL & "    ON ITEMOBJETO.cdMaterial = Produto.cdMaterial"

            glbSQL = glbSQL & "  LEFT JOIN TABELA_PRECO_PROCESSO T"
            glbSQL = glbSQL & "    ON PREGAOLANCESTEMP.FK_TABELA_PRECO_PROCESSO = T.PKID"
            glbSQL = glbSQL & "  LEFT JOIN TABELA_PRECO TP"
            glbSQL = glbSQL & "    ON T.FK_TABELA_PRECO = TP.PKID"

            ' Year and number are concatenated straight into the text; both are numeric
            ' parameters, so they appear unquoted.
            glbSQL = glbSQL & " WHERE PREGAOLANCESTEMP.dtanoProcesso = " & pardtAnoProcesso
            glbSQL = glbSQL & "   AND PREGAOLANCESTEMP.nrProcesso = " & parNrProcesso
            glbSQL = glbSQL & "   AND PREGAOLANCESTEMP.IDNEGOCIACAO = 0"

            ' Rows sort by bid round, then lot, then item, then the formatted bid text descending.
            ' Because that last key is text, it compares character by character rather than by
            ' numeric value.
            glbSQL = glbSQL & "ORDER BY PREGAOLANCESTEMP.nrlance,"
            glbSQL = glbSQL & "         PREGAOLANCESTEMP.lote,"
            glbSQL = glbSQL & "         PREGAOLANCESTEMP.nritem, "
            glbSQL = glbSQL & "         (CASE CAST(PREGAOLANCESTEMP.VLLANCE AS VARCHAR(20)) WHEN '0.00' THEN 'Declinou'"
            glbSQL = glbSQL & "          ELSE CAST(PREGAOLANCESTEMP.VLLANCE AS VARCHAR(20)) + REPLICATE('0',(4-(LEN(CAST(PREGAOLANCESTEMP.VLLANCE AS VARCHAR(20)))- CHARINDEX('.',CAST(PREGAOLANCESTEMP.VLLANCE AS VARCHAR(20)) ))))END)"
            glbSQL = glbSQL & "         DESC "

        Else
            ' Per-lot variant: the item, product and price-table columns are constants, so the
            ' result keeps the same columns as the per-item query.
            glbSQL = "  SELECT FORNECEDOR.CDFORNECEDOR,"
            glbSQL = glbSQL & " FORNECEDOR.NMFANTASIA,"
            glbSQL = glbSQL & " FORNECEDOR.NMFORNECEDOR,"
            glbSQL = glbSQL & " FORNECEDOR.NRCGCCPF,"
            glbSQL = glbSQL & " PREGAOLANCESTEMP.lote,"
            glbSQL = glbSQL & " CASE WHEN T.NM_LOTE IS NULL THEN ISNULL(ITEMOBJETO.nmLote, '') ELSE T.NM_LOTE END AS nmLote,"
            glbSQL = glbSQL & " 0 AS nrItem,"
            glbSQL = glbSQL & " 0 AS cdMaterial,"
            glbSQL = glbSQL & " '' AS dsMaterial,"
            glbSQL = glbSQL & " 0 AS qtItemObjeto,"
            glbSQL = glbSQL & " PREGAOLANCESTEMP.NRLANCE,"
            glbSQL = glbSQL & " (CASE "
            glbSQL = glbSQL & "        CAST ( PREGAOLANCESTEMP.VLLANCE AS VARCHAR ( 20 )) "
            glbSQL = glbSQL & "        WHEN '0.00' THEN 'Declinou'"
            glbSQL = glbSQL & "        ELSE CAST(PREGAOLANCESTEMP.VLLANCE AS VARCHAR(20)) + REPLICATE('0',(4-(LEN("
            glbSQL = glbSQL & "        CAST ( PREGAOLANCESTEMP.VLLANCE AS VARCHAR ( 20 )) "
            glbSQL = glbSQL & "        )- CHARINDEX('.',CAST(PREGAOLANCESTEMP.VLLANCE AS VARCHAR(20)) ))))END) VLLANCE,"
            glbSQL = glbSQL & " '' AS dsCaracteristica,"

            glbSQL = glbSQL & " 0 AS CD_TABELA,"
            glbSQL = glbSQL & " '' AS DS_TABELA,"
            glbSQL = glbSQL & " '' AS VL_PERCENTUAL,"
            glbSQL = glbSQL & " '' AS VL_ESTIMADO"

            glbSQL = glbSQL & " FROM PREGAOLANCESTEMP"

            glbSQL = glbSQL & " INNER JOIN FORNECEDOR"
            glbSQL = glbSQL & "    ON FORNECEDOR.CDFORNECEDOR = PREGAOLANCESTEMP.CDFORNECEDOR"
            ' ITEMOBJETO is joined on lot only, so a lot with several items repeats each bid once
            ' per item.
            glbSQL = glbSQL & "  LEFT JOIN ITEMOBJETO"
            glbSQL = glbSQL & "    ON ITEMOBJETO.DTANOPROCESSO = PREGAOLANCESTEMP.DTANOPROCESSO"
            glbSQL = glbSQL & "   AND ITEMOBJETO.NRPROCESSO = PREGAOLANCESTEMP.NRPROCESSO"
            glbSQL = glbSQL & "   AND ITEMOBJETO.LOTE = PREGAOLANCESTEMP.LOTE"

            glbSQL = glbSQL & "  LEFT JOIN TABELA_PRECO_PROCESSO T"
            glbSQL = glbSQL & "    ON PREGAOLANCESTEMP.FK_TABELA_PRECO_PROCESSO = T.PKID"


            glbSQL = glbSQL & " WHERE PREGAOLANCESTEMP.dtAnoProcesso = " & pardtAnoProcesso
            glbSQL = glbSQL & "   AND PREGAOLANCESTEMP.NRPROCESSO = " & parNrProcesso
            glbSQL = glbSQL & "   AND PREGAOLANCESTEMP.IDNEGOCIACAO = 0"

            ' Grouping on every non-constant output column, including the same nmLote and bid
            ' expressions, collapses those repeats to one row per supplier, lot, round and value.
            ' A column added to the SELECT must also be added here.
            glbSQL = glbSQL & " GROUP BY FORNECEDOR.CDFORNECEDOR,"
            glbSQL = glbSQL & "          FORNECEDOR.NMFANTASIA,"
            glbSQL = glbSQL & "          FORNECEDOR.NMFORNECEDOR,"
            glbSQL = glbSQL & "          FORNECEDOR.NRCGCCPF,"
            glbSQL = glbSQL & "          PREGAOLANCESTEMP.lote,"
            glbSQL = glbSQL & "          CASE WHEN T.NM_LOTE IS NULL THEN ISNULL(ITEMOBJETO.nmLote, '') ELSE T.NM_LOTE END,"

            glbSQL = glbSQL & "          PREGAOLANCESTEMP.NRLANCE,"
            glbSQL = glbSQL & "          (CASE "
            glbSQL = glbSQL & "           CAST (PREGAOLANCESTEMP.VLLANCE AS VARCHAR ( 20 )) "
            glbSQL = glbSQL & "           WHEN '0.00' THEN 'Declinou'"
            glbSQL = glbSQL & "           ELSE CAST(PREGAOLANCESTEMP.VLLANCE AS VARCHAR(20)) + REPLICATE('0',(4-(LEN("
            glbSQL = glbSQL & "           CAST (PREGAOLANCESTEMP.VLLANCE AS VARCHAR ( 20 )) "
            glbSQL = glbSQL & "           )- CHARINDEX('.',CAST(PREGAOLANCESTEMP.VLLANCE AS VARCHAR(20)) ))))END)"

            ' Sorted by round, then lot, then formatted bid text descending, the same order as the
            ' per-item query without the item level.
            glbSQL = glbSQL & " ORDER BY PREGAOLANCESTEMP.NRLANCE,"
            glbSQL = glbSQL & "          PREGAOLANCESTEMP.lote,"
            glbSQL = glbSQL & "          (CASE CAST(PREGAOLANCESTEMP.VLLANCE AS VARCHAR(20)) WHEN '0.00' "
            glbSQL = glbSQL & "           THEN 'Declinou'"
            glbSQL = glbSQL & "           ELSE CAST(PREGAOLANCESTEMP.VLLANCE AS VARCHAR(20)) + REPLICATE('0',(4-(LEN("
            glbSQL = glbSQL & "           CAST ( PREGAOLANCESTEMP.VLLANCE AS VARCHAR ( 20 )))- CHARINDEX('.',CAST(PREGAOLANCESTEMP.VLLANCE AS VARCHAR(20)) ))))END)"
            glbSQL = glbSQL & "           DESC "


        End If

        ' The query is opened only to learn whether it returns rows; if opening fails, the
        ' function leaves here and returns Nothing.
        If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.tpOpenForwardOnly, glbPlataforma, snpSnapshot) Then
            Exit Function
        End If
        ' With no bids, the SQL is replaced by a query over PROCESSOLICITATORIO that yields the
        ' same column names filled with ''. The report then gets a blank row per matching process
        ' instead of an empty set.
        If snpSnapshot.RecordCount = 0 Then
            glbSQL = "         SELECT '' AS cdFornecedor,"
            glbSQL = glbSQL & "       '' AS nmFantasia,"
            glbSQL = glbSQL & "       '' AS nmFornecedor,"
            glbSQL = glbSQL & "       '' AS nrCGCCPF,"
            glbSQL = glbSQL & "       '' AS Lote,"
            glbSQL = glbSQL & "       '' AS nmLote,"
            glbSQL = glbSQL & "       '' AS nrItem,"
            glbSQL = glbSQL & "       '' AS cdMaterial,"
            glbSQL = glbSQL & "       '' AS dsMaterial,"
            glbSQL = glbSQL & "       '' AS qtItemObjeto,"
            glbSQL = glbSQL & "       '' AS nrlance,"
            glbSQL = glbSQL & "       '' AS vllance, "
            glbSQL = glbSQL & "       '' AS dsCaracteristica,"

            glbSQL = glbSQL & "       '' AS CD_TABELA,"
            glbSQL = glbSQL & "       '' AS DS_TABELA,"
            glbSQL = glbSQL & "       '' AS VL_PERCENTUAL,"
            glbSQL = glbSQL & "       '' AS VL_ESTIMADO"

            glbSQL = glbSQL & "  FROM PROCESSOLICITATORIO "
            glbSQL = glbSQL & " WHERE dtanoProcesso = " & pardtAnoProcesso
            glbSQL = glbSQL & "   AND nrProcesso = " & parNrProcesso
        End If
        ' Only the SQL text goes back to the caller, who runs it again; when bids exist, the bid
        ' query therefore executes twice.
        snpSnapshot.Close()

        Return glbSQL

' Reached only through On Error; after the message the function ends without a Return, so the
' caller receives Nothing.
trata:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    ''' <summary>
    ''' Returns the SQL for proposals ranked after first place, up to the depth in
    ''' glbinNivelClassificacao. The process is given either by its number or by modality number and
    ''' type, with optional lot and item filters.
    ''' </summary>
    Public Function funSnapshot_OutrosClassificados(ByVal pardtAnoProcesso As Short, ByVal parcdTipoProcesso As Short, ByVal parNrProcesso As Integer, ByVal parNrModalidade As Integer, ByVal parCdTipoModalidade As Short, Optional ByVal parLote As Short = 0, Optional ByVal parNrItem As Short = 0) As String

        On Error GoTo trata

        glbSQL = "         SELECT Fornecedor.cdFornecedor,"
        glbSQL = glbSQL & "       Fornecedor.nmFornecedor,"
        glbSQL = glbSQL & "       ClassificacaoProposta.Lote,"
        glbSQL = glbSQL & "       ClassificacaoProposta.nrItem,"
        glbSQL = glbSQL & "       ClassificacaoProposta.cdMaterial,"
        glbSQL = glbSQL & "       ISNULL(Produto.dsMaterial, '') AS dsMaterial,"
        glbSQL = glbSQL & "       ISNULL(Produto.dsCaracteristica, '') AS dsCaracteristica,"
        glbSQL = glbSQL & "       ClassificacaoProposta.vlCotacaoProposta,"
        glbSQL = glbSQL & "       ClassificacaoProposta.nrClassificacao,"
        ' For person types 1 and 2 the document column holds nrCGCCPF; any other type uses the
        ' foreign document number.
        glbSQL = glbSQL & "       CASE WHEN Fornecedor.inPessoaFisicaJuridica IN (1,2) THEN Fornecedor.nrCGCCPF ELSE FORNECEDOR.nrDocumentoEstrangeiro END AS numCGCCPF,"
        glbSQL = glbSQL & "       ISNULL(TP.CD_TABELA, 0) AS CD_TABELA,"
        glbSQL = glbSQL & "       ISNULL(TP.DS_TABELA, '') AS DS_TABELA,"
        glbSQL = glbSQL & "       ClassificacaoProposta.VL_PERCENTUAL_PROPOSTA"
        glbSQL = glbSQL & "  FROM ClassificacaoProposta"
        glbSQL = glbSQL & " INNER JOIN Fornecedor"
        glbSQL = glbSQL & "    ON ClassificacaoProposta.cdFornecedor = Fornecedor.cdFornecedor"
        glbSQL = glbSQL & "  LEFT JOIN Produto"
        glbSQL = glbSQL & "    ON ClassificacaoProposta.cdMaterial = Produto.cdMaterial"

        glbSQL = glbSQL & "  LEFT JOIN TABELA_PRECO_PROCESSO T"
        glbSQL = glbSQL & "    ON ClassificacaoProposta.FK_TABELA_PRECO_PROCESSO = T.PKID"
        glbSQL = glbSQL & "  LEFT JOIN TABELA_PRECO TP"
        glbSQL = glbSQL & "    ON T.FK_TABELA_PRECO = TP.PKID"

        ' When glbinOutrosClassificados is off, WHERE 1 = 2 keeps the column set but returns no
        ' rows, so a report bound to the result still opens empty.
        If glbinOutrosClassificados Then
            glbSQL = glbSQL & " WHERE ClassificacaoProposta.dtAnoProcesso = " & pardtAnoProcesso
            glbSQL = glbSQL & "   AND ClassificacaoProposta.cdTipoProcesso = " & parcdTipoProcesso

            ' A nonzero process number takes precedence; modality number and type become the key
            ' only when parNrProcesso is 0.
            If parNrProcesso <> 0 Then
                glbSQL = glbSQL & " AND ClassificacaoProposta.nrProcesso = " & parNrProcesso
            Else
                glbSQL = glbSQL & " AND ClassificacaoProposta.nrModalidade = " & parNrModalidade
                glbSQL = glbSQL & " AND ClassificacaoProposta.cdTipoModalidade = " & parCdTipoModalidade
            End If
            ' Lot and item filters are optional; 0, their default, means every lot or every item.
            If parLote <> 0 Then
                glbSQL = glbSQL & " AND ClassificacaoProposta.Lote = " & parLote
            End If
            If parNrItem <> 0 Then
                glbSQL = glbSQL & " AND ClassificacaoProposta.nrItem = " & parNrItem
            End If

            ' Rank 1 is excluded, and glbinNivelClassificacao sets the upper bound; with a level
            ' of 3, ranks 2 and 3 are returned.
            glbSQL = glbSQL & "   AND ClassificacaoProposta.nrClassificacao > 1 "
            glbSQL = glbSQL & "   AND ClassificacaoProposta.nrClassificacao <= " & glbinNivelClassificacao

            ' Each lot and item then lists its suppliers in rank order.
            glbSQL = glbSQL & " ORDER BY ClassificacaoProposta.Lote,"
            glbSQL = glbSQL & "          ClassificacaoProposta.nrItem,"
            glbSQL = glbSQL & "          ClassificacaoProposta.nrClassificacao"
        Else
            glbSQL = glbSQL & " WHERE 1 = 2"
        End If

        Return glbSQL

trata:
        ' On error the message is shown and the function returns Nothing.
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    ''' <summary>
    ''' Returns the SQL for a process's proposals with current and previous values and percentages,
    ''' item texts from INSCON_ITEM and a formatted document number. This query has no ORDER BY, so
    ''' the caller or report must set any order.
    ''' </summary>
    Public Function funSnapshot_ManutencaoPrecos(ByVal pardtAnoProcesso As Short, ByVal parcdTipoProcesso As Short, ByVal parNrProcesso As Integer) As String

        On Error GoTo trata

        ' Type 1 left-pads the number with zeros to 11 digits and cuts it as 3.3.3-2. For example,
        ' 1234567890 has length 10, so one zero is added, giving '01234567890', which becomes
        ' '012.345.678-90'. The padding count comes from LEN of the BIGINT value, which must not
        ' exceed the target width.
        glbSQL = "         SELECT CASE Fornecedor.inPessoaFisicaJuridica"
        glbSQL = glbSQL & "       WHEN '1' THEN SUBSTRING(REPLICATE('0', 11 - LEN(CAST(Fornecedor.nrCGCCPF AS BIGINT))) +"
        glbSQL = glbSQL & "                               CAST(ABS(CAST(Fornecedor.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 1, 3)"
        glbSQL = glbSQL & "                     + '.' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(Fornecedor.nrCGCCPF AS BIGINT))) +"
        glbSQL = glbSQL & "                                       CAST (ABS(CAST(Fornecedor.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 4, 3)"
        glbSQL = glbSQL & "                      + '.' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(Fornecedor.nrCGCCPF AS BIGINT))) +"
        glbSQL = glbSQL & "                                        CAST(ABS(CAST(Fornecedor.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 7, 3)"
        glbSQL = glbSQL & "                      + '-' + SUBSTRING(REPLICATE ('0', 11 - LEN(CAST(Fornecedor.nrCGCCPF AS BIGINT))) +"
        glbSQL = glbSQL & "                                        CAST(ABS(CAST(Fornecedor.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 10, 2)"
        ' Type 2 pads to 14 digits and cuts it as 2.3.3/4-2. For example, 12345678000195 gives
        ' '12' + '.345' + '.678' + '/0001' + '-95'. Any other type falls to the ELSE and shows
        ' nrDocumentoEstrangeiro unformatted.
        glbSQL = glbSQL & "       WHEN '2' THEN SUBSTRING(REPLICATE('0', 14 - LEN(CAST(Fornecedor.nrCGCCPF AS BIGINT))) +"
        glbSQL = glbSQL & "                               CAST(ABS(CAST(Fornecedor.nrCGCCPF AS BIGINT)) AS VARCHAR (14)), 1, 2)"
        glbSQL = glbSQL & "                     + '.' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(Fornecedor.nrCGCCPF AS BIGINT))) +"
        glbSQL = glbSQL & "                                       CAST(ABS(CAST(Fornecedor.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 3, 3)"
        glbSQL = glbSQL & "                     + '.' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(Fornecedor.nrCGCCPF AS BIGINT))) +"
        glbSQL = glbSQL & "                                       CAST(ABS(CAST(Fornecedor.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 6, 3)"
        glbSQL = glbSQL & "                     + '/' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(Fornecedor.nrCGCCPF AS BIGINT))) +"
        glbSQL = glbSQL & "                                       CAST(ABS(CAST(Fornecedor.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 9, 4)"
        glbSQL = glbSQL & "                     + '-' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(Fornecedor.nrCGCCPF AS BIGINT))) +"
        glbSQL = glbSQL & "                                       CAST(ABS(CAST(Fornecedor.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 13, 2)"
        glbSQL = glbSQL & "       ELSE Fornecedor.nrDocumentoEstrangeiro"
        glbSQL = glbSQL & "       END AS numCGCCPF,"

        glbSQL = glbSQL & "       Fornecedor.cdFornecedor, "
        glbSQL = glbSQL & "       Fornecedor.nmFornecedor, "
        glbSQL = glbSQL & "       Fornecedor.nmFantasia, "
        glbSQL = glbSQL & "       ClassificacaoProposta.Lote,"
        glbSQL = glbSQL & "       ISNULL(INC_I.DESCRICAO_ITEM , '') AS dsItemObjeto, "
        ' The lot name prefers the price table's NM_LOTE, then the INSCON_ITEM lot description,
        ' then ''.
        glbSQL = glbSQL & "       CASE WHEN T.NM_LOTE IS NULL THEN ISNULL(INC_I.DESCRICAO_LOTE, '') ELSE T.NM_LOTE END AS nmLote,"

        glbSQL = glbSQL & "       ISNULL(INC_I.NUMERO_ITEM, 0) AS nrItem, "
        glbSQL = glbSQL & "       ISNULL(Produto.cdMaterial, 0) AS cdMaterial,"
        glbSQL = glbSQL & "       ISNULL(Produto.dsMaterial, '') AS dsMaterial,"
        glbSQL = glbSQL & "       ISNULL(Produto.daMaterial, '') AS daMaterial,"
        glbSQL = glbSQL & "       ISNULL(INC_I.DESCRICAO_ABREVIADA_ITEM , '') AS daItemObjeto,"

        glbSQL = glbSQL & "       ClassificacaoProposta.dtClassificacao,"
        glbSQL = glbSQL & "       ClassificacaoProposta.vlCotacaoProposta,"
        glbSQL = glbSQL & "       ClassificacaoProposta.vlCotacaoAnterior,"
        glbSQL = glbSQL & "       ISNULL(Produto.dsCaracteristica, '') AS dsCaracteristica,"
        glbSQL = glbSQL & "       ClassificacaoProposta.nrClassificacao,"

        glbSQL = glbSQL & "       ISNULL(TP.CD_TABELA, 0) AS CD_TABELA,"
        glbSQL = glbSQL & "       ISNULL(TP.DS_TABELA, '') AS DS_TABELA,"
        glbSQL = glbSQL & "       ClassificacaoProposta.VL_PERCENTUAL_PROPOSTA,"
        glbSQL = glbSQL & "       ClassificacaoProposta.VL_PERCENTUAL_ANTERIOR"

        glbSQL = glbSQL & "  FROM ClassificacaoProposta"
        glbSQL = glbSQL & " INNER JOIN Fornecedor"
        glbSQL = glbSQL & "    ON ClassificacaoProposta.cdFornecedor = Fornecedor.cdFornecedor"

        ' PROCESSOLICITATORIO is joined to supply its PKID, which is the process key that
        ' INSCON_ITEM uses.
        glbSQL = glbSQL & " LEFT JOIN PROCESSOLICITATORIO PL ON PL.dtAnoProcesso = ClassificacaoProposta.dtAnoProcesso  "
        glbSQL = glbSQL & " 									AND PL.cdTipoProcesso = ClassificacaoProposta.cdTipoProcesso  "
        glbSQL = glbSQL & " 									AND PL.nrProcesso = ClassificacaoProposta.nrProcesso 									 "

        ' Item descriptions come from INSCON_ITEM, matched on material, item, lot and that process
        ' PKID. Without a match, the description columns fall back to '' and nrItem to 0.
        glbSQL = glbSQL & " LEFT JOIN INSCON_ITEM INC_I ON INC_I.CODIGO_MATERIAL  = CLASSIFICACAOPROPOSTA.cdMaterial  "
        glbSQL = glbSQL & "     AND INC_I.NUMERO_ITEM = ClassificacaoProposta.nrItem   "
        glbSQL = glbSQL & "     AND INC_I.NUMERO_LOTE   = ClassificacaoProposta.Lote  "
        glbSQL = glbSQL & "     AND INC_I.ID_PROCESSOLICITATORIO = PL.PKID "


        glbSQL = glbSQL & "  LEFT JOIN Produto"
        glbSQL = glbSQL & "    ON ClassificacaoProposta.cdMaterial = Produto.cdMaterial"

        glbSQL = glbSQL & "  LEFT JOIN TABELA_PRECO_PROCESSO T"
        glbSQL = glbSQL & "    ON ClassificacaoProposta.FK_TABELA_PRECO_PROCESSO = T.PKID"
        glbSQL = glbSQL & "  LEFT JOIN TABELA_PRECO TP"
        glbSQL = glbSQL & "    ON T.FK_TABELA_PRECO = TP.PKID"

        glbSQL = glbSQL & " WHERE ClassificacaoProposta.dtAnoProcesso = " & pardtAnoProcesso
        glbSQL = glbSQL & "   AND ClassificacaoProposta.cdTipoProcesso = " & parcdTipoProcesso
        glbSQL = glbSQL & "   AND ClassificacaoProposta.nrProcesso = " & parNrProcesso

        ' This query filters on Ordem above 1, not on nrClassificacao as
        ' funSnapshot_OutrosClassificados does.
        glbSQL = glbSQL & "   AND ClassificacaoProposta.Ordem > 1"

        Return glbSQL
' Only the error path reaches this label; after the message the function returns Nothing.
trata:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

End Module
