''' <summary>
''' Declares a column-settings attribute that can be applied to any target, and more than once per
''' target, so one member can describe several columns. The title is fixed by the required
''' constructor argument. The other settings are optional named properties in the attribute usage,
''' and clsASColuna's constructor copies most of them into a runtime column object. Settings left
''' out keep their type defaults (Ordem 0, Tamanho 0, Editavel False, Mascara Nothing), except
''' Visivel, which the constructor turns on.
''' </summary>
<AttributeUsage(AttributeTargets.All, AllowMultiple:=True)>
Public Class clsASColunaAttribute
    Inherits Attribute

#Region "Propriedades Privadas"

    Private _Titulo As String
    Private _Ordem As Integer
    Private _Visivel As Boolean
    Private _Tamanho As Int16
    Private _Imagem As Boolean
    Private _Editavel As Boolean
    Private _Alinhamento As enuAlinhamentoGridPaginada
    Private _Mascara As String
    Private _Totalizar As Boolean
    Private _DescricaoTotalizador As String
    Private _BotaoConsulta As Boolean
    Private _AutoCompletarFiltro As Boolean

#End Region

    ''' <summary>
    ''' Read-only, so attribute syntax cannot set it as a named argument; the only way in is the
    ''' constructor's pTitulo.
    ''' </summary>
    Public ReadOnly Property Titulo As String

        Get
            Return _Titulo
        End Get

    End Property

    Public Property Ordem As Integer

        Get
            Return _Ordem
        End Get

        Set(ByVal value As Integer)
            _Ordem = value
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

    Public Property Tamanho As Int16

        Get
            Return _Tamanho
        End Get

        Set(ByVal value As Int16)
            _Tamanho = value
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

    Public Property Editavel As Boolean

        Get
            Return _Editavel
        End Get

        Set(ByVal value As Boolean)
            _Editavel = value
        End Set

    End Property

    Public Property Alinhamento As enuAlinhamentoGridPaginada

        Get
            Return _Alinhamento
        End Get

        Set(ByVal value As enuAlinhamentoGridPaginada)
            _Alinhamento = value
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

    Public Property Totalizar As Boolean

        Get
            Return _Totalizar
        End Get

        Set(ByVal value As Boolean)
            _Totalizar = value
        End Set

    End Property

    ''' <summary>
    ''' clsASColuna's constructor does not read this, so a value given here does not reach that
    ''' class.
    ''' </summary>
    Public Property DescricaoTotalizador As String

        Get
            Return _DescricaoTotalizador
        End Get

        Set(ByVal value As String)
            _DescricaoTotalizador = value
        End Set

    End Property

    Public Property BotaoConsulta As Boolean
        Get
            Return _BotaoConsulta
        End Get
        Set(value As Boolean)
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

#Region "Construtores"

    ''' <summary>
    ''' Visivel starts True so an attribute written with only a title yields a visible column.
    ''' Writing Visivel:=False in the usage still overrides it, because named properties are
    ''' assigned after the constructor runs.
    ''' </summary>
    Public Sub New(pTitulo As String)
        Visivel = True
        _Titulo = pTitulo
    End Sub

#End Region

End Class
