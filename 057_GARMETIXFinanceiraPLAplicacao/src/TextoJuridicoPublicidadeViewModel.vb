''' <summary>
''' Holds a record with an Id, an idTextoJuridico reference, the DataPublicacao Date, a
''' NumeroSequencial, the TipoMeioComunicacao Integer code, and two Strings, NomeVeiculoComunicacao
''' and Url. Every property is a plain wrapper over a private field, so values pass through
''' untouched. Url is neither parsed nor checked for format, and this class does not keep
''' NumeroSequencial unique or ordered. Unassigned fields read 0 or Nothing. DataPublicacao reads
''' Date.MinValue when unassigned, which callers should treat as unset rather than as a real date.
''' </summary>
Public Class TextoJuridicoPublicidadeViewModel

    Private _Id As Integer
    Public Property Id() As Integer
        Get
            Return Me._Id
        End Get
        Set(ByVal value As Integer)
            _Id = value
        End Set
    End Property

    Private _idTextoJuridico As Integer
    Public Property idTextoJuridico() As Integer
        Get
            Return Me._idTextoJuridico
        End Get
        Set(ByVal value As Integer)
            _idTextoJuridico = value
        End Set
    End Property

    Private _DataPublicacao As Date
    Public Property DataPublicacao As Date
        Get
            Return Me._DataPublicacao
        End Get
        Set(ByVal value As Date)
            _DataPublicacao = value
        End Set
    End Property

    Private _NumeroSequencial As Integer
    Public Property NumeroSequencial As Integer
        Get
            Return Me._NumeroSequencial
        End Get
        Set(ByVal value As Integer)
            _NumeroSequencial = value
        End Set
    End Property

    Private _TipoMeioComunicacao As Integer
    Public Property TipoMeioComunicacao As Integer
        Get
            Return Me._TipoMeioComunicacao
        End Get
        Set(ByVal value As Integer)
            _TipoMeioComunicacao = value
        End Set
    End Property

    Private _NomeVeiculoComunicacao As String
    Public Property NomeVeiculoComunicacao As String
        Get
            Return Me._NomeVeiculoComunicacao
        End Get
        Set(ByVal value As String)
            _NomeVeiculoComunicacao = value
        End Set
    End Property

    Private _Url As String
    Public Property Url As String
        Get
            Return Me._Url
        End Get
        Set(ByVal value As String)
            _Url = value
        End Set
    End Property
End Class
