''' <summary>
''' Restos-a-pagar annex value codes 1 to 24. The paid and cancelled amounts, both processed and
''' unprocessed, appear as net (7 to 10), gross (13 to 16) and reversals (17 to 20), in the same
''' order each time.
''' </summary>
Public Enum enuItemRestosAPagarAnexo
    enuInscritoProcessadoLiquido = 1
    enuInscritoNaoProcessadoLiquido = 2
    enuLiquidacaodoAnoLiquido = 3
    enuLiquidacaodoAnoEstorno = 4
    enuLiquidacaoTotalLiquido = 5
    enuALiquidarLiquido = 6
    enuPagoProcessadoLiquido = 7
    enuPagoNaoProcessadoLiquido = 8
    enuCanceladoProcessadoLiquido = 9
    enuCanceladoNaoProcessadoLiquido = 10
    enuAPagarLiquido = 11
    ''' <summary>
    ''' Gross is net plus 6 and reversal is net plus 10; for example, PagoProcessado is 7, 13 and
    ''' 17.
    ''' </summary>
    enuLiquidacaodoAnoBruto = 12
    enuPagoProcessadoBruto = 13
    enuPagoNaoProcessadoBruto = 14
    enuCanceladoProcessadoBruto = 15
    enuCanceladoNaoProcessadoBruto = 16
    enuPagoProcessadoEstorno = 17
    enuPagoNaoProcessadoEstorno = 18
    enuCanceladoProcessadoEstorno = 19
    enuCanceladoNaoProcessadoEstorno = 20
    enuInscritoNaoProcessadoLiquidado = 21
    enuPagoNaoProcessadoLiquidado = 22
    enuCanceladoNaoProcessadoLiquidado = 23
    enuEmLiquidacaoLiquido = 24
End Enum
