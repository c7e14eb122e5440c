' A disposable contract to insert a Notificacao, test whether one exists by Long ID, and fetch the
' last one inserted for a host name.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio


Public Interface INotificacaoDAO
    Inherits IDisposable

    Function Adicionar(ByVal parNotificacao As Notificacao, ByVal parDataBasePPA As DAODatabase) As Boolean
    Function ExisteNotificacao(ByVal parID As Long, ByVal parDataBasePPA As DAODatabase) As Boolean
    Function ObterUltimaNotificacaoInserida(ByVal parHostName As String, ByVal parDataBasePPA As DAODatabase) As Notificacao
End Interface
