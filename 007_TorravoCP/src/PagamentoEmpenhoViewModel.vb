' Holds the values for one payment entry as plain auto-properties, with no validation or
' behaviour, so any checks happen wherever an instance is filled or read.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao

Public Class PagamentoEmpenhoViewModel

    Public Property Empenho As EmpenhoViewModel
    ''' <summary>
    ''' Typed as Short, so its range tops out at 32767, unlike the Integer sequence numbers below.
    ''' </summary>
    Public Property NumeroSequenciaSubEmpenho As Short
    Public Property Valor As Decimal
    Public Property LancamentoEstorno As Boolean
    Public Property PagamentoEmpenhoRetencaoValorIntegral As Boolean
    Public Property NumeroSequenciaLiquidacao As Integer
    Public Property LiquidacaoExercicioAnterior As Boolean
    Public Property NumeroSequenciaPagamento As Integer
    ''' <summary>
    ''' Unset Date properties hold Date.MinValue rather than Nothing.
    ''' </summary>
    Public Property DataMovimento As Date
    Public Property NomeFuncionalidade As String
    Public Property TipoDocumento As TipoDocumentoEnumerador
    Public Property EmiteOrdemPagamento As Boolean
    Public Property NumeroOrdemPagamento As Integer
    Public Property CodigoBanco As Integer
    Public Property CodigoFonteRecurso As Integer
    Public Property NumeroCheque As Integer
    Public Property DataExigibilidade As Date
    Public Property DataPrazoPrestacaoContas As Date
    Public Property DataJustificativa As Date
    ''' <summary>
    ''' This is the only property with an initializer, so a new instance never has it as Nothing.
    ''' </summary>
    Public Property RelacaoLiquidacoesMesmoPagamento As String = ""

End Class
