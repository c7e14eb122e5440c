''' <summary>
''' Value rule for ACOS: 1 is Reajuste and 2 is PedidoEmpenho; zero names neither.
''' </summary>
Public Enum enuTipoRegraValorACOS
    Reajuste = 1
    PedidoEmpenho = 2
End Enum
