' Supplies an LC view returning a fixed column list from UNIDADEGESTORALC in the IntegracaoCM
' database, without renaming any column.
Imports [AS].Comum

Public Class clsView_UNIDADEGESTORALC : Inherits clsViewBase

   Public Overrides ReadOnly Property Tipo As TTipoView = TTipoView.LC
   Protected Overrides Sub AdicionaSQL(ByVal query As Global.[AS].Comum.clsQuery)
      query.Append("SELECT DTANO,")
      query.Append("       cdUnidadeGestora,")
      query.Append("       dsUnidadeGestora,")
      query.Append("       idTipoInstituicao,")
      query.Append("       cdUGTCE,")
      ' idSituacao is the one column this list returns that the UNIDADEGESTORA view's list lacks.
      query.Append("       idSituacao,")
      query.Append("       nrCNPJ")
      query.Append("  FROM {0}.dbo.UNIDADEGESTORALC", modXLIB.glbSistema.IntegracaoCM.NomeBase)
   End Sub

End Class
