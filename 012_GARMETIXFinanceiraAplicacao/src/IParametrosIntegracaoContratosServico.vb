''' <summary>
''' Declares the contract for contract-integration parameters in the PPA database: adding them,
''' switching the integration on or off, checking whether it is active, and reading them.
''' ValidarIntegridadeCadastro also needs the CPE database and returns its message ByRef. It does
''' not extend IDisposable.
''' </summary>
Public Interface IParametrosIntegracaoContratosServico
 
    Sub AdicionarIntegracao(parametrosIntegracao As ParametroIntegracaoContratoViewModel, _
                            dataBasePPA As VBLibrary.DAODatabase)

    Sub AlterarIntegracao(ativarIntegracao As Boolean, _
                          dataBasePPA As VBLibrary.DAODatabase)

    Function IntegracaoEhAtiva(dataBasePPA As VBLibrary.DAODatabase) As Boolean

    Function Obter(dataBasePPA As VBLibrary.DAODatabase) As ParametroIntegracaoContratoViewModel

    Function ValidarIntegridadeCadastro(ByVal dataBasePPa As VBLibrary.DAODatabase, ByVal dataBaseCPE As VBLibrary.DAODatabase, ByRef parMensagem As String) As Boolean

End Interface
