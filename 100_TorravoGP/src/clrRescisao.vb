' Declares the state of a partial controller class built on SUControlador. The fields hold
' recordset handles, dates kept as strings, counters, unsized per-period arrays, fixed-length flag
' strings and a few helper objects. Nothing here runs on its own. The other parts of the partial
' class read and write these fields across calls, so values set by one method stay visible to
' later methods for the life of the instance. A validation helper is created lazily on first use,
' and two tab-assist controls are declared WithEvents so that handlers can be attached to them.
Option Explicit On

Imports VBLibrary
Imports SULibrary
Imports GP.DAO
Imports GP.Dominio

Imports SUControls

Partial Public Class clrRescisao
    Inherits SUControlador

    Dim locCargo As Short

    ''' <summary>
    ''' These recordset handles are class fields, so a query opened in one method can be read or
    ''' moved through in another. Each one is Nothing until some method assigns it.
    ''' </summary>
    Dim snpRescisao As DAORecordset
    Dim SnpInstalacaoRescisao As DAORecordset
    Dim SnpInstalacao13Salario As DAORecordset
    Dim snpInstalacaoFerias As DAORecordset
    Dim snpAusencia As DAORecordset
    Dim snpMotivoAfastamento As DAORecordset
    Dim snpTipoDesligamento As DAORecordset
    Dim snpIntervaloDesligamento As DAORecordset
    Dim SnpHistoricoAfastamento As DAORecordset
    Dim SnpMovtoAfastamento As DAORecordset
    Dim snpMovtoAusencia As DAORecordset
    Dim snpPeriodoAquisicao As DAORecordset
    Dim snpPeriodoConcessao As DAORecordset
    Dim snpPeriodo13S As DAORecordset
    Dim snpPeriodo14S As DAORecordset
    Dim snpPeriodo13SParcelas As DAORecordset
    Dim SnpCargo As DAORecordset
    Dim locContador As Short
    Dim locLen As Short
    ''' <summary>
    ''' Dates in this class are held as String rather than Date. Comparing them, or doing date
    ''' arithmetic on them, needs a conversion first.
    ''' </summary>
    Dim locDtCalcRescisao As String
    Dim LocDtAdmissao As String
    Dim locDtPagamentoOrigem As String
    ''' <summary>
    ''' This array is declared without bounds, so it is Nothing until a ReDim sizes it. Indexing it
    ''' before then throws a NullReferenceException.
    ''' </summary>
    Dim locTabItens() As String
    Dim LocAno As Double
    Dim locMeses As Integer
    Dim locdtAux1 As String
    Dim locdtAux2 As String
    Dim locdtAux3 As String
    Dim locdtAux4 As String
    ''' <summary>
    ''' There is no As clause, so the field is typed Object. Whatever is assigned to it is stored as
    ''' a reference, and value types are boxed.
    ''' </summary>
    Dim locDias
    Dim locSequencia As String
    Dim locRetorno As String
    Dim locCdDigito As Short
    Dim LocDtAvisoPrevio As String
    Dim locnrDiasAvisoPrevio As Short
    Dim locdtFinalServico As String
    Dim locdtInicioServico As String
    ''' <summary>
    ''' These arrays also have no bounds and stay Nothing until they are ReDim'd. Several of them
    ''' are likely indexed in step with one another, so their sizes should be set together.
    ''' </summary>
    Dim locDtInicioPeriodo() As String
    Dim LocSaldoFerias() As Double
    Dim LocNrPeriodo() As Short
    Dim locDiasFerias() As Double
    Dim locMesesAquisicao() As Short
    Dim locMesesTrabalhados() As Short
    Dim locMesesApurados As Short
    Dim locMesesIndenizadosFerias As Short
    Dim locDiasAusencia() As Short
    Dim locDiasPerdidosAus() As Short
    Dim locDiasAfastamento() As Short
    Dim locDiasPerdidosAfa() As Short
    Dim locDiasConcedidos() As Double
    Dim glfcdDesligamentoAtual As Short
    Dim locInicioPeriodo13s As String
    Dim locFinalPeriodo13s As String
    Dim locInicioPeriodoApurado13s As String
    Dim locFinalPeriodoApurado13s As String
    Dim locInicioPeriodoApurado As String
    Dim locFinalPeriodoApurado As String
    Dim locMeses13s As Short
    Dim locAvosComplemento As Short
    Dim locAvosApurados As Short
    Dim locAvosPerdidos As Short
    Dim locAvosPerdidosNoMes As Short
    Dim locSaldo13S As Double
    Dim locnrAvosProjetados As Short
    Dim locAvosAbonados As Short
    Dim locFinalIndenizado As String
    Dim locInicioIndenizado As String
    Dim locAvosIndenizado As Short
    Dim locTp13Salario As VB6FixedString
    Dim locInSaldoSalario As VB6FixedString
    Dim locInSaldoSalarioAnalitico As VB6FixedString
    Dim locinFeriasVencidas As VB6FixedString
    Dim locInFeriasProporcionais As VB6FixedString
    Dim loccdTipoMediaFeriasVencidas As Short
    Dim locpcFeriasVencidas1Terco As Double
    Dim locpcFeriasVencidas1TercoMedia As Double
    Dim loccdTipoMediaFeriasProporcionais As Short
    Dim locpcFeriasProporcionais1Terco As Double
    Dim locpcFeriasProporcionaisTercoMed As Double
    Dim locIn13Salario As VB6FixedString
    Dim loccdTipoMedia13Salario As Short
    Dim loccdTipoMedia14Salario As Short
    Dim locTpUltimaParcela As String
    Dim locDiasAbonadosAus() As Short
    Dim locDiasAbonadosAfa() As Short
    Dim locMesesIndenizado As Short
    Dim LocInFerias() As Short
    Dim loccdTipoMediaAvisoPrevio As Short
    Dim locpcFGTSMulta As Double
    Dim Loccdpessoa As Double
    Dim locprivez() As Short
    Dim LocdtInicioCipa As String
    Dim LocdtFimCipa As String
    Dim locCdFilial As Short
    Dim LocInRescisaoRet As Short
    Dim locCdMotivoRescisao As Short
    Dim locUsa14Sal As Short
    Dim locIn14Salario As VB6FixedString
    Dim locInicioPeriodo14s As String
    Dim locFinalPeriodo14s As String
    Dim locInicioPeriodoApurado14s As String
    Dim locFinalPeriodoApurado14s As String
    Dim locMeses14s As Short
    Dim locSaldo14S As Short
    Dim LocNrAnosTrabalhados As String
    Dim LocDiasAdTrabalhados As Short
    Dim locAvosComplemento14s As Short
    Dim locAvosPerdidos14s As Short
    Dim locAvosPerdidosNoMes14s As Short
    Dim locAvosAbonados14s As Short
    Dim locAvosIndenizado14s As Short
    Dim locAvosApurados14s As Short
    Dim locTp14Salario As VB6FixedString
    Dim locIn14SalarioAux As VB6FixedString
    Dim LoccdMatricula As String
    Dim locSqcontrato As String
    Dim locnrAvosParcela As Short
    Dim locnrDiasFeriasSemRemunVenc As Double
    Dim locnrDiasFeriasSemRemunProp As Double
    Dim locValidaVoltaTab As Short
    Dim locPicTabAnt As Short
    Dim snpFuncionarioAvisoPrevio As DAORecordset
    Dim locTemAvisoPrevio As Short

    Private OBJeSocialValida_lazy As clseSocialValida
    ''' <summary>
    ''' The getter creates a clseSocialValida on the first read and returns that same object on
    ''' every later read. The setter replaces it, and assigning Nothing makes the next read build a
    ''' new instance.
    ''' </summary>
    Private Property OBJeSocialValida As clseSocialValida
        Get
            If OBJeSocialValida_lazy Is Nothing Then
                OBJeSocialValida_lazy = New clseSocialValida
            End If
            Return OBJeSocialValida_lazy
        End Get
        Set(value As clseSocialValida)
            OBJeSocialValida_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' This is one more date kept as a string, shared at class level like the dates above.
    ''' </summary>
    Dim GlfDataPagamentoDecimo As String

    ''' <summary>
    ''' The DAO, its result list and the flag are kept side by side. This lets code that loads the
    ''' list also record whether anything came back, for later checks.
    ''' </summary>
    Dim programacaoDAO As ProgamacaoPagamentoUmTercoFeriasDAO
    Dim programacaoLista As List(Of ProgamacaoPagamentoUmTercoFeriasViewModel)
    Dim haDadosCadastrados As Boolean

    ''' <summary>
    ''' The type, first-time, complementary-record and loading flags are shared across methods. A
    ''' method can therefore see which mode an earlier step set before deciding what to do.
    ''' </summary>
    Dim glfIdTipoRescisao As enuTipoRescisao
    Dim glfIdPrimeiraVez As Boolean
    Dim glfRescisaoComplementar As clsRescisaoCompl
    Dim glfIdInclusaoNovaComplementar As Boolean
    Dim glfIdTemRescisaoComplementar As Boolean
    Dim locCarregandoFuncionario As Boolean

    Dim locContainerCAGEDAposentadoria As SULibrary.clsContainer

    ''' <summary>
    ''' The two distinct Short selector values, 0 and 1, let code name the vencidas and
    ''' proporcionais cases instead of using literal numbers.
    ''' </summary>
    Const CTRL_FERIAS_VENCIDAS As Short = 0
    Const CTRL_FERIAS_PROPORCIONAIS As Short = 1

    Dim locdtTransfDestino As String
    Dim locinServicoDestino As String
    Dim locCdMotivoDesligamentoeSocial As Short
    Dim GlfnrUltimoPeriodoVencido As Short
    Dim GlfinPagtoFeriasDobro As Short
    Dim GlfFaltaParametrizacaoVerbasFerias As Short
    Dim GlfinPagtoFeriasDobroInst As Short
    Dim GlfDiasAdicionais As Short
    Dim glfehTipoAposentadoriaCAGED As Boolean
    Dim GlfinRecolheuINSSEmpresa13 As Short
    Private glfExameToxicologicoBLL As clsExameToxicologicoBLL

#Region "Windows Form"

    ''' <summary>
    ''' These controls are declared WithEvents, so Handles clauses elsewhere in the partial class
    ''' can bind to their events. Reassigning a field moves those handlers from the old control to
    ''' the new one.
    ''' </summary>
    Friend WithEvents SuTabAssist4 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist5 As SUControls.SUTabAssist

#End Region

End Class
