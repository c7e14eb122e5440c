' Maps a view onto ITEMDEMATERIAL in the IntegracaoAF base, returning every column and row
' unfiltered.
#Region " Imports "

Imports [AS].Comum

#End Region

Public Class clsView_ITEMDEMATERIAL
    Inherits clsViewBase

#Region " Tipo "

    ''' <summary>
    ''' Unlike most views here, this one is typed IntegracaoAF, matching the base it reads.
    ''' </summary>
    Private _Tipo As TTipoView = TTipoView.IntegracaoAF

    Public Overrides ReadOnly Property Tipo() As TTipoView
        Get
            Return _Tipo
        End Get
    End Property

#End Region

    Protected Overrides Sub AdicionaSQL(query As clsQuery)

        query.Append("SELECT * FROM {0}.dbo.ITEMDEMATERIAL", glbSistema.IntegracaoAF.NomeBase)

    End Sub

End Class
