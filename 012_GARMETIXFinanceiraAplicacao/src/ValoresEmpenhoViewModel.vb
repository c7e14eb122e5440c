''' <summary>
''' Plain holder for an empenho's identifying data, dates, day count, process numbers and a set of
''' Decimal amounts; it computes nothing, so any totals or balances must be derived by callers.
''' </summary>
Public Class ValoresEmpenhoViewModel
    ''' <summary>
    ''' Held as Integer here, while BloqueioFornecedorViewModel holds its CodigoUnidadeGestora as
    ''' Short, so copying from this class into that one needs a narrowing conversion.
    ''' </summary>
    Public Property CodigoUnidadeGestora As Integer
    Public Property AnoEmissao As Integer
    Public Property DataConcessao As Date
    Public Property DataLimitePrestacaoContas As Date
    Public Property DataPrestacaoContas As Date
    Public Property QuantidadeDiasAplicacao As Short
    Public Property NumeroEmpenho As String
    Public Property NumeroSequenciaSubEmpenho As Short

    Public Property NumeroProcessoRecursosAntecipados As String
    Public Property NumeroProcessoPrestacaoContas As String

    ''' <summary>
    ''' All amounts are Decimal and start at 0 on a new instance.
    ''' </summary>
    Public Property ValorEmpenhado As Decimal
    Public Property ValorAnulado As Decimal
    Public Property ValorLiquidado As Decimal
    Public Property ValorPago As Decimal
    Public Property ValorSaldoDotacao As Decimal
    Public Property ValorDesconto As Decimal
    Public Property ValorReserva As Decimal
    Public Property ValorRestituicao As Decimal
    Public Property ValorComprovado As Decimal
    Public Property ValorEmissaoCheque As Decimal
    Public Property ValorRestosAPrestar As Decimal
    Public Property ValorEmissaoOP As Decimal
    Public Property ValorInicialProcessado As Decimal
    Public Property ValorInicialNaoProcessado As Decimal
    Public Property ValorCanceladoProcessado As Decimal
    Public Property ValorCanceladoNaoProcessado As Decimal
End Class
