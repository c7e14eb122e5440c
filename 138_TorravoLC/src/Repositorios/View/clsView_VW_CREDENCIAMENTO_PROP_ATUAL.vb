' Builds the SQL for a view that gives each proponente with only its latest occurrence, ordered by
' DATA, and that occurrence type's code and description. Proponentes that have never had an
' occurrence are excluded.
Imports [AS].Comum

Namespace Repositorios.View

    Public Class clsView_VW_CREDENCIAMENTO_PROP_ATUAL

        Inherits clsViewBase

        Protected Overrides Sub AdicionaSQL(query As clsQuery)

            query.Append("SELECT P.ID AS ID_PROPONENTE,")
            query.Append("	   P.cdFornecedor AS CODIGO_FORNECEDOR,")
            query.Append("	   P.FK_PROCESSO_LICITATORIO AS ID_PROCESSOLICITATORIO,")
            query.Append("	   PO.ID_PROPONENTE_OCORRENCIA,")
            query.Append("	   PO.DATA,")
            query.Append("	   PO.DESCRICAO_MOTIVO_DESCREDENCIAMENTO,")
            query.Append("	   PO.CODIGO_TIPO_OCORRENCIA,")
            query.Append("	   PO.DESCRICAO_TIPO_OCORRENCIA")
            query.Append(" FROM PROPONENTE P")
            ' The applied subquery is evaluated per proponente and returns at most one row, so
            ' each proponente appears at most once.
            query.Append("OUTER APPLY(SELECT TOP 1 PO.ID AS ID_PROPONENTE_OCORRENCIA,")
            query.Append("					     PO.DATA,")
            query.Append("						 PO.DESCRICAO_MOTIVO_DESCREDENCIAMENTO,")
            query.Append("						 T.CODIGO AS CODIGO_TIPO_OCORRENCIA,")
            query.Append("	   T.DESCRICAO AS DESCRICAO_TIPO_OCORRENCIA")
            query.Append("			  FROM PROPONENTE_OCORRENCIA PO ")
            query.Append("			 INNER JOIN TIPO_OCORRENCIA_CREDENCIAMENTO T ON T.ID = PO.ID_TIPO_OCORRENCIA_CREDENCIAMENTO")
            query.Append("			 WHERE PO.ID_PROPONENTE = P.ID")
            query.Append("			 ORDER BY PO.DATA DESC) AS PO")
            ' Testing the applied id for NULL discards proponentes whose OUTER APPLY found
            ' nothing. This makes the result behave like an inner join, unlike the item
            ' counterpart, which keeps such rows.
            query.Append("WHERE PO.ID_PROPONENTE_OCORRENCIA IS NOT NULL")

        End Sub

    End Class

End Namespace
