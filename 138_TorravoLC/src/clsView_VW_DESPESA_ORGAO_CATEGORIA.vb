' Supplies a view joining DESPESA rows to their economic category and organ by year and code,
' adding a combined label column.
Imports [AS].Comum

Public Class clsView_VW_DESPESA_ORGAO_CATEGORIA : Inherits clsViewBase

   ''' <summary>
   ''' Tipo is not overridden and no database name is formatted in, so the unqualified tables
   ''' resolve in the connection's current database.
   ''' </summary>
   Protected Overrides Sub AdicionaSQL(ByVal query As Global.[AS].Comum.clsQuery)
      query.Append("Select d.id, ")
      query.Append("	   D.dtAno, ")
      query.Append("	   D.cdDespesa, ")
      query.Append("	   D.cdOrgaoReduzido,")
      query.Append("	   D.cdFonteRecurso, ")
      query.Append("	   D.cdAplicacao, ")
      query.Append("	   D.cdUnidadeGestora, ")
      query.Append("	   D.cdCategoriaEconomica,")
      query.Append("	   CA.dsCategoriaEconomica,")
      query.Append("	   O.cdOrgao, ")
      query.Append("	   O.NmOrgao,")
      ' Joins the organ name and category description with a dash, so 'Saude' and 'Corrente' give
      ' 'Saude - Corrente'.
      query.Append("	   O.NmOrgao + ' - ' + CA.dsCategoriaEconomica AS COMPOSICAO_DESPESA")
      query.Append("FROM DESPESA D")
      ' Inner joins drop any DESPESA row with no matching category or organ in the same dtAno.
      query.Append("INNER JOIN CATEGORIAECONOMICA CA ON CA.dtAno = D.dtAno AND CA.cdCategoriaEconomica = D.cdCategoriaEconomica")
      query.Append("INNER JOIN ORGAO O ON O.dtAno = D.dtAno AND O.cdOrgaoReduzido = D.cdOrgaoReduzido")
   End Sub

End Class
