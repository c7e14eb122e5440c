' Covers two concerns. The first is the stored queue configuration, read from PPA and initialized
' or updated across both PPA and movement databases. The second is a service lifecycle (status,
' install, uninstall, start, stop) whose members take no database.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Public Interface IConfiguracaoFilaContabilizacaoServico
    Inherits IDisposable

    Function Inicializar(parDataBasePPA As DAODatabase, ByVal parDataBaseMvto As DAODatabase) As Boolean
    Function Obter(parDataBasePPA As DAODatabase) As ConfiguracaoFilaContabilizacaoViewModel
    Function Atualizar(parConfiguracaoServidor As ConfiguracaoFilaContabilizacaoViewModel, parDataBasePPA As DAODatabase, ByVal parDataBaseMvto As DAODatabase) As Boolean

    ''' <summary>
    ''' The lifecycle members take no arguments, so the implementation alone fixes which service
    ''' they act on.
    ''' </summary>
    Function ObterStatusServico() As GARMETIX.Financeira.Utils.enuServiceStatus
    Function InstalarServico() As Boolean
    Function DesinstalarServico() As Boolean
    Function IniciarServico() As Boolean
    Function PararServico() As Boolean

End Interface
