' Supplies a GS view reading every OSMANUTENCAOMATER column from the database named by
' IntegracaoAF.NomeBase.
Imports [AS].Comum

Public Class clsView_OSMANUTENCAOMATER : Inherits clsViewBase

   Public Overrides ReadOnly Property Tipo As TTipoView = TTipoView.GS

   Protected Overrides Sub AdicionaSQL(ByVal query As Global.[AS].Comum.clsQuery)
      query.Append("SELECT * FROM {0}.dbo.OSMANUTENCAOMATER", modXLIB.glbSistema.IntegracaoAF.NomeBase)
   End Sub

End Class
