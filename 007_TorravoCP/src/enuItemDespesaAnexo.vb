''' <summary>
''' Expense annex value codes 1 to 22 with no gaps. They run from the budgeted amount and credit
''' changes, through blocked, limited and schedule figures, to committed, annulled, settled, paid
''' and payable amounts.
''' </summary>
Public Enum enuItemDespesaAnexo
    enuDespesaOrcado = 1
    enuDespesaCreditoSuplementar = 2
    enuDespesaCreditoEspecial = 3
    enuDespesaCreditoExtraordinario = 4
    enuDespesaReducaoOrcamentaria = 5
    enuDespesaTotalCreditos = 6
    enuDespesaBloqueado = 7
    enuDespesaFixacaoCronograma = 8
    enuDespesaSaldoALiberar = 9
    enuDespesaLimitado = 10
    enuDespesaRecomposto = 11
    enuDespesaSaldoCronograma = 12
    enuDespesaEmpenhadoBruto = 13
    enuDespesaAnulado = 14
    enuDespesaEmpenhadoLiquido = 15
    enuDespesaReservado = 16
    enuDespesaLiquidado = 17
    enuDespesaPago = 18
    enuDespesaAPagarProcessado = 19
    enuDespesaAPagarNaoProcessado = 20
    enuDespesaTotalAPagar = 21
    enuDespesaEmLiquidacao = 22
End Enum
