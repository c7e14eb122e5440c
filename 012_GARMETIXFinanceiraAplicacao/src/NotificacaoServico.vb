' Validates and stores notifications and fetches the most recent one, mapping between
' NotificacaoViewModel and the Notificacao entity with AutoMapper. The provider, factory and DAO
' are Shared. Constructing with dataProviderMock True redirects them for all instances, and the
' constructor prepares the AutoMapper configuration both methods use.
Imports AutoMapper
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

Public Class NotificacaoServico : Implements INotificacaoServico

#Region "attributes"
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared notificacaoDAO As INotificacaoDAO = factory.NotificacaoDAO
#End Region

    Public Sub Dispose() Implements INotificacaoServico.Dispose
        notificacaoDAO.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If dataProviderMock Then
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            notificacaoDAO = factory.NotificacaoDAO
        End If
        InicializarAutoMapperNotificacao()
    End Sub

    Public Function Adicionar(parNotificacao As NotificacaoViewModel, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements INotificacaoServico.Adicionar
        Dim notificacaoEntidade = Mapper.Map(Of NotificacaoViewModel, Notificacao)(parNotificacao)

        ' Validation errors go to TratamentoExcecoes, and the method returns False without
        ' touching the DAO.
        If Not notificacaoEntidade.EhValido Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(notificacaoEntidade.Erros)
            Return False
        Else
            ' A cdFinalizaId of zero or less skips the existence check, while a positive one must
            ' match a stored notification. If sugRepassaMensagemExcecao returns instead of
            ' raising, the insert below still runs and True is returned.
            If notificacaoEntidade.cdFinalizaId > 0 AndAlso Not notificacaoDAO.ExisteNotificacao(notificacaoEntidade.cdFinalizaId, parDataBasePPA) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("A notificação a ser finalizada não foi localizada.")
            End If
            If Not notificacaoDAO.Adicionar(notificacaoEntidade, parDataBasePPA) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível inserir a notificação.")
            End If
            Return True
        End If
    End Function

    Public Function ObterUltimaNotificacaoInserida(parDataBasePPA As VBLibrary.DAODatabase) As NotificacaoViewModel Implements INotificacaoServico.ObterUltimaNotificacaoInserida
        ' PropriedadesComputador.Nome is the filter handed to the DAO, so the result depends on
        ' that value as well as on insertion order.
        Return Mapper.Map(Of Notificacao, NotificacaoViewModel)(notificacaoDAO.ObterUltimaNotificacaoInserida(PropriedadesComputador.Nome, parDataBasePPA))
    End Function

End Class
