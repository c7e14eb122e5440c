''' <summary>
''' Legal basis fields: cdEmenta is 1 and the rest follow implicitly, 2 through 7.
''' </summary>
Public Enum enumFundamentoLegal
    cdEmenta = 1
    nrLeiAutorizativa
    UtilizaLimiteCreditoLeiOrcamentaria
    TipoFundamentoLegal
    fraDadosFundamento
    dtCriacaoLei
    dtCriacaoFundamento
End Enum
