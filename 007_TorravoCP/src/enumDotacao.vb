''' <summary>
''' Appropriation kind: budget, special, extraordinary, or reopened special or extraordinary.
''' </summary>
Public Enum enumDotacao
    Orcamentaria = 1
    Especial = 2
    Extraordinaria = 3
    EspecialReaberta = 4
    ExtraordinariaReaberta = 5
End Enum
