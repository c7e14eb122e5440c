' Report view over the BANCO_BACEN table in the database named by glbSistema.IntegracaoCM.
Option Strict Off
Option Explicit On

Imports [AS].Comum

Public Class clsView_BANCO_BACEN
    Inherits clsViewBase

    Private _Tipo As TTipoView = TTipoView.tipoReports

    Public Overrides ReadOnly Property Tipo() As TTipoView
        Get
            Return _Tipo
        End Get
    End Property


    Protected Overrides Sub AdicionaSQL(ByVal query As clsQuery)

        ' {0} becomes NomeBase, so the query reads from another database.
        query.Append("SELECT * FROM {0}.dbo.BANCO_BACEN", glbSistema.IntegracaoCM.NomeBase)

    End Sub

End Class
