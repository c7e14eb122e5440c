' Supplies a GS view selecting all MOVTOMATERIAL columns; as in every GS view here, the database
' name comes from IntegracaoAF.
Imports [AS].Comum

Public Class clsView_MOVTOMATERIAL : Inherits clsViewBase

   Public Overrides ReadOnly Property Tipo As TTipoView = TTipoView.GS

   Protected Overrides Sub AdicionaSQL(ByVal query As Global.[AS].Comum.clsQuery)
      query.Append("SELECT * FROM {0}.dbo.MOVTOMATERIAL", modXLIB.glbSistema.IntegracaoAF.NomeBase)
   End Sub

End Class
