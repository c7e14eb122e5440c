' Supplies an LC view reading every TIPO_FAMILIA_TCE column from the database named by
' IntegracaoCM.NomeBase.
Imports [AS].Comum

Public Class clsView_TIPO_FAMILIA_TCE : Inherits clsViewBase

   Public Overrides ReadOnly Property Tipo() As TTipoView = TTipoView.LC

   Protected Overrides Sub AdicionaSQL(ByVal query As Global.[AS].Comum.clsQuery)
      query.Append("SELECT * FROM {0}.DBO.TIPO_FAMILIA_TCE", modXLIB.glbSistema.IntegracaoCM.NomeBase)
   End Sub

End Class
