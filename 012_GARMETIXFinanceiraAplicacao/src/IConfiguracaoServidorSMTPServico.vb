' SMTP server settings contract. Obter and Atualizar take a hash key String together with the PPA
' database, while validation and sending receive just a view model.
Imports VBLibrary

Public Interface IConfiguracaoServidorSMTPServico
    Inherits IDisposable

    Function Obter(parChaveHASH As String, parDataBasePPA As DAODatabase) As ConfiguracaoServidorSMTPViewModel
    Function Atualizar(parConfiguracaoSMTP As ConfiguracaoServidorSMTPViewModel, parChaveHASH As String, parDataBasePPA As DAODatabase) As Boolean
    Function ConfiguracaoEhValida(parConfiguracaoServidorSMTP As ConfiguracaoServidorSMTPViewModel) As Boolean
    ''' <summary>
    ''' The configuration is passed in explicitly on each send, and the Boolean reports the outcome.
    ''' </summary>
    Function EnviarEmail(parEnviarEmailPara As String, parAssunto As String, parMensagem As String, parConfiguracaoServidorSMTP As ConfiguracaoServidorSMTPViewModel) As Boolean

End Interface
