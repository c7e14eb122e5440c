Public Enum enuEventoFuncionalidade
    ''' <summary>
    ''' Values 1 to 3; zero names no event.
    ''' </summary>
    Inclusao = 1
    Alteracao = 2
    Exclusao = 3
End Enum
