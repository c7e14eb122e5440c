' Builds SQL text for the bid (lance) screens of a bidding process without running it, leaving the
' text in the shared glbSQL field. CarregaLancePregao lists the lots or items with reference
' values and the best proposal that has no disqualification row; in item mode it also adds the
' winning supplier and a situation code. CarregaLancePregaoLoteItem and CarregaNegociacaoLoteItem
' list the bids or negotiation offers of one lot or item. All three branch on inLancePorLote (lot
' versus item) and inMaiordescontoTabela (price-table percentages versus money values), and filter
' by DtAnoProcesso, cdTipoProcesso and NrProcesso. Each call replaces glbSQL, so the caller must
' execute or copy the text before the next call.
Imports Torravo.LC.clsLCException
Imports [AS].Comum.DALComum
Imports [AS].Comum
Imports [AS].Comum.bllSeguranca
Imports SULibrary.modSULIB
Imports Torravo.LC.Comum

Partial Public Class clsProcessoLicitatorio
    Implements IProcesso


#Region "Métodos de Carga "
#Region "CarregaLancePregao"
    ''' <summary>
    ''' Only assembles glbSQL; nothing is executed here. Every fragment starts with spaces because
    ''' the pieces are joined with no separator, so a new fragment without a leading space would
    ''' fuse with the previous word.
    ''' </summary>
    Public Sub CarregaLancePregao()
        ' Lot mode returns one row per lot and never appends the cdFornecedor and idSituacao
        ' columns, which are built only in the item branch further down.
        If inLancePorLote Then
            If inMaiordescontoTabela Then
                ' Lote
                glbSQL = "         SELECT T.NR_LOTE AS Lote,"
                glbSQL &= "       T.NM_LOTE AS nmLote,"
                ' Percentages are summed over all price-table rows of the lot, while the limit
                ' takes the smallest row value; for example, limits of 10 and 15 on two rows give
                ' vlLimiteLances 10.
                glbSQL &= "       SUM(T.VL_PERCENTUAL) AS vlCotacaoReferencia, MIN(T.VL_LIMITE_LOTE) AS vlLimiteLances,"

                'Pegando o VL_PERCENTUAL_PROPOSTA da PROPOSTAPREGAO SEM ITEMDESCLASSIFICACAO
                glbSQL &= "       COALESCE((SELECT MAX(PP.VL_PERCENTUAL_PROPOSTA) AS vlCotacaoProp"
                glbSQL &= "                   FROM PROPOSTAPREGAO PP"
                ' The LEFT JOIN together with the ID.Lote IS NULL test keeps only proposals with
                ' no matching disqualification row. COALESCE turns a lot with no such proposal
                ' into 0 instead of NULL.
                glbSQL &= "                   LEFT JOIN ITEMDESCLASSIFICACAO ID "
                glbSQL &= "                     ON ID.dtAnoProcesso = PP.dtAnoProcesso"
                glbSQL &= "                    AND ID.nrProcesso = PP.nrProcesso"
                glbSQL &= "                    AND ID.cdTipoProcesso = PP.cdTipoProcesso"
                glbSQL &= "                    AND ID.cdFornecedor = PP.cdFornecedor"
                glbSQL &= "                    AND ID.Lote = pp.Lote"
                glbSQL &= "                    AND ID.FK_TABELA_PRECO_PROCESSO = PP.FK_TABELA_PRECO_PROCESSO"
                ' The process keys are concatenated straight into the SQL text, so they must hold
                ' plain numeric values.
                glbSQL &= "                  WHERE PP.dtAnoProcesso = " & DtAnoProcesso
                glbSQL &= "                    AND PP.cdTipoProcesso = " & cdTipoProcesso
                glbSQL &= "                    AND PP.nrProcesso = " & NrProcesso
                glbSQL &= "                    AND PP.Lote = T.NR_LOTE"
                glbSQL &= "                    AND ID.Lote IS NULL), 0) AS vlCotacaoProposta"

                glbSQL &= "  FROM TABELA_PRECO_PROCESSO T"
                glbSQL &= " WHERE T.DT_ANO_PROCESSO = " & DtAnoProcesso
                glbSQL &= "   AND T.CD_TIPO_PROCESSO = " & cdTipoProcesso
                glbSQL &= "   AND T.NR_PROCESSO = " & NrProcesso
                glbSQL &= " GROUP BY T.NR_LOTE, T.NM_LOTE"
                glbSQL &= " ORDER BY T.NR_LOTE"
            Else
                ' Lote
                glbSQL = "select Itens.Lote, Itens.nmLote, Itens.vlCotacaoItem vlCotacaoReferencia, Itens.vlLimiteLances vlLimiteLances "
                'Pegando o vlCotacaoProp da Proposta que Não é o da classificação
                glbSQL &= " , COALESCE( (select min(pp.vlCotacaoProposta) vlCotacaoProp "
                ' In value mode the lowest proposal value is taken, and the disqualification join
                ' also matches on item number, so a supplier disqualified on one item still counts
                ' for its other items in the lot.
                glbSQL &= "              from propostapregao pp "
                glbSQL &= "              left join itemdesclassificacao id on id.dtAnoProcesso = pp.dtAnoProcesso and id.nrProcesso = pp.nrProcesso and id.cdTipoProcesso = pp.cdTipoProcesso and id.cdFornecedor = pp.cdFornecedor and id.Lote = pp.Lote and id.nrItem = pp.nritemproposta "
                glbSQL &= "              where pp.dtAnoProcesso = " & DtAnoProcesso
                glbSQL &= "                and pp.nrProcesso = " & NrProcesso
                glbSQL &= "                and pp.cdTipoProcesso = " & cdTipoProcesso
                glbSQL &= "                and pp.Lote = itens.lote"
                glbSQL &= "                and id.Lote is null)"
                ' As in the percentage branch, a lot without any qualifying proposal reports 0.
                glbSQL &= "            ,0)  as vlCotacaoProposta  "

                glbSQL &= "  from "
                ' String.Format places the expression built by clsSQL.CastAsDecMultiplyRound from
                ' quantity, unit value and 2 at {0}, and the lot sum is taken over that
                ' expression; the limit uses MAX here, unlike the MIN of the percentage branch.
                glbSQL &= String.Format("    (select io.Lote, io.nmLote, SUM({0}) as vlCotacaoItem, MAX(io.vlLimiteLote) as vlLimiteLances ", clsSQL.CastAsDecMultiplyRound("io.qtItemObjeto", "io.vlcotacaoitem", 2))
                glbSQL &= "     from itemobjeto io"
                glbSQL &= "     where io.dtAnoProcesso = " & DtAnoProcesso
                glbSQL &= "       and io.nrProcesso = " & NrProcesso
                glbSQL &= "       and io.cdTipoProcesso = " & cdTipoProcesso
                ' The derived table is aliased Itens, and the correlated subquery above refers to
                ' it through itens.lote, so the alias and the subquery have to change together.
                glbSQL &= "     group by io.Lote, io.nmLote) Itens"
                glbSQL &= " order by Itens.Lote"
            End If
        Else
            ' Item mode returns one row per price-table row or per item, followed by the shared
            ' winner and situation columns appended below.
            If inMaiordescontoTabela Then
                ' Item
                glbSQL = "         SELECT T.NR_LOTE AS Lote,"
                glbSQL &= "       T.NM_LOTE AS nmLote,"
                ' PKID is selected and grouped on so that the proposal, winner and situation
                ' subqueries can match FK_TABELA_PRECO_PROCESSO against this specific row.
                glbSQL &= "       T.PKID,"
                glbSQL &= "       T.FK_TABELA_PRECO,"
                glbSQL &= "       T.NR_SEQUENCIA,"
                glbSQL &= "       TP.CD_TABELA,"
                glbSQL &= "       TP.DS_TABELA,"
                glbSQL &= "       SUM(T.VL_PERCENTUAL) AS vlCotacaoReferencia,"
                glbSQL &= "       SUM(T.VL_LIMITE_LANCES) AS vlLimiteLances,"
                'Pegando o VL_PERCENTUAL_PROPOSTA da PROPOSTAPREGAO SEM ITEMDESCLASSIFICACAO
                glbSQL &= "       COALESCE((SELECT MAX(PP.VL_PERCENTUAL_PROPOSTA) AS vlCotacaoProp"
                glbSQL &= "                   FROM PROPOSTAPREGAO PP"
                glbSQL &= "                   LEFT JOIN ITEMDESCLASSIFICACAO ID "
                glbSQL &= "                     ON ID.dtAnoProcesso = PP.dtAnoProcesso"
                glbSQL &= "                    AND ID.nrProcesso = PP.nrProcesso"
                glbSQL &= "                    AND ID.cdTipoProcesso = PP.cdTipoProcesso"
                glbSQL &= "                    AND ID.cdFornecedor = PP.cdFornecedor"
                glbSQL &= "                    AND ID.Lote = pp.Lote"
                glbSQL &= "                    AND ID.FK_TABELA_PRECO_PROCESSO = PP.FK_TABELA_PRECO_PROCESSO"
                glbSQL &= "                  WHERE PP.dtAnoProcesso = " & DtAnoProcesso
                glbSQL &= "                    AND PP.cdTipoProcesso = " & cdTipoProcesso
                glbSQL &= "                    AND PP.nrProcesso = " & NrProcesso
                glbSQL &= "                    AND PP.Lote = T.NR_LOTE"
                glbSQL &= "                    AND PP.FK_TABELA_PRECO_PROCESSO = T.PKID"
                glbSQL &= "                    AND ID.Lote IS NULL), 0) AS vlCotacaoProposta"
            Else
                ' Item
                glbSQL = "select Itens.Lote, Itens.nmLote, Itens.nrItem, p.daMaterial dsItem, Itens.qtItemObjeto, Itens.vlCotacaoItem vlCotacaoReferencia, Itens.vlLimiteLances as vlLimiteLances "
                'Pegando o vlCotacaoProp da Proposta que Não é o da classificação
                glbSQL &= " , (select min(pp.vlCotacaoProposta) vlCotacaoProp "
                ' Unlike the lot branches, this subquery is not wrapped in COALESCE, so an item
                ' with no qualifying proposal yields NULL rather than 0.
                glbSQL &= "    from propostapregao pp "
                glbSQL &= "    left join itemdesclassificacao id on id.dtAnoProcesso = pp.dtAnoProcesso and id.nrProcesso = pp.nrProcesso and id.cdTipoProcesso = pp.cdTipoProcesso and id.cdFornecedor = pp.cdFornecedor and id.Lote = pp.Lote and id.nrItem = pp.nritemproposta "
                glbSQL &= "    where pp.dtAnoProcesso = " & DtAnoProcesso
                glbSQL &= "      and pp.nrProcesso = " & NrProcesso
                glbSQL &= "      and pp.cdTipoProcesso = " & cdTipoProcesso
                glbSQL &= "      and pp.Lote = itens.lote"
                glbSQL &= "      and pp.nrItemProposta = itens.nritem "
                ' The disqualification join is tested through id.nrprocesso being NULL, which
                ' keeps only proposals with no disqualification row for the same supplier, lot and
                ' item.
                glbSQL &= "      and id.nrprocesso is null) as vlCotacaoProposta "
            End If

            ' Pegando o Menor Preço padrão já que NãO está liberado o Lance
            glbSQL &= ", (select PP.cdFornecedor from PropostaPregao PP"
            ' It is used as a single column value, so at most one proposal with inVencedor 'S' may
            ' match per row. The filter covers year and process number plus the lot and item (or
            ' price-table row) keys, and a row with no winner gets NULL.
            glbSQL &= "   where PP.dtAnoProcesso = " & DtAnoProcesso
            glbSQL &= "     and PP.nrProcesso = " & NrProcesso
            If inMaiordescontoTabela Then
                glbSQL &= "  AND PP.Lote = T.NR_LOTE"
                glbSQL &= "  AND PP.FK_TABELA_PRECO_PROCESSO = T.PKID"
            Else
                glbSQL &= "  and PP.Lote = Itens.Lote"
                glbSQL &= "  and PP.nrItemProposta = Itens.nrItem"
            End If
            ' The trailing comma is needed because the idSituacao CASE expression is appended
            ' next.
            glbSQL &= "     and PP.inVencedor = 'S') as cdFornecedor,"

            ' Identificar o estado Atual...
            '    1 - Processo não Foi Iniciado - Nenhuma Proposta Cadastrada
            '    2 - Processo está em Andamento em Andamento - Com Rodada de Lances Cadastrada
            '    3 - Processo está em Andamento - sem Rodada de Lances Cadastrada - Tem Proposta
            '    4 - Processo está em Fase de Negociação - Inverter Classificação Tem Lance mas não está Encerrado
            glbSQL &= "    case when exists(select P.inLancePregao"
            glbSQL &= "                      from PropostaPregao P"
            glbSQL &= "                     where P.dtAnoProcesso = " & DtAnoProcesso
            glbSQL &= "                       and P.nrProcesso = " & NrProcesso
            If inMaiordescontoTabela Then
                glbSQL &= "                    AND P.Lote = T.NR_LOTE"
                glbSQL &= "                    AND P.FK_TABELA_PRECO_PROCESSO = T.PKID"
            Else
                glbSQL &= "                    and P.Lote = itens.lote"
                glbSQL &= "                    and P.nrItemProposta = itens.nritem"
            End If
            glbSQL &= "                       and P.inLancePregao = 'S') then"
            glbSQL &= "        case when exists(select P.inLanceEncerrado"
            glbSQL &= "                         from PregaoLancesTemp P"
            glbSQL &= "                         where P.dtAnoProcesso = " & DtAnoProcesso
            glbSQL &= "                           and P.nrProcesso = " & NrProcesso
            If inMaiordescontoTabela Then
                glbSQL &= "                        AND P.Lote = T.NR_LOTE"
                glbSQL &= "                        AND P.FK_TABELA_PRECO_PROCESSO = T.PKID"
            Else
                glbSQL &= "                        and P.Lote = itens.lote"
                glbSQL &= "                        and P.nrItem = itens.nritem"
            End If
            ' A bid row counts as closed only when inLanceEncerrado equals -1.
            glbSQL &= "                           and P.inLanceEncerrado = - 1) then"
            glbSQL &= "            2"
            glbSQL &= "        else"
            glbSQL &= "            case when exists(select P.nrItemProposta"
            glbSQL &= "                             from Proposta P"
            glbSQL &= "                             where P.dtAnoProcesso = " & DtAnoProcesso
            glbSQL &= "                               and P.nrProcesso = " & NrProcesso
            If inMaiordescontoTabela Then
                glbSQL &= "                            AND P.Lote = T.NR_LOTE"
                glbSQL &= "                            AND P.FK_TABELA_PRECO_PROCESSO = T.PKID"
            Else
                glbSQL &= "                            and P.Lote = itens.lote"
                glbSQL &= "                            and P.nrItemProposta = itens.nritem"
            End If
            glbSQL &= "                                                                  ) then"

            ' Both branches of this CASE return 1, so once a Proposta row exists the
            ' PregaoLancesTemp check does not change the outcome.
            glbSQL &= "                case when exists(select P.nrItem"
            glbSQL &= "                                 from PregaoLancesTemp P"
            glbSQL &= "                                 where P.dtAnoProcesso = " & DtAnoProcesso
            glbSQL &= "                                   and P.nrProcesso = " & NrProcesso
            If inMaiordescontoTabela Then
                glbSQL &= "                                AND P.Lote = T.NR_LOTE"
                glbSQL &= "                                AND P.FK_TABELA_PRECO_PROCESSO = T.PKID"
            Else
                glbSQL &= "                                and P.Lote = itens.lote"
                glbSQL &= "                                and P.nrItem = itens.nritem"
            End If
            glbSQL &= "                                                               ) then"

            glbSQL &= "                    1"
            glbSQL &= "                else"
            glbSQL &= "                    1"
            glbSQL &= "                end"
            glbSQL &= "            else"
            glbSQL &= "                3"
            glbSQL &= "            end"
            glbSQL &= "        end"
            ' This branch repeats the closed-bid test, but its Proposta check also excludes
            ' nrClassificacao 9999, which is what separates situation 4 from situation 3.
            glbSQL &= "    else"
            glbSQL &= "        case when exists(select P.inLanceEncerrado"
            glbSQL &= "                         from PregaoLancesTemp P"
            glbSQL &= "                         where P.dtAnoProcesso = " & DtAnoProcesso
            glbSQL &= "                           and P.nrProcesso = " & NrProcesso
            If inMaiordescontoTabela Then
                glbSQL &= "                        AND P.Lote = T.NR_LOTE"
                glbSQL &= "                        AND P.FK_TABELA_PRECO_PROCESSO = T.PKID"
            Else
                glbSQL &= "                        and P.Lote = itens.lote"
                glbSQL &= "                        and P.nrItem = itens.nritem"
            End If
            glbSQL &= "                           and P.inLanceEncerrado = - 1) then"
            glbSQL &= "            2"
            glbSQL &= "        else"
            glbSQL &= "            case when exists(select P.nrItemProposta"
            glbSQL &= "                             from Proposta P"
            glbSQL &= "                             where P.dtAnoProcesso = " & DtAnoProcesso
            glbSQL &= "                               and P.nrProcesso = " & NrProcesso
            glbSQL &= "                               and P.nrClassificacao <> 9999 "
            If inMaiordescontoTabela Then
                glbSQL &= "                            AND P.Lote = T.NR_LOTE"
                glbSQL &= "                            AND P.FK_TABELA_PRECO_PROCESSO = T.PKID"
            Else
                glbSQL &= "                            and P.Lote = itens.lote"
                glbSQL &= "                            and P.nrItemProposta = itens.nritem"
            End If
            glbSQL &= "                                                                  ) then"
            glbSQL &= "                4"
            glbSQL &= "            else"
            glbSQL &= "                3"
            glbSQL &= "            end"
            glbSQL &= "        end"
            glbSQL &= "    end as idSituacao"
            ' The FROM clause is chosen by the same flag as the select list, because the
            ' subqueries above refer to either alias T or alias itens.
            glbSQL &= "  from "
            If inMaiordescontoTabela Then
                ' Item
                glbSQL &= "       TABELA_PRECO_PROCESSO T"
                ' An inner join is used, so price-table rows with no matching TABELA_PRECO are
                ' left out of the result.
                glbSQL &= " INNER JOIN TABELA_PRECO TP"
                glbSQL &= "    ON T.FK_TABELA_PRECO = TP.PKID"
                glbSQL &= " WHERE T.DT_ANO_PROCESSO = " & DtAnoProcesso
                glbSQL &= "   AND T.CD_TIPO_PROCESSO = " & cdTipoProcesso
                glbSQL &= "   AND T.NR_PROCESSO = " & NrProcesso
                ' Every non-aggregated column, both tables' columns included, must appear in this
                ' GROUP BY. Because PKID is part of it, each group holds the rows sharing one PKID
                ' value.
                glbSQL &= " GROUP BY T.NR_LOTE, T.NM_LOTE, T.PKID, T.FK_TABELA_PRECO, T.NR_SEQUENCIA, TP.CD_TABELA, TP.DS_TABELA"
                glbSQL &= " ORDER BY T.NR_LOTE, TP.CD_TABELA"
            Else
                ' Quantities, values and limits are summed per lot, item and material, so repeated
                ' itemobjeto rows for one item collapse into a single row.
                glbSQL &= "    (select io.Lote, io.nmLote, io.nrItem, io.cdMaterial, SUM(io.qtItemObjeto) qtItemObjeto, Sum(io.vlcotacaoitem) as vlCotacaoItem, SUM(io.vlLimiteLances) as vlLimiteLances "
                glbSQL &= "     from itemobjeto io"
                glbSQL &= "     where io.dtAnoProcesso = " & DtAnoProcesso
                glbSQL &= "       and io.nrProcesso = " & NrProcesso
                glbSQL &= "       and io.cdTipoProcesso = " & cdTipoProcesso
                glbSQL &= "     group by io.Lote, io.nmLote, io.nrItem, io.cdMaterial) Itens"
                ' A left join keeps items whose material has no produto row, in which case dsItem
                ' is NULL.
                glbSQL &= "  left join produto p on p.cdMaterial = itens.cdMaterial "
                glbSQL &= "  Order by Itens.Lote, Itens.nrItem"
            End If
        End If
    End Sub
#End Region
#Region "CarregaLancePregaoLoteItem"
    ''' <summary>
    ''' Builds the bid list of one lot, or of one lot and item when inLancePorLote is off; in lot
    ''' mode parNrItem is ignored.
    ''' </summary>
    Public Sub CarregaLancePregaoLoteItem(ByVal parnrLote As Integer, ByVal parNrItem As Integer)
        'Existe Lance
        glbSQL = "          SELECT plt.nrLance,"
        If inMaiordescontoTabela Then
            ' A zero percentage is reported as 999, so in the ascending order used for percentages
            ' it comes after any smaller percentage in the same round.
            glbSQL &= "     CASE WHEN plt.VL_PERCENTUAL_LANCE = 0 THEN 999 ELSE plt.VL_PERCENTUAL_LANCE END AS vlLance,"
        Else
            glbSQL &= "     plt.vlLance,"
        End If
        glbSQL &= "        plt.cdFornecedor,"
        glbSQL &= "        f.nmFornecedor,"
        glbSQL &= "        plt.inVencedor"
        glbSQL &= "   FROM PregaoLancesTemp plt "
        glbSQL &= "   LEFT JOIN Fornecedor f"
        glbSQL &= "     ON f.cdFornecedor = plt.cdFornecedor"
        glbSQL &= "  WHERE plt.dtAnoProcesso = " & DtAnoProcesso
        glbSQL &= "    AND plt.nrProcesso = " & NrProcesso
        glbSQL &= "    AND plt.cdTipoProcesso = " & cdTipoProcesso
        glbSQL &= "    AND plt.lote = " & parnrLote
        ' The item filter is added only in item mode, which is why the item number may be any
        ' value when bidding is per lot.
        If Not inLancePorLote Then glbSQL &= " AND plt.nritem = " & parNrItem
        ' Only rows with idNegociacao 0 are listed here; negotiation offers are read from
        ' FaseNegociacao by CarregaNegociacaoLoteItem.
        glbSQL &= "    AND plt.idNegociacao = 0"
        ' Rows are sorted by round first and then by value within the round.
        glbSQL &= "  ORDER BY plt.nrLance, vlLance"
        ' DESC applies only to the last sort key, vlLance, so rounds stay ascending. In value
        ' mode, bids of 100 and 90 in the same round come out as 100 then 90.
        If Not inMaiordescontoTabela Then glbSQL &= " DESC"
    End Sub
#End Region
#Region "CarregaNegociacaoLoteItem"
    ''' <summary>
    ''' Builds the negotiation offers of one lot or item from FaseNegociacao, filtered by the
    ''' negotiation type passed in.
    ''' </summary>
    Public Sub CarregaNegociacaoLoteItem(ByVal parnrLote As Integer, ByVal parNrItem As Integer, parCdTipoNegociacao As Int16)
        'Existe Lance
        glbSQL = "          SELECT "
        If inMaiordescontoTabela Then
            ' As with bids, a zero negotiated percentage is reported as 999 in the vlLance column.
            glbSQL &= "     CASE WHEN plt.VL_PERCENTUAL_NEGOCIACAO = 0 THEN 999 ELSE plt.VL_PERCENTUAL_NEGOCIACAO END AS vlLance,"
        Else
            glbSQL &= "     plt.vlNovoLance as vlLance,"
        End If
        glbSQL &= "        plt.cdFornecedor,"
        glbSQL &= "        f.nmFornecedor"
        glbSQL &= "   FROM FaseNegociacao plt"
        glbSQL &= "   LEFT JOIN fornecedor f"
        glbSQL &= "     ON f.cdFornecedor = plt.cdFornecedor"
        glbSQL &= "  WHERE plt.dtAnoProcesso = " & DtAnoProcesso
        glbSQL &= "    AND plt.nrProcesso = " & NrProcesso
        glbSQL &= "    AND plt.cdTipoProcesso = " & cdTipoProcesso
        glbSQL &= "    AND plt.lote = " & parnrLote
        If Not inLancePorLote Then glbSQL &= " AND plt.nritem = " & parNrItem
        ' The Int16 type code is concatenated into the text as a number.
        glbSQL &= "    AND plt.cdTipoNegociacao = " & parCdTipoNegociacao
        ' The sort uses the vlNovoLance column rather than the vlLance alias, so in percentage
        ' mode rows are ordered by vlNovoLance and not by the percentage shown.
        glbSQL &= "  ORDER BY vlNovoLance"
        ' The order becomes descending only in value mode and when the type code is 1. Every other
        ' combination, including all percentage-mode calls, sorts ascending.
        If Not inMaiordescontoTabela And parCdTipoNegociacao = 1 Then glbSQL &= " DESC"
    End Sub
#End Region

#End Region


End Class
