' Holds the display settings of one grid column, seeded from the clsASColunaAttribute on a
' property and then completed by asGrid's AjustaColunasLista. Every property can be read publicly.
' Apart from the read-only BrowseID, each can be changed only through its Friend setter, so code
' outside this assembly cannot alter them.
Imports VBLibrary

<System.Runtime.InteropServices.ProgIdAttribute("asGrid.clsASColuna")> Public Class clsASColuna
    Private _browseID As Integer
    Private _botaoConsulta As Boolean
    Private _alinhamento As enuAlinhamentoGridPaginada
    Private _autoCompletarFiltro As Boolean
    Private _editavel As Boolean
    Private _nome As String
    Private _imagem As Boolean
    Private _mascara As String
    Private _ordemColuna As Integer
    Private _tamanho As Short
    Private _titulo As String
    Private _visivel As Boolean

    ''' <summary>
    ''' Copies the attribute's settings. Nome, Editavel, Imagem and Visivel are not taken from it,
    ''' so they stay Nothing or False until set through their Friend setters. Tamanho may still be 0
    ''' at this point.
    ''' </summary>
    Friend Sub New(parAtributo As clsASColunaAttribute)
        ' Browse is stored as an Integer and converted back to enuBrowse by BrowseID.
        _browseID = parAtributo.Browse
        _botaoConsulta = parAtributo.BotaoConsulta
        _alinhamento = parAtributo.Alinhamento
        _autoCompletarFiltro = parAtributo.AutoCompletarFiltro
        _mascara = parAtributo.Mascara
        _ordemColuna = parAtributo.Ordem
        _tamanho = parAtributo.Tamanho
        _titulo = parAtributo.Titulo

    End Sub

    Public Property Alinhamento As enuAlinhamentoGridPaginada
        Get
            Return _alinhamento
        End Get
        Friend Set(value As enuAlinhamentoGridPaginada)
            _alinhamento = value
        End Set
    End Property

    Public Property AutoCompletarFiltro As Boolean
        Get
            Return _autoCompletarFiltro
        End Get
        Friend Set(value As Boolean)
            _autoCompletarFiltro = value
        End Set
    End Property

    Public Property BotaoConsulta As Boolean
        Get
            Return _botaoConsulta
        End Get
        Friend Set(value As Boolean)
            _botaoConsulta = value
        End Set
    End Property

    Public ReadOnly Property BrowseID As enuBrowse
        Get
            Return _browseID
        End Get
    End Property

    Public Property Editavel As Boolean
        Get
            Return _editavel
        End Get
        Friend Set(parValor As Boolean)
            _editavel = parValor
        End Set
    End Property

    Public Property Imagem As Boolean
        Get
            Return _imagem
        End Get
        Friend Set(parValor As Boolean)
            _imagem = parValor
        End Set
    End Property

    Public Property Mascara As String
        Get
            Return _mascara
        End Get
        Friend Set(parValor As String)
            _mascara = parValor
        End Set
    End Property

    ''' <summary>
    ''' Name of the property this column reads; asGrid uses it for every reflection lookup and for
    ''' matching column names in its public methods.
    ''' </summary>
    Public Property Nome As String
        Get
            Return _nome
        End Get
        Friend Set(parValor As String)
            _nome = parValor
        End Set
    End Property

    Public Property Ordem As Integer
        Get
            Return _ordemColuna
        End Get
        Friend Set(value As Integer)
            _ordemColuna = value
        End Set
    End Property

    ''' <summary>
    ''' Width in characters, not twips; asGrid converts it with RetornaLarguraColuna when it needs
    ''' twips.
    ''' </summary>
    Public Property Tamanho As Short
        Get
            Return _tamanho
        End Get
        Friend Set(parTamanho As Short)
            _tamanho = parTamanho
        End Set
    End Property

    Public Property Titulo As String
        Get
            Return _titulo
        End Get
        Friend Set(parValor As String)
            _titulo = parValor
        End Set
    End Property

    ''' <summary>
    ''' Read by AjustaColunasLista to set the grid column's visibility.
    ''' </summary>
    Public Property Visivel As Boolean
        Get
            Return _visivel
        End Get
        Friend Set(parValor As Boolean)
            _visivel = parValor
        End Set
    End Property

End Class
