''' <summary>
''' Holds one item's number, description, unit price, quantity, unit and total as plain settable
''' properties.
''' </summary>
Public Class Pedido_Empenho_Item_ViewModel
    Public Property NR_ITEM As Int16
    Public Property DESCRICAO_ITEM As String
    Public Property VALOR_UNITARIO As Decimal
    Public Property QUANTIDADE As Decimal
    Public Property UNIDADE As String

    Public Property VALOR_TOTAL As Decimal

End Class
