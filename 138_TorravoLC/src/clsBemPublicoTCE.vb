''' <summary>
''' Holds public-asset fields together with their function, subfunction and lot as plain get/set
''' properties, with no validation. An object is built either fully by the ten-argument constructor
''' or empty by the parameterless one and then filled through the setters.
''' </summary>
Public Class clsBemPublicoTCE

    Public Property Id() As Short
        Get
            Return _Id
        End Get
        Set
            _Id = Value
        End Set
    End Property
    Private _Id As Short

    Public Property Descricao() As String
        Get
            Return _Descricao
        End Get
        Set
            _Descricao = Value
        End Set
    End Property
    Private _Descricao As String

    Public Property CodigoBemPublicoTCE() As Short
        Get
            Return _CodigoBemPublicoTCE
        End Get
        Set
            _CodigoBemPublicoTCE = Value
        End Set
    End Property
    Private _CodigoBemPublicoTCE As Short

    Public Property IdFuncaoTCE() As Short
        Get
            Return _IdFuncaoTCE
        End Get
        Set
            _IdFuncaoTCE = Value
        End Set
    End Property
    Private _IdFuncaoTCE As Short

    Public Property DescricaoFuncaoTCE() As String
        Get
            Return _DescricaoFuncaoTCE
        End Get
        Set
            _DescricaoFuncaoTCE = Value
        End Set
    End Property
    Private _DescricaoFuncaoTCE As String

    Public Property IdSubFuncaoTCE() As Short
        Get
            Return _IdSubFuncaoTCE
        End Get
        Set
            _IdSubFuncaoTCE = Value
        End Set
    End Property
    Private _IdSubFuncaoTCE As Short

    Public Property DescricaoSubfuncaoTCE() As String
        Get
            Return _DescricaoSubfuncaoTCE
        End Get
        Set
            _DescricaoSubfuncaoTCE = Value
        End Set
    End Property
    Private _DescricaoSubfuncaoTCE As String

    ''' <summary>
    ''' This is the only Integer id here. Every other id and code is Short, limited to -32768
    ''' through 32767, so only this field can carry values beyond that range.
    ''' </summary>
    Public Property IdBemPublicObra() As Integer
        Get
            Return _IdBemPublicObra
        End Get
        Set
            _IdBemPublicObra = Value
        End Set
    End Property
    Private _IdBemPublicObra As Integer

    ''' <summary>
    ''' NumeroLote and DescricaoLote are independent, so changing the number through its setter
    ''' leaves the description as it was.
    ''' </summary>
    Public Property NumeroLote() As Short
        Get
            Return _NumeroLote
        End Get
        Set
            _NumeroLote = Value
        End Set
    End Property
    Private _NumeroLote As Short

    Public Property DescricaoLote() As String
        Get
            Return _DescricaoLote
        End Get
        Set
            _DescricaoLote = Value
        End Set
    End Property
    Private _DescricaoLote As String

    ''' <summary>
    ''' Assigns through the properties rather than the fields, so any logic later added to a setter
    ''' also runs during construction. The argument order matches the property order.
    ''' </summary>
    Public Sub New(ByVal parId As Short, ByVal parDescricao As String, ByVal parCodigoBemPublicoTCE As Short, ByVal parIdFuncaoTCE As Short, ByVal parDescricaoFuncaoTCE As String, ByVal parIdSufuncaoTCE As Short, ByVal parDescricaoSubfuncaoTCE As String, ByVal parIdBemPublicoObra As Integer, ByVal parNumeroLote As Short, ByVal parDescricaoLote As String)
        Id = parId
        Descricao = parDescricao
        CodigoBemPublicoTCE = parCodigoBemPublicoTCE
        IdFuncaoTCE = parIdFuncaoTCE
        DescricaoFuncaoTCE = parDescricaoFuncaoTCE
        IdSubFuncaoTCE = parIdSufuncaoTCE
        DescricaoSubfuncaoTCE = parDescricaoSubfuncaoTCE
        IdBemPublicObra = parIdBemPublicoObra
        NumeroLote = parNumeroLote
        DescricaoLote = parDescricaoLote
    End Sub
    ''' <summary>
    ''' Leaves every numeric field at 0 and every string at Nothing until the caller sets them.
    ''' </summary>
    Public Sub New()

    End Sub
End Class
