' Integration view over the CBO table, in the database named by glbSistema.IntegracaoCM.NomeBase,
' which fills the {0} placeholder.
Imports [AS].Comum

Public Class clsView_CBO
    Inherits clsViewBase

    Private _Tipo As TTipoView = TTipoView.Integracao
    Public Overrides ReadOnly Property Tipo() As Global.[AS].Comum.TTipoView
        Get
            Return _Tipo
        End Get
    End Property

    Protected Overrides Sub AdicionaSQL(ByVal query As Global.[AS].Comum.clsQuery)
        query.Append("SELECT * FROM {0}.dbo.CBO", glbSistema.IntegracaoCM.NomeBase)
    End Sub

End Class
