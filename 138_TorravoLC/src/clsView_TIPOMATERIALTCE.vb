' Supplies an LC view selecting all TIPOMATERIALTCE columns from the database named by
' IntegracaoCM.NomeBase.
Imports [AS].Comum

Public Class clsView_TIPOMATERIALTCE : Inherits clsViewBase

   Public Overrides ReadOnly Property Tipo As TTipoView = TTipoView.LC

   Protected Overrides Sub AdicionaSQL(ByVal query As Global.[AS].Comum.clsQuery)
      query.Append("SELECT * FROM {0}.dbo.TIPOMATERIALTCE", modXLIB.glbSistema.IntegracaoCM.NomeBase)
   End Sub

End Class
