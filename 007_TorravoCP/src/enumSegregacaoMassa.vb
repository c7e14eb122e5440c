''' <summary>
''' The financial plan is 1 and the social security plan is 2, the reverse of enuTipoSegregacao,
''' whose not-applicable value is 99.
''' </summary>
Public Enum enumSegregacaoMassa

    NAO_OPTANTE = 0
    PLANO_FINANCEIRO = 1
    PLANO_PREVIDENCIARIO = 2

End Enum
