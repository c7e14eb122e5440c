' Carries one item's payment data with no behaviour beyond storage. The fields cover an accounting
' account, commitment and sub-commitment, creditor, amount, bank account details, payment order,
' dates, and contract and agreement references. Members with a DataMember attribute get the
' serialized name given there, while the others have no explicit name. EhValido is overridden to
' accept every instance, so none of these fields is checked.
Imports System.Runtime.Serialization
Imports GARMETIX.Financeira.Dominio.Core

Public Class ItensChequeBordero
    Inherits EntidadeBase(Of ItensChequeBordero)

    <DataMember(Name:="CD_UNIDADE_GESTORA")>
    Public Property CodigoUnidadeGestora() As Short

    ''' <summary>
    ''' CodigoContaContabilRestos below is given this same serialized name, cdContaContabil, so two
    ''' properties declare one external name.
    ''' </summary>
    <DataMember(Name:="cdContaContabil")>
    Public Property CodigoContaContabil As Integer

    Public Property inMovimentoRestos As Short

    <DataMember(Name:="nrSequenciaSistema")>
    Public Property NumeroSequenciaSistema As Integer

    Public Property IdDocumentoPagto As Short

    <DataMember(Name:="nrDocumentoPagto")>
    Public Property NumeroDocumento As Integer

    Public Property IdEmpenho As Short

    <DataMember(Name:="dtAnoEmissao")>
    Public Property AnoEmissao As Integer

    ''' <summary>
    ''' The commitment number is a String while its year and sub-commitment sequence are Integers.
    ''' Whatever text is assigned, including leading zeros, is kept as given.
    ''' </summary>
    <DataMember(Name:="nrEmpenho")>
    Public Property NumeroEmpenho As String

    <DataMember(Name:="nrSequenciaSubempenho")>
    Public Property SubEmpenho As Integer

    <DataMember(Name:="cdFornecedor")>
    Public Property CodigoCredor As Integer

    <DataMember(Name:="vlEmpenho")>
    Public Property Valor As Decimal

    <DataMember(Name:="cdContaContabil")>
    Public Property CodigoContaContabilRestos As Integer

    <DataMember(Name:="nrArtigoCaixa")>
    Public Property CodigoArtigoCaixa As Integer

    <DataMember(Name:="cdBanco")>
    Public Property CodigoBanco As Short

    <DataMember(Name:="cdAgencia")>
    Public Property CodigoAgencia As Short

    <DataMember(Name:="dgAgencia")>
    Public Property DigitoAgencia As String

    ''' <summary>
    ''' The account number is a Decimal and the branch code a Short. Both check digits are kept as
    ''' separate strings, apart from their numbers.
    ''' </summary>
    <DataMember(Name:="cdContaCorrente")>
    Public Property NumeroConta As Decimal

    <DataMember(Name:="dgContaCorrente")>
    Public Property DigitoContaCorrente As String

    <DataMember(Name:="TIPO_DOCUMENTO_PAGAMENTO")>
    Public Property TipoDocumentoPagamento As eDocumento

    Public Property idPago As String

    Public Property nrOrdemPagto As Integer

    Public Property nrSequenciaPagamento As Integer

    ''' <summary>
    ''' The date properties are value types, so one that is never assigned holds Date.MinValue
    ''' rather than Nothing.
    ''' </summary>
    Public Property dtVencimento As Date

    Public Property dtDocumento As Date

    Public Property cdDebitoCompensado As Integer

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

    ''' <summary>
    ''' This identifier is an Integer, while most other Id-prefixed properties here are Shorts.
    ''' </summary>
    <DataMember(Name:="ID_FINALIDADE_TRANSF_EXCEPCIONAL")>
    Public Property IdFinalidadeTransfExcepcional As Integer

    ''' <summary>
    ''' This override registers no FluentValidation rules and returns True whatever the fields hold.
    ''' </summary>
    Public Overrides Function EhValido() As Boolean
        Return True
    End Function
End Class
