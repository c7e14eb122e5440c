''' <summary>
''' States are registered centrally (1) or per management unit (2).
''' </summary>
Public Enum enuidCadastroUF
    enuCadastroUFCentralizado = 1
    enuCadastroUFUnidadeGestora = 2
End Enum
