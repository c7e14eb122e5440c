' Supplies a GS view reading every TANQUECOMBUSTIVEL column from the database named by
' IntegracaoAF.NomeBase.
Imports [AS].Comum

Public Class clsView_TANQUECOMBUSTIVEL : Inherits clsViewBase

   Public Overrides ReadOnly Property Tipo As TTipoView = TTipoView.GS

   Protected Overrides Sub AdicionaSQL(ByVal query As Global.[AS].Comum.clsQuery)
      query.Append("SELECT * FROM {0}.dbo.TANQUECOMBUSTIVEL", modXLIB.glbSistema.IntegracaoAF.NomeBase)
   End Sub

End Class
