' Declares the disposable contract that sends posting notifications through several channels.
' These are a status bar driven by an SUTimer, a notification store in the PPA database, e-mail,
' and messages to a named user.
Imports SUControls

Public Interface INotificacaoContabilizacaoServico
    Inherits IDisposable

    ''' <summary>
    ''' Takes the same timer and status bar pair that EnviaNotificacaoBarraStatus uses, together
    ''' with the user code and PPA database.
    ''' </summary>
    Sub InicializaNotificacaoBarraStatus(ByVal parTimer As SUTimer, ByVal parStatusBar As SUStatusBar)

    Sub EnviaNotificacaoBarraStatus(ByVal parTimer As SUTimer, ByVal parStatusBar As SUStatusBar, ByVal parUsuario As Short, ByVal parDataBasePPA As VBLibrary.DAODatabase)

    Function EnviaNotificacaoCPNotificacoes(ByVal parNotificacaoContabilizacao As NotificacaoContabilizacaoViewModel,
                                            ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean

    Function EnviaNotificacaoEmail(ByVal parNotificacaoContabilizacao As NotificacaoContabilizacaoViewModel,
                                   ByVal parDataBasePPA As VBLibrary.DAODatabase,
                                   ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean

    ''' <summary>
    ''' Takes only the message text, with no database or recipient argument.
    ''' </summary>
    Function EnviaNotificacaoEmailUsuarioPadrao(ByVal parMensagem As String) As Boolean

    Function EnviaNotificacaoUsuario(ByVal parcdUnidadeGestora As Integer,
                                     ByVal parnrSequencia As Long,
                                     ByVal pardsLoginUsuario As String,
                                     ByVal parMensagem As String,
                                     ByVal parDataBasePPA As VBLibrary.DAODatabase,
                                     ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean
End Interface
