''' <summary>
''' Holds an item's id, lot number and description, item number and description, and total value,
''' all fixed at construction. It also has a settable link flag and a settable contract object.
''' </summary>
Public Class clsItemEdital
	Public ReadOnly Property IdItemEdital() As Integer
        Get
            Return _IdItemEdital
        End Get
	End Property
    Private _IdItemEdital As Integer

	Public ReadOnly Property Lote() As Short
        Get
            Return _Lote
        End Get
	End Property
    Private _Lote As Short

	Public ReadOnly Property DescricaoLote() As String
        Get
            Return _DescricaoLote
        End Get
    End Property
    Private _DescricaoLote As String

	Public ReadOnly Property NumeroItem() As Short
        Get
            Return _NumeroItem
        End Get
	End Property
    Private _NumeroItem As Short

	Public ReadOnly Property DescricaoItem() As String
        Get
            Return _DescricaoItem
        End Get
    End Property
    Private _DescricaoItem As String

    Public ReadOnly Property ValorTotalDoItem() As Decimal
        Get
            Return _ValorTotalDoItem
        End Get
    End Property
    Private _ValorTotalDoItem As Decimal

    ''' <summary>
    ''' One of only two settable properties, so the link state can be switched after the item is
    ''' built without rebuilding it.
    ''' </summary>
    Public Property VinculadoObra() As Boolean
        Get
            Return _VinculadoObra
        End Get
        Set(value As Boolean)
            _VinculadoObra = value
        End Set
    End Property
    Private _VinculadoObra As Boolean

    ''' <summary>
    ''' Never set by the constructor, so it is Nothing until assigned; check it before calling
    ''' methods such as GetDisplayText.
    ''' </summary>
    Public Property Contrato() As clsDadosContratoItem
        Get
            Return _Contrato
        End Get
        Set(value As clsDadosContratoItem)
            _Contrato = value
        End Set
    End Property
    Private _Contrato As clsDadosContratoItem

    ''' <summary>
    ''' Omitting the optional arguments leaves the item unlinked with a total of 0, which can't be
    ''' told apart from an explicit zero total.
    ''' </summary>
    Public Sub New(ByVal parIdItemEdital As Integer, ByVal parLote As Short, ByVal parDescricaoLote As String, ByVal parNumeroItem As Short, _
                   ByVal parDescricaoItem As String, _
                   Optional parVinculadoObra As Boolean = False, _
                   Optional parValorTotalDoItem As Decimal = 0)
        _IdItemEdital = parIdItemEdital
        _Lote = parLote
        _DescricaoLote = parDescricaoLote
        _NumeroItem = parNumeroItem
        _DescricaoItem = parDescricaoItem
        ' Assigned through the property, so any logic in its setter also runs at construction.
        Me.VinculadoObra = parVinculadoObra
        _ValorTotalDoItem = parValorTotalDoItem
    End Sub

End Class
