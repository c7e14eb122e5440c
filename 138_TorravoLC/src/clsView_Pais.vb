' Supplies an LC view selecting all Pais columns from the IntegracaoCM database named at runtime.
Imports [AS].Comum

Public Class clsView_Pais : Inherits clsViewBase

   Public Overrides ReadOnly Property Tipo As TTipoView = TTipoView.LC

   Protected Overrides Sub AdicionaSQL(ByVal query As Global.[AS].Comum.clsQuery)
      query.Append("SELECT * FROM {0}.dbo.Pais", modXLIB.glbSistema.IntegracaoCM.NomeBase)
   End Sub

End Class
