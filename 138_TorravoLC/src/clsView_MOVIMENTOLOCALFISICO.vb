' Supplies an LC view reading every MOVIMENTOLOCALFISICO column, with the IntegracaoCM database
' name passed for the {0} placeholder.
Imports [AS].Comum

Public Class clsView_MOVIMENTOLOCALFISICO : Inherits clsViewBase

   Public Overrides ReadOnly Property Tipo As TTipoView = TTipoView.LC

   Protected Overrides Sub AdicionaSQL(ByVal query As Global.[AS].Comum.clsQuery)
      query.Append("SELECT * FROM {0}.dbo.MOVIMENTOLOCALFISICO", modXLIB.glbSistema.IntegracaoCM.NomeBase)
   End Sub

End Class
