''' <summary>
''' Resource advance use: off 1, on 2, or on and required 3.
''' </summary>
Public Enum enuidAntecipacaoRecurso
    enuNaoUsaAntecipacaoRecurso = 1
    enuUsaAntecipacaoRecurso = 2
    enuUsaAntecipacaoRecursoObrigatorio = 3
End Enum
