' Declares access to a single ConfiguracaoServidorSMTP. Obter and Existe take no key, and
' Adicionar and Atualizar save the configuration to the given database.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Interface IConfiguracaoServidorSMTPDAO
    Inherits IDisposable

    Function Obter(parDataBasePPA As DAODatabase) As ConfiguracaoServidorSMTP

    Function Existe(parDataBasePPA As DAODatabase) As Boolean

    Function Adicionar(parConfiguracaoServidor As ConfiguracaoServidorSMTP, parDataBasePPA As DAODatabase) As Boolean

    Function Atualizar(parConfiguracaoServidor As ConfiguracaoServidorSMTP, parDataBasePPA As DAODatabase) As Boolean

End Interface
