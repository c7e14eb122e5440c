' Supplies an LC view over UNIDADEGESTORA in the IntegracaoCM database, returning a fixed column
' list rather than every column.
Imports [AS].Comum

Public Class clsView_UNIDADEGESTORA : Inherits clsViewBase

   Public Overrides ReadOnly Property Tipo As TTipoView = TTipoView.LC
   Protected Overrides Sub AdicionaSQL(ByVal query As Global.[AS].Comum.clsQuery)
      ' YEAR(dtVigencia) and the cdUGTCE alias give the column names UNIDADEGESTORALC returns; a
      ' vigência date in any month yields only its year as DTANO.
      query.Append("SELECT YEAR(dtVigencia) AS DTANO,")
      query.Append("       cdUnidadeGestora,")
      query.Append("       dsUnidadeGestora,")
      query.Append("       idTipoInstituicao,")
      query.Append("       cdUnidadeGestoraTCE AS cdUGTCE,")
      query.Append("       nrCNPJ")
      query.Append("  FROM {0}.dbo.UNIDADEGESTORA", modXLIB.glbSistema.IntegracaoCM.NomeBase)
   End Sub

End Class
