''' <summary>
''' Declares the disposable contract that links commitments, keyed by unit, emission year and
''' number, to LC processes. Every method reads the CPC database, and the first two also need the
''' movement database. ExcluirIntegracaoEmpenho reports through a ByRef flag whether a commitment
''' request existed. The two Busca methods return bidding number, year and modality through ByRef
''' arguments; the consortium variant also returns a CNPJ and a shared-bidding value.
''' </summary>
Public Interface IIntegracaoLCServico
    Inherits IDisposable

    Function ObterChaveProcesso(ByVal parCodigoUG As Short, ByVal parAnoEmissao As Short, ByVal parNumeroEmpenho As String, ByVal parDataBaseCPC As VBLibrary.DAODatabase, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As String

    Function ExcluirIntegracaoEmpenho(ByVal parCodigoUG As Short, ByVal parAnoEmissao As Short, ByVal parNumeroEmpenho As String, ByVal parDataBaseCPC As VBLibrary.DAODatabase, ByVal parDataBaseMovto As VBLibrary.DAODatabase, ByRef parPedidoEmpenhoExiste As Boolean) As Boolean
    Function BuscaDadosLicitacaoProcessoCarona(ByVal cdUnidadeGestora As Short, ByVal dtAnoEmissao As Short, ByVal nrEmpenho As String, ByVal parDataBaseCPC As VBLibrary.DAODatabase, ByRef parNrLicitacaoLC As String, ByRef parAnoLicitacaoLC As Integer, ByRef parModalidadeTCELC As String) As Boolean
    Function BuscaDadosLicitacaoProcessoConsorcioPublico(ByVal cdUnidadeGestora As Short, ByVal dtAnoEmissao As Short, ByVal nrEmpenho As String, ByVal parDataBaseCPC As VBLibrary.DAODatabase, ByRef parNrLicitacaoLC As String, ByRef parAnoLicitacaoLC As Integer, ByRef parModalidadeTCELC As String, ByRef parCNPJConsorcioLC As Double, ByRef parLicitacaoCompartilhadaLC As String) As Boolean
End Interface
