''' <summary>
''' Cost centers are registered centrally (1) or per management unit (2).
''' </summary>
Public Enum enuidCadastroCentroCusto
    enuCadastroCentroCustoCentralizado = 1
    enuCadastroCentroCustoUnidadeGestora = 2
End Enum
