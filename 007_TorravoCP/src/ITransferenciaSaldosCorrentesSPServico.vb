Imports GARMETIX.Financeira.Dominio

''' <summary>
''' Consulta/Adicao/Exclusão de Transferências Saldos Correntes em Poder
''' </summary>
Public Interface ITransferenciaSaldosCorrentesSPServico

    ''' <summary>
    ''' Consulta os movimentos de cada unidade gestora
    ''' </summary>
    ''' <param name="parCarregaAjusteRealizado">Parametro para carregar ou não a UG que realizou o ajuste</param>
    ''' <param name="parInUG">Unidade gestora que será movimentada no sistema</param>
    ''' <param name="parMesEncerramento">Parametro que cotem o mes de encerramento do exercido</param>
    ''' <param name="parDataBaseCPE">Base de dados</param>
    Function ObterMovimentoAjuste(ByVal parCarregaAjusteRealizado As Boolean, ByVal parInUG As String, ByVal parMesEncerramento As enuMesesEncerramento, ByVal parDataBaseCPE As VBLibrary.DAODatabase) As List(Of TransferenciaSaldosCorrentesSPViewModel)

    ''' <summary>
    ''' parGravaUG is a separate container from parDados. Failure text comes back through ByRef
    ''' parMensagem.
    ''' </summary>
    Function Adicionar(ByVal parGravaUG As SULibrary.clsContainer, ByVal parDados As SULibrary.clsContainer, ByVal parMesEncerramento As enuMesesEncerramento, ByRef parMensagem As String) As Boolean

    ''' <summary>
    ''' Excluir takes no UG container, only the data, the closing month and the ByRef message.
    ''' </summary>
    Function Excluir(ByVal parDados As SULibrary.clsContainer, ByVal parMesEncerramento As enuMesesEncerramento, ByRef parMensagem As String) As Boolean

End Interface
