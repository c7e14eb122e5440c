' Supplies an LC view selecting all NaturezaCredito columns, qualified with the IntegracaoCM
' database name at runtime.
Imports [AS].Comum

Public Class clsView_NaturezaCredito : Inherits clsViewBase

   Public Overrides ReadOnly Property Tipo() As TTipoView = TTipoView.LC

   Protected Overrides Sub AdicionaSQL(ByVal query As Global.[AS].Comum.clsQuery)
      query.Append("SELECT * FROM {0}.dbo.NaturezaCredito", modXLIB.glbSistema.IntegracaoCM.NomeBase)
   End Sub

End Class
