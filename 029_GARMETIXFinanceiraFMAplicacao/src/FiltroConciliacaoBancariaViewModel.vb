' Collects bank reconciliation search criteria: movement and reconciliation date ranges, status
' and movement type from the domain enums, a financial product, a value range, an account code, a
' unit code and an automatic-reconciliation permission flag.
Imports GARMETIX.Financeira.FM.Dominio

Public Class FiltroConciliacaoBancariaViewModel

    Public Property DataMovimentoInicial As Date
    Public Property DataMovimentoFinal As Date
    Public Property DataConciliacaoInicial As Date
    Public Property DataConciliacaoFinal As Date
    Public Property StatusConciliacaoBancaria As StatusConciliacaoBancaria
    Public Property TipoMovimento As TipoConciliacaoBancaria
    ''' <summary>
    ''' Unlike the value-typed criteria, which default to zero, False or Date.MinValue, this
    ''' reference property stays Nothing until assigned.
    ''' </summary>
    Public Property ProdutoFinanceiro As ProdutoFinanceiroViewModel
    Public Property ValorInicial As Decimal
    Public Property ValorFinal As Decimal
    Public Property CodigoContaContabil As Integer
    Public Property PermissaoConciliacaoAutomatica As Boolean
    Public Property CodigoUnidadeGestora As Integer

End Class
