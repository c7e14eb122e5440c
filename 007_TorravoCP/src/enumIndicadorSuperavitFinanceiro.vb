''' <summary>
''' Financial surplus indicator: patrimonial 0, financial 1, or mixed 2.
''' </summary>
Public Enum enumIndicadorSuperavitFinanceiro
    enuIndicadorSuperavitFinanceiro_Patrimonial = 0
    enuIndicadorSuperavitFinanceiro_Financeira = 1
    enuIndicadorSuperavitFinanceiro_Mista = 2
End Enum
