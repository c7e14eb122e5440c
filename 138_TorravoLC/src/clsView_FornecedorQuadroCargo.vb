' Maps a view onto FornecedorQuadroCargo, returning all columns and rows unfiltered from whichever
' base the integration flags select.
#Region " Imports "

Imports [AS].Comum

#End Region

Public Class clsView_FornecedorQuadroCargo
    Inherits clsViewBase

#Region " Tipo "

    Private _Tipo As TTipoView = TTipoView.SomenteLeitura

    Public Overrides ReadOnly Property Tipo() As TTipoView
        Get
            Return _Tipo
        End Get
    End Property

#End Region

    Protected Overrides Sub AdicionaSQL(query As clsQuery)

        ' If IntegracaoCM.Integrado is true, the CM base name fills {0}. Otherwise
        ' IntegracaoPP.NomeBase is used.
        query.Append("SELECT * FROM {0}.dbo.FornecedorQuadroCargo", If(glbSistema.IntegracaoCM.Integrado, glbSistema.IntegracaoCM.NomeBase, glbSistema.IntegracaoPP.NomeBase))

    End Sub

End Class
