' Supplies an LC view selecting all UnidadeMedida columns from the database named by
' IntegracaoCM.NomeBase.
Imports [AS].Comum

Public Class clsView_UnidadeMedida : Inherits clsViewBase

   Public Overrides ReadOnly Property Tipo As TTipoView = TTipoView.LC

   Protected Overrides Sub AdicionaSQL(ByVal query As Global.[AS].Comum.clsQuery)
      query.Append("SELECT * FROM {0}.dbo.UnidadeMedida", modXLIB.glbSistema.IntegracaoCM.NomeBase)
   End Sub

End Class
