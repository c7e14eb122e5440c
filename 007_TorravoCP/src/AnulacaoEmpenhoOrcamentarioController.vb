' Holds the working state of a controller that cancels or reissues budget commitments, and exposes
' that state to callers through properties, some read-only and some writable. The constructor
' loads the integration parameters for the current fiscal year, and it sets the integration flag,
' the file path, the starting commitment id and the batch flag only when those parameters are
' found. A message buffer, filled by Mensagem and read through getMensagens, either keeps only the
' latest text or stacks each new text on its own line.
Imports VBLibrary.FuncoesTexto
Imports SULibrary.UtilsWeb.com.caixa.dsn.GestaoContabil

Imports GARMETIX.Financeira.Aplicacao.Utils
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao

Partial Public Class AnulacaoEmpenhoOrcamentarioController

#Region "Propriedades públicas do controlador"

    ''' <summary>
    ''' Public field rather than a property, so callers can replace the view model directly without
    ''' going through any accessor.
    ''' </summary>
    Public AnulacaoEmpenhoViewModel As AnulacaoEmpenhoOrcamentarioViewModel

    Private _locCdUG As Int16
    Private _HabilitarSaldoDotacao As Boolean
    Private _LocSequenciaMovimento As Integer
    Private _locTipoMovimento As String = ""
    Private _locCaminho As String = ""
    Private _locBimEmiEmpenho As Integer
    Private _locBimMovEmpenho As Integer
    Private _locSaldoDespesa As Decimal
    Private _locSaldoDespesaDigitado As Decimal
    Private _locNrMovtoDisponivel As Integer
    Private _locSeqMovSistema As Integer
    Private _locNrNotaReserva As Integer
    Private _locnrHistDisponivel As Integer
    Private _locidEmpenho As Int16
    Private _locnrControleFatoContabil As String = ""
    Private _locCdDespesaPrincipal As Integer
    Private _locCdDespesaSecundaria As Integer
    Private _locCdAplicacaoDespesaZero As Boolean
    Private _locvlEmpenhado As Decimal
    Private _locVlReserva As Decimal
    Private _locvlPago As Decimal
    Private _locVlEmpenhadoOriginal As Decimal
    Private _locEmpenhoIntegracaoLC As Boolean
    Private _locUtilizaIntegracaoLC As Boolean
    Private _locNrSequenciaAnulacaoLC As Int16
    Private _locDtPedEmpenho As Date
    Private _locNrPedEmpenho As Integer
    Private _locAnoProcesso As Int16
    Private _locTpProcesso As Int16
    Private _locnrProcesso As Integer
    Private _LocCdDespesa As Integer
    Private _locCdFornecedor As Integer
    Private _locvlMovimento As Decimal
    Private _locVlReservaLC As Decimal
    Private _locCdTipoProcesso As Int16
    Private _locAlteracao As Boolean
    Private _locItemEmpenho() As typItemEmpenho

    Private _qtItemPadrao As Decimal
    Private _unItemPadrao As String
    Private _dsItemPadrao As String

    Private _locCronograma() As typCronogramaComSaldo
    Private _locCdCentroCusto As Integer
    Private _locAlteracaoCCusto As Boolean
    Private _locSeqCentroCusto As Integer
    Private _locTotalPercentual As Decimal
    Private _locTotalCentroCusto As Decimal
    Private _locSeqMovtoLiquidacao As Integer
    Private _locCentroCustos() As typCentroCusto


    Private _tabCdCentroCusto() As Integer
    Private _tabVlCentroCusto() As Decimal
    ''' <summary>
    ''' Created with the instance, so it already exists before anything reads it, even if nothing is
    ''' ever added.
    ''' </summary>
    Private _locCentrosdeCustosAnulacao As New Dictionary(Of Integer, Decimal)
    Private _locListaEmpenhoDireto As Boolean

    Private _locUGConfigFormulario As Int16
    Private _locNrLinhasItens As Int16
    Private _locComprimentoLinha As Int16
    Private _locSequenciaNota As Integer
    ''' <summary>
    ''' Also created with the instance, but the setter of DadosObrigacaoPorCompetencia can later
    ''' replace it with any container, including Nothing.
    ''' </summary>
    Private _locDadosObrigacaoPorCompetencia As New SULibrary.clsContainer


    ''' <summary>
    ''' Mode text checked by Reemissao and Anulacao; only the two exact strings they compare against
    ''' switch either property on.
    ''' </summary>
    Private _Operacao As String
    ''' <summary>
    ''' Starts empty; Mensagem appends to it with &amp;= and getMensagens returns it as a String.
    ''' </summary>
    Private _Mensagens As VBLibrary.AutoStringBuilder = String.Empty
    ''' <summary>
    ''' When False, which is the default, each call to Mensagem discards earlier text; when True,
    ''' the texts accumulate.
    ''' </summary>
    Private _locEmpilhaMensagens As Boolean

    Private _UsaAudesp As Boolean
    Private _UFPrefeitura As String
    Private _idUtilizaCentroCusto As enuidUtilizaCentroCusto
    Private _Exercicio As Int16
    Private _idUtilizaCronograma As enuidUtilizaCronograma
    Private _MesEmissaoBloqueado As Boolean
    Private _AnulacaoEmLote As Boolean

    Private Const cDescricaoLog As String = "Anulação de Empenho"


    Public ReadOnly Property Reemissao As Boolean
        Get
            ' Exact string match including the accented letter; any other value, or Nothing, which
            ' VB compares as an empty string, gives False.
            Return _Operacao = "Reemissão"
        End Get
    End Property

    Public ReadOnly Property Anulacao As Boolean
        Get
            ' Same rule as Reemissao, so at most one of the two properties can be True for a given
            ' _Operacao value.
            Return _Operacao = "Anulação"
        End Get
    End Property

    Public ReadOnly Property HabilitarSaldoDotacao As Boolean
        Get
            Return _HabilitarSaldoDotacao
        End Get
    End Property

    Public ReadOnly Property UtilizaIntegracaoLC As Boolean
        Get
            Return _locUtilizaIntegracaoLC
        End Get
    End Property

    Public ReadOnly Property EmpenhocomIntegracaoLC As Boolean
        Get
            Return _locEmpenhoIntegracaoLC
        End Get
    End Property

    Public ReadOnly Property VlSaldoDespesa As Decimal
        Get
            Return _locSaldoDespesa
        End Get
    End Property

    Public Property VlSaldoDespesaDigitado As Decimal
        Get
            Return _locSaldoDespesaDigitado
        End Get
        Set(value As Decimal)
            _locSaldoDespesaDigitado = value
        End Set
    End Property

    Public Property EstaAlterandoItem As Boolean
        Get
            Return _locAlteracao
        End Get
        Set(value As Boolean)
            _locAlteracao = value
        End Set
    End Property

    ''' <summary>
    ''' Get returns the array reference itself, so a caller who changes elements changes this
    ''' controller's data without calling Set.
    ''' </summary>
    Public Property ItensEmpenho As typItemEmpenho()
        Get
            Return _locItemEmpenho
        End Get
        Set(value As typItemEmpenho())
            _locItemEmpenho = value
        End Set
    End Property

    Public ReadOnly Property TotalPercentual As Decimal
        Get
            Return _locTotalPercentual
        End Get
    End Property

    Public ReadOnly Property TotalCentroCusto As Decimal
        Get
            Return _locTotalCentroCusto
        End Get
    End Property

    ''' <summary>
    ''' Like ItensEmpenho, this hands out and accepts the array reference itself rather than a copy.
    ''' </summary>
    Public Property CentrosdeCustos As typCentroCusto()
        Get
            Return _locCentroCustos
        End Get
        Set(value As typCentroCusto())
            _locCentroCustos = value
        End Set
    End Property

    Public Property LancamentosCronograma As typCronogramaComSaldo()
        Get
            Return _locCronograma
        End Get
        Set(value As typCronogramaComSaldo())
            _locCronograma = value
        End Set
    End Property

    Public Property EstaAlterandoCentrodeCusto As Boolean
        Get
            Return _locAlteracaoCCusto
        End Get
        Set(value As Boolean)
            _locAlteracaoCCusto = value
        End Set
    End Property

    Public ReadOnly Property VlEmpenhadoOriginal As Decimal
        Get
            Return _locVlEmpenhadoOriginal
        End Get
    End Property

    Public ReadOnly Property VlMovimentoIntegracao As Decimal
        Get
            Return _locvlMovimento
        End Get
    End Property

    Public ReadOnly Property QtItemPadrao As Decimal
        Get
            Return _qtItemPadrao
        End Get
    End Property

    Public ReadOnly Property UnItemPadrao As String
        Get
            Return _unItemPadrao
        End Get
    End Property

    Public ReadOnly Property DsItemPadrao As String
        Get
            Return _dsItemPadrao
        End Get
    End Property

    Public ReadOnly Property ListarEmpenhoDireto As Boolean
        Get
            Return _locListaEmpenhoDireto
        End Get
    End Property


    Public ReadOnly Property LocUGConfigFormulario As Int16
        Get
            Return _locUGConfigFormulario
        End Get
    End Property

    Public ReadOnly Property LocNrLinhasItens As Int16
        Get
            Return _locNrLinhasItens
        End Get
    End Property

    Public ReadOnly Property LocComprimentoLinha As Int16
        Get
            Return _locComprimentoLinha
        End Get
    End Property

    ''' <summary>
    ''' The setter stores whatever the caller passes, which replaces the container created at
    ''' construction.
    ''' </summary>
    Public Property DadosObrigacaoPorCompetencia As SULibrary.clsContainer
        Get
            Return _locDadosObrigacaoPorCompetencia
        End Get
        Set(value As SULibrary.clsContainer)
            _locDadosObrigacaoPorCompetencia = value
        End Set
    End Property

    Public ReadOnly Property SequenciaNotaAImprimir As Integer
        Get
            Return _locSequenciaNota
        End Get
    End Property

#End Region

    ''' <summary>
    ''' The optional flag marks batch cancellation, but it is stored only when the parameter lookup
    ''' succeeds.
    ''' </summary>
    Sub New(Optional parAnulacaoEmLote As Boolean = False)
        Dim VarIntegracaoLC As IParametrosIntegracaoLCServico = New ParametrosIntegracaoLCServico(False)
        Dim moParIntegracaoLC As ParametrosIntegracaoLCViewModel
        With VarIntegracaoLC
            ' Looks up the parameters by the global fiscal year, narrowed to Short, and the global
            ' database connection.
            moParIntegracaoLC = .Obter(CShort(glbExercicio), glbDataBaseCPODBC)
        End With

        ' If the lookup returns Nothing, every field keeps its default: integration off, empty
        ' path, commitment id 0 and the batch flag False, whatever was passed in.
        If Not moParIntegracaoLC Is Nothing Then
            ' Only an idIntegracao of 2 enables integration; for example, a value of 1 leaves it
            ' False.
            _locUtilizaIntegracaoLC = moParIntegracaoLC.idIntegracao = 2
            _locCaminho = moParIntegracaoLC.dsCaminho
            ' The commitment id starts at 1 only when parameters were found; otherwise it stays 0.
            _locidEmpenho = 1
            _AnulacaoEmLote = parAnulacaoEmLote
        End If
    End Sub



    ''' <summary>
    ''' Example: with stacking on, calling it with "A" and then "B" leaves "A", CR LF, "B"; with
    ''' stacking off, only "B" remains.
    ''' </summary>
    Private Sub Mensagem(ByVal parTexto As String)

        If _locEmpilhaMensagens = False Then
            _Mensagens = ""
        Else
            ' The separator is added only when text already exists, so the buffer never starts
            ' with a blank line.
            If _Mensagens.ToString.Length > 0 Then
                _Mensagens &= Chr(13) & Chr(10)
            End If
        End If
        _Mensagens &= parTexto

    End Sub

    ''' <summary>
    ''' Reading does not clear the buffer, so repeated calls return the same text until Mensagem
    ''' changes it.
    ''' </summary>
    Public Function getMensagens() As String
        Return _Mensagens
    End Function

End Class
