''' <summary>
''' Filter-field parameters that add, to the inherited code and description, one string holding a
''' list of UG codes.
''' </summary>
Public Class ParametrosCampoFiltroCredorReinf
    Inherits ParametrosCampoFiltroBase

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
