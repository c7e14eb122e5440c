' Supplies an LC view that reads every UNIDADE_MEDIDA_TCE column, qualifying the table with the
' IntegracaoCM database name.
Imports [AS].Comum

Public Class clsView_UNIDADE_MEDIDA_TCE : Inherits clsViewBase

   Public Overrides ReadOnly Property Tipo() As TTipoView = TTipoView.LC

   Protected Overrides Sub AdicionaSQL(ByVal query As Global.[AS].Comum.clsQuery)
      query.Append("SELECT * FROM {0}.DBO.UNIDADE_MEDIDA_TCE", modXLIB.glbSistema.IntegracaoCM.NomeBase)
   End Sub

End Class
