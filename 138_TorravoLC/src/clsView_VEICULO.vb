' Supplies a GS view selecting all VEICULO columns from the database named by
' IntegracaoAF.NomeBase.
Imports [AS].Comum

Public Class clsView_VEICULO : Inherits clsViewBase

   Public Overrides ReadOnly Property Tipo As TTipoView = TTipoView.GS

   Protected Overrides Sub AdicionaSQL(ByVal query As Global.[AS].Comum.clsQuery)
      query.Append("SELECT * FROM {0}.dbo.VEICULO", modXLIB.glbSistema.IntegracaoAF.NomeBase)
   End Sub

End Class
