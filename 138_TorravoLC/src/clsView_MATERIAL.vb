' Supplies a GS view selecting all MATERIAL columns, taking the database name from IntegracaoAF
' rather than IntegracaoCM.
Imports [AS].Comum

Public Class clsView_MATERIAL : Inherits clsViewBase

   Public Overrides ReadOnly Property Tipo As TTipoView = TTipoView.GS

   Protected Overrides Sub AdicionaSQL(ByVal query As Global.[AS].Comum.clsQuery)
      query.Append("SELECT * FROM {0}.dbo.MATERIAL", modXLIB.glbSistema.IntegracaoAF.NomeBase)
   End Sub

End Class
