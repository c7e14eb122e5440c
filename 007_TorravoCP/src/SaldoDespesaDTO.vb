''' <summary>
''' Balance of one expense for one management unit. Only the raw amounts are read from the database;
''' vlEmpenhadoLiquido, vlTotalCreditos, the three a-pagar values and the two saldo fields are
''' derived in SaldoDespesaServico.CarregaValoresPorListaDespesas.
''' </summary>
Public Class SaldoDespesaDTO
    Public cdUnidadeGestora As Short
    Public cdDespesa As Integer                     'Código da despesa
    Public vlOrcado As Decimal                      'Valor orçado na despesa
    Public vlCreditoSuplementar As Decimal          'Valor de crédito suplementar
    Public vlCreditoEspecial As Decimal             'Valor de crédito especial
    Public vlCreditoExtraordinario As Decimal       'Valor de crédito extraordinario
    Public vlReducaoOrcamentaria As Decimal         'Valor de redução orçamentaria
    Public vlTotalCreditos As Decimal               'Valor total dos créditos
    Public vlAPagarProcessado As Decimal            'Valor a pagar processado
    Public vlAPagarNaoProcessado As Decimal         'Vlaor a pagar não processado
    Public vlTotalAPagar As Decimal                 'Valor total a pagar
    Public vlEmpenhadoBruto As Decimal              'Valor empenhado bruto
    Public vlAnulado As Decimal                     'Valor anulado
    Public vlEmpenhadoLiquido As Decimal            'Valor empenhado Líquido
    Public vlEmLiquidacao As Decimal                'Valor em liquidacao
    Public vlLiquidado As Decimal                   'Valor liquidado
    Public vlPago As Decimal                        'Valor pago
    Public vlSaldoReservado As Decimal              'Saldo da reserva, encontrado no arquivo CAJW008
    Public vlSaldoBloqueado As Decimal              'Valor bloqueado
    ''' <summary>
    ''' Stays zero, as does vlSaldoDisponivel, when vlTotalCreditos is not positive.
    ''' </summary>
    Public vlSaldoDotacao As Decimal                'Valor do saldo de dotação
    Public vlSaldoDisponivel As Decimal             'Valor do saldo disponível
    Public vlSuplementacaoCredEspecial As Decimal   'Valor de suplementação de crédito especial
End Class
