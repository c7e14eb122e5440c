Imports GARMETIX.Financeira.Dominio

''' <summary>
''' Interface da Camada de Acesso a Dados
''' </summary>
Public Interface ITransferenciaSaldosCorrentesSPDAO
    Inherits IDisposable

    ''' <summary>
    ''' Consulta os movimentos de cada unidade gestora
    ''' </summary>
    ''' <param name="parCarregaAjusteRealizado">Parametro para carregar ou não a UG que realizou o ajuste</param>
    ''' <param name="parInUG">Unidade gestora que será movimentada no sistema</param>
    ''' <param name="parMesEncerramento">Parametro que cotem o mes de encerramento do exercido</param>
    ''' <param name="parDataBaseCPE">Base de dados</param>
    Function ObterMovimentoAjuste(ByVal parCarregaAjusteRealizado As Boolean, ByVal parInUG As String, ByVal parMesEncerramento As enuMesesEncerramento, ByVal parDataBaseCPE As VBLibrary.DAODatabase) As List(Of TransferenciaSaldosCorrentesSPDTO)

End Interface
