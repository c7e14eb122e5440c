' A disposable contract that reads PrestacaoContaAdiantamento lists from a
' ParametroPrestacaoContaAdiantamentoDTO filter.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Interface IPrestacaoContaAdiantamentoDAO
    Inherits IDisposable

    Function ObterPrestacaoContaAdiantamento(ByVal parParametroPrestacaoContaAdiantamento As ParametroPrestacaoContaAdiantamentoDTO, ByVal parDataBaseMovto As DAODatabase) As List(Of PrestacaoContaAdiantamento)
    ''' <summary>
    ''' Narrows the same DTO filter by empenho number, issue year and unit, with the empenho number
    ''' as an Integer here rather than the String other contracts use.
    ''' </summary>
    Function ObterDescItensEmpenho(ByVal parParametroPrestacaoContaAdiantamento As ParametroPrestacaoContaAdiantamentoDTO, ByVal parNrEmpenho As Integer, ByVal parAnoEmissao As Integer, ByVal parUnidadeGestora As Integer, ByVal parDataBaseMovto As DAODatabase) As List(Of PrestacaoContaAdiantamento)
End Interface
