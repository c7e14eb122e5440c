''' <summary>
''' Column numbers for the SICONFI blocks IE, IF (with a 2017 layout) and IG. Data columns start at
''' 2, and each enum's total member equals the number of its last column.
''' </summary>
Public Enum enuColunasSiconfiIE
    ''' <summary>
    ''' enuTotalColunasIE has the same value, 6, as enuColunaInscricaoRPProcessados, so converting 6
    ''' back to a name can give either one.
    ''' </summary>
    enuTotalColunasIE = 6

    enuColunaDespesasEmpenhadas = 2
    enuColunaDespesasLiquidadas = 3
    enuColunaDespesasPagas = 4
    enuColunaInscricaoRPNaoProcessados = 5
    enuColunaInscricaoRPProcessados = 6

End Enum

Public Enum enuColunasSiconfiIF
    enuTotalColunasIF = 5
    enuColunaRestosAPagarNaoProcessadosPagos = 2
    enuColunaRestosAPagarNaoProcessadosCancelados = 3
    enuColunaRestosAPagarProcessadosPagos = 4
    enuColunaRestosAPagarProcessadosCancelados = 5
End Enum

''' <summary>
''' The 2017 layout has nine data columns, 2 to 10, where enuColunasSiconfiIF has four, 2 to 5.
''' </summary>
Public Enum enuColunasSiconfiIF_2017
    enuTotalColunasIF = 10
    enuColunaRAPNaoProcessaoInscrito = 2
    enuColunaRAPNaoProcessaoInscritoExer = 3
    enuColunaRAPNaoProcessaoLiquidado = 4
    enuColunaRAPNaoProcessadosPagos = 5
    enuColunaRAPNaoProcessadosCancelados = 6
    enuColunaRAPProcessadoInscrito = 7
    enuColunaRAPProcessadoInscritoExer = 8
    enuColunaRAPProcessadosPagos = 9
    enuColunaRAPProcessadosCancelados = 10
End Enum

''' <summary>
''' As in IF, the total of 5 is also the last column's number.
''' </summary>
Public Enum enuColunasSiconfiIG
    enuTotalColunasIG = 5
    enuColunaDespesasvlPagoNaoProcessado = 2
    enuColunaDespesasvlCanceladoNaoProcessado = 3
    enuColunaDespesasvlPagoProcessado = 4
    enuColunaDespesasvlCanceladoProcessado = 5
End Enum
