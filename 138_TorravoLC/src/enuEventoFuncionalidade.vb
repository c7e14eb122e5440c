Public Enum enuEventoFuncionalidade
    ''' <summary>
    ''' Values 1 to 3; zero names no event.
    ''' </summary>
    Inclusao = 1
    Alteracao = 2
    Exclusao = 3
    ' No file gives the numbers of the rectification events.
    Retificacao = 4
    Retificacao_Remocao = 5
End Enum
