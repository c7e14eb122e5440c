' Declares access to a single ConfiguracaoFilaContabilizacao. Obter and Existe take no key beyond
' the database.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Interface IConfiguracaoFilaContabilizacaoDAO
    Inherits IDisposable

    Function Obter(parDataBasePPA As DAODatabase) As ConfiguracaoFilaContabilizacao

    Function Existe(parDataBasePPA As DAODatabase) As Boolean

    ''' <summary>
    ''' Adicionar and Atualizar both receive a second database alongside the first, so saving the
    ''' configuration involves two databases in one call.
    ''' </summary>
    Function Adicionar(parConfiguracaoServidor As ConfiguracaoFilaContabilizacao, parDataBasePPA As DAODatabase,
         parDataBaseMvto As DAODatabase) As Boolean

    Function Atualizar(parConfiguracaoServidor As ConfiguracaoFilaContabilizacao, parDataBasePPA As DAODatabase,
         parDataBaseMvto As DAODatabase) As Boolean

End Interface
