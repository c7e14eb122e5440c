' Builds SQL for one procurement process, keyed by the class's DtAnoProcesso, NrProcesso and
' cdTipoProcesso, and reads or prints its results. Two functions return SQL text for a lot or item
' and leave running it to the caller: one lists the bidders, the other picks tie candidates by
' company size code. The check and total functions run their own queries. The two print routines
' load a report query into the shared snapshot matrix. Most queries switch between per-item prices
' and a discount-over-price-table mode through inMaiordescontoTabela or
' UtilizaDescontoSobreTabela, and the last routines copy a process from containers and keep
' cClasses as the list of fields added to cProcesso so they can be removed again.
Imports VBLibrary
Imports SULibrary
Imports System.Runtime.InteropServices
Imports System.Text
Imports [AS].Comum.modEnuProcessoLC

Partial Public Class clsProcessoLicitatorio
    Implements IProcesso

    ''' <summary>
    ''' Returns, without running it, the query listing the bidders of one lot with their proposal
    ''' value, winner and bid flags, classification, brand, size, priority code, legal
    ''' representative name and any disqualification. When inLancePorLote is set the whole lot is
    ''' one unit and parNrItem is ignored; otherwise the proposal, disqualification and tie-break
    ''' joins are all narrowed to that item.
    ''' </summary>
    Public Function CarregaFornecedoresLoteItem(parnrLote As Int32, parNrItem As Int32) As String
        Dim strSql As String
        Dim strCampoValorProposta As String = ""

        ' In discount mode the bid value is the percentage column, but it is still returned under
        ' the alias vlCotacaoProposta, so readers of the result use one column name in both modes.
        If inMaiordescontoTabela Then
            strCampoValorProposta = "VL_PERCENTUAL_PROPOSTA"
        Else
            strCampoValorProposta = "vlCotacaoProposta"
        End If

        strSql = "         SELECT p.cdFornecedor,"
        strSql = strSql & "       f.nmFornecedor,"
        strSql = strSql & "       pp." & strCampoValorProposta & " AS vlCotacaoProposta,"
        strSql = strSql & "       pp.inVencedor,"
        strSql = strSql & "       pp.inLancePregao,"
        strSql = strSql & "       pp.nrClassificacao,"
        strSql = strSql & "       pp.MarcaItemProposta,"
        strSql = strSql & "       p.cdPorteEmpresa,"
        strSql = strSql & "       TP.CODIGO AS CODIGO_TIPO_PRIORIDADE_FORNECEDOR,"
        strSql = strSql & "       (SELECT nmRepresentante FROM REPRESENTANTE WHERE cdRepresentante = P.cdRepLegal) AS nmRepLegal,"
        strSql = strSql & "       d.cdFornecedor AS cdFornecedorDesclassificado"
        strSql = strSql & "  FROM proponente p"
        strSql = strSql & " INNER JOIN TIPO_PRIORIDADE_FORNECEDOR TP ON TP.ID = P.ID_TIPO_PRIORIDADE_FORNECEDOR"
        strSql = strSql & "  LEFT JOIN Fornecedor f "
        strSql = strSql & "    ON f.cdFornecedor = p.cdFornecedor"
        strSql = strSql & "  LEFT JOIN (SELECT DISTINCT dtAnoProcesso, nrProcesso, cdtipoprocesso, lote, cdFornecedor, " & strCampoValorProposta & ","
        strSql = strSql & "                    inVencedor, inlancepregao, nrclassificacao, MarcaItemProposta "
        strSql = strSql & "               FROM propostapregao "
        ' Only per-item bidding filters the proposal subquery by item; in lot mode DISTINCT over
        ' columns without the item collapses a bidder's item rows that carry the same values into
        ' one row.
        If Not inLancePorLote Then strSql = strSql & "           WHERE nritemproposta = " & parNrItem
        strSql = strSql & "             ) pp "
        strSql = strSql & "    ON pp.dtAnoProcesso = p.dtAnoProcesso "
        strSql = strSql & "   AND pp.nrProcesso = p.nrProcesso "
        strSql = strSql & "   AND pp.cdTipoProcesso = p.cdTipoProcesso "
        strSql = strSql & "   AND pp.cdFornecedor = p.cdFornecedor "
        ' With per-item bidding the disqualification table is joined on the item below; in lot
        ' mode a DISTINCT subquery without the item gives one row per bidder and lot, so a
        ' disqualification on any item marks the bidder for the whole lot.
        If Not inLancePorLote Then
            strSql = strSql & " LEFT JOIN ItemDesclassificacao d "
        Else
            strSql = strSql & " LEFT JOIN (SELECT DISTINCT dtanoprocesso, cdtipoprocesso, nrprocesso, cdfornecedor, lote FROM itemdesclassificacao) d"
        End If
        strSql = strSql & "    ON d.dtAnoProcesso = p.dtAnoProcesso"
        strSql = strSql & "   AND d.nrProcesso = p.nrProcesso"
        strSql = strSql & "   AND d.cdFornecedor = p.cdFornecedor"
        strSql = strSql & "   AND d.lote = pp.lote "
        If Not inLancePorLote Then
            strSql = strSql & " AND d.nritem = " & parNrItem
        End If
        ' The tie-break table desempate supplies only invencedor, used as the second sort key; its
        ' item column is selected only when it is also joined on.
        strSql = strSql & "  LEFT JOIN (SELECT DISTINCT dtAnoProcesso, cdTipoProcesso, nrProcesso, cdFornecedor, Lote, " & If(Not inLancePorLote, " nrItem, ", "")
        strSql = strSql & "                    invencedor FROM desempate) de"
        strSql = strSql & "    ON de.dtAnoProcesso = p.dtAnoProcesso"
        strSql = strSql & "   AND de.nrProcesso = p.nrProcesso"
        strSql = strSql & "   AND de.cdtipoprocesso = p.cdtipoprocesso"
        strSql = strSql & "   AND de.cdFornecedor = p.cdFornecedor"
        strSql = strSql & "   AND de.lote = pp.lote "
        If Not inLancePorLote Then
            strSql = strSql & " AND de.nritem = " & parNrItem
        End If
        ' The filters on pp columns below discard bidders with no matching proposal row, so the
        ' LEFT JOIN to pp acts like an inner join in the result.
        strSql = strSql & " WHERE p.dtAnoProcesso = " & DtAnoProcesso
        strSql = strSql & "   AND p.nrProcesso = " & NrProcesso
        strSql = strSql & "   AND p.cdTipoProcesso = " & cdTipoProcesso
        strSql = strSql & "   AND pp.lote = " & parnrLote
        strSql = strSql & "   AND pp." & strCampoValorProposta & " > 0"
        ' A bidder is kept when it took part in the bidding ('S'), or when it did not ('N') but
        ' has a disqualification row; a bidder with 'N' and no disqualification is left out.
        strSql = strSql & "    AND ((pp.inLancePregao = 'S') OR (pp.inLancePregao = 'N' AND d.cdFornecedor is not null)) "
        ' Best value first: lowest price, or with DESC the highest discount percentage; equal
        ' values are then ordered by the desempate winner flag and by classification descending.
        ' Example: in price mode, bids of 90 and 85 list the 85 bidder first.
        strSql = strSql & " ORDER BY " & strCampoValorProposta & If(inMaiordescontoTabela, " DESC,", ",")
        strSql = strSql & "          de.invencedor, "
        strSql = strSql & "          pp.nrclassificacao DESC"

        Return strSql

    End Function

    ''' <summary>
    ''' Returns, without running it, a query of at most two rows for the tie check on a lot or item,
    ''' read from the current user's MAPACOMPARATIVO rows: the best candidate within the band if its
    ''' size code is 1, and the best present candidate with any other size code. The band is
    ''' measured from the last bid, or from parVlProposta when parLancesZerados says the bids were
    ''' zeroed.
    ''' </summary>
    Public Function CarregaEmpateFictoLoteItem(parnrLote As Int32, parNrItem As Int32, parVlUltimoLance As Decimal, Optional parLancesZerados As Boolean = False, Optional parVlProposta As Decimal = 0) As String
        Dim strSql As String
        Dim strValor As String = ""
        Dim strValorEmpateFictoMP123 As String = ""

        If inMaiordescontoTabela Then
            strValor = "VL_PERCENTUAL_PROPOSTA"
        Else
            strValor = "VLCOTACAOPROPOSTA"
        End If

        ' The reference value is formatted with a decimal point so it can be pasted straight into
        ' the SQL text.
        If parLancesZerados = True Then
            strValorEmpateFictoMP123 = modSUSQL.supConverteNumeroFormatoAmericano(parVlProposta)
        Else
            strValorEmpateFictoMP123 = modSUSQL.supConverteNumeroFormatoAmericano(parVlUltimoLance)
        End If

        ' The first candidate is taken with TOP 1 and its sort inside the derived table primeiro,
        ' and only afterwards is its size code tested, so a best candidate with another size code
        ' yields no row from this part rather than the next one with code 1.
        strSql = "SELECT * FROM ( "

        strSql = strSql & " SELECT * FROM ( "

        ' Size name and priority description come from inner joins, so a map row without a
        ' matching size or priority code is never a candidate.
        strSql = strSql & " SELECT top 1 CDFORNECEDOR, NMFORNECEDOR, " & strValor & " AS vlCotacaoProposta, PE.CDPORTEEMPRESA, PE.NMPORTEEMPRESA,TP.DESCRICAO AS DESCRICAO_PRIORIDADE, MP.MarcaItem"
        strSql = strSql & "   FROM MAPACOMPARATIVO MP"
        strSql = strSql & "   INNER JOIN PORTEEMPRESA PE ON MP.CDPORTEEMPRESA = PE.CDPORTEEMPRESA "
        strSql = strSql & "  INNER JOIN TIPO_PRIORIDADE_FORNECEDOR TP ON TP.CODIGO = MP.CODIGO_TIPO_PRIORIDADE_FORNECEDOR	 "
        strSql = strSql & "  WHERE MP.DTANOPROCESSO = " & DtAnoProcesso
        strSql = strSql & "    AND MP.NRPROCESSO = " & NrProcesso
        strSql = strSql & "    AND MP.CDTIPOPROCESSO = " & cdTipoProcesso
        strSql = strSql & "    AND MP.CDTIPOMODALIDADE = " & cdTipoModalidade
        strSql = strSql & "    AND MP.LOTE = " & parnrLote
        If Not inLancePorLote Then
            strSql = strSql & " AND MP.NRITEM = " & parNrItem
        End If
        ' Only rows built for the current user (glbCdUsuario) are read from the comparison map.
        strSql = strSql & "    AND MP.CDUSUARIO = " & glbCdUsuario
        ' The first part always uses a 5% band. Price mode keeps positive values up to reference ×
        ' 1.05, so a last bid of 100.00 admits up to 105.00; discount mode keeps percentages of at
        ' least reference / 1.05, so a reference of 21.00 admits 20.00 and above.
        If inMaiordescontoTabela Then
            strSql &= " AND MP." & strValor & " >= (" & strValorEmpateFictoMP123 & " / 1.05)"
        Else
            strSql &= " AND MP." & strValor & " > 0 AND " & strValor & " <= (" & strValorEmpateFictoMP123 & " * 1.05)"
        End If
        strSql = strSql & "  ORDER BY MP." & strValor & If(inMaiordescontoTabela, " DESC", String.Empty)
        strSql = strSql & ") primeiro"
        strSql = strSql & " WHERE primeiro.cdporteempresa = 1 "
        strSql = strSql & " UNION ALL "
        ' Second candidate: only bidders present in LISTAPRESENCA with INPRESENCA = -1 and a size
        ' code other than 1.
        strSql = strSql & " SELECT top 1 MP.CDFORNECEDOR, MP.NMFORNECEDOR, MP." & strValor & " AS vlCotacaoProposta, PE.CDPORTEEMPRESA, PE.NMPORTEEMPRESA,TP.DESCRICAO AS DECRICAO_PRIORIDADE, MP.MarcaItem  "
        strSql = strSql & "   FROM MAPACOMPARATIVO MP "
        strSql = strSql & "  INNER JOIN PORTEEMPRESA PE ON MP.CDPORTEEMPRESA = PE.CDPORTEEMPRESA "
        strSql = strSql & "  INNER JOIN TIPO_PRIORIDADE_FORNECEDOR TP ON TP.CODIGO = MP.CODIGO_TIPO_PRIORIDADE_FORNECEDOR"
        strSql = strSql & "  INNER JOIN LISTAPRESENCA LP"
        strSql = strSql & "     ON MP.DTANOPROCESSO = LP.DTANOPROCESSO"
        strSql = strSql & "    And MP.NRPROCESSO = LP.NRPROCESSO"
        strSql = strSql & "    And MP.CDTIPOMODALIDADE  = LP.CDTIPOMODALIDADE "
        strSql = strSql & "    And MP.CDFORNECEDOR = LP.CDFORNECEDOR"
        strSql = strSql & "  WHERE MP.DTANOPROCESSO = " & DtAnoProcesso
        strSql = strSql & "    And MP.NRPROCESSO = " & NrProcesso
        strSql = strSql & "    And MP.CDTIPOPROCESSO = " & cdTipoProcesso
        strSql = strSql & "    And MP.CDTIPOMODALIDADE = " & cdTipoModalidade
        strSql = strSql & "    And MP.LOTE = " & parnrLote
        If Not inLancePorLote Then
            strSql = strSql & " And MP.NRITEM = " & parNrItem
        End If
        strSql = strSql & "    And LP.INPRESENCA = -1"
        strSql = strSql & "    And MP.CDUSUARIO = " & glbCdUsuario
        strSql = strSql & "    And MP.cdPorteEmpresa <> 1 "

        ' Here the band depends on each bidder's priority code through
        ' MontaSqlPercentualEmpateFicto: 1.05 for code 1, 1.10 for any other. Example: with a last
        ' bid of 100.00, a code-2 bidder at 108.00 qualifies and a code-1 bidder at 108.00 does
        ' not.
        If inMaiordescontoTabela Then
            strSql &= String.Format(" And MP.{0}  >= ({1} / {2})", strValor, strValorEmpateFictoMP123, MontaSqlPercentualEmpateFicto())
        Else
            strSql &= String.Format(" And MP.{0} > 0 And MP.{1} <= ({2} * {3})", strValor, strValor, strValorEmpateFictoMP123, MontaSqlPercentualEmpateFicto())
        End If

        ' Ranks bidders whose priority code is not 1 ahead of those with code 1 (rank 1 before
        ' rank 2), then by best value.
        strSql &= String.Format(" ORDER BY CASE TP.CODIGO WHEN {0} THEN 2 ELSE 1 END", CShort(1))
        strSql = strSql & "      ,MP." & strValor & If(inMaiordescontoTabela, " DESC", String.Empty)

        strSql &= ") empateficto"

        Return strSql

    End Function

    ''' <summary>
    ''' Returns a SQL CASE on MP.CODIGO_TIPO_PRIORIDADE_FORNECEDOR giving 1.05 for code 1 and 1.10
    ''' otherwise, so it only fits a query where MAPACOMPARATIVO is aliased MP. The line breaks
    ''' added by AppendLine are plain whitespace inside the SQL.
    ''' </summary>
    Private Function MontaSqlPercentualEmpateFicto() As String
        Dim sql As New StringBuilder

        sql.AppendLine(" CASE MP.CODIGO_TIPO_PRIORIDADE_FORNECEDOR ")
        sql.AppendLine(String.Format("  WHEN {0} THEN 1.05 ", CShort(1)))
        sql.AppendLine("  ELSE 1.10 END")

        Return sql.ToString

    End Function

    ''' <summary>
    ''' Tells whether at least one MANUTENCAO_VIGENCIA_CREDENCIAMENTO row exists for the year and
    ''' number of the process loaded in cProcesso; the process type is not part of the filter.
    ''' </summary>
    Public Function TemManutVigencia() As Boolean
        Dim strSql As String = "Select TOP 1 dt_Ano_Processo FROM MANUTENCAO_VIGENCIA_CREDENCIAMENTO"
        Dim lfRet As Boolean = False
        Dim rs As DAORecordset

        strSql = strSql & " WHERE dt_Ano_Processo = " & cProcesso.FieldByName("DTANOPROCESSO").Value
        strSql = strSql & " And nr_Processo = " & cProcesso.FieldByName("NRPROCESSO").Value

        ' supCreateRecordset is used as returning False on success: rs is read and closed only
        ' then, and on failure the result stays False.
        If Not supCreateRecordset(strSql, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rs) Then
            If Not rs.EOF Then
                lfRet = True
            End If
            rs.Close()
        End If

        Return lfRet

    End Function


    ''' <summary>
    ''' Verificar se existem fornecedores pendentes de habilitação no processo
    ''' </summary>
    ''' <param name="parVerificarVencedor">Verificar se existe fornecedor pendente de habilitação e é vencedor? Default verdadeiro</param>
    ''' <param name="parCdFornecedor">Verificar por fornecedor específico? Default 0.</param>
    Public Function TemVencendorPendente(Optional parVerificarVencedor As Boolean = True, Optional parCdFornecedor As Integer = 0) As Boolean
        ' Counts rows rather than inspecting them: any proposal of the process whose bidder has
        ' habilitation status 'P', within the optional filters, makes the result True.
        Dim rs As DAORecordset
        Dim sql As String = String.Empty

        ' Stays False if the query fails, because the function exits before assigning again.
        TemVencendorPendente = False

        sql &= "Select P.cdFornecedor,"
        sql &= "       PN.inHabilitacao,"
        sql &= "       P.invencedor"
        sql &= "  FROM PROPOSTA P"
        sql &= " INNER JOIN PROPONENTE PN"
        sql &= "    On P.dtAnoProcesso = PN.dtAnoProcesso"
        sql &= "   And P.cdTipoProcesso = PN.cdTipoProcesso"
        sql &= "   And P.nrProcesso = PN.nrProcesso"
        sql &= "   And P.cdfornecedor = PN.cdfornecedor"
        ' The 'P' status test sits in the INNER JOIN condition, so proposals of bidders with any
        ' other status are dropped just as a WHERE filter would drop them.
        sql &= "   And PN.inHabilitacao = 'P'"
        sql &= " WHERE P.dtAnoProcesso = " & DtAnoProcesso
        sql &= "   AND P.cdTipoProcesso = " & cdTipoProcesso
        sql &= "   AND P.nrProcesso = " & NrProcesso
        If parVerificarVencedor Then
            sql &= "   AND P.inVencedor = 'S'"
        End If
        ' Zero, the default, means every bidder of the process is checked.
        If parCdFornecedor <> 0 Then
            sql &= "   AND P.cdFornecedor = " & parCdFornecedor
        End If

        ' A True return from supCreateRecordset signals failure; the function then exits with
        ' False and has no recordset to close.
        If supCreateRecordset(sql, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rs) Then Exit Function

        TemVencendorPendente = (rs.RecordCount > 0)

        rs.Close()

    End Function

    ''' <summary>
    ''' Returns the total value of one ata (pDtAnoAta, pNrAta), or 0 when the query returns no row.
    ''' In price-table mode it sums the estimated value of each price-table lot the ata rows point
    ''' to; otherwise it sums, per ata item, the product of proposal price and adjudicated quantity
    ''' built by clsSQL.CastAsDecMultiplyRound.
    ''' </summary>
    Public Function ValorTotalAta(ByVal pDtAnoAta As Int16, ByVal pNrAta As Int32) As Decimal

        Dim SQL As String = ""
        Dim cAta As New clsContainer
        ValorTotalAta = 0

        If UtilizaDescontoSobreTabela Then

            SQL = "SELECT SUM(TPP.VL_ESTIMADO) AS TOTAL "
            SQL += " FROM ATA "
            SQL += " INNER JOIN TABELA_PRECO_PROCESSO TPP ON ATA.dtAnoProcesso = TPP.DT_ANO_PROCESSO "
            SQL += "                                     AND ATA.nrProcesso = TPP.NR_PROCESSO "
            SQL += "                                     AND ATA.cdTipoProcesso = TPP.CD_TIPO_PROCESSO "
            SQL += "                                     AND ATA.Lote = TPP.NR_LOTE "
            SQL += "                                     AND ATA.FK_TABELA_PRECO_PROCESSO = TPP.PKID "


        Else

            SQL = "SELECT SUM(" & Global.[AS].Comum.clsSQL.CastAsDecMultiplyRound("PROPOSTA.VLCOTACAOPROPOSTA", "PROPOSTA.QTITEMADJUDICADO", 2) & ") AS TOTAL"
            SQL += " FROM ATA "
            SQL += " INNER JOIN PROPOSTA ON ATA.dtAnoProcesso = PROPOSTA.dtAnoProcesso "
            SQL += "                    AND ATA.nrProcesso = PROPOSTA.nrProcesso "
            SQL += "                    AND ATA.cdTipoProcesso = PROPOSTA.cdTipoProcesso "
            SQL += "                    AND ATA.Lote = PROPOSTA.Lote "
            SQL += "                    AND ATA.nrItem = PROPOSTA.nrItemProposta "
            ' An ata row with a supplier code above 0 takes that supplier's proposal; a row with
            ' code 0 takes whichever proposals are marked as winners for the item.
            SQL += "                    AND ( (ATA.cdFornecedor > 0 AND ATA.cdFornecedor = PROPOSTA.cdFornecedor) "
            SQL += "                          OR"
            SQL += "                          (ATA.cdFornecedor = 0 AND PROPOSTA.inVencedor = 'S') "
            SQL += "                        ) "

        End If
        ' Both branches share this filter and grouping, so each query yields at most one row, with
        ' the column TOTAL.
        SQL = SQL & " WHERE ATA.DTANOATA = " & pDtAnoAta
        SQL = SQL & "   AND ATA.NRATA = " & pNrAta
        SQL += " GROUP BY ATA.DTANOATA, ATA.NRATA"
        cAta.LoadFromSQL(SQL)
        If Not cAta.EOF Then
            ValorTotalAta = cAta.FieldByName("TOTAL").Value
        End If

        cAta = Nothing

    End Function

    ''' <summary>
    ''' When query 26 is enabled, builds the item list of a process for printing and loads it into
    ''' the shared snapshot matrix. Ordinary processes list ITEMOBJETO items with product, unit and
    ''' managing unit data; price-table processes list TABELA_PRECO_PROCESSO lots under the same
    ''' leading column names, filling the item columns they lack with constants.
    ''' </summary>
    Public Sub ImprimeItemObjeto(ByVal pardtAnoProcesso As Int16, ByVal parNrProcesso As Int32, ByVal parcdTipoProcesso As Short)

        Dim strSql As String = ""
        Dim ProcessoUtilizaTabela As Boolean

        If supUtilizaQuery(26) Then

            ' If the class already has a current process record, its own discount flag is used;
            ' otherwise the flag is looked up for the process given by the parameters.
            If Not EOF Then
                ProcessoUtilizaTabela = inMaiordescontoTabela
            Else
                ProcessoUtilizaTabela = funVerificaProcessoUtilizaDescontoSobreTabela(pardtAnoProcesso, parNrProcesso, parcdTipoProcesso)
            End If

            strSql = String.Empty

            If Not ProcessoUtilizaTabela Then
                strSql = strSql & "SELECT ITEMOBJETO.dtAnoProcesso,"
                strSql = strSql & "       ITEMOBJETO.cdTipoProcesso,"
                strSql = strSql & "       ITEMOBJETO.nrProcesso,"
                strSql = strSql & "       ITEMOBJETO.nrItem,"
                strSql = strSql & "       ITEMOBJETO.daItemObjeto,"
                strSql = strSql & "       ITEMOBJETO.dsItemObjeto,"
                strSql = strSql & "       PRODUTO.daMaterial,"
                strSql = strSql & "       ITEMOBJETO.qtItemObjeto,"
                strSql = strSql & "       UNIDADEMEDIDA.sgUnidadeMedida,"
                strSql = strSql & "       ITEMOBJETO.vlCotacaoItem,"
                strSql = strSql & "       ITEMOBJETO.dsPrazoExecucaoItem,"
                strSql = strSql & "       " & Global.[AS].Comum.clsSQL.CastAsDecMultiplyRound("ITEMOBJETO.qtItemObjeto", "ITEMOBJETO.vlCotacaoItem", 2) & " AS vlCotacaoTotalItem,"
                strSql = strSql & "       PRODUTO.dsMaterial,"
                strSql = strSql & "       ITEMOBJETO.Lote,"
                strSql = strSql & "       ITEMOBJETO.nmLote,"
                strSql = strSql & "       ITEMOBJETO.cdMaterial,"
                strSql = strSql & "       ITEMOBJETO.qtMinima,"
                strSql = strSql & "       ITEMOBJETO.vlLimiteLances,"
                strSql = strSql & "       PRODUTO.dsCaracteristica,"
                ' Pads the managing unit code to four digits, so 7 becomes '0007'.
                strSql = strSql & "       RIGHT('0000' + CAST(UG.cdUnidadeGestora AS VARCHAR), 4) AS cdUnidadeGestora,"
                strSql = strSql & "       UG.dsUnidadeGestora,"

                'Tabela de preço - Informações para geração do novo formulário 
                strSql = strSql & "       0 AS CD_TABELA,"
                strSql = strSql & "       '' AS DS_TABELA,"
                strSql = strSql & "       '' AS DS_ORGAO,"
                strSql = strSql & "       0 AS VL_ESTIMADO,"
                strSql = strSql & "       '' AS DT_INICIO_VIGENCIA,"
                strSql = strSql & "       '' AS DT_FINAL_VIGENCIA,"

                ' TP_QUANTIDADE is turned into a label: 0 gives 'Mensal', any other value
                ' 'Vigência do Credenciamento'.
                strSql = strSql & "       CASE WHEN ITEMOBJETO.TP_QUANTIDADE = 0 THEN"
                strSql = strSql & "            'Mensal'"
                strSql = strSql & "       ELSE 'Vigência do Credenciamento'"
                strSql = strSql & "       END AS TP_QUANTIDADE,"
                strSql = strSql & "       ITEMOBJETO.QT_MINIMAITEM,"
                strSql = strSql & "       ITEMOBJETO.QT_MAXIMAITEM,"
                strSql = strSql & "       ITEMOBJETO.DT_REFERENCIA_VALOR_ESTIMADO,"
                strSql = strSql & "       ITEMOBJETO.PC_BDI_ESTIMADO,"
                strSql = strSql & "       ITEMOBJETO.PC_ENCARGO_SOCIAL_ESTIMADO,"
                strSql = strSql & "       ITEMOBJETO.CD_FONTE_REFERENCIA,"
                strSql = strSql & "       FR.DS_FONTE_REFERENCIA,"

                ' Only when glbUF is 'SC' is the exclusivity label computed: the item's INLC123_06
                ' wins when set, a NULL or empty item flag falls back to the process flag, and 'N'
                ' (or a NULL process flag) means not exclusive while any other value means
                ' exclusive. Other states get an empty string in the same column.
                If Global.[AS].Comum.modXLIB.glbUF.Value = "SC" Then
                    strSql = strSql & "       CASE WHEN (ITEMOBJETO.INLC123_06 IS NULL OR ITEMOBJETO.INLC123_06 = '') THEN"
                    strSql = strSql & "            CASE WHEN (PROCESSOLICITATORIO.INLC123_06 IS NULL OR PROCESSOLICITATORIO.INLC123_06 = 'N') THEN"
                    strSql = strSql & "                 'Item não Exclusivo'"
                    strSql = strSql & "            ELSE"
                    strSql = strSql & "                 'Item Exclusivo'"
                    strSql = strSql & "            END"
                    strSql = strSql & "       ELSE"
                    strSql = strSql & "            CASE WHEN ITEMOBJETO.INLC123_06 = 'N' THEN"
                    strSql = strSql & "                 'Item não Exclusivo'"
                    strSql = strSql & "            ELSE"
                    strSql = strSql & "                 'Item Exclusivo'"
                    strSql = strSql & "            END"
                    strSql = strSql & "       END "
                Else
                    strSql = strSql & " '' "
                End If
                strSql = strSql & " AS INLC123_06 "

                strSql = strSql & "  FROM ITEMOBJETO"
                ' LEFT JOIN, so items without a reference source still print, with a null source
                ' description.
                strSql = strSql & "  LEFT JOIN FONTE_REFERENCIA_VALOR_ESTIMADO_TCE AS FR"
                strSql = strSql & "    ON FR.PKID = ITEMOBJETO.FK_FONTE_REFERENCIA"
                strSql = strSql & " INNER JOIN PRODUTO"
                strSql = strSql & "    ON Produto.cdmaterial = ITEMOBJETO.cdmaterial"
                strSql = strSql & " INNER JOIN UNIDADEMEDIDA"
                strSql = strSql & "    ON UNIDADEMEDIDA.cdUnidadeMedida = PRODUTO.cdUnidadeMedida"
                strSql = strSql & " INNER JOIN PROCESSOLICITATORIO"
                strSql = strSql & "    ON ITEMOBJETO.dtAnoProcesso = PROCESSOLICITATORIO.dtAnoProcesso"
                strSql = strSql & "   AND ITEMOBJETO.cdTipoProcesso = PROCESSOLICITATORIO.cdTipoProcesso"
                strSql = strSql & "   AND ITEMOBJETO.nrProcesso = PROCESSOLICITATORIO.nrProcesso"
                strSql = strSql & " INNER JOIN UNIDADEGESTORA UG"
                strSql = strSql & "    ON UG.cdUnidadeGestora = PROCESSOLICITATORIO.cdUnidadeGestora"
                ' Picks the managing unit row of the latest year not after the process year, so a
                ' unit row dated after the process is never used.
                strSql = strSql & "   AND UG.dtAno = (SELECT MAX(UG2.DTANO) FROM UNIDADEGESTORA UG2"
                strSql = strSql & "                    WHERE UG2.cdUnidadeGestora = UG.cdUnidadeGestora"
                strSql = strSql & "                      AND UG2.dtAno <= " & pardtAnoProcesso & ")"
                strSql = strSql & " WHERE ITEMOBJETO.dtAnoProcesso = " & pardtAnoProcesso
                strSql = strSql & "   AND ITEMOBJETO.nrProcesso = " & parNrProcesso
                strSql = strSql & "   AND ITEMOBJETO.cdTipoProcesso = " & parcdTipoProcesso
                strSql = strSql & " ORDER BY ITEMOBJETO.Lote, ITEMOBJETO.nrItem"
            Else
                ' Each price-table lot becomes one line: its sequence number is returned as the
                ' item number, its percentage as both unit and total value, and its quantity is
                ' fixed at 1.
                strSql = strSql & "SELECT TPP.DT_ANO_PROCESSO AS dtAnoProcesso,"
                strSql = strSql & "       TPP.CD_TIPO_PROCESSO AS cdTipoProcesso,"
                strSql = strSql & "       TPP.NR_PROCESSO AS nrProcesso,"
                strSql = strSql & "       TPP.NR_SEQUENCIA AS nrItem,"
                strSql = strSql & "       TP.DS_TABELA AS daItemObjeto,"
                strSql = strSql & "       TP.DS_TABELA AS dsItemObjeto,"
                strSql = strSql & "       0 AS daMaterial,"
                strSql = strSql & "       1 AS qtItemObjeto,"
                strSql = strSql & "       '' AS sgUnidadeMedida,"
                strSql = strSql & "       TPP.VL_PERCENTUAL AS vlCotacaoItem,"
                strSql = strSql & "       '' AS dsPrazoExecucaoItem,"
                strSql = strSql & "       TPP.VL_PERCENTUAL AS vlCotacaoTotalItem,"
                strSql = strSql & "       TP.DS_TABELA AS dsMaterial,"
                strSql = strSql & "       TPP.NR_LOTE AS Lote,"
                strSql = strSql & "       TPP.NM_LOTE AS nmLote,"
                strSql = strSql & "       0 AS cdMaterial,"
                strSql = strSql & "       0 AS qtMinima,"
                strSql = strSql & "       TPP.VL_LIMITE_LANCES AS vlLimiteLances,"
                strSql = strSql & "       '' AS dsCaracteristica,"
                strSql = strSql & "       RIGHT('0000' + CAST(UG.cdUnidadeGestora AS VARCHAR), 4) AS cdUnidadeGestora,"
                strSql = strSql & "       UG.dsUnidadeGestora,"


                'Tabela de preço - Informações para geração do novo formulário 
                strSql = strSql & "       TP.CD_TABELA,"
                strSql = strSql & "       TP.DS_TABELA,"
                strSql = strSql & "       TP.DS_ORGAO,"
                strSql = strSql & "       TPP.VL_ESTIMADO,"
                strSql = strSql & "       TP.DT_INICIO_VIGENCIA,"
                strSql = strSql & "       TP.DT_FINAL_VIGENCIA,"
                'manter essas colunas para cumprir o DAO
                strSql = strSql & "       '' AS TP_QUANTIDADE,"
                strSql = strSql & "       0 AS QT_MINIMAITEM,"
                strSql = strSql & "       0 AS QT_MAXIMAITEM,"
                ' Price-table lines have no item flag, so in 'SC' only the process flag decides
                ' the exclusivity label.
                If Global.[AS].Comum.modXLIB.glbUF.Value = "SC" Then
                    strSql = strSql & "       CASE WHEN (PROCESSOLICITATORIO.INLC123_06 IS NULL OR PROCESSOLICITATORIO.INLC123_06 = 'N') THEN"
                    strSql = strSql & "         'Item não Exclusivo'"
                    strSql = strSql & "       ELSE"
                    strSql = strSql & "         'Item Exclusivo'"
                    strSql = strSql & "       END "
                Else
                    strSql = strSql & " '' "
                End If

                strSql = strSql & " AS INLC123_06 "

                strSql = strSql & "  FROM TABELA_PRECO_PROCESSO TPP"
                strSql = strSql & " INNER JOIN PROCESSOLICITATORIO"
                strSql = strSql & "    ON TPP.DT_ANO_PROCESSO = PROCESSOLICITATORIO.dtAnoProcesso"
                strSql = strSql & "   AND TPP.NR_PROCESSO = PROCESSOLICITATORIO.nrProcesso"
                strSql = strSql & "   AND TPP.CD_TIPO_PROCESSO = PROCESSOLICITATORIO.cdTipoProcesso"
                strSql = strSql & " INNER JOIN TABELA_PRECO TP"
                strSql = strSql & "    ON TP.PKID = TPP.FK_TABELA_PRECO"
                strSql = strSql & " INNER JOIN UNIDADEGESTORA UG"
                strSql = strSql & "    ON UG.cdUnidadeGestora = PROCESSOLICITATORIO.cdUnidadeGestora"
                strSql = strSql & "   AND UG.dtAno = (SELECT MAX(UG2.DTANO) FROM UNIDADEGESTORA UG2"
                strSql = strSql & "                    WHERE UG2.cdUnidadeGestora =  UG.cdUnidadeGestora"
                strSql = strSql & "                      AND UG2.dtAno <= " & pardtAnoProcesso & ")"
                strSql = strSql & " WHERE TPP.DT_ANO_PROCESSO = " & pardtAnoProcesso
                strSql = strSql & "   AND TPP.NR_PROCESSO = " & parNrProcesso
                strSql = strSql & "   AND TPP.CD_TIPO_PROCESSO = " & parcdTipoProcesso
                strSql = strSql & " ORDER BY TPP.NR_LOTE, TPP.NR_SEQUENCIA"

            End If
            ' Loads the rows into the shared matrix sized through UBoundGlbMatrizSnapShot; the sub
            ' ends here whether or not the load succeeds.
            If Not supCreateRecordsetMatrizSnapshot(strSql, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, UBoundGlbMatrizSnapShot) Then Exit Sub

        End If

    End Sub

    ''' <summary>
    ''' When query 132 is enabled, loads the price-table lots of a process, matched only by year and
    ''' number, into the shared snapshot matrix for printing.
    ''' </summary>
    Public Sub ImprimeTabelaPrecoProcesso(ByVal pardtAnoProcesso As Int16, ByVal parNrProcesso As Int32)

        If supUtilizaQuery(132) Then

            ' IN_FRACASSADO is returned as 'N' when 0 and 'S' for any other value.
            If Not supCreateRecordsetMatrizSnapshot(String.Empty &
                                                "SELECT TPP.DT_ANO_PROCESSO," &
                                                "       TPP.NR_PROCESSO," &
                                                "       TP.CD_TABELA," &
                                                "       TP.DS_TABELA," &
                                                "       TPP.NR_LOTE," &
                                                "       TPP.NM_LOTE," &
                                                "       TPP.VL_PERCENTUAL," &
                                                "       TPP.VL_ESTIMADO," &
                                                "       TP.DT_INICIO_VIGENCIA," &
                                                "       TP.DT_FINAL_VIGENCIA," &
                                                "       CASE WHEN TPP.IN_FRACASSADO = 0 THEN 'N' ELSE 'S' END AS IN_FRACASSADO," &
                                                "       TPP.VL_LIMITE_LOTE," &
                                                "       TPP.VL_LIMITE_LANCES" &
                                                "  FROM TABELA_PRECO_PROCESSO TPP " &
                                                " INNER JOIN TABELA_PRECO TP " &
                                                "    ON TPP.FK_TABELA_PRECO = TP.PKID " &
                                                " WHERE TPP.DT_ANO_PROCESSO = " & pardtAnoProcesso &
                                                "   AND TPP.NR_PROCESSO = " & parNrProcesso,
                                                0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, UBoundGlbMatrizSnapShot) Then Exit Sub

        End If

    End Sub

    ''' <summary>
    ''' Adds a text field named parNome to cProcesso and records the name in cClasses, the list that
    ''' subRemoveClasses later walks and passes to RemoveClasse.
    ''' </summary>
    Private Sub subAdicionaClasse(ByVal parNome As String)

        cProcesso.AddField(parNome, SULibrary.enuContainerDataType.CTString)
        cClasses.Insert()
        cClasses.FieldByName("NOME").Value = parNome

    End Sub

    ''' <summary>
    ''' Loads the process and its info from the given containers instead of querying them, and
    ''' stores whether the process was found.
    ''' </summary>
    Public Sub InicializaPorContainer(ByVal parProcesso As clsContainer, ByVal parInfoProcesso As clsContainer, ByVal parProcessoEncontrado As Boolean, Optional ByVal parRecarregarClasses As Boolean = False)

        cProcesso.LoadFromContainer(parProcesso, "", False)
        cInfoProcesso.LoadFromContainer(parInfoProcesso, "", False)
        glfProcessoEncontrado = parProcessoEncontrado

        'Caso exista agrupamentos, então devemos limpar as classes criadas e armazenadas dentro do processo licitatório
        'pois após as classes serem deletadas é inserido todos os agrupamentos do processo licitatório com as classes atuais
        If parRecarregarClasses Then

            subRemoveClasses()

        End If

    End Sub

    ''' <summary>
    ''' Passes every name recorded in cClasses to RemoveClasse and deletes its row, leaving cClasses
    ''' empty when no error occurs.
    ''' </summary>
    Private Sub subRemoveClasses()

        Dim strNome As String

        Try

            cClasses.MoveFirst()

            ' The loop has no MoveNext; it relies on cClasses.Delete leaving the following row
            ' current, and stops at EOF.
            Do While Not cClasses.EOF

                strNome = cClasses.FieldByName("NOME").Value
                RemoveClasse(strNome)
                ' Deleting only after RemoveClasse keeps the name listed if RemoveClasse throws.
                cClasses.Delete()

            Loop

        Catch ex As Exception

            ' Any error stops the loop and is shown in a critical message box; names not yet
            ' processed stay in cClasses.
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

        End Try

    End Sub
End Class
