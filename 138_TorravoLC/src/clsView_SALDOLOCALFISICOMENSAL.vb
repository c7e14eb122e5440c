' Supplies an LC view that selects every SALDOLOCALFISICOMENSAL column, qualifying the table with
' the IntegracaoCM database name.
Imports [AS].Comum

Public Class clsView_SALDOLOCALFISICOMENSAL : Inherits clsViewBase

   Public Overrides ReadOnly Property Tipo() As TTipoView = TTipoView.LC

   Protected Overrides Sub AdicionaSQL(ByVal query As Global.[AS].Comum.clsQuery)
      query.Append("SELECT * FROM {0}.dbo.SALDOLOCALFISICOMENSAL", modXLIB.glbSistema.IntegracaoCM.NomeBase)
   End Sub

End Class
