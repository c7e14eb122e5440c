' Plain data holder for one item of a cheque bordereau, with no behavior: identifiers, accounting
' codes, commitment and creditor data, bank account details, payment dates and amounts. The import
' is needed only for the eDocumento type of TipoDocumentoPagamento.
Imports GARMETIX.Financeira.FM.Dominio

Public Class ItensChequeBorderoViewModel
    Public Property Id As Integer
    Public Property CodigoUnidadeGestora As Short
    Public Property CodigoContaContabil As Integer
    Public Property InMovimentoRestos As Short
    Public Property NumeroSequenciaSistema As Integer
    Public Property IdDocumentoPagto As Short
    Public Property NumeroDocumento As Integer
    Public Property IdEmpenho As Short
    Public Property AnoEmissao As Integer
    ''' <summary>
    ''' Held as String, unlike the other numbers, so it defaults to Nothing rather than zero.
    ''' </summary>
    Public Property NumeroEmpenho As String
    Public Property SubEmpenho As Integer
    Public Property CodigoCredor As Integer
    ''' <summary>
    ''' Decimal keeps money amounts exact in base ten, avoiding binary floating-point rounding.
    ''' </summary>
    Public Property Valor As Decimal
    Public Property CodigoContaContabilRestos As Integer
    Public Property CodigoArtigoCaixa As Integer
    Public Property CodigoBanco As Short
    Public Property CodigoAgencia As Short
    Public Property DigitoAgencia As String
    ''' <summary>
    ''' Decimal allows account numbers longer than Integer holds; the check digit is kept apart as
    ''' text.
    ''' </summary>
    Public Property NumeroConta As Decimal
    Public Property DigitoContaCorrente As String
    ''' <summary>
    ''' An unset item holds the enum's zero value, not Nothing.
    ''' </summary>
    Public Property TipoDocumentoPagamento As eDocumento
    Public Property IdPago As String
    Public Property NrOrdemPagto As Integer
    Public Property NrSequenciaPagamento As Integer
    ''' <summary>
    ''' Date is a value type, so unset dates here read as Date.MinValue, never Nothing.
    ''' </summary>
    Public Property DtVencimento As Date
    Public Property DtDocumento As Date
    Public Property CdDebitoCompensado As Integer
    Public Property cdCreditoCompensado As Integer
    Public Property cdHistoricoCompensado As Short
    Public Property idStatusOBE As Short
    Public Property cdDepositoIdentificado As String
    Public Property dtJustificativa As Date
    Public Property dtExigibilidade As Date
    Public Property dtPrazoPrestacaoContas As Date
    Public Property dsComplHistorico As String
    Public Property cdFonteRecurso As Integer
    Public Property idControleDispFinanc As Short
    Public Property qtDiasAplicacao As Short
    Public Property vlDispExercicio As Decimal
    Public Property vlDispExercicioAnterior As Decimal
    Public Property dtAnoContrato As Short
    Public Property nrContrato As String
    Public Property nrTermoAditivoContrato As String
    Public Property dtAnoConvenio As Short
    Public Property nrConvenio As String
    Public Property nrTermoAditivoConvenio As String
    Public Property dtSituacaoOB As Date
    Public Property cdDespesaFundeb As Integer
    Public Property nrSequenciaDevolucaoFinanceira As Integer
    Public Property IdFinalidadeTransfExcepcional As Integer

End Class
