' Builds the SQL for a view that lists each credenciamento item with every one of its occurrences,
' plus the code and description of each occurrence's type. Each item yields one row per
' occurrence. Because both joins are inner, an item with no occurrence does not appear, and
' neither does an occurrence whose type row is missing.
Imports [AS].Comum

Namespace Repositorios.View

    Public Class clsView_VW_CREDENCIAMENTO_ITEM

        Inherits clsViewBase

        Protected Overrides Sub AdicionaSQL(query As clsQuery)

            query.Append("SELECT CI.ID AS ID_CREDENCIAMENTO_ITEM,")
            query.Append("	   CI.ID_PROCESSOLICITATORIO,")
            query.Append("	   CI.ID_PROPONENTE,")
            query.Append("	   CI.ID_ITEMOBJETO,")
            ' The alias keeps the occurrence id apart from CI.ID, which is already returned as
            ' ID_CREDENCIAMENTO_ITEM.
            query.Append("	   CIO.ID AS ID_CREDENCIAMENTO_ITEM_OCORRENCIA,")
            query.Append("	   CIO.DATA,")
            query.Append("	   CIO.MARCA,")
            query.Append("	   CIO.DESCRICAO_MOTIVO_DESCREDENCIAMENTO,")
            query.Append("	   T.CODIGO AS CODIGO_TIPO_OCORRENCIA,")
            query.Append("	   T.DESCRICAO AS DESCRICAO_TIPO_OCORRENCIA")
            query.Append(" FROM CREDENCIAMENTO_ITEM CI")
            query.Append("INNER JOIN CREDENCIAMENTO_ITEM_OCORRENCIA CIO ON CIO.ID_CREDENCIAMENTO_ITEM = CI.ID")
            query.Append("INNER JOIN TIPO_OCORRENCIA_CREDENCIAMENTO T ON T.ID = CIO.ID_TIPO_OCORRENCIA_CREDENCIAMENTO")

        End Sub

    End Class

End Namespace
