''' <summary>
''' Exposes an Integer id, the Integer codes cdtipoquantitativo, cdtipoperiodicidade and
''' cdtipometricaestagios, the Integer quantidadedeestagios and the datafinalmetafisica Date. Each
''' is a private field behind a property that stores whatever is assigned. Nothing ties
''' quantidadedeestagios to any count of related records, and nothing checks the codes against a
''' fixed set. The id is Integer, while the idPPADefinicaoProjAtividade properties elsewhere are
''' Integer in one view model and Double in the other. Comparisons across them must convert types.
''' </summary>
Public Class PPADefinicaoProjAtividadeViewModel
    Private _id As Integer
    Public Property id() As Integer
        Get
            Return Me._id
        End Get
        Set(ByVal value As Integer)
            Me._id = value
        End Set
    End Property

    Private _cdtipoquantitativo As Integer
    Public Property cdtipoquantitativo() As Integer
        Get
            Return Me._cdtipoquantitativo
        End Get
        Set(ByVal value As Integer)
            Me._cdtipoquantitativo = value
        End Set
    End Property

    Private _cdtipoperiodicidade As Integer
    Public Property cdtipoperiodicidade() As Integer
        Get
            Return Me._cdtipoperiodicidade
        End Get
        Set(ByVal value As Integer)
            Me._cdtipoperiodicidade = value
        End Set
    End Property

    Private _datafinalmetafisica As Date
    Public Property datafinalmetafisica() As Date
        Get
            Return Me._datafinalmetafisica
        End Get
        Set(ByVal value As Date)
            Me._datafinalmetafisica = value
        End Set
    End Property

    Private _quantidadedeestagios As Integer
    Public Property quantidadedeestagios() As Integer
        Get
            Return Me._quantidadedeestagios
        End Get
        Set(ByVal value As Integer)
            Me._quantidadedeestagios = value
        End Set
    End Property

    Private _cdtipometricaestagios As Integer
    Public Property cdtipometricaestagios() As Integer
        Get
            Return Me._cdtipometricaestagios
        End Get
        Set(ByVal value As Integer)
            Me._cdtipometricaestagios = value
        End Set
    End Property
End Class
