' Supplies an LC view selecting all MATERIALTCE columns from the database whose name
' IntegracaoCM.NomeBase holds.
Imports [AS].Comum

Public Class clsView_MATERIALTCE : Inherits clsViewBase

   Public Overrides ReadOnly Property Tipo As TTipoView = TTipoView.LC

   Protected Overrides Sub AdicionaSQL(ByVal query As Global.[AS].Comum.clsQuery)
      query.Append("SELECT * FROM {0}.dbo.MATERIALTCE", modXLIB.glbSistema.IntegracaoCM.NomeBase)
   End Sub

End Class
