''' <summary>
''' Account-system nature from -1 (not given) to 3; Financeiro is 0 here and 1 in
''' enuSistemaContabil.
''' </summary>
Public Enum enuSistemaNaturezaPlano
    enuSNPNaoInformada = -1
    enuSNPFinanceiro = 0
    enuSNPPatrimonial = 1
    enuSNPOrcamentario = 2
    enuSNPCompensado = 3

End Enum
