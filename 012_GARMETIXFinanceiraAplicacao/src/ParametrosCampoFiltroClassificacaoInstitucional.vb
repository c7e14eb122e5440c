''' <summary>
''' Esta classe tem a finalidade de servir para retorno de informações sobre a Classificações Institucional
''' </summary>
Public Class ParametrosCampoFiltroClassificacaoInstitucional
    Inherits ParametrosCampoFiltroBase

    ''' <summary>
    ''' AnoReferencia defaults to 0 when not set, so zero means no year was given.
    ''' </summary>
    Private _AnoReferencia As Integer
    ''' <summary>
    ''' The unit codes are kept as one String and stay Nothing until set.
    ''' </summary>
    Private _ListaCodigoUnidadeGestora As String

    Public Property AnoReferencia As Integer
        Get
            Return _AnoReferencia
        End Get
        Set(value As Integer)
            _AnoReferencia = value
        End Set
    End Property
    Public Property ListaCodigoUnidadeGestora As String
        Get
            Return _ListaCodigoUnidadeGestora
        End Get
        Set(value As String)
            _ListaCodigoUnidadeGestora = value
        End Set
    End Property

End Class
