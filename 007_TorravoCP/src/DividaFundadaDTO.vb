''' <summary>
''' Holds one debt's keys and values: the six movement totals from DividaFundadaDAO plus previous
''' and current balance fields, which that query does not return.
''' </summary>
Public Class DividaFundadaDTO

    Public cdUnidadeGestora As Short
    Public cdDividaFundada As Integer

    Public vlSaldoAnterior As Decimal
    Public vlInscricao As Decimal
    Public vlEncampacao As Decimal
    Public vlAtualizacaoAcrescimo As Decimal
    Public vlAtualizacaoDecrescimo As Decimal
    Public vlAmortizacao As Decimal
    Public vlCancelamento As Decimal
    Public vlSaldoAtual As Decimal

End Class
