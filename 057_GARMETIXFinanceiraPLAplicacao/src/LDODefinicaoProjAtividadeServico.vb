' Application service that validates and updates a single LDODefinicaoProjAtividade record and
' reads it back, mapping between view model and domain object with AutoMapper around a DAO kept in
' Shared fields.
Imports AutoMapper
Imports System.Configuration
Imports GARMETIX.Financeira.PL.Dados
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

Public Class LDODefinicaoProjAtividadeServico
    Implements ILDODefinicaoProjAtividadeServico

    ''' <summary>
    ''' Order matters: GetFactory reads provider, and the DAO is taken from factory as the Shared
    ''' fields initialise.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared ldodefinicaoprojatividadeDao As ILDODefinicaoProjAtividadeDAO = factory.LDODefinicaoProjAtividadeDAO

    ''' <summary>
    ''' A True flag switches the Shared DAO, for all instances, to the provider named by the
    ''' DataProviderMock app setting.
    ''' </summary>
    Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            provider = ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            ldodefinicaoprojatividadeDao = factory.LDODefinicaoProjAtividadeDAO
        End If
        AutoMapperConfig.InicializarAutoMapperLDODefinicaoProjAtividade()
    End Sub

    ''' <summary>
    ''' Invalid data sends Erros to TratamentoExcecoes and returns the caller's own view model. For
    ''' valid data a False from the DAO raises a message, but the mapped domain object is returned
    ''' anyway.
    ''' </summary>
    Public Function Atualizar(ldoDefinicaoProjAtividadeViewModel As LDODefinicaoProjAtividadeViewModel, parDataBasePPA As DAODatabase) As LDODefinicaoProjAtividadeViewModel Implements ILDODefinicaoProjAtividadeServico.Atualizar
        Dim definicao As LDODefinicaoProjAtividade = Mapper.Map(Of LDODefinicaoProjAtividadeViewModel, LDODefinicaoProjAtividade)(ldoDefinicaoProjAtividadeViewModel)

        If Not (definicao.EhValido()) Then
            Call TratamentoExcecoes.sugRepassaMensagemExcecao(definicao.Erros)
            Return ldoDefinicaoProjAtividadeViewModel
        Else
            If Not ldodefinicaoprojatividadeDao.Atualizar(definicao, parDataBasePPA) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível atualizar o Fundamento Legal.")
            End If

            Return Mapper.Map(Of LDODefinicaoProjAtividade, LDODefinicaoProjAtividadeViewModel)(definicao)
        End If
    End Function

    ''' <summary>
    ''' Takes no id: the DAO decides which record comes back from the database alone.
    ''' </summary>
    Public Function ObterID(db As DAODatabase) As LDODefinicaoProjAtividadeViewModel Implements ILDODefinicaoProjAtividadeServico.ObterID
        Dim definicao As LDODefinicaoProjAtividade = ldodefinicaoprojatividadeDao.ObterID(db)
        Return Mapper.Map(Of LDODefinicaoProjAtividade, LDODefinicaoProjAtividadeViewModel)(definicao)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ldodefinicaoprojatividadeDao.Dispose()
        GC.SuppressFinalize(Me)
    End Sub
End Class
