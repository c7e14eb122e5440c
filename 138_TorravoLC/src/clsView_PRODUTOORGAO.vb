' Supplies an LC view selecting all PRODUTOORGAO columns from the database named by
' IntegracaoCM.NomeBase.
Imports [AS].Comum

Public Class clsView_PRODUTOORGAO : Inherits clsViewBase

   Public Overrides ReadOnly Property Tipo As TTipoView = TTipoView.LC

   Protected Overrides Sub AdicionaSQL(ByVal query As Global.[AS].Comum.clsQuery)
      query.Append("SELECT * FROM {0}.dbo.PRODUTOORGAO", modXLIB.glbSistema.IntegracaoCM.NomeBase)
   End Sub

End Class
