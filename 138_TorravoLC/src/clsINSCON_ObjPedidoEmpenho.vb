' Carries the identifying data of one PedidoEmpenho (year, number, date, supplier code, type and
' two ids) as read-write properties with no logic. Fields initialized with Nothing take their
' type's zero, so the numbers start at 0 and TipoPedidoEmpenho at the enum's zero value, while
' Data starts at a fixed date literal. clsINSCON_ObjReserva reads TipoPedidoEmpenho when deciding
' whether a reserve keeps its numbers.
Imports [AS].Comum
Imports [AS].Comum.modEnuInscon

Public Class clsINSCON_ObjPedidoEmpenho

    Private glfAno As Int16 = Nothing
    Private glfNumero As Integer = Nothing
    Private glfData As Date = #12/30/1899#
    Private glfCodigoFornecedor As Integer = Nothing
    Private glfTipoPedidoEmpenho As enuTipoPedidoEmpenhoNovo = Nothing
    Private glfIdPedidoEmpenhoDespesa As Integer = Nothing
    ''' <summary>
    ''' Unlike the other fields, this Nullable starts out holding 0 rather than empty, so HasValue
    ''' is True until Nothing is assigned and a HasValue test alone does not detect an unset id.
    ''' </summary>
    Private glfIdPedidoEmpenho As Nullable(Of Integer) = 0

    Public Property IdPedidoEmpenhoDespesa() As Integer
        Get
            IdPedidoEmpenhoDespesa = glfIdPedidoEmpenhoDespesa
        End Get
        Set(ByVal value As Integer)
            glfIdPedidoEmpenhoDespesa = value
        End Set
    End Property

    Public Property TipoPedidoEmpenho() As enuTipoPedidoEmpenhoNovo
        Get
            TipoPedidoEmpenho = glfTipoPedidoEmpenho
        End Get
        Set(ByVal value As enuTipoPedidoEmpenhoNovo)
            glfTipoPedidoEmpenho = value
        End Set
    End Property

    Public Property CodigoFornecedor() As Integer
        Get
            CodigoFornecedor = glfCodigoFornecedor
        End Get
        Set(ByVal value As Integer)
            glfCodigoFornecedor = value
        End Set
    End Property

    Public Property Data() As Date
        Get
            Data = glfData
        End Get
        Set(ByVal value As Date)
            glfData = value
        End Set
    End Property

    Public Property Numero() As Integer
        Get
            Numero = glfNumero
        End Get
        Set(ByVal value As Integer)
            glfNumero = value
        End Set
    End Property

    Public Property Ano() As Int16
        Get
            Ano = glfAno
        End Get
        Set(ByVal value As Int16)
            glfAno = value
        End Set
    End Property

    Public Property IdPedidoEmpenho() As Nullable(Of Integer)
        Get
            IdPedidoEmpenho = glfIdPedidoEmpenho
        End Get
        Set(ByVal value As Nullable(Of Integer))
            glfIdPedidoEmpenho = value
        End Set
    End Property

End Class
