' Supplies an LC view that reads every PARAMETROESTOQUEMESES column, with the table qualified by
' the IntegracaoCM database name.
Imports [AS].Comum

Public Class clsView_PARAMETROESTOQUEMESES : Inherits clsViewBase

   Public Overrides ReadOnly Property Tipo As TTipoView = TTipoView.LC

   Protected Overrides Sub AdicionaSQL(ByVal query As Global.[AS].Comum.clsQuery)
      query.Append("SELECT * FROM {0}.dbo.PARAMETROESTOQUEMESES", modXLIB.glbSistema.IntegracaoCM.NomeBase)
   End Sub

End Class
