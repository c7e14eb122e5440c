' Builds the SQL for a view that lists stored PROPOSTA_ORIGINAL rows and, for proposals that have
' no stored original, equivalent rows built from PROPOSTA. Three SELECT branches feed one UNION
' inside a derived table aliased P, so callers see a single column set whichever branch produced a
' row.
Imports [AS].Comum

Public Class clsView_DATAVIEW_PROPOSTA_ORIGINAL
    Inherits clsViewBase

    ''' <summary>
    ''' The three branches must list their columns in the same order, because UNION pairs columns by
    ''' position, not by alias.
    ''' </summary>
    Protected Overrides Sub AdicionaSQL(query As clsQuery)
        query.Append("SELECT P.*")
        query.Append("  FROM (SELECT ID AS ID_PROPOSTA_ORIGINAL")
        query.Append("             , FK_PROPOSTA AS ID_PROPOSTA")
        query.Append("             , FK_PROCESSO_LICITATORIO")
        query.Append("             , CODIGO_FORNECEDOR")
        query.Append("             , LOTE")
        query.Append("             , ITEM")
        query.Append("             , VALOR_PROPOSTA")
        query.Append("             , FK_TABELA_PRECO_PROCESSO")
        query.Append("             , VALOR_PERCENTUAL_PROPOSTA")
        query.Append("             , NUMERO_CLASSIFICACAO")
        query.Append("             , QUANTIDADE_ITEM_PROPOSTA")
        query.Append("          FROM PROPOSTA_ORIGINAL")
        ' UNION rather than UNION ALL also drops rows that are identical in every column, within
        ' or across branches.
        query.Append("         UNION")
        ' Zero here marks a row built from PROPOSTA with no stored original. For example, an
        ' unmatched proposal quoted at 150 with no price table comes out as ID_PROPOSTA_ORIGINAL
        ' 0, VALOR_PROPOSTA 150, VALOR_PERCENTUAL_PROPOSTA 0.
        query.Append("        SELECT 0 AS ID_PROPOSTA_ORIGINAL")
        query.Append("             , P.ID AS ID_PROPOSTA")
        query.Append("             , P.FK_PROCESSO_LICITATORIO")
        query.Append("             , P.cdFornecedor as CODIGO_FORNECEDOR")
        query.Append("             , P.LOTE")
        query.Append("             , P.nrItemProposta AS ITEM")
        query.Append("             , P.vlCotacaoProposta AS VALOR_PROPOSTA")
        query.Append("             , NULL AS FK_TABELA_PRECO_PROCESSO")
        query.Append("             , 0 AS VALOR_PERCENTUAL_PROPOSTA")
        query.Append("             , P.NRCLASSIFICACAO AS NUMERO_CLASSIFICACAO")
        query.Append("             , P.QTITEMPROPOSTA AS QUANTIDADE_ITEM_PROPOSTA")
        query.Append("          FROM PROPOSTA P")
        ' The LEFT JOIN combined with PO.ID IS NULL keeps only proposals with no original for the
        ' same process, supplier, lot and item. A NULL in any of those columns never compares
        ' equal, so such a proposal is kept.
        query.Append("          LEFT JOIN PROPOSTA_ORIGINAL PO")
        query.Append("            ON PO.FK_PROCESSO_LICITATORIO = P.FK_PROCESSO_LICITATORIO")
        query.Append("           AND PO.CODIGO_FORNECEDOR = P.cdFornecedor")
        query.Append("           AND PO.LOTE = P.Lote")
        query.Append("           AND PO.ITEM = P.nrItemProposta")
        ' This branch and the next split on FK_TABELA_PRECO_PROCESSO being NULL or not, so each
        ' unmatched proposal lands in exactly one of them.
        query.Append("         WHERE P.FK_TABELA_PRECO_PROCESSO IS NULL")
        query.Append("           AND PO.ID IS NULL")
        query.Append("         UNION")
        query.Append("        SELECT 0 AS ID_PROPOSTA_ORIGINAL")
        query.Append("             , P.ID AS ID_PROPOSTA")
        query.Append("             , P.FK_PROCESSO_LICITATORIO")
        query.Append("             , P.cdFornecedor as CODIGO_FORNECEDOR")
        query.Append("             , P.LOTE")
        query.Append("             , P.nrItemProposta AS ITEM")
        ' This branch takes the percentage from VL_PERCENTUAL_PROPOSTA and fills the value and the
        ' quantity with 0.
        query.Append("             , 0 AS VALOR_PROPOSTA")
        query.Append("             , P.FK_TABELA_PRECO_PROCESSO AS FK_TABELA_PRECO_PROCESSO")
        query.Append("             , P.VL_PERCENTUAL_PROPOSTA AS VALOR_PERCENTUAL_PROPOSTA")
        query.Append("             , P.NRCLASSIFICACAO AS NUMERO_CLASSIFICACAO")
        query.Append("             , 0 AS QUANTIDADE_ITEM_PROPOSTA")
        query.Append("          FROM PROPOSTA P")
        query.Append("          LEFT JOIN PROPOSTA_ORIGINAL PO")
        query.Append("            ON PO.FK_PROCESSO_LICITATORIO = P.FK_PROCESSO_LICITATORIO")
        query.Append("           AND PO.CODIGO_FORNECEDOR = P.cdFornecedor")
        query.Append("           AND PO.LOTE = P.Lote")
        query.Append("           AND PO.ITEM = P.nrItemProposta")
        query.Append("         WHERE P.FK_TABELA_PRECO_PROCESSO IS NOT NULL")
        query.Append("           AND PO.ID IS NULL) AS P")
    End Sub

End Class
