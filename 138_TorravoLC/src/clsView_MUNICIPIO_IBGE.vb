' Supplies an LC view that reads all MUNICIPIO_IBGE columns, prefixing the table with the
' IntegracaoCM database name.
Imports [AS].Comum

Public Class clsView_MUNICIPIO_IBGE : Inherits clsViewBase

   Public Overrides ReadOnly Property Tipo As TTipoView = TTipoView.LC

   Protected Overrides Sub AdicionaSQL(ByVal query As Global.[AS].Comum.clsQuery)
      query.Append("SELECT * FROM {0}.DBO.MUNICIPIO_IBGE", modXLIB.glbSistema.IntegracaoCM.NomeBase)
   End Sub

End Class
