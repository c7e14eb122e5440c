''' <summary>
''' Holds the display settings of one grid column. The constructor fills them from a
''' clsASColunaAttribute, and after that they change only through the property setters. It copies
''' alignment, editability, image flag, mask, order, size, title, totals flag, visibility,
''' lookup-button flag and filter auto-complete flag. Nome, Largura and PosicaoEsquerda are not
''' taken from the attribute, so they stay at Nothing or 0 until a caller sets them. The class is
''' Friend, so only code in the same assembly can create or use it.
''' </summary>
Friend Class clsASColuna

#Region "Propriedades Privadas"

    Private _Alinhamento As enuAlinhamentoGridPaginada
    Private _Editavel As Boolean
    Private _Imagem As Boolean
    Private _Largura As Integer
    Private _Mascara As String
    Private _Nome As String
    Private _Ordem As Integer
    Private _PosicaoEsquerda As Integer
    ''' <summary>
    ''' Kept as Int16 to match the attribute's Tamanho, so the constructor copies it without
    ''' conversion; Largura is a separate Integer that the constructor never touches.
    ''' </summary>
    Private _Tamanho As Int16
    Private _Titulo As String
    Private _Totalizar As Boolean
    Private _Visivel As Boolean
    Private _BotaoConsulta As Boolean
    Private _AutoCompletarFiltro As Boolean

#End Region

#Region "Propriedades Públicas"

    ''' <summary>
    ''' Every line reads from attribute, so passing Nothing throws NullReferenceException on the
    ''' first assignment. The attribute's DescricaoTotalizador has no counterpart here and is
    ''' dropped.
    ''' </summary>
    Public Sub New(attribute As clsASColunaAttribute)
        Alinhamento = attribute.Alinhamento
        Editavel = attribute.Editavel
        Imagem = attribute.Imagem
        Mascara = attribute.Mascara
        Ordem = attribute.Ordem
        Tamanho = attribute.Tamanho
        ' Titulo has no setter, so the constructor writes the backing field directly; after
        ' construction the title cannot change on this instance.
        _Titulo = attribute.Titulo
        Totalizar = attribute.Totalizar
        Visivel = attribute.Visivel
        BotaoConsulta = attribute.BotaoConsulta
        AutoCompletarFiltro = attribute.AutoCompletarFiltro
    End Sub

    Public Property Alinhamento As enuAlinhamentoGridPaginada
        Get
            Return _Alinhamento
        End Get
        Set(ByVal value As enuAlinhamentoGridPaginada)
            _Alinhamento = value
        End Set
    End Property

    Public Property Editavel As Boolean
        Get
            Return _Editavel
        End Get
        Set(ByVal value As Boolean)
            _Editavel = value
        End Set
    End Property

    Public Property Imagem As Boolean
        Get
            Return _Imagem
        End Get
        Set(ByVal value As Boolean)
            _Imagem = value
        End Set
    End Property

    ''' <summary>
    ''' Only set from outside: a freshly built column reports Largura 0 and PosicaoEsquerda 0 until
    ''' a caller assigns them.
    ''' </summary>
    Public Property Largura As Integer
        Get
            Return _Largura
        End Get
        Set(ByVal value As Integer)
            _Largura = value
        End Set
    End Property

    Public Property Mascara As String
        Get
            Return _Mascara
        End Get
        Set(ByVal value As String)
            _Mascara = value
        End Set
    End Property

    Public Property Nome As String
        Get
            Return _Nome
        End Get
        Set(ByVal value As String)
            _Nome = value
        End Set
    End Property

    Public Property Ordem As Integer
        Get
            Return _Ordem
        End Get
        Set(ByVal value As Integer)
            _Ordem = value
        End Set
    End Property

    Public Property PosicaoEsquerda As Integer
        Get
            Return _PosicaoEsquerda
        End Get
        Set(ByVal value As Integer)
            _PosicaoEsquerda = value
        End Set
    End Property

    Public Property Tamanho As Int16
        Get
            Return _Tamanho
        End Get
        Set(ByVal value As Int16)
            _Tamanho = value
        End Set
    End Property

    Public ReadOnly Property Titulo As String
        Get
            Return _Titulo
        End Get
    End Property

    Public Property Totalizar As Boolean
        Get
            Return _Totalizar
        End Get
        Set(ByVal value As Boolean)
            _Totalizar = value
        End Set
    End Property

    Public Property Visivel As Boolean
        Get
            Return _Visivel
        End Get
        Set(ByVal value As Boolean)
            _Visivel = value
        End Set
    End Property

    Public Property BotaoConsulta As Boolean
        Get
            Return _BotaoConsulta
        End Get
        Set(ByVal value As Boolean)
            _BotaoConsulta = value
        End Set
    End Property

    Public Property AutoCompletarFiltro As Boolean
        Get
            Return _AutoCompletarFiltro
        End Get
        Set(value As Boolean)
            _AutoCompletarFiltro = value
        End Set
    End Property

#End Region

End Class
