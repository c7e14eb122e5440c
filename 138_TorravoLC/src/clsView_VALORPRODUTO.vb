' Supplies an LC view that collapses MOVIMENTO rows from the IntegracaoCM database into one price
' value per material.
Imports [AS].Comum

Public Class clsView_VALORPRODUTO : Inherits clsViewBase
   Public Overrides ReadOnly Property Tipo() As TTipoView = TTipoView.LC
   Protected Overrides Sub AdicionaSQL(ByVal query As Global.[AS].Comum.clsQuery)
      query.Append("SELECT CDMATERIAL")
      ' Takes the largest unit price among each material's rows with CDOPERACAO 7; rows priced 10
      ' and 12 give 12.
      query.Append("     , MAX(VLPRECOUNITARIO) AS VLULTIMACOMPRA")
      query.Append("  FROM {0}.DBO.MOVIMENTO", modXLIB.glbSistema.IntegracaoCM.NomeBase)
      query.Append(" WHERE CDOPERACAO = 7")
      query.Append(" GROUP BY CDMATERIAL")
   End Sub
End Class
