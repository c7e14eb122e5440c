' Commitment contract over the movement database, keyed by Short unit code, Short emission year
' and String commitment number. It covers single and list lookups, the complementary commitments
' of a principal, insert and update, sequence and annulment queries, and a date-range listing. It
' also includes checks on a given view model and a COVID value that is passed and filtered as a
' String.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Interface IEmpenhoServico
    Inherits IDisposable

    Function Obter(ByVal parcdUnidadeGestora As Short, ByVal pardtAnoEmissao As Short, ByVal parnrEmpenho As String, ByVal parDataBaseMovto As DAODatabase) As EmpenhoViewModel
    Function ObterTodos(ByVal parListaUnidadeGestora As String, ByVal pardtAnoEmissao As Integer, ByVal parDataBaseMovto As DAODatabase) As ICollection(Of EmpenhoViewModel)
    ''' <summary>
    ''' The ObterTodos overloads differ in shape. ObterTodos(lista, ano, db) takes a unit list
    ''' String with an Integer year, while ObterTodos(ug, ano, despesa, db) takes a Short unit, a
    ''' Short year and an Integer expense code.
    ''' </summary>
    Function ObterTodos(ByVal parcdUnidadeGestora As Short, ByVal pardtAnoEmissao As Short, ByVal parcdDespesa As Integer, ByVal parDataBaseMovto As DAODatabase) As ICollection(Of EmpenhoViewModel)
    Function ObterEmpenhosComplementares(ByVal parcdUnidadeGestora As Short, ByVal pardtAnoEmissao As Short, ByVal parnrEmpenhoPrincipal As String, ByVal parDataBaseMovto As DAODatabase) As ICollection(Of EmpenhoViewModel)
    Function Adicionar(ByVal parEmpenho As EmpenhoViewModel, ByVal parDataBaseMovto As DAODatabase) As Boolean
    Function Atualizar(ByVal parEmpenho As EmpenhoViewModel, ByVal parDataBaseMovto As DAODatabase) As Boolean
    ''' <summary>
    ''' Changes the COVID value for one commitment key, given as a String, rather than sending a
    ''' whole view model as Atualizar does.
    ''' </summary>
    Function AtualizarCOVID(ByVal parcdUnidadeGestora As Short, ByVal pardtAnoEmissao As Short, ByVal parnrEmpenho As String, ByVal parValor As String, ByVal parDataBaseMovto As DAODatabase) As Boolean
    ''' <summary>
    ''' Takes a Short sub-commitment sequence and returns an Integer emission sequence.
    ''' </summary>
    Function ObterNrSequenciaEmissao(ByVal parcdUnidadeGestora As Short, ByVal pardtAnoEmissao As Short, ByVal parnrEmpenho As String, ByVal parnrSequenciaSubempenho As Short, ByVal parDataBaseMovto As DAODatabase) As Integer
    ''' <summary>
    ''' Returns a Short, not a Boolean.
    ''' </summary>
    Function ObterAnulacaoInsuficienciaFinanceira(ByVal parcdUnidadeGestora As Short, ByVal pardtAnoEmissao As Short, ByVal parnrEmpenho As String, ByVal parDataBaseMovto As DAODatabase) As Short
    Function ObterPorDataEmissao(ByVal parcdUnidadeGestora As Short, ByVal pardtAnoEmissao As Short, ByVal pardtEmissaoInicio As Date, ByVal pardtEmissaoFim As Date, ByVal parDataBaseMovto As DAODatabase) As ICollection(Of EmpenhoViewModel)
    ''' <summary>
    ''' Both checks take a whole view model, so the caller must already hold the loaded commitment.
    ''' </summary>
    Function EmpenhoIntegradoLC(ByVal parEmpenho As EmpenhoViewModel, ByVal parDataBaseMovto As DAODatabase) As Boolean
    Function EmpenhoObrigacaoReconhecida(ByVal parEmpenho As EmpenhoViewModel, ByVal parDataBaseMovto As DAODatabase) As Boolean
    Function ObterTodosCOVID(ByVal parListaUnidadeGestora As String, ByVal pardtAnoEmissao As Integer, ByVal parValorCOVID As String, ByVal parDataBaseMovto As DAODatabase) As ICollection(Of EmpenhoViewModel)
    ''' <summary>
    ''' Besides the commitment key, this needs an Integer liquidation sequence.
    ''' </summary>
    Function ExisteMovimentoContrato(ByVal parcdUnidadeGestora As Short, ByVal pardtAnoEmissao As Short, ByVal parnrEmpenho As String, parNumeroSequenciaLiquidacao As Integer, ByVal parDataBaseMovto As DAODatabase) As Boolean

End Interface
