' Loads, saves, validates and uses the single SMTP server configuration kept in the PPA database.
' Obter reads it through the DAO, decrypts the stored password with the caller's key and maps the
' result to a view model. Atualizar validates the view model, encrypts the password and then
' updates the existing row or inserts a new one. EnviarEmail validates again and sends through
' clsEmail, passing on the view model's password unchanged, so it expects the decrypted form that
' Obter returns. Validation failures and exceptions are reported through TratamentoExcecoes and
' reach the caller as a False result.
Option Explicit On

Imports AutoMapper
Imports VBLibrary, SULibrary, GARMETIX.Financeira.Dados, GARMETIX.Financeira.Dominio, GARMETIX.Financeira.Utils


Public Class ConfiguracaoServidorSMTPServico

    Implements IConfiguracaoServidorSMTPServico

    ''' <summary>
    ''' These fields are Shared, so every instance uses the same provider, factory and DAO.
    ''' Constructing with dataProviderMock set to True replaces all three for the whole class, not
    ''' only for the new instance.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared configuracaoServidorSMTPDAO As IConfiguracaoServidorSMTPDAO = factory.ConfiguracaoServidorSMTPDao

    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If dataProviderMock Then
            Dim cfg = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location)
            provider = cfg.AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            configuracaoServidorSMTPDAO = factory.ConfiguracaoServidorSMTPDao
        End If

        ' The AutoMapper mapping must be registered before Obter, Atualizar or
        ' ConfiguracaoEhValida call Mapper.Map, so it is set up on every construction.
        AutoMapperConfig.InicializarAutoMapperConfiguracaoServidorSMTP()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The DAO is a Shared field, so this disposes the one DAO used by every object of this
        ' class.
        configuracaoServidorSMTPDAO.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    Public Function Obter(ByVal parChaveHash As String, ByVal parDataBasePPA As DAODatabase) As ConfiguracaoServidorSMTPViewModel Implements IConfiguracaoServidorSMTPServico.Obter
        Dim configuracaoSmtp As ConfiguracaoServidorSMTP = configuracaoServidorSMTPDAO.Obter(parDataBasePPA)
        ' When no configuration is stored, decryption is skipped and Nothing is passed to the
        ' mapper.
        If configuracaoSmtp IsNot Nothing Then
            configuracaoSmtp.Senha = supDescriptografaMD5(configuracaoSmtp.Senha, parChaveHash)
        End If
        Return Mapper.Map(Of ConfiguracaoServidorSMTP, ConfiguracaoServidorSMTPViewModel)(configuracaoSmtp)
    End Function

    Public Function Atualizar(ByVal parConfiguracaoSMTP As ConfiguracaoServidorSMTPViewModel, ByVal parChaveHash As String, ByVal parDataBasePPA As DAODatabase) As Boolean Implements IConfiguracaoServidorSMTPServico.Atualizar
        Dim cfgServidorSmtp As ConfiguracaoServidorSMTP
        cfgServidorSmtp = Mapper.Map(Of ConfiguracaoServidorSMTPViewModel, ConfiguracaoServidorSMTP)(parConfiguracaoSMTP)
        ' Validation runs on the view model, so the password is checked in plain form, before it
        ' is encrypted below.
        If Not ConfiguracaoEhValida(parConfiguracaoSMTP) Then Return False

        cfgServidorSmtp.Senha = supCriptografaMD5(cfgServidorSmtp.Senha, parChaveHash)
        ' This is an upsert: the existing configuration row is updated, otherwise the first one is
        ' inserted. The DAO's result is returned as is.
        If configuracaoServidorSMTPDAO.Existe(parDataBasePPA) Then
            Return configuracaoServidorSMTPDAO.Atualizar(cfgServidorSmtp, parDataBasePPA)
        Else
            Return configuracaoServidorSMTPDAO.Adicionar(cfgServidorSmtp, parDataBasePPA)
        End If
    End Function

    Public Function ConfiguracaoEhValida(ByVal parConfiguracaoServidorSMTP As ConfiguracaoServidorSMTPViewModel) As Boolean Implements IConfiguracaoServidorSMTPServico.ConfiguracaoEhValida
        Dim cfgServidorSmtp As ConfiguracaoServidorSMTP
        cfgServidorSmtp = Mapper.Map(Of ConfiguracaoServidorSMTPViewModel, ConfiguracaoServidorSMTP)(parConfiguracaoServidorSMTP)
        ' On failure the entity's Erros go to TratamentoExcecoes so the caller can show them, and
        ' False is returned.
        If Not cfgServidorSmtp.EhValido Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(cfgServidorSmtp.Erros)
            Return False
        End If

        Return True
    End Function

    Public Function EnviarEmail(ByVal parEnviarEmailPara As String, ByVal parAssunto As String, ByVal parMensagem As String, ByVal parConfiguracaoServidorSMTP As ConfiguracaoServidorSMTPViewModel) As Boolean Implements IConfiguracaoServidorSMTPServico.EnviarEmail
        Try
            If Not ConfiguracaoEhValida(parConfiguracaoServidorSMTP) Then
                Return False
            End If

            ' Recipient checks run only after the server configuration passes. A blank address and
            ' a malformed one produce different messages.
            If String.IsNullOrWhiteSpace(parEnviarEmailPara) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi informado o endereço de e-mail do destinatário. Verifique o endereço de e-mail no cadastro do Usuário.")
                Return False
            ElseIf Not supValidaEmail(parEnviarEmailPara) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("O e-mail do destinatário informado (" & parEnviarEmailPara & ") não é válido.")
                Return False
            End If

            Dim clsEmail As New clsEmail
            With clsEmail
                .Assunto = parAssunto
                .Mensagem = parMensagem
                .De = parConfiguracaoServidorSMTP.EmailRemetente
                .Para = parEnviarEmailPara
                ' The body is always sent as HTML. The password is handed to clsEmail as given, so
                ' it must already be decrypted.
                .EnviarComoHTML = True
                .ServidorSMTP = parConfiguracaoServidorSMTP.Servidor
                .PortaServidorSMTP = parConfiguracaoServidorSMTP.cdPorta
                .UtilizaAutenticacao = parConfiguracaoServidorSMTP.UsaAutenticacao
                .Usuario = parConfiguracaoServidorSMTP.Usuario
                .Senha = parConfiguracaoServidorSMTP.Senha
                .UtilizaSSL = parConfiguracaoServidorSMTP.UsaAutenticacaoSLL
            End With
            clsEmail.Enviar()
            Return True
        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        End Try
    End Function
End Class
