''' <summary>
''' Bundles one entry's data: a version number, a selection flag, an ICriticaArquivo_FENRETEC
''' instance, a list of ProcessoLicitatorioFiltro and a FiltroConsultaProcesso. All of them are
''' exposed as plain get/set properties with no checks. ToString returns the wrapped object's
''' ToString, so wherever an instance is turned into text it shows as that object. Objeto must be
''' set before ToString is called, because the call is made directly on the stored value, which is
''' Nothing until set.
''' </summary>
Public Class ArquivoTCE_Versao

    Private _objeto As Object
    Private _versao As Short
    Private _critica As ICriticaArquivo_FENRETEC
    Private _listaProcessos As List(Of ProcessoLicitatorioFiltro)
    Private _selecionado As Boolean
    Private _filtrosConsulta As FiltroConsultaProcesso

    Public Property Selecionado() As Boolean
        Get
            Return _selecionado
        End Get
        Set(ByVal value As Boolean)
            _selecionado = value
        End Set
    End Property

    Public Property Versao() As Short
        Get
            Return _versao
        End Get
        Set(ByVal value As Short)
            _versao = value
        End Set
    End Property

    Public Property Objeto() As Object
        Get
            Return _objeto
        End Get
        Set(value As Object)
            _objeto = value
        End Set
    End Property

    Public Property Critica As ICriticaArquivo_FENRETEC
        Get
            Return _critica
        End Get
        Set(value As ICriticaArquivo_FENRETEC)
            _critica = value
        End Set
    End Property

    Public Property ListaProcessos As List(Of ProcessoLicitatorioFiltro)
        Get
            Return _listaProcessos
        End Get
        Set(value As List(Of ProcessoLicitatorioFiltro))
            _listaProcessos = value
        End Set
    End Property

    Public Property FiltrosConsulta As FiltroConsultaProcesso
        Get
            Return _filtrosConsulta
        End Get
        Set(value As FiltroConsultaProcesso)
            _filtrosConsulta = value
        End Set
    End Property

    Public Overrides Function ToString() As String

        Return _objeto.ToString

    End Function

End Class
