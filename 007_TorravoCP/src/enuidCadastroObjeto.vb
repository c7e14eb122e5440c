''' <summary>
''' Objects are registered centrally (1) or per management unit (2).
''' </summary>
Public Enum enuidCadastroObjeto
    enuCadastroObjetoCentralizado = 1
    enuCadastroObjetoUnidadeGestora = 2
End Enum
