''' <summary>
''' Numbers the fields of a debt record from 1 to 16 in a fixed order, running from code, origin,
''' nature and type through creditor, law, contract and installments to the STN letter.
''' </summary>
Public Enum enumCamposDivida

    enuCamposDCdDividaFundada = 1
    enuCamposDOrigemDivida = 2
    enuCamposDNaturezaDivida = 3
    enuCamposDTipoDivida = 4
    enuCamposDContaContabilPassivoNaoCirculante = 5
    enuCamposDCdCredor = 6
    enuCamposDNrLeiAutorizativa = 7
    enuCamposDDtLeiAutorizativa = 8
    enuCamposDVlAutorizado = 9
    enuCamposDNrContrato = 10
    enuCamposDDtAssinaturaContrato = 11
    enuCamposDDsContrato = 12
    enuCamposDVlDividaContratada = 13
    enuCamposDNrParcelasContratadas = 14
    enuCamposDVlSaldoContratoAnoAnterior = 15
    enuCamposDNrOficioStn = 16

End Enum
