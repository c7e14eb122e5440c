' Builds the SQL for a view that gives one row per credenciamento item, carrying only its most
' recent occurrence by DATA together with that occurrence type's code and description.
Imports [AS].Comum

Namespace Repositorios.View

    Public Class clsView_VW_CREDENCIAMENTO_ITEM_ATUAL

        Inherits clsViewBase

        Protected Overrides Sub AdicionaSQL(query As clsQuery)

            query.Append("SELECT CI.ID AS ID_CREDENCIAMENTO_ITEM,")
            query.Append("	   CI.ID_PROCESSOLICITATORIO,")
            query.Append("	   CI.ID_PROPONENTE,")
            query.Append("	   CI.ID_ITEMOBJETO,")
            query.Append("	   CIO.ID_CREDENCIAMENTO_ITEM_OCORRENCIA,")
            query.Append("	   CIO.DATA,")
            query.Append("     CIO.MARCA,")
            query.Append("	   CIO.DESCRICAO_MOTIVO_DESCREDENCIAMENTO,")
            query.Append("	   CIO.CODIGO_TIPO_OCORRENCIA,")
            query.Append("	   CIO.DESCRICAO_TIPO_OCORRENCIA")
            query.Append(" FROM CREDENCIAMENTO_ITEM CI")
            ' OUTER APPLY keeps items that have no occurrence. Their occurrence columns come back
            ' NULL instead of the item being dropped, as it is in the view that lists every
            ' occurrence.
            query.Append(" OUTER APPLY (SELECT TOP 1 CIO.ID AS ID_CREDENCIAMENTO_ITEM_OCORRENCIA,")
            query.Append("						   CIO.DATA,")
            query.Append("						   CIO.MARCA,")
            query.Append("						   CIO.DESCRICAO_MOTIVO_DESCREDENCIAMENTO,")
            query.Append("						   T.CODIGO AS CODIGO_TIPO_OCORRENCIA,")
            query.Append("						   T.DESCRICAO AS DESCRICAO_TIPO_OCORRENCIA")
            query.Append("				FROM CREDENCIAMENTO_ITEM_OCORRENCIA CIO")
            query.Append("			   INNER JOIN TIPO_OCORRENCIA_CREDENCIAMENTO T ON T.ID = CIO.ID_TIPO_OCORRENCIA_CREDENCIAMENTO")
            query.Append("			   WHERE CIO.ID_CREDENCIAMENTO_ITEM = CI.ID")
            ' ORDER BY DATA DESC with TOP 1 picks the latest occurrence. When two occurrences
            ' share the same latest DATA, no tie-breaker decides which one is returned.
            query.Append("			   ORDER BY CIO.DATA DESC) AS CIO")

        End Sub

    End Class

End Namespace
