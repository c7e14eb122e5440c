' Builds the SQL for a view that lists each proponente with every one of its occurrences and the
' occurrence type's code and description, one row per occurrence. Inner joins drop proponentes
' that have no occurrence. The output column names are the same as in the view that keeps only
' each proponente's latest occurrence.
Imports [AS].Comum

Namespace Repositorios.View

    Public Class clsView_VW_CREDENCIAMENTO_PROPONENTE

        Inherits clsViewBase

        Protected Overrides Sub AdicionaSQL(query As clsQuery)

            query.Append("SELECT P.ID AS ID_PROPONENTE,")
            query.Append("	   P.cdFornecedor AS CODIGO_FORNECEDOR,")
            query.Append("	   P.FK_PROCESSO_LICITATORIO AS ID_PROCESSOLICITATORIO,")
            query.Append("	   PO.ID AS ID_PROPONENTE_OCORRENCIA,")
            query.Append("	   PO.DATA,")
            query.Append("	   PO.DESCRICAO_MOTIVO_DESCREDENCIAMENTO,")
            query.Append("	   T.CODIGO AS CODIGO_TIPO_OCORRENCIA,")
            query.Append("	   T.DESCRICAO AS DESCRICAO_TIPO_OCORRENCIA")
            query.Append(" FROM PROPONENTE P")
            query.Append("INNER JOIN PROPONENTE_OCORRENCIA PO ON PO.ID_PROPONENTE = P.ID")
            query.Append("INNER JOIN TIPO_OCORRENCIA_CREDENCIAMENTO T ON T.ID = PO.ID_TIPO_OCORRENCIA_CREDENCIAMENTO")

        End Sub

    End Class

End Namespace
