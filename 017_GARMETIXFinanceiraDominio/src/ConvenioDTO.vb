''' <summary>
''' Plain data holder for an agreement: the unit code, the agreement number as text, its year as a
''' Short and the signing date. It has no base class, serialization names or validation, and each
''' property's setter and getter just write and read one private field.
''' </summary>
Public Class ConvenioDTO
    Private _CodigoUnidade As Integer
    Private _Numero As String
    Private _Ano As Short
    Private _DataAssinatura As Date


    Public Property CodigoUnidade() As Integer
        Set(ByVal value As Integer)
            _CodigoUnidade = value
        End Set
        Get
            Return _CodigoUnidade
        End Get
    End Property

    Public Property Numero() As String
        Set(ByVal value As String)
            _Numero = value
        End Set
        Get
            Return _Numero
        End Get
    End Property

    Public Property Ano() As Short
        Set(ByVal value As Short)
            _Ano = value
        End Set
        Get
            Return _Ano
        End Get
    End Property

    Public Property DataAssinatura() As Date
        Set(ByVal value As Date)
            _DataAssinatura = value
        End Set
        Get
            Return _DataAssinatura
        End Get
    End Property
End Class
