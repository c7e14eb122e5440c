Imports [AS].Comum

Namespace Repositorios.View
    Public Class clsView_BANCO_BACEN
        Inherits clsViewBase

        Public Overrides ReadOnly Property Tipo As TTipoView = TTipoView.PARA
        Protected Overrides Sub AdicionaSQL(query As Global.[AS].Comum.clsQuery)
            ' The database name comes from glbSistema.IntegracaoCM.NomeBase at query time.
            query.Append("SELECT * FROM {0}.dbo.BANCO_BACEN", glbSistema.IntegracaoCM.NomeBase)
        End Sub
    End Class
End Namespace
