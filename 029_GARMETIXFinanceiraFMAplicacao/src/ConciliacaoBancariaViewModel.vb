' Carries one set of values between layers as plain auto-implemented properties, with no logic or
' checks of its own. Every property starts at its type's default until a caller sets it: zero for
' numbers, Nothing for strings, DateTime.MinValue for dates, False for Selecionado, and value zero
' for the three enumHistoricoPadrao properties.
Imports GARMETIX.Financeira.Dominio

Public Class ConciliacaoBancariaViewModel

    ''' <summary>
    ''' Int16 holds -32768 to 32767, so under VB's default overflow checks, converting a value such
    ''' as 40000 into this or any other Int16 property throws OverflowException.
    ''' </summary>
    Public Property CodigoUnidadeGestora As Int16
    Public Property DataMovimento As DateTime
    Public Property DiaConciliacao As Int16
    Public Property MesConciliacao As Int16
    ''' <summary>
    ''' Decimal keeps amounts in base ten, so 0.1 plus 0.2 is exactly 0.3 here, as in SaldoBancario
    ''' and ValorAplicado.
    ''' </summary>
    Public Property Valor As Decimal
    Public Property CodigoReceita As Integer
    Public Property CodigoDespesa As Integer
    Public Property TipoEmpenho As Int16
    Public Property AnoEmissaoEmpenho As Int16
    Public Property NumeroEmpenho As String
    Public Property NumeroLancamento As Integer
    Public Property NumeroLancamentoSistema As Integer
    Public Property idMovConciliado As String
    Public Property ComplementoHistorico As String
    Public Property HistoricoPadrao As String
    Public Property DataOperacao As DateTime
    Public Property DataConciliacao As DateTime
    Public Property CodigoContaContabil As Integer
    Public Property TipoMovimento As String
    Public Property Situacao As String
    Public Property NomeUsuario As String
    Public Property DataExpiracao As DateTime
    Public Property DataConciliacaoAnterior As DateTime
    Public Property CodigoTipoMovimento As enumHistoricoPadrao
    Public Property CodigoHistoricoPadrao As enumHistoricoPadrao
    Public Property CodigoContraPartida As Integer
    Public Property NumeroDocumento As String
    Public Property TipoDocumento As Integer
    Public Property NrSequenciaOrigem As Integer
    Public Property ExercicioOrigem As Integer
    Public Property NumeroSequenciaTCE As Int16
    Public Property CodigoHistoricoSistema As Integer
    Public Property NumeroComplementoHistorico As Integer
    Public Property CodigoUsuario As Integer
    Public Property Agencia As String
    Public Property ContaCorrente As String
    Public Property SaldoBancario As Decimal
    Public Property ValorAplicado As Decimal
    Public Property StatusBloqueio As String
    Public Property IdProdutoFinanceiro As Integer
    Public Property IdMovimentacao As Integer
    Public Property Selecionado As Boolean
    Public Property CodigoTipoMovimentoPai As enumHistoricoPadrao
End Class
