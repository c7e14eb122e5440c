' Describes one field of a filter: its identifier, names, description, the markers around its
' argument, mask, data type, formatting flags, prefix, size and whether it has a lookup screen.
' All values are given once through the constructor and exposed through read-only properties, so
' an instance cannot change after it is built. The class itself does no formatting or validation
' and only carries the descriptor for callers to read.
Imports GARMETIX.Financeira.Dominio.Core
''' <summary>
''' Modelo que representa os dados referentes a um campo filtro
''' </summary>
Public Class ConfiguracaoCampoFiltro
    Inherits EntidadeBase(Of ConfiguracaoCampoFiltro)

#Region "ATRIBUTOS"
    ''' <summary>
    ''' Keyed by the enuCamposDoFiltro value, which identifies the filter field this configuration
    ''' describes.
    ''' </summary>
    Private _Id As enuCamposDoFiltro
    Private _Sigla As String
    Private _Nome As String
    Private _NomeFormatado As String
    Private _Descricao As String
    ''' <summary>
    ''' The argument identifier is required by the constructor, while the start and end identifiers
    ''' are optional and default to empty strings.
    ''' </summary>
    Private _IdentificadorArgumento As String
    Private _IdentificadorInicioArgumento As String
    Private _IdentificadorFimArgumento As String
    Private _Mascara As String
    Private _TipoDado As enuTipoDadoCampo
    ''' <summary>
    ''' These two flags are only stored here, and nothing in this class pads or trims values.
    ''' </summary>
    Private _FormataComZerosDireita As Boolean
    Private _RetiraNivelAnaliticoZerado As Boolean
    Private _PrefixoCampo As String
    ''' <summary>
    ''' Stays at zero when the constructor gets no size.
    ''' </summary>
    Private _Tamanho As Short
    Private _PossuiTelaConsulta As Boolean
#End Region

#Region "PROPRIEDADES"
    Public ReadOnly Property Id As enuCamposDoFiltro
        Get
            Return _Id
        End Get
    End Property

    Public ReadOnly Property Sigla As String
        Get
            Return _Sigla
        End Get
    End Property

    Public ReadOnly Property Nome As String
        Get
            Return _Nome
        End Get
    End Property

    Public ReadOnly Property NomeFormatado As String
        Get
            Return _NomeFormatado
        End Get
    End Property

    Public ReadOnly Property Descricao As String
        Get
            Return _Descricao
        End Get
    End Property

    Public ReadOnly Property IdentificadorArgumento As String
        Get
            Return _IdentificadorArgumento
        End Get
    End Property

    Public ReadOnly Property IdentificadorInicioArgumento As String
        Get
            Return _IdentificadorInicioArgumento
        End Get
    End Property

    Public ReadOnly Property IdentificadorFimArgumento As String
        Get
            Return _IdentificadorFimArgumento
        End Get
    End Property

    Public ReadOnly Property Mascara As String
        Get
            Return _Mascara
        End Get
    End Property

    Public ReadOnly Property TipoDado As enuTipoDadoCampo
        Get
            Return _TipoDado
        End Get
    End Property

    Public ReadOnly Property FormataComZerosDireita As Boolean
        Get
            Return _FormataComZerosDireita
        End Get
    End Property

    Public ReadOnly Property RetiraNivelAnaliticoZerado As Boolean
        Get
            Return _RetiraNivelAnaliticoZerado
        End Get
    End Property

    Public ReadOnly Property PrefixoCampo As String
        Get
            Return _PrefixoCampo
        End Get
    End Property

    Public ReadOnly Property Tamanho As Short
        Get
            Return _Tamanho
        End Get
    End Property

    Public ReadOnly Property PossuiTelaConsulta As Boolean
        Get
            Return _PossuiTelaConsulta
        End Get
    End Property

#End Region

#Region "FUNÇÕES"

#End Region

    ''' <summary>
    ''' Only the first six arguments are required. Omitted ones fall back to empty strings, the
    ''' Texto data type, both formatting flags off, size 0 and PossuiTelaConsulta True. Example:
    ''' passing just the six required values yields a text field with a lookup screen and no mask or
    ''' prefix.
    ''' </summary>
    Public Sub New(parId As enuCamposDoFiltro,
                   parSigla As String,
                   parNome As String,
                   parNomeFormatado As String,
                   parDescricao As String,
                   parIdentificadorArgumento As String,
                   Optional parIdentificadorInicioArgumento As String = "",
                   Optional parIdentificadorFimArgumento As String = "",
                   Optional parMascara As String = "",
                   Optional parTipoDado As enuTipoDadoCampo = enuTipoDadoCampo.Texto,
                   Optional parFormataComZerosDireita As Boolean = False,
                   Optional parRetiraNivelAnaliticoZerado As Boolean = False,
                   Optional parPrefixoCampo As String = "",
                   Optional parTamanho As Short = 0,
                   Optional parPossuiTelaConsulta As Boolean = True)

        ' The fields are assigned directly because the properties are read-only and have no
        ' setters.
        _Id = parId
        _Sigla = parSigla
        _Nome = parNome
        _NomeFormatado = parNomeFormatado
        _Descricao = parDescricao
        _IdentificadorArgumento = parIdentificadorArgumento
        _IdentificadorInicioArgumento = parIdentificadorInicioArgumento
        _IdentificadorFimArgumento = parIdentificadorFimArgumento
        _Mascara = parMascara
        _TipoDado = parTipoDado
        _FormataComZerosDireita = parFormataComZerosDireita
        _RetiraNivelAnaliticoZerado = parRetiraNivelAnaliticoZerado
        _PrefixoCampo = parPrefixoCampo
        _Tamanho = parTamanho
        _PossuiTelaConsulta = parPossuiTelaConsulta

    End Sub
End Class
