''' <summary>
''' Esta classe tem a finalidade de servir no detalhamento de fontes
''' </summary>
Public Class ParametrosCampoFiltroDetalhamentoFonte
    Inherits ParametrosCampoFiltroBase

    ''' <summary>
    ''' A Short holds values from -32768 to 32767, so a unit code above 32767 does not fit here.
    ''' </summary>
    Private _CodigoUnidadeGestora As Short

    Public Property CodigoUnidadeGestora As Short
        Get
            Return _CodigoUnidadeGestora
        End Get
        Set(value As Short)
            _CodigoUnidadeGestora = value
        End Set
    End Property
End Class
