''' <summary>
''' RPPS nature classes 0 to 5 plus 9 for administrative revenue; no member takes 6 to 8.
''' </summary>
Public Enum enuNaturezaRecDespRPPS
    NaoUtilizado = 0
    receitas = 1
    DeducaoReceitas = 2
    despesas = 3
    Repasses = 4
    DisponibilidadeFinanceira = 5
    receitasadministrativas = 9

End Enum
