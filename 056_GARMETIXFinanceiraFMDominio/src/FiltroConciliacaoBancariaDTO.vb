''' <summary>
''' Filtro da consulta de movimentos da conciliação bancária, recebido da tela
''' (FiltroConciliacaoBancariaViewModel) e repassado ao Dao.
''' </summary>
Public Class FiltroConciliacaoBancariaDTO

    Public Property DataMovimentoInicial As Date
    Public Property DataMovimentoFinal As Date
    Public Property DataConciliacaoInicial As Date
    Public Property DataConciliacaoFinal As Date
    Public Property StatusConciliacaoBancaria As StatusConciliacaoBancaria
    Public Property TipoMovimento As TipoConciliacaoBancaria
    Public Property ProdutoFinanceiro As ProdutoFinanceiro
    Public Property ValorInicial As Decimal
    Public Property ValorFinal As Decimal
    Public Property CodigoContaContabil As Integer
    Public Property PermissaoConciliacaoAutomatica As Boolean
    Public Property CodigoUnidadeGestora As Integer

End Class
