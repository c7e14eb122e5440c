''' <summary>
''' Interface de colunass referentes a movimento de um item patrimoniado.
''' </summary>
Public Interface IMovimento

    ''' <summary>
    ''' Contract for one movement record of an asset item, covering type, date, previous and new
    ''' values, locations, process and legal-basis data, accounting keys and reversal state. Grava
    ''' persists it. Menu is write-only, as in IItem.
    ''' </summary>
    WriteOnly Property Menu As Object

    Property inTipoMovimento() As String
    Property CDItem() As Integer
    Property DtMovimento() As Date
    Property cdMotivo() As Int16
    Property dsObservacao() As String
    Property vlAnterior() As Double
    Property vlAReavaliar() As Double
    Property cdLocalAnterior() As Integer
    Property CdLocalAtual() As Integer
    Property ChMovimento() As Integer
    Property cdTipoModalidade() As Int16
    Property dtAnoProcesso() As Int16
    Property nrProcesso() As Integer
    Property cdUsuario() As Int16
    Property cdLocalReduzido() As Integer
    Property CdTpBaixa() As Int16
    Property NrFundamentoLegal() As Double
    Property ChMovimentoContabilCP() As Integer
    Property InEstorno() As Boolean
    Property DtEstorno() As Date
    Property ChMovimentoContabilEstornoCP() As Integer
    Property ChMovimentoReferencia() As Integer

    Property tpFundamento As Short
    Property AnoFundamento As Short
    Property dsFundamento As String

    Property VALORALIENACAO As Double

    Function Grava() As Boolean

    ''' <summary>
    ''' Takes an item code rather than ChMovimento, so the movement is resolved through the item and
    ''' not by its own key.
    ''' </summary>
    Function InicializaMovimentoIngresso(ByVal pCdItem As Integer) As Boolean

End Interface
