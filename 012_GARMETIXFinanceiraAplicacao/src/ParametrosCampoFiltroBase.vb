''' <summary>
''' Esta classe tem a finalidade de servir de base para padronização de todos os CampoFiltroParametrosXX usados como os parametros de um campo de filtro
''' </summary>
Public MustInherit Class ParametrosCampoFiltroBase


    ''' <summary>
    ''' Codigo is the only field that ParametrosCampoFiltroPadrao compares in Equals.
    ''' </summary>
    Private _Codigo As String
    ''' <summary>
    ''' Descricao is not part of the Equals comparison in ParametrosCampoFiltroPadrao.
    ''' </summary>
    Private _Descricao As String

    Public Property Codigo As String
        Get
            Return _Codigo
        End Get
        Set(value As String)
            _Codigo = value
        End Set
    End Property
    Public Property Descricao As String
        Get
            Return _Descricao
        End Get
        Set(value As String)
            _Descricao = value
        End Set
    End Property

End Class
