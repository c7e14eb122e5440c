' Supplies an LC view reading every PRODUTO_HISTORICO column from the database named by
' IntegracaoCM.NomeBase.
Imports [AS].Comum

Public Class clsView_PRODUTO_HISTORICO : Inherits clsViewBase

   Public Overrides ReadOnly Property Tipo As TTipoView = TTipoView.LC

   Protected Overrides Sub AdicionaSQL(ByVal query As Global.[AS].Comum.clsQuery)
      query.Append("SELECT * FROM {0}.dbo.PRODUTO_HISTORICO", modXLIB.glbSistema.IntegracaoCM.NomeBase)
   End Sub

End Class
