''' <summary>
''' Balances of one empenho or sub-empenho. ValorPago, ValorAPagar and ValorALiquidar are derived in
''' SaldoEmpenhoSRV and are not read from the database.
''' </summary>
Public Class SaldoEmpenhoDTO

    'Variaveis que compõem a classe SaldoEmpenho
    Public dtAnoEmissao As Short 'Ano da emissao
    Public cdUnidadeGestora As Short 'Codigo da Unidade Gestora
    Public nrEmpenho As String = ""         'Número do empenho 
    Public nrSequenciaSubEmpenho As Short 'Número da sequencia do suplemento de empenho

    Public ValorEmpenhado As Decimal
    Public ValorRetido As Decimal
    Public ValorPagoFinanceiro As Decimal
    Public ValorPago As Decimal
    Public ValorAnulado As Decimal
    Public ValorLiquidado As Decimal
    Public ValorAPagar As Decimal
    Public ValorALiquidar As Decimal
    Public ValorEmLiquidacao As Decimal

End Class
