' Builds T-SQL query text for the pregão views as plain strings; nothing here opens a connection
' or runs a query. Each Shared function takes the process key (year, number and type) and writes
' it into its WHERE clauses as numeric text. SqlViewQueryPPHabilitacao nests the supplier and
' disqualified-supplier queries as derived tables, and SqlViewQueryPPRateioLotes nests
' SqlViewQueryPPValorLotes, so changing an inner query's column names or row count changes the
' outer one. Two flags shape the text. pInMaiordescontoTabela swaps value columns for percentage
' columns and item data for price-table data, and pInLancePorLote drops item-level matching of
' bids.
Imports [AS].Comum

Public Class clsViewsPregao
    ''' <summary>
    ''' Returns rows per winning supplier and lot with the price to use for them: the supplier's
    ''' winning bid when one exists, otherwise its proposal price. SqlViewQueryPPRateioLotes nests
    ''' this result as qry, joins it only on Lote, and reads its cdFornecedor and vlCotacaoProposta
    ''' columns.
    ''' </summary>
    Public Shared Function SqlViewQueryPPValorLotes(pDtAnoProcesso As Short,
                                                    pNrProcesso As Integer,
                                                    pCdTipoProcesso As Short,
                                                    pInMaiordescontoTabela As Boolean,
                                                    pInLancePorLote As Boolean) As String
        Dim coluna_preco_lance As String = ""
        Dim coluna_preco_proposta As String = ""

        Dim sql As String = String.Empty

        ' In discount mode both the bid and the proposal columns become percentages, so every
        ' later comparison and ORDER BY works on percentages; otherwise they work on money values.
        If pInMaiordescontoTabela = True Then
            coluna_preco_lance = "VL_PERCENTUAL_LANCE"
            coluna_preco_proposta = "VL_PERCENTUAL_PROPOSTA"
        Else
            coluna_preco_lance = "vlLance"
            coluna_preco_proposta = "vlCotacaoProposta"
        End If

        ' No item column is selected, so DISTINCT collapses the item-level rows of a lot that end
        ' up with the same lot name, supplier and price.
        sql += "SELECT DISTINCT p.Lote,"
        If pInMaiordescontoTabela Then
            sql += "    T.NM_LOTE,"
        Else
            sql += "    io.nmLote,"
        End If
        sql += "       p.cdFornecedor,"
        sql += "       f.nmFornecedor,"
        ' plt only joins rows flagged INVENCEDOR = -1. When no such row exists its column is NULL,
        ' NULL <> 0 is not true, and the ELSE branch supplies the proposal price. A zero bid also
        ' falls through to the proposal.
        sql += "          (CASE WHEN plt." & coluna_preco_lance & "  <> 0 THEN "
        sql += "               (select top 1 PLT2." & coluna_preco_lance

        sql += "                from PregaoLancesTemp PLT2"

        sql += "                where PLT2.dtAnoProcesso = P.dtAnoProcesso"
        sql += "                  and PLT2.cdTipoProcesso = P.cdTipoProcesso"
        sql += "                  and PLT2.nrProcesso = P.nrProcesso"
        sql += "                  and PLT2.cdFornecedor = P.cdFornecedor"
        sql += "                  and PLT2.Lote = P.Lote"
        ' With bids per lot the bid is looked up for the whole lot. With bids per item it must
        ' also match the proposal's item number, the same rule the plt join below applies.
        If pInLancePorLote = False Then
            sql += "              and PLT2.nrItem = P.nrItemProposta"
        End If


        ' Puts the best bid first for TOP 1. In discount mode the highest percentage wins, so 5
        ' and 8 give 8. Otherwise zero bids are skipped and the lowest value wins, so 100, 95 and
        ' 0 give 95.
        If pInMaiordescontoTabela = True Then
            sql += "                order by PLT2." & coluna_preco_lance & " desc)"
        Else
            sql += "                AND PLT2.VLLANCE > 0"
            sql += "                order by PLT2." & coluna_preco_lance & ")"
        End If

        sql += "           ELSE"
        ' The fallback reads the supplier's proposal for the same lot and item, ordered the same
        ' way as the bids so TOP 1 again takes the best value if several rows match.
        sql += "               (select top 1 PP." & coluna_preco_proposta
        sql += "                from PropostaPregao PP"
        sql += "                where PP.dtAnoProcesso = P.dtAnoProcesso"
        sql += "                  and PP.cdTipoProcesso = P.cdTipoProcesso"
        sql += "                  and PP.nrProcesso = P.nrProcesso"
        sql += "                  and PP.cdFornecedor = P.cdFornecedor"
        sql += "                  and PP.Lote = P.Lote"
        sql += "                  and PP.nrItemProposta = P.nrItemProposta"

        If pInMaiordescontoTabela = True Then
            sql += "                order by PP." & coluna_preco_proposta & " desc) "
            sql &= "END) as vlCotacaoProposta"
        Else
            sql += "                order by PP." & coluna_preco_proposta & ") "
            sql &= "END) as vlCotacaoProposta"
        End If

        sql += "  FROM proposta p"

        sql += "  LEFT JOIN propostapregao pp"
        sql += "    ON pp.dtAnoProcesso = p.dtAnoProcesso"
        sql += "   AND pp.nrProcesso = p.nrProcesso"
        sql += "   AND pp.cdTipoProcesso = p.cdTipoProcesso"
        sql += "   AND pp.cdFornecedor = p.cdFornecedor"
        sql += "   AND pp.lote = p.lote"
        sql += "   AND pp.nritemproposta = p.nritemproposta"

        sql += "  LEFT JOIN pregaolancestemp plt"
        sql += "    ON plt.dtAnoProcesso = p.dtAnoProcesso"
        sql += "   AND plt.nrProcesso = p.nrProcesso"
        sql += "   AND plt.cdTipoProcesso = p.cdTipoProcesso"
        sql += "   AND plt.cdFornecedor = p.cdFornecedor"
        sql += "   AND plt.lote = p.lote"
        If pInLancePorLote = False Then
            sql += " AND plt.nritem = p.nritemproposta"
        End If
        sql += "   AND PLT.INVENCEDOR = -1"

        ' These two joins feed the WHERE filter. d excludes suppliers disqualified with type 1
        ' anywhere in the process, and id excludes single items disqualified for that supplier.
        sql += "  LEFT JOIN desclassificacao d"
        sql += "    ON d.dtAnoProcesso = p.dtAnoProcesso"
        sql += "   AND d.nrProcesso = p.nrProcesso"
        sql += "   AND d.cdTipoProcesso = p.cdTipoProcesso"
        sql += "   AND d.cdFornecedor = p.cdFornecedor"

        sql += "  LEFT JOIN itemdesclassificacao id"
        sql += "    ON id.dtAnoProcesso = p.dtAnoProcesso"
        sql += "   AND id.nrProcesso = p.nrProcesso"
        sql += "   AND id.cdTipoProcesso = p.cdTipoProcesso"
        sql += "   AND id.cdFornecedor = p.cdFornecedor"
        sql += "   AND id.Lote = p.Lote"
        sql += "   AND id.nritem = p.nritemproposta "

        ' In discount mode the lot name comes from the price table; otherwise it comes from the
        ' object item. This matches the T.NM_LOTE or io.nmLote column chosen in the SELECT, so
        ' both branches must change together.
        If pInMaiordescontoTabela Then
            sql += " LEFT JOIN TABELA_PRECO_PROCESSO T"
            sql += "   ON P.FK_TABELA_PRECO_PROCESSO = T.PKID"
        Else
            sql += " LEFT JOIN itemobjeto io"
            sql += "   ON io.dtAnoProcesso = p.dtAnoProcesso"
            sql += "  AND io.nrProcesso = p.nrProcesso"
            sql += "  AND io.cdTipoProcesso = p.cdTipoProcesso"
            sql += "  AND io.Lote = p.Lote"
            sql += "  AND io.nritem = p.nritemproposta"
        End If

        sql += "  LEFT JOIN fornecedor f"
        sql += "    ON f.cdFornecedor = p.cdFornecedor"

        sql += "  LEFT JOIN proponente pr"
        sql += "    ON pr.dtAnoProcesso = p.dtAnoProcesso"
        sql += "   AND pr.nrProcesso = p.nrProcesso"
        sql += "   AND pr.cdTipoProcesso = p.cdTipoProcesso"
        sql += "   AND pr.cdFornecedor = p.cdFornecedor"

        ' The process key values are Short or Integer, so they go into the text as plain digits.
        sql += " WHERE p.dtAnoProcesso = " & pDtAnoProcesso
        sql += "   AND p.nrProcesso = " & pNrProcesso
        sql += "   AND p.cdTipoProcesso = " & pCdTipoProcesso
        sql += "   AND p.inVencedor = 'S'"
        sql += "   AND (d.dtAnoProcesso IS NULL OR d.cdTipoDesclassificacao <> 1)"
        sql += "   AND id.dtAnoProcesso IS NULL"
        ' Although pr is a LEFT JOIN, this test rejects rows with no proponente match, because a
        ' NULL inHabilitacao is not in the list. Only suppliers marked 'S' or 'P' remain.
        sql += "   AND pr.inHabilitacao IN ('S','P')"

        Return sql

    End Function

    ''' <summary>
    ''' Lists every proponente of the process with supplier, representative and priority data.
    ''' cdPorteEmpresa takes the proponente's value and falls back to the supplier's, and inPresenca
    ''' is 0 when there is no presence-list row. SqlViewQueryPPHabilitacao reads these column names,
    ''' so renaming any of them breaks that query.
    ''' </summary>
    Public Shared Function SqlViewQueryPPFornecedores(pDtAnoProcesso As Short, pNrProcesso As Integer, pCdTipoProcesso As Short) As String
        Dim sql As String = String.Empty

        sql += "SELECT p.cdFornecedor,"
        sql += "       f.nmFornecedor,"
        sql += "       f.nrCGCCPF,"
        sql += "       f.nrDocumentoEstrangeiro,"
        sql += "       COALESCE(P.cdPorteEmpresa, F.cdPorteEmpresa) AS cdPorteEmpresa,"
        sql += "       f.inPessoaFisicaJuridica,"
        sql += "       p.cdreplegal,"
        sql += "       r.nmRepresentante,"
        sql += "       r.nrCNPJCPF,"
        sql += "       coalesce(l.inPresenca,0) inPresenca,"
        sql += "       p.inHabilitacao,"
        sql += "       p.inVencedorGlobal, "
        sql += "       TP.CODIGO AS CODIGO_TIPO_PRIORIDADE,"
        sql += "       TP.DESCRICAO AS DESCRICAO_TIPO_PRIORIDADE"

        sql += "  FROM proponente p"

        sql += "  LEFT JOIN fornecedor f"
        sql += "    ON f.cdFornecedor = p.cdFornecedor"

        sql += "  LEFT JOIN representante r"
        sql += "    ON r.cdRepresentante = p.cdReplegal"

        sql += "  LEFT join listapresenca l"
        sql += "    ON l.dtAnoProcesso = p.dtAnoProcesso"
        sql += "   AND l.nrProcesso = p.nrProcesso"
        sql += "   AND l.cdFornecedor = p.cdFornecedor"

        sql += "  LEFT JOIN TIPO_PRIORIDADE_FORNECEDOR TP ON TP.ID = P.ID_TIPO_PRIORIDADE_FORNECEDOR"

        sql += " WHERE p.dtanoprocesso = " & pDtAnoProcesso
        sql += "   AND p.nrprocesso = " & pNrProcesso
        sql += "   AND p.cdtipoprocesso = " & pCdTipoProcesso

        Return sql

    End Function

    ''' <summary>
    ''' Returns suppliers disqualified with cdTipoDesclassificacao = 1, the same type the lot
    ''' queries exclude. SqlViewQueryPPHabilitacao nests this query and joins it on cdFornecedor.
    ''' </summary>
    Public Shared Function SqlViewQueryPPInabilitados(pDtAnoProcesso As Short, pNrProcesso As Integer, pCdTipoProcesso As Short) As String
        Dim sql As String = String.Empty

        sql += "SELECT cdFornecedor,"
        sql += "       dsMotivo,"
        sql += "       dtDesclassificacao "

        sql += "  FROM desclassificacao id"

        sql += " WHERE id.dtanoprocesso = " & pDtAnoProcesso
        sql += "   AND id.nrprocesso = " & pNrProcesso
        sql += "   AND id.cdtipoprocesso = " & pCdTipoProcesso
        sql += "   AND id.cdTipoDesclassificacao = 1"

        Return sql

    End Function

    ''' <summary>
    ''' Combines the supplier list with the type 1 disqualifications for the same process key.
    ''' idInabilitado is -1 when the supplier has a type 1 row and 0 otherwise. A supplier with two
    ''' such rows appears twice because of the LEFT JOIN.
    ''' </summary>
    Public Shared Function SqlViewQueryPPHabilitacao(pDtAnoProcesso As Short, pNrProcesso As Integer, pCdTipoProcesso As Short) As String
        Dim sql As String = String.Empty

        sql += "SELECT p.cdFornecedor,"
        sql += "       p.nmFornecedor,"
        sql += "       p.inHabilitacao,"
        sql += "       CASE WHEN i.cdFornecedor IS NULL THEN 0 ELSE -1 END AS idInabilitado,"
        sql += "       p.inVencedorGlobal"

        sql += "  FROM (" & SqlViewQueryPPFornecedores(pDtAnoProcesso, pNrProcesso, pCdTipoProcesso) & ") p"

        sql += "  LEFT JOIN (" & SqlViewQueryPPInabilitados(pDtAnoProcesso, pNrProcesso, pCdTipoProcesso) & ") i"
        sql += "    ON i.cdFornecedor = p.cdFornecedor"

        ' Keeps suppliers marked 'S' or 'P', plus any disqualified supplier whatever its mark. A
        ' supplier with another mark but a type 1 row still appears, with idInabilitado -1.
        sql += " WHERE p.inHabilitacao in ('S','P')"
        sql += "    OR i.cdFornecedor is not null"

        Return sql

    End Function


    ''' <summary>
    ''' Returns the first-classified supplier's prices for each item of the lots found by
    ''' SqlViewQueryPPValorLotes. These are the proposal (vlCotacaoProposta), the classification
    ''' value (vlRateio), the best bid among rows with idnegociacao = 0 (vlLance), the best positive
    ''' bid (vlLanceFinal) and the lot price (vllote). The SELECT differs by mode: discount mode has
    ''' no qtItemObjeto column, so callers must read columns by name for each mode.
    ''' </summary>
    Public Shared Function SqlViewQueryPPRateioLotes(pDtAnoProcesso As Short,
                                                    pNrProcesso As Integer,
                                                    pCdTipoProcesso As Short,
                                                    pInMaiordescontoTabela As Boolean,
                                                    pInLancePorLote As Boolean) As String
        Dim coluna_preco_lance As String = ""
        Dim coluna_preco_proposta As String = ""

        Dim sql As String = String.Empty


        If pInMaiordescontoTabela = True Then
            coluna_preco_proposta = "VL_PERCENTUAL_PROPOSTA"
            coluna_preco_lance = "VL_PERCENTUAL_LANCE"
        Else
            coluna_preco_proposta = "vlCotacaoProposta"
            coluna_preco_lance = "vlLance"
        End If

        sql += "SELECT "
        If pInMaiordescontoTabela Then
            sql += "    T.NR_LOTE AS Lote,"
            sql += "    T.NR_SEQUENCIA AS nrItem,"
            sql += "    TP.CD_TABELA AS cdMaterial,"
            sql += "    TP.DS_TABELA AS daMaterial,"
        Else
            sql += "    io.lote,"
            sql += "    io.nrItem,"
            sql += "    io.cdMaterial,"
            sql += "    io.qtItemObjeto,"
            sql += "    pr.daMaterial, "

        End If
        sql += "       pp." & coluna_preco_proposta & " AS vlCotacaoProposta,"
        sql += "       cp." & coluna_preco_proposta & " as vlRateio,"
        sql += "       COALESCE(plt.vlLance, 0) AS vlLance,"
        sql += "       COALESCE(pltf.vlLance, 0) AS vlLanceFinal,"
        ' qry is joined on lot only and holds one row per winning supplier, so a lot's items can
        ' repeat. MAX together with the GROUP BY reduces them to one row per item; for example,
        ' qry rows of 1000 and 1000 for one lot yield vllote 1000.
        sql += "       MAX(qry.vlcotacaoproposta) as vllote,"
        sql += "       p.dsPrazoExecucaoProposta,"
        sql += "       p.MarcaItemProposta,"
        sql += "       p.nrPrazoExecucao,"
        sql += "       p.dsUnidadePrazo,"
        sql += "       p.nrPrazoEntrega,"
        sql += "       p.dsPrazoEntrega,"
        sql += "       cp.cdFornecedor, "
        sql += "       cp.VALOR_COTACAO_PARCIAL "

        ' Discount mode reads items from TABELA_PRECO_PROCESSO joined to TABELA_PRECO and links
        ' classifications through FK_TABELA_PRECO_PROCESSO. Otherwise items come from itemobjeto,
        ' and classifications match by process key, lot and item.
        If pInMaiordescontoTabela Then
            sql += "  FROM TABELA_PRECO_PROCESSO T"
            sql += " INNER JOIN TABELA_PRECO TP"
            sql += "    ON T.FK_TABELA_PRECO = TP.PKID"
            sql += " INNER JOIN (" & SqlViewQueryPPValorLotes(pDtAnoProcesso, pNrProcesso, pCdTipoProcesso, pInMaiordescontoTabela, pInLancePorLote) & ") AS qry"
            sql += "    ON (qry.Lote = T.NR_LOTE) "
            sql += "  LEFT JOIN classificacaoproposta cp"
            sql += "    ON cp.FK_TABELA_PRECO_PROCESSO = T.PKID"
        Else
            sql += "  FROM itemobjeto io "
            sql += " INNER JOIN (" & SqlViewQueryPPValorLotes(pDtAnoProcesso, pNrProcesso, pCdTipoProcesso, pInMaiordescontoTabela, pInLancePorLote) & ") qry"
            sql += "    ON qry.Lote = io.Lote"
            sql += "  LEFT JOIN classificacaoproposta cp"
            sql += "    ON cp.dtAnoProcesso = io.dtAnoProcesso"
            sql += "   AND cp.nrProcesso = io.nrProcesso"
            sql += "   AND cp.cdTipoProcesso = io.cdTipoProcesso"
            sql += "   AND cp.lote = io.lote"
            sql += "   AND cp.nrItem = io.nritem "
        End If

        sql += "  LEFT JOIN (SELECT dtAnoProcesso,"
        sql += "                    nrProcesso,"
        sql += "                    cdTipoProcesso,"
        sql += "                    Lote,"
        sql += "                    cdFornecedor,"
        sql += "                    nrItem,"
        ' MAX applies in discount mode because a higher percentage is the better bid, and MIN
        ' applies otherwise because a lower value is. For example, bids of 120, 110 and 0 give MIN
        ' 0 here, while pltf below, which keeps only positive bids, gives 110.
        If pInMaiordescontoTabela Then
            sql += "                 MAX"
        Else
            sql += "                 MIN"
        End If
        sql += "                        (" & coluna_preco_lance & ") AS vllance"
        sql += "               FROM pregaolancestemp "
        sql += "              WHERE idnegociacao = 0 "
        sql += "              GROUP BY dtAnoProcesso,"
        sql += "                       nrProcesso,"
        sql += "                       cdTipoProcesso,"
        sql += "                       Lote,"
        sql += "                       cdFornecedor,"
        sql += "                       nrItem) plt"
        sql += "    ON plt.dtAnoProcesso = cp.dtAnoProcesso"
        sql += "   AND plt.nrProcesso = cp.nrProcesso"
        sql += "   AND plt.cdTipoProcesso = cp.cdTipoProcesso"
        sql += "   AND plt.lote = cp.lote"
        ' Bids per lot match on lot and supplier only; bids per item also need the item number.
        If pInLancePorLote = False Then
            sql += " AND plt.nritem = cp.nritem"
        End If
        sql += "   AND plt.cdfornecedor = cp.cdFornecedor"

        '- FORÇANDO A PEGAR O MAIOR VALOR DO % COM DESONERAÇÃO PARA EXIBIR NA HOMOLOGAÇÃO ENTÃO ESTE FILTRO NÃO PODE MAIS SER FEITO
        sql += "  LEFT JOIN (SELECT dtAnoProcesso,"
        sql += "                    nrProcesso,"
        sql += "                    cdTipoProcesso,"
        sql += "                    Lote,"
        sql += "                    cdFornecedor,"
        sql += "                    nrItem,"
        If pInMaiordescontoTabela Then
            sql += "                 MAX"
        Else
            sql += "                 MIN"
        End If
        sql += "                       (" & coluna_preco_lance & ") AS vllance"
        sql += "               FROM pregaolancestemp "
        sql += "              WHERE " & coluna_preco_lance & " > 0 "
        sql += "              GROUP BY dtAnoProcesso,"
        sql += "                       nrProcesso,"
        sql += "                       cdTipoProcesso,"
        sql += "                       Lote,"
        sql += "                       cdFornecedor,"
        sql += "                       nrItem) pltf"

        sql += "    ON pltf.dtAnoProcesso = cp.dtAnoProcesso"
        sql += "   AND pltf.nrProcesso = cp.nrProcesso"
        sql += "   AND pltf.cdTipoProcesso = cp.cdTipoProcesso"
        sql += "   AND pltf.lote = cp.lote "
        If pInLancePorLote = False Then
            sql += " AND pltf.nritem = cp.nritem"
        End If

        sql += "   AND pltf.cdfornecedor = cp.cdFornecedor"

        ' pp, pr and p hang off cp. When no classification row exists they are all NULL, and the
        ' WHERE tests on cp.nrClassificacao and p.inVencedor then drop the row.
        sql += "  LEFT JOIN propostapregao pp"
        sql += "    ON pp.dtAnoProcesso = cp.dtAnoProcesso"
        sql += "   AND pp.nrProcesso = cp.nrProcesso"
        sql += "   AND pp.cdTipoProcesso = cp.cdTipoProcesso"
        sql += "   AND pp.lote = cp.lote"
        sql += "   AND pp.cdfornecedor = cp.cdFornecedor"
        sql += "   AND pp.nrItemProposta = cp.nritem"

        sql += "  LEFT JOIN produto pr"
        sql += "    ON pr.cdMaterial = cp.cdMaterial"

        sql += "  LEFT JOIN proposta p"
        sql += "    ON p.dtAnoProcesso = cp.dtAnoProcesso"
        sql += "   AND p.nrProcesso = cp.nrProcesso"
        sql += "   AND p.cdTipoProcesso = cp.cdTipoProcesso"
        sql += "   AND p.nrItemProposta = cp.nritem"
        sql += "   AND p.Lote = cp.Lote"
        ' The proposal must belong to the supplier of the qry row it is paired with.
        sql += "   AND p.cdFornecedor = qry.cdFornecedor "

        sql += "  LEFT JOIN desclassificacao d"
        sql += "    ON d.dtAnoProcesso = p.dtAnoProcesso"
        sql += "   AND d.nrProcesso = p.nrProcesso"
        sql += "   AND d.cdTipoProcesso = p.cdTipoProcesso"
        sql += "   AND d.cdFornecedor = p.cdFornecedor"

        sql += "  LEFT JOIN itemdesclassificacao id"
        sql += "    ON id.dtAnoProcesso = p.dtAnoProcesso"
        sql += "   AND id.nrProcesso = p.nrProcesso"
        sql += "   AND id.cdTipoProcesso = p.cdTipoProcesso"
        sql += "   AND id.cdFornecedor = p.cdFornecedor"
        sql += "   AND id.Lote = p.Lote"
        sql += "   AND id.nritem = p.nrItemProposta"

        ' The process key filters the item source of the active mode, T or io. Only items of this
        ' process are listed, even though qry is joined on lot alone.
        If pInMaiordescontoTabela Then
            sql += " WHERE T.DT_ANO_PROCESSO = " & pDtAnoProcesso
            sql += "   AND T.NR_PROCESSO = " & pNrProcesso
            sql += "   AND T.CD_TIPO_PROCESSO = " & pCdTipoProcesso

        Else
            sql += " WHERE io.dtAnoProcesso = " & pDtAnoProcesso
            sql += "   AND io.nrProcesso = " & pNrProcesso
            sql += "   AND io.cdTipoProcesso = " & pCdTipoProcesso

        End If
        ' Only the winning proposal, the first classification (nrClassificacao and Ordem both 1)
        ' and a supplier and item with no disqualification survive. An unmatched p leaves
        ' p.inVencedor NULL, which drops the row.
        sql += "   AND p.inVencedor = 'S'"
        sql += "    and cp.nrClassificacao = 1"

        sql += "   AND (d.dtAnoProcesso IS NULL OR d.cdTipoDesclassificacao <> 1)"
        sql += "   AND id.dtAnoProcesso is null"
        sql += "   AND cp.Ordem = 1"

        ' Every non-aggregated SELECT column must be repeated here with the same split by mode.
        ' Adding a column to the SELECT without adding it here makes the query fail on the server.
        sql += " GROUP BY "
        If pInMaiordescontoTabela Then
            sql += "    T.NR_LOTE,"
            sql += "    T.NR_SEQUENCIA,"
            sql += "    TP.CD_TABELA,"
            sql += "    TP.DS_TABELA,"

        Else
            sql += "    io.lote,"
            sql += "    io.nritem,"
            sql += "    io.cdmaterial,"
            sql += "    io.qtitemobjeto,"
            sql += "    pr.damaterial,"
        End If

        sql += "       pp." & coluna_preco_proposta & ","
        sql += "       cp." & coluna_preco_proposta & ","
        sql += "       COALESCE(plt.vllance, 0),"
        sql += "       COALESCE(pltf.vllance, 0),"
        sql += "       p.dsprazoexecucaoproposta,"
        sql += "       p.marcaitemproposta,"
        sql += "       p.nrprazoexecucao,"
        sql += "       p.dsunidadeprazo,"
        sql += "       p.nrprazoentrega,"
        sql += "       p.dsprazoentrega,"
        sql += "       cp.cdFornecedor, "
        sql += "       cp.VALOR_COTACAO_PARCIAL "

        Return sql

    End Function

End Class
