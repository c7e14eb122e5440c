''' <summary>
''' Declares a disposable service that adds notifications to the PPA database and reads back the
''' last one inserted.
''' </summary>
Public Interface INotificacaoServico
    Inherits IDisposable

    Function Adicionar(ByVal parNotificacao As NotificacaoViewModel, ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean

    Function ObterUltimaNotificacaoInserida(ByVal parDataBasePPA As VBLibrary.DAODatabase) As NotificacaoViewModel
End Interface
