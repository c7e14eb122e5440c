' Maps a view onto the DETALHAMENTO_PESSOA table of the IntegracaoCM base, selecting every column
' and row with no filter.
#Region " Imports "

Imports [AS].Comum

#End Region

Public Class clsView_DETALHAMENTO_PESSOA
    Inherits clsViewBase

#Region " Tipo "

    ''' <summary>
    ''' Assigned only here, so Tipo returns SomenteLeitura.
    ''' </summary>
    Private _Tipo As TTipoView = TTipoView.SomenteLeitura

    Public Overrides ReadOnly Property Tipo() As TTipoView
        Get
            Return _Tipo
        End Get
    End Property

#End Region

    Protected Overrides Sub AdicionaSQL(query As clsQuery)
        query.Append("SELECT * FROM {0}.DBO.DETALHAMENTO_PESSOA", glbSistema.IntegracaoCM.NomeBase)
    End Sub

End Class
