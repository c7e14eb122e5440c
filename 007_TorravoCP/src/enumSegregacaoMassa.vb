''' <summary>
''' The financial plan is 1 and the social security plan is 2, the reverse of enuTipoSegregacao,
''' whose not-applicable value is 99.
''' </summary>
Public Enum enumSegregacaoMassa

    NAO_OPTANTE = 0
    PLANO_FINANCEIRO = 1
    PLANO_PREVIDENCIARIO = 2

    ' Other names the SICONFI annexes give these values (idSegregacaoMassa: 3 is the
    ' administration fee, counted with the social security plan beside 2)
    Financeiro = PLANO_FINANCEIRO
    Previdenciario = PLANO_PREVIDENCIARIO
    SEGREGACAO_MASSA_FINANCEIRA = PLANO_FINANCEIRO
    SEGREGACAO_MASSA_PREVIDENCIARIA_ATIVOS = PLANO_PREVIDENCIARIO
    SEGREGACAO_MASSA_PREVIDENCIARIA_ADMINISTRATIVOS = 3

End Enum
