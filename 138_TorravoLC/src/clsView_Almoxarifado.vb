' Integration view over the Almoxarifado table, in the database named by
' glbSistema.IntegracaoCM.NomeBase, which fills the {0} placeholder.
Imports [AS].Comum

Public Class clsView_Almoxarifado
    Inherits clsViewBase

    Private _Tipo As TTipoView = TTipoView.Integracao
    Public Overrides ReadOnly Property Tipo() As Global.[AS].Comum.TTipoView
        Get
            Return _Tipo
        End Get
    End Property

    Protected Overrides Sub AdicionaSQL(ByVal query As Global.[AS].Comum.clsQuery)
        query.Append("SELECT * FROM {0}.dbo.Almoxarifado", glbSistema.IntegracaoCM.NomeBase)
    End Sub

End Class
