' Supplies an LC view that reads every MOVIMENTO column, qualifying the table with the
' IntegracaoCM database name.
Imports [AS].Comum

Public Class clsView_MOVIMENTO : Inherits clsViewBase

   Public Overrides ReadOnly Property Tipo As TTipoView = TTipoView.LC

   Protected Overrides Sub AdicionaSQL(ByVal query As Global.[AS].Comum.clsQuery)
      query.Append("SELECT * FROM {0}.dbo.MOVIMENTO", modXLIB.glbSistema.IntegracaoCM.NomeBase)
   End Sub

End Class
