' Supplies an LC view selecting every Representante column from the IntegracaoCM database, and is
' the only view here that overrides Versao.
Imports [AS].Comum

Public Class clsView_Representante : Inherits clsViewBase

   Protected Overrides ReadOnly Property Versao As Short = 2
   Public Overrides ReadOnly Property Tipo As TTipoView = TTipoView.LC

   Protected Overrides Sub AdicionaSQL(ByVal query As Global.[AS].Comum.clsQuery)
      query.Append("SELECT * FROM {0}.dbo.Representante", modXLIB.glbSistema.IntegracaoCM.NomeBase)
   End Sub

End Class
