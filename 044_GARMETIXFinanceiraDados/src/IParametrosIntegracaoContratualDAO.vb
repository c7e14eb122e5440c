' A contract to add, update and read the one ParametroIntegracaoContrato that Obter returns from a
' database alone, and to add or update ParametroIntegracaoContratoBackup records.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

''' <summary>
''' Unlike the other contracts here it does not inherit IDisposable, so instances cannot be used in
''' a Using block.
''' </summary>
Public Interface IParametrosIntegracaoContratualDAO

    ''' <summary>
    ''' The members are Subs, so unlike the Boolean-returning DAOs here they give back no success
    ''' flag.
    ''' </summary>
    Sub Adicionar(parametro As ParametroIntegracaoContrato, dataBasePPA As DAODatabase)
    Sub Atualizar(parametro As ParametroIntegracaoContrato, dataBasePPA As DAODatabase)
    Function Obter(dataBasePPA As DAODatabase) As ParametroIntegracaoContrato

    Sub AdicionarBackup(ByVal parParametro As ParametroIntegracaoContratoBackup, ByVal parDatabasePPA As DAODatabase)
    Sub AtualizarBackup(ByVal parParametro As ParametroIntegracaoContratoBackup, ByVal parDatabasePPA As DAODatabase)

End Interface
