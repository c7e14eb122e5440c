' Reads TipoLicitacao entries by code or by order number and offers the shared search routine,
' always going from the DAO through AutoMapper to TipoLicitacaoViewModel. Every call takes its
' DAODatabase as parDataBaseCPC. Provider, factory and DAO are Shared, so the mock flag in the
' constructor and Dispose act on the one DAO used by every instance.
Imports VBLibrary
Imports GARMETIX.Financeira.Dados

Public Class TipoLicitacaoServico
    Implements ITipoLicitacaoServico

    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared tipoLicitacaoDao As Dados.ITipoLicitacaoDao = factory.TipoLicitacaoDao

    ''' <summary>
    ''' disposing is ignored; both overloads dispose the Shared DAO.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
        tipoLicitacaoDao.Dispose()
    End Sub

    Public Overloads Sub Dispose() Implements ITipoLicitacaoServico.Dispose
        Dispose(True)
        System.GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        ' With the flag set, the DataProviderMock entry of the executing assembly's configuration
        ' names the provider; factory and DAO are rebuilt from it for all instances.
        If dataProviderMock Then
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(
                           System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value.ToString()

            factory = DaoFactories.GetFactory(provider)
            tipoLicitacaoDao = factory.TipoLicitacaoDao
        End If
        ' This runs whether or not the mock is used, so mapping is configured before any Obter or
        ' ObterPorOrdem call on the instance.
        AutoMapperConfig.InicializarAutoMapperTipoLicitacao()
    End Sub

    Public Function Obter(ByVal parcdTipoLicitacao As Integer, ByVal parDataBaseCPC As VBLibrary.DAODatabase) As TipoLicitacaoViewModel Implements ITipoLicitacaoServico.Obter
        Dim vlEntidade As Dominio.TipoLicitacao = tipoLicitacaoDao.Obter(parcdTipoLicitacao, parDataBaseCPC)
        Return AutoMapper.Mapper.Map(Of Dominio.TipoLicitacao, TipoLicitacaoViewModel)(vlEntidade)
    End Function

    Public Function ObterPorOrdem(ByVal parOrdem As Integer, ByVal parDataBaseCPC As VBLibrary.DAODatabase) As TipoLicitacaoViewModel Implements ITipoLicitacaoServico.ObterPorOrdem
        ' Same mapping as Obter; only the lookup key differs, parOrdem passed to the DAO's
        ' ObterPorOrdem.
        Dim vlEntidade As Dominio.TipoLicitacao = tipoLicitacaoDao.ObterPorOrdem(parOrdem, parDataBaseCPC)
        Return AutoMapper.Mapper.Map(Of Dominio.TipoLicitacao, TipoLicitacaoViewModel)(vlEntidade)
    End Function

    Public Function Consultar(parDataBaseCPC As DAODatabase) As TipoLicitacaoViewModel Implements ITipoLicitacaoServico.Consultar
        Dim vlEntidadeTO As New TipoLicitacaoViewModel()
        Dim vlParamPesquisa As Utils.ParametroPesquisaTabela
        Dim vlParada As Boolean
        ' The connection comes from parDataBaseCPC.Connect and the SQL from the DAO; the other
        ' literals and 8000 go through unchanged.
        vlParamPesquisa = New Utils.ParametroPesquisaTabela(parDataBaseCPC.Connect, tipoLicitacaoDao.ObterSQLConsulta(), "Tipo de Licitação", "TipoLicitacao", "@Codigo Descricao", "Codigo Descricao", "[Código] [Descrição]", "7 40", 8000)
        vlParada = Utils.PesquisaTabela.fugExecutaTelaConsulta(Of TipoLicitacaoViewModel)(vlParamPesquisa, vlEntidadeTO)
        ' A False search result returns Nothing; otherwise the view model passed to
        ' fugExecutaTelaConsulta is returned.
        If Not vlParada Then
            Return Nothing
        End If

        Return vlEntidadeTO
    End Function

End Class
