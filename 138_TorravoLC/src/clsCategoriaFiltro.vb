''' <summary>
''' Holds one category choice for a filter as a numeric code and a description.
''' clsOpcaoFiltroCategoria.Adicionar turns the code into the value for the IN list and the
''' description into the displayed text.
''' </summary>
Public Class clsCategoriaFiltro
#Region "Declaracoes"
    Private _CodigoCategoria As Int32
    Private _DescricaoCategoria As String
#End Region

#Region "Construtores"

    ''' <summary>
    ''' Both values go through the property setters, which only store them.
    ''' </summary>
    Public Sub New(ByVal CodigoCategoria As Int32, ByVal DescricaoCategoria As String)
        Me.CodigoCategoria = CodigoCategoria
        Me.DescricaoCategoria = DescricaoCategoria
    End Sub

#End Region

#Region "Propriedades"

    Public Property CodigoCategoria() As Int32
        Get
            Return _CodigoCategoria
        End Get
        Set(ByVal value As Int32)
            _CodigoCategoria = value
        End Set
    End Property

    Public Property DescricaoCategoria() As String
        Get
            Return _DescricaoCategoria
        End Get
        Set(ByVal value As String)
            _DescricaoCategoria = value
        End Set
    End Property

#End Region

End Class
