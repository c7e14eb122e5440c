' Updates and reads the PPADefinicaoProjAtividade record through a Shared DAO, mapping between the
' view model and the domain type with AutoMapper. Atualizar validates before saving and returns a
' view model on every path rather than a success flag.
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.PL.Dados
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

Public Class PPADefinicaoProjAtividadeServico
    Implements IPPADefinicaoProjAtividadeServico
    ''' <summary>
    ''' These fields initialise in textual order: provider first, then factory from it, then the DAO
    ''' from the factory. The constructor's mock switch replaces all three for every instance.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared ppadefinicaoprojatividadeDao As IPPADefinicaoProjAtividadeDAO = factory.PPADefinicaoProjAtividadeDAO

    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings.Item("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            ppadefinicaoprojatividadeDao = factory.PPADefinicaoProjAtividadeDAO
        End If
        AutoMapperConfig.InicializarAutoMapperPPADefinicaoProjAtividade()
    End Sub

#Region "Banco PPA"

    ''' <summary>
    ''' If validation fails, the caller's own view model is returned unchanged. Otherwise the domain
    ''' object is mapped back and returned, and this also happens after a False from the DAO once
    ''' the fixed message has gone to sugRepassaMensagemExcecao, if that call returns.
    ''' </summary>
    Public Function Atualizar(ppaDefinicaoProjAtividadeViewModel As PPADefinicaoProjAtividadeViewModel, parDataBasePPA As DAODatabase) As PPADefinicaoProjAtividadeViewModel Implements IPPADefinicaoProjAtividadeServico.Atualizar
        Dim objPPADefinicaoProjAtividade As PPADefinicaoProjAtividade = AutoMapper.Mapper.Map(Of PPADefinicaoProjAtividadeViewModel, PPADefinicaoProjAtividade)(ppaDefinicaoProjAtividadeViewModel)
        If Not objPPADefinicaoProjAtividade.EhValido() Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(objPPADefinicaoProjAtividade.Erros)
            Return ppaDefinicaoProjAtividadeViewModel
        Else
            If Not ppadefinicaoprojatividadeDao.Atualizar(objPPADefinicaoProjAtividade, parDataBasePPA) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível atualizar o Fundamento Legal.")
            End If
            Return AutoMapper.Mapper.Map(Of PPADefinicaoProjAtividade, PPADefinicaoProjAtividadeViewModel)(objPPADefinicaoProjAtividade)
        End If
    End Function

    ''' <summary>
    ''' Reads the record through the DAO's ObterID, which takes only the database, and maps it to a
    ''' view model.
    ''' </summary>
    Public Function ObterID(db As DAODatabase) As PPADefinicaoProjAtividadeViewModel Implements IPPADefinicaoProjAtividadeServico.ObterID
        Return AutoMapper.Mapper.Map(Of PPADefinicaoProjAtividade, PPADefinicaoProjAtividadeViewModel)(ppadefinicaoprojatividadeDao.ObterID(db))
    End Function

#End Region

#Region "Disposable Support"

    Public Sub Dispose() Implements IDisposable.Dispose
        ppadefinicaoprojatividadeDao.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

#End Region
End Class
