''' <summary>
''' Holds a unit code and description, year, number, total value, id, supplier name and linked id as
''' plain get/set properties. One constructor is empty. The other takes the first five values and
''' makes the last three optional.
''' </summary>
Public Class clsContratoObra
#Region "    Atributos"

    Public Property CodigoUG() As Integer
        Get
            Return _CodigoUG
        End Get
        Set
            _CodigoUG = Value
        End Set
    End Property
    Private _CodigoUG As Integer

    Public Property DescricaoUG() As String
        Get
            Return _DescricaoUG
        End Get
        Set
            _DescricaoUG = Value
        End Set
    End Property
    Private _DescricaoUG As String

    Public Property Ano() As Short
        Get
            Return _Ano
        End Get
        Set
            _Ano = Value
        End Set
    End Property
    Private _Ano As Short

    Public Property Numero() As Integer
        Get
            Return _Numero
        End Get
        Set
            _Numero = Value
        End Set
    End Property
    Private _Numero As Integer

    ''' <summary>
    ''' Decimal keeps the total exact in base ten, so sums of values such as 0.1 don't pick up
    ''' binary rounding.
    ''' </summary>
    Public Property ValorTotal() As Decimal
        Get
            Return _ValorTotal
        End Get
        Set
            _ValorTotal = Value
        End Set
    End Property
    Private _ValorTotal As Decimal

    Public Property ID() As Integer
        Get
            Return _ID
        End Get
        Set
            _ID = Value
        End Set
    End Property
    Private _ID As Integer

    Public Property NomeFornecedor() As String
        Get
            Return _NomeFornecedor
        End Get
        Set
            _NomeFornecedor = Value
        End Set
    End Property
    Private _NomeFornecedor As String

    Public Property IdObraVinculada() As Integer
        Get
            Return _IdObraVinculada
        End Get
        Set
            _IdObraVinculada = Value
        End Set
    End Property
    Private _IdObraVinculada As Integer
#End Region
    ''' <summary>
    ''' Leaves DescricaoUG and NomeFornecedor as Nothing, whereas the other constructor defaults
    ''' NomeFornecedor to an empty string.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Omitted trailing arguments become 0, an empty string and 0. For example, New(3, "A", 1, 5,
    ''' 100D) yields ID 0, NomeFornecedor "" and IdObraVinculada 0, so an omitted ID can't be told
    ''' apart from a real id of 0.
    ''' </summary>
    Public Sub New(ByVal parCodigoUG As Integer, ByVal parDescricaoUG As String, ByVal parAno As Short, ByVal parNumero As Integer, ByVal parValorTotal As Decimal,
                   Optional ByVal parID As Integer = 0, Optional ByVal parNomeFornecedor As String = "", Optional ByVal parIdObraVinculada As Integer = 0)
        Me.CodigoUG = parCodigoUG
        Me.DescricaoUG = parDescricaoUG
        Me.Ano = parAno
        Me.Numero = parNumero
        Me.ValorTotal = parValorTotal
        Me.ID = parID
        Me.NomeFornecedor = parNomeFornecedor
        Me.IdObraVinculada = parIdObraVinculada
    End Sub
End Class
