Namespace Global.Torravo.Financeira.Comum
    ''' <summary>
    ''' Which part of a month's movement the current-account query totals. The data layer names
    ''' each value by the sign it applies (CreditoDebito, ...), the XBRL generator by the balance it
    ''' reads (SaldoInicial, ...); both names stand for the same value.
    ''' </summary>
    Public Enum enuTipoMovimento
        ''' <summary>Months before the report month, credits negated: the opening balance.</summary>
        CreditoDebito = 1
        SaldoInicial = CreditoDebito
        ''' <summary>Debits of the report month.</summary>
        Debito = 2
        MovimentoPeriodico = Debito
        ''' <summary>Credits of the report month, negated.</summary>
        CreditoCreditoSubtraindo = 3
        MovimentoDeTransferencia = CreditoCreditoSubtraindo
        ''' <summary>Months up to and including the report month: the closing balance.</summary>
        CreditoCredito = 4
        SaldoFinal = CreditoCredito
    End Enum
End Namespace
