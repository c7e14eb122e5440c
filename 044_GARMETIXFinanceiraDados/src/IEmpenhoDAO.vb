' Declares data access for Empenho records, keyed by unidade gestora (Short), emission year
' (Short) and empenho number (String), with the DAODatabase supplied on each call. It covers
' single and list reads, insert and update, COVID marking and listing, and the complementary
' empenhos of a principal one. Boolean checks cover contract movement, LC integration and
' recognised obligation.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

''' <summary>
''' Contrato de acesso a dados implementado por EmpenhoDAO.
''' </summary>
Public Interface IEmpenhoDAO
    Inherits IDisposable

    Function Obter(parcdUnidadeGestora As Short, pardtAnoEmissao As Short, parnrEmpenho As String, parDataBaseMovto As DAODatabase) As Empenho
    ''' <summary>
    ''' The two ObterTodos overloads differ in kind. This one takes a String of unidades gestoras
    ''' and an Integer year; the next takes one Short unit, a Short year and a despesa code.
    ''' </summary>
    Function ObterTodos(parListaUnidadeGestora As String, pardtAnoEmissao As Integer, parDataBaseMovto As DAODatabase) As ICollection(Of Empenho)
    Function ObterTodos(parcdUnidadeGestora As Short, pardtAnoEmissao As Short, parcdDespesa As Integer, parDataBaseMovto As DAODatabase) As ICollection(Of Empenho)
    ''' <summary>
    ''' Returns a Short, not a Boolean or an Empenho.
    ''' </summary>
    Function ObterAnulacaoInsuficienciaFinanceira(parcdUnidadeGestora As Short, pardtAnoEmissao As Short, parnrEmpenho As String, parDataBaseMovto As DAODatabase) As Short
    Function ExisteMovimentoContrato(parcdUnidadeGestora As Short, pardtAnoEmissao As Short, parnrEmpenho As String, parNumeroSequenciaLiquidacao As Integer, parDataBaseMovto As DAODatabase) As Boolean
    Function Adicionar(parEmpenho As Empenho, parDataBaseMovto As DAODatabase) As Boolean
    Function Atualizar(parEmpenho As Empenho, parDataBaseMovto As DAODatabase) As Boolean
    ''' <summary>
    ''' The COVID value goes in as a String, the same type that ObterTodosCOVID filters by.
    ''' </summary>
    Function AtualizarCOVID(parcdUnidadeGestora As Short, pardtAnoEmissao As Short, parnrEmpenho As String, parValor As String, parDataBaseMovto As DAODatabase) As Boolean
    Function ObterPorDataEmissao(parcdUnidadeGestora As Short, pardtAnoEmissao As Short, pardtEmissaoInicio As DateTime, pardtEmissaoFim As DateTime, parDataBaseMovto As DAODatabase) As ICollection(Of Empenho)
    Function EmpenhoIntegradoLC(parEmpenho As Empenho, parDataBaseMovto As DAODatabase) As Boolean
    Function EmpenhoObrigacaoReconhecida(parEmpenho As Empenho, parDataBaseMovto As DAODatabase) As Boolean
    Function ObterEmpenhosComplementares(parcdUnidadeGestora As Short, pardtAnoEmissao As Short, parnrEmpenhoPrincipal As String, parDataBaseMovto As DAODatabase) As ICollection(Of Empenho)
    Function ObterTodosCOVID(parListaUnidadeGestora As String, pardtAnoEmissao As Integer, parValorCOVID As String, parDataBaseMovto As DAODatabase) As ICollection(Of Empenho)

End Interface
