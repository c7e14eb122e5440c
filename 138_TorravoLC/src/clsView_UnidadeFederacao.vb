' Supplies an LC view selecting every UnidadeFederacao column from the database named by
' IntegracaoCM.NomeBase.
Imports [AS].Comum

Public Class clsView_UnidadeFederacao : Inherits clsViewBase

   Public Overrides ReadOnly Property Tipo As TTipoView = TTipoView.LC

   Protected Overrides Sub AdicionaSQL(ByVal query As Global.[AS].Comum.clsQuery)
      query.Append("SELECT * FROM {0}.dbo.UnidadeFederacao ", modXLIB.glbSistema.IntegracaoCM.NomeBase)
   End Sub

End Class
