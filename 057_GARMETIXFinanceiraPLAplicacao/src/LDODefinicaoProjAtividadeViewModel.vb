''' <summary>
''' Exposes an id, three cd-prefixed Integer codes, quantidadedeestagios and the datafinalmetafisica
''' Date, each as a wrapper that stores values unchecked. No enum or lookup constrains the codes
''' here, so any Integer is accepted, including 0 or a negative. quantidadedeestagios is likewise
''' unbounded. An unset datafinalmetafisica reads Date.MinValue. PPADefinicaoProjAtividadeViewModel
''' has the same properties with the same names and types. A change to one breaks that parity, and
''' any mapping code relying on it, unless it is mirrored in the other.
''' </summary>
Public Class LDODefinicaoProjAtividadeViewModel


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
