''' <summary>
''' Ranking state of a proposal; Pendente is 0, which is also the value of an unset variable.
''' </summary>
Public Enum enuSituacaoClassificacao
    Pendente = 0
    VENCEDOR = 1
    NAOVENCEDOR = 2
    DESCLASSIFICADO = 3
End Enum
