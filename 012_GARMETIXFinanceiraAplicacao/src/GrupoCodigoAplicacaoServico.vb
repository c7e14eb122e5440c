' Looks up groups of application codes, either by code through a DAO or through an interactive
' search screen. It maps the domain GrupoCodigoAplicacao to its view model with AutoMapper.
' Provider, factory and DAO are Shared fields, set once per process and replaced for every
' instance when the constructor gets the mock flag. The constructor also registers the mapping
' that Obter relies on, so it must run before Obter is called.
Imports AutoMapper
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

Public Class GrupoCodigoAplicacaoServico
    Implements IGrupoCodigoAplicacaoServico

    'criando uma classe statica para que o factory possa ser falso no Mock
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared grupoCodigoAplicacaoDAO As IGrupoCodigoAplicacaoDao = factory.GrupoCodigoAplicacaoDao

    ''' <summary>
    ''' Disposes the Shared DAO that all instances of this class use.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        'Colocar disposes em oobjetos aqui
        grupoCodigoAplicacaoDAO.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub


    Sub New(Optional ByVal dataProviderMock As Boolean = False)
        'Apenas para uso de [teste de unidade do Mock]
        If dataProviderMock = True Then
            ' Reads DataProviderMock from the config of the assembly holding this class and
            ' rebinds the Shared factory and DAO to it for all instances.
            provider = Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location()).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            grupoCodigoAplicacaoDAO = factory.GrupoCodigoAplicacaoDao
        End If

        'incializa classe de mapeamento de objetos
        AutoMapperConfig.InicializarAutoMapperGrupoCodigoAplicacao()
    End Sub

    Public Function Obter(ByVal parCodigo As Integer, _
                          ByVal parDataBaseMovto As DAODatabase) As GrupoCodigoAplicacaoViewModel Implements IGrupoCodigoAplicacaoServico.Obter

        Dim GrupoCodigoAplicacao As GrupoCodigoAplicacao

        GrupoCodigoAplicacao = grupoCodigoAplicacaoDAO.Obter(parCodigo, parDataBaseMovto)

        Return Mapper.Map(Of GrupoCodigoAplicacao, GrupoCodigoAplicacaoViewModel)(GrupoCodigoAplicacao)
    End Function

    Public Function Consultar(ByVal parDataBaseMovto As DAODatabase) As GrupoCodigoAplicacaoViewModel _
            Implements IGrupoCodigoAplicacaoServico.Consultar
        Dim ParametroPesquisaTabela As ParametroPesquisaTabela
        Dim pGrupoCodigoAplicacao As New GrupoCodigoAplicacaoViewModel

        ' The window title joins "Grupo de " with the system's configured description, so the
        ' label follows ParametrosSistema. The two headers pair in order with the widths 10 and
        ' 52.
        ParametroPesquisaTabela = New ParametroPesquisaTabela(parDataBaseMovto.Connect, _
                                                              grupoCodigoAplicacaoDAO.ObterSQLConsulta, _
                                                              "Grupo de " & ParametrosSistema.DescricaoCodigoAplicacao, _
                                                              "GrupoCodigoAplicacao", _
                                                              "@Codigo Descricao", _
                                                              "Codigo Descricao", _
                                                              "[Código] [Descrição]", _
                                                              "10 52", _
                                                              8000)

        ' A False result from the screen returns Nothing. Otherwise the view model instance handed
        ' to the screen is returned.
        If Not PesquisaTabela.fugExecutaTelaConsulta(Of GrupoCodigoAplicacaoViewModel)(ParametroPesquisaTabela, pGrupoCodigoAplicacao) Then
            Return Nothing
        End If

        Return pGrupoCodigoAplicacao
    End Function

End Class
