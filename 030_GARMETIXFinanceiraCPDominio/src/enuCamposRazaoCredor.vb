Public Enum enuCamposRazaoCredor

    OrcamentarioEmpenhado = 1

    OrcamentarioEmLiquidacao = 2

    OrcamentarioLiquidado = 3

    OrcamentarioRetido = 4

    ''' <summary>
    ''' The financial payment (5) is separate from the total paid (6).
    ''' </summary>
    OrcamentarioPagoFinanceiro = 5

    OrcamentarioTotalPago = 6

    OrcamentarioSaldoLiquidar = 7

    OrcamentarioSaldoPagar = 8

    ExtrasEmitidoExercicio = 9

    ExtrasEmitidoAnterior = 10

    ExtrasTotalEmitido = 11

    ExtrasAnulado = 12

    ExtrasRetido = 13

    ExtrasPagoFinanceiro = 14

    ExtrasTotalPago = 15

    ExtrasSaldoPagar = 16

    ''' <summary>
    ''' Restos a pagar split each stage into processado and não processado, with a total after each
    ''' pair; for example, paid is 22 and 23, then the total is 24.
    ''' </summary>
    RestosInscritoNaoProcessado = 17

    RestosInscritoProcessado = 18

    RestosEmLiquidacao = 19

    RestosLiquidado = 20

    RestosRetido = 21

    RestosPagoNaoProcessado = 22

    RestosPagoProcessado = 23

    RestosTotalPago = 24

    RestosCanceladoNaoProcessado = 25

    RestosCanceladoProcessado = 26

    RestosTotalCancelado = 27

    RestosSaldoLiquidar = 28

    RestosSaldoPagarNaoProcessado = 29

    RestosSaldoPagarProcessado = 30

    RestosTotalPagar = 31

    TotalGeralPagar = 32

    TotalGeralPago = 33

    ''' <summary>
    ''' These are not data fields: one is a blank line and the other a text line.
    ''' </summary>
    LinhaEmBranco = 34

    LinhaTexto = 35

    ' The names of the creditor ledger service for the same fields: EO budget commitments, DE
    ' extra documents, RP restos a pagar, and the blank and title lines.
    EOEmpenhado = OrcamentarioEmpenhado
    EOEmLiquidacao = OrcamentarioEmLiquidacao
    EOLiquidado = OrcamentarioLiquidado
    EORetido = OrcamentarioRetido
    ''' <summary>
    ''' EOPago is 5, the financial payment, not the total paid, which is EOTotalPago (6); DEPago is
    ''' likewise 14.
    ''' </summary>
    EOPago = OrcamentarioPagoFinanceiro
    EOTotalPago = OrcamentarioTotalPago
    EOSaldoLiquidar = OrcamentarioSaldoLiquidar
    EOSaldoPagar = OrcamentarioSaldoPagar
    DEEmitidoExercicio = ExtrasEmitidoExercicio
    DEEmitidoExerciciosAnteriores = ExtrasEmitidoAnterior
    DETotalEmitido = ExtrasTotalEmitido
    DEAnulado = ExtrasAnulado
    DERetido = ExtrasRetido
    DEPago = ExtrasPagoFinanceiro
    DETotalPago = ExtrasTotalPago
    DESaldoPagar = ExtrasSaldoPagar
    RPInscritoNaoProcessado = RestosInscritoNaoProcessado
    RPInscritoProcessado = RestosInscritoProcessado
    RPEmLiquidacao = RestosEmLiquidacao
    RPLiquidado = RestosLiquidado
    RPRetido = RestosRetido
    RPPagoNaoProcessado = RestosPagoNaoProcessado
    RPPagoProcessado = RestosPagoProcessado
    ''' <summary>
    ''' In these aliases Total comes last, as in RPPagoTotal and RPCanceladoTotal, though the values
    ''' still match 24 and 27.
    ''' </summary>
    RPPagoTotal = RestosTotalPago
    RPCanceladoNaoProcessado = RestosCanceladoNaoProcessado
    RPCanceladoProcessado = RestosCanceladoProcessado
    RPCanceladoTotal = RestosTotalCancelado
    RPSaldoLiquidar = RestosSaldoLiquidar
    RPSaldoPagarNaoProcessado = RestosSaldoPagarNaoProcessado
    RPSaldoPagarProcessado = RestosSaldoPagarProcessado
    RPSaldoPagarTotal = RestosTotalPagar
    TotalGeralAPagar = TotalGeralPagar
    Branco = LinhaEmBranco
    Titulo = LinhaTexto

End Enum
