' Builds, as a string, the SQL query that lists proposals for adjudication of the current process,
' keyed by the instance's year, type and process number. CarregaAdjudicacao picks one of three
' query shapes: a concession query joined to ITEMCONCESSAO, a price-table discount query joined to
' TABELA_PRECO_PROCESSO, or an item query joined to ItemObjeto and Produto. The two non-concession
' shapes share one classification join and filter tail. The method only returns the text, and the
' caller runs it.
Imports [AS].PainelProcesso
Imports [AS].Comum
Imports SULibrary.Utils.GridView
Imports SUControls

Partial Public Class clsProcessoLicitatorio
    Implements IProcesso

    ''' <summary>
    ''' Returns the query text without executing it. A parCdFornecedor of zero or less adds no
    ''' supplier filter, so rows for every supplier come back, while a positive value limits rows to
    ''' that supplier. Every branch orders by lot, then item.
    ''' </summary>
    Function CarregaAdjudicacao(ByVal parCdFornecedor As Int32) As String
        Dim vSql As String = String.Empty

        ' An EhConcessao of 0 selects the ordinary process queries. Any other value takes the
        ' concession query in the Else branch.
        If Me.EhConcessao = 0 Then

            ' A nonzero inMaiordescontoTabela selects proposals priced as a percentage on price
            ' tables, so this shape selects no material or quantity columns.
            If Not Me.inMaiordescontoTabela = 0 Then

                vSql = "         SELECT Proposta.Lote,"
                vSql &= "       Proposta.nrItemProposta,"
                vSql &= "       Proposta.inVencedor,"
                vSql &= "       Proposta.VL_PERCENTUAL_PROPOSTA,"
                vSql &= "       TABELA_PRECO_PROCESSO.VL_ESTIMADO,"
                ' VL_TOTAL is the estimated table value minus the proposed percentage. For
                ' example, VL_ESTIMADO 200 with VL_PERCENTUAL_PROPOSTA 10 gives 200 - 20 = 180.
                vSql &= "       TABELA_PRECO_PROCESSO.VL_ESTIMADO - (TABELA_PRECO_PROCESSO.VL_ESTIMADO * (Proposta.VL_PERCENTUAL_PROPOSTA/100)) AS VL_TOTAL,"
                vSql &= "       TABELA_PRECO.CD_TABELA,"
                vSql &= "       TABELA_PRECO.DS_TABELA,"
                vSql &= "       ClassificacaoProposta.nrClassificacao,"
                vSql &= "       ClassificacaoProposta.dtClassificacao,"
                vSql &= "       Proposta.cdFornecedor"
                ' The two extra columns are added only when the global UF is SP. The same check
                ' appears in each of the three branches.
                If modXLIB.glbUF.Value = "SP" Then
                    vSql &= "       ,Proposta.FL_PRECO_COMPATIVEL_MERCADO"
                    vSql &= "       ,Proposta.DS_FONTE"
                End If
                ' TP_EXECUCAO is the constant 1 in this shape and in the concession query. Only
                ' the item query reads it from TIPO_EXECUCAO.
                vSql &= "      ,1 AS TP_EXECUCAO"
                vSql &= "      ,Proposta.FL_DESONERACAO_FOLHA_PAGAMENTO "
                vSql &= "  FROM PROPOSTA"
                vSql &= " INNER JOIN TABELA_PRECO_PROCESSO"
                vSql &= "    ON Proposta.FK_TABELA_PRECO_PROCESSO = TABELA_PRECO_PROCESSO.PKID"
                vSql &= " INNER JOIN TABELA_PRECO"
                vSql &= "    ON TABELA_PRECO_PROCESSO.FK_TABELA_PRECO = TABELA_PRECO.PKID"

            Else

                vSql = "         SELECT Proposta.vlCotacaoProposta,"
                vSql &= "       Proposta.Lote,"
                vSql &= "       Proposta.nrItemProposta,"
                vSql &= "       Proposta.inVencedor,"
                vSql &= "       Produto.daMaterial,"
                vSql &= "       Proposta.qtItemProposta,"
                vSql &= "       Proposta.qtItemAdjudicado,"
                ' When bidding is per lot and the global prorating flag is false, item totals come
                ' back as 0 instead of being computed from the quotation price.
                If Not Me.inLancePorLote = 0 AndAlso Not modLCLIB.glbRateioPregaoRealizado Then
                    vSql &= "       0 As VL_TOTAL,"
                Else
                    ' The adjudicated quantity is used unless it is 0, in which case the proposed
                    ' quantity is used. Both factors are cast to four decimals before multiplying,
                    ' and the product is cast to two. For example, quantity 3 at 12.3456 gives
                    ' 37.0368, returned as 37.04.
                    vSql &= "       CASE Proposta.qtItemAdjudicado"
                    vSql &= "             WHEN 0 THEN "
                    vSql &= "                  CAST(cast(Proposta.qtItemProposta as decimal(18,4)) * CAST(Proposta.vlCotacaoProposta as decimal(18,4)) AS decimal(18,2))"
                    vSql &= "             ELSE "
                    vSql &= "                  CAST(cast(Proposta.qtItemAdjudicado as decimal(18,4)) * CAST(Proposta.vlCotacaoProposta as decimal(18,4)) AS decimal(18,2))"
                    vSql &= "       END As VL_TOTAL,"
                End If
                vSql &= "       ItemObjeto.qtItemObjeto,"
                vSql &= "       ClassificacaoProposta.nrClassificacao,"
                vSql &= "       ClassificacaoProposta.dtClassificacao,"
                vSql &= "       Proposta.cdFornecedor"
                If modXLIB.glbUF.Value = "SP" Then
                    vSql &= "       ,Proposta.FL_PRECO_COMPATIVEL_MERCADO"
                    vSql &= "       ,Proposta.DS_FONTE"
                End If
                vSql &= "      ,TE.CODIGO AS TP_EXECUCAO"
                vSql &= "      ,Proposta.FL_DESONERACAO_FOLHA_PAGAMENTO "
                vSql &= "  FROM Proposta"
                vSql &= " INNER JOIN ItemObjeto"
                vSql &= "    ON Proposta.nrItemProposta = ItemObjeto.nrItem"
                vSql &= "   AND Proposta.Lote = ItemObjeto.Lote"
                vSql &= "   AND Proposta.nrProcesso = ItemObjeto.nrProcesso"
                vSql &= "   AND Proposta.cdTipoProcesso = ItemObjeto.cdTipoProcesso"
                vSql &= "   AND Proposta.dtAnoProcesso = ItemObjeto.dtAnoProcesso"
                ' Because these are inner joins, a proposal whose item has no matching
                ' TIPO_EXECUCAO row or Produto row is left out of the result.
                vSql &= " INNER JOIN TIPO_EXECUCAO TE ON TE.ID = ITEMOBJETO.ID_TIPO_EXECUCAO"
                vSql &= " INNER JOIN Produto"
                vSql &= "    ON ItemObjeto.cdMaterial = Produto.cdMaterial"
            End If
                ' This join and the WHERE below follow either non-concession branch, so both
                ' shapes share them. The Ordem = 1 test sits in the ON clause, so proposals with
                ' no such classification still appear, with null nrClassificacao and
                ' dtClassificacao.
                vSql &= "  LEFT JOIN ClassificacaoProposta"
                vSql &= "    ON Proposta.cdFornecedor = ClassificacaoProposta.cdFornecedor"
                vSql &= "   AND Proposta.dtAnoProcesso = ClassificacaoProposta.dtAnoProcesso"
                vSql &= "   AND Proposta.cdTipoProcesso = ClassificacaoProposta.cdTipoProcesso"
                vSql &= "   AND Proposta.nrProcesso = ClassificacaoProposta.nrProcesso"
                vSql &= "   AND Proposta.Lote = ClassificacaoProposta.Lote"
                vSql &= "   AND Proposta.nrItemProposta = ClassificacaoProposta.nrItem"
                vSql &= "   AND ClassificacaoProposta.Ordem = 1"
                vSql &= " WHERE Proposta.dtAnoProcesso = " & Me.DtAnoProcesso
                vSql &= "   AND Proposta.cdTipoProcesso = " & Me.cdTipoProcesso
                vSql &= "   AND Proposta.nrProcesso = " & Me.NrProcesso

            ' The supplier filter is appended after the process key conditions, and the concession
            ' branch repeats the same positive-only rule.
            If parCdFornecedor > 0 Then
                vSql &= "   AND Proposta.cdFornecedor = " & parCdFornecedor
            End If

            vSql &= " ORDER BY Proposta.Lote, Proposta.nrItemProposta"

        Else

            ' The concession query mirrors the item query but joins ITEMCONCESSAO instead of
            ' ItemObjeto. It takes the item quantity from ITEMCONCESSAO.qtdeItem under the alias
            ' qtItemObjeto. It always computes VL_TOTAL, with no per-lot zero case.
            vSql = "         SELECT Proposta.vlCotacaoProposta,"
            vSql &= "       Proposta.Lote,"
            vSql &= "       Proposta.nrItemProposta,"
            vSql &= "       Proposta.inVencedor,"
            vSql &= "       Produto.daMaterial,"
            vSql &= "       Proposta.qtItemProposta,"
            vSql &= "       Proposta.qtItemAdjudicado,"
            vSql &= "       CASE Proposta.qtItemAdjudicado"
            ' This uses the same adjudicated-or-proposed quantity choice as the item query. The
            ' multiply expression is built by clsSQL.CastAsDecMultiplyRound, with 2 as its last
            ' argument.
            vSql &= String.Format("             WHEN 0 THEN {0}", clsSQL.CastAsDecMultiplyRound("Proposta.qtItemProposta", "Proposta.vlCotacaoProposta", 2))
            vSql &= String.Format("             ELSE {0}", clsSQL.CastAsDecMultiplyRound("Proposta.qtItemAdjudicado", "Proposta.vlCotacaoProposta", 2))
            vSql &= "       END As VL_TOTAL,"
            vSql &= "       ITEMCONCESSAO.qtdeItem AS qtItemObjeto,"
            vSql &= "       ClassificacaoProposta.nrClassificacao,"
            vSql &= "       ClassificacaoProposta.dtClassificacao,"
            vSql &= "       Proposta.cdFornecedor"
            If modXLIB.glbUF.Value = "SP" Then
                vSql &= "       ,Proposta.FL_PRECO_COMPATIVEL_MERCADO"
                vSql &= "       ,Proposta.DS_FONTE"
            End If
            vSql &= "      ,1 AS TP_EXECUCAO"
            vSql &= "      ,Proposta.FL_DESONERACAO_FOLHA_PAGAMENTO "
            vSql &= "  FROM Proposta"
            vSql &= " INNER JOIN ITEMCONCESSAO"
            vSql &= "    ON Proposta.nrItemProposta = ITEMCONCESSAO.nrItem"
            vSql &= "   AND Proposta.Lote = ITEMCONCESSAO.Lote"
            vSql &= "   AND Proposta.nrProcesso = ITEMCONCESSAO.nrProcesso"
            vSql &= "   AND Proposta.cdTipoProcesso = ITEMCONCESSAO.cdTipoProcesso"
            vSql &= "   AND Proposta.dtAnoProcesso = ITEMCONCESSAO.dtAnoProcesso"
            vSql &= " INNER JOIN Produto "
            vSql &= "    ON ITEMCONCESSAO.cdMaterial = Produto.cdMaterial"
            vSql &= "  LEFT JOIN ClassificacaoProposta"
            vSql &= "    ON Proposta.cdFornecedor = ClassificacaoProposta.cdFornecedor"
            vSql &= "   AND Proposta.dtAnoProcesso = ClassificacaoProposta.dtAnoProcesso"
            vSql &= "   AND Proposta.cdTipoProcesso = ClassificacaoProposta.cdTipoProcesso"
            vSql &= "   AND Proposta.nrProcesso = ClassificacaoProposta.nrProcesso"
            vSql &= "   AND Proposta.Lote = ClassificacaoProposta.Lote"
            vSql &= "   AND Proposta.nrItemProposta = ClassificacaoProposta.nrItem"
            vSql &= "   AND ClassificacaoProposta.Ordem = 1"
            vSql &= " WHERE Proposta.dtAnoProcesso = " & Me.DtAnoProcesso
            vSql &= "   AND Proposta.cdTipoProcesso = " & Me.cdTipoProcesso
            vSql &= "   AND Proposta.nrProcesso = " & Me.NrProcesso

            If parCdFornecedor > 0 Then
                vSql &= "   AND Proposta.cdFornecedor = " & parCdFornecedor
            End If

            vSql &= " ORDER BY Proposta.Lote, Proposta.nrItemProposta"

        End If

        ' The column set differs by branch. The discount shape lacks vlCotacaoProposta, daMaterial
        ' and the quantity columns, so callers cannot assume every column is present.
        Return vSql
    End Function

End Class
