''' <summary>
''' Esta classe tem a finalidade de servir para retorno de informações sobre a Ordem Cronológica
''' </summary>
Public Class ParametrosCampoFiltroOrdemCronologica
    Inherits ParametrosCampoFiltroBase

    ''' <summary>
    ''' The unit codes are held in a single String and default to Nothing when never set.
    ''' </summary>
    Private _ListaCodigoUnidadeGestora As String

    Public Property ListaCodigoUnidadeGestora As String
        Get
            Return _ListaCodigoUnidadeGestora
        End Get
        Set(value As String)
            _ListaCodigoUnidadeGestora = value
        End Set
    End Property

End Class
