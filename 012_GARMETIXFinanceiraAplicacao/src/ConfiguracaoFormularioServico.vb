' Serves form configuration through one DAO held in Shared fields and built from the "ado.net"
' factory. With the mock flag, the constructor rebuilds the factory and DAO from the
' "DataProviderMock" app setting, which affects every instance. Reads and deletes pass parameter
' DTOs straight through. Configuration records are mapped between domain and view model with
' AutoMapper, and the constructor registers those maps, so construction must come before Adicionar
' or ObterConfiguracaoFormulario.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dados
Imports AutoMapper
Imports VBLibrary


Public Class ConfiguracaoFormularioServico
    Implements IConfiguracaoFormularioServico

    ''' <summary>
    ''' Shared fields, so one DAO serves all instances, and a mock-mode constructor replaces it for
    ''' all of them.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared configuracaoFormularioDao As IConfiguracaoFormularioDao = factory.ConfiguracaoFormularioDao

#Region "Dispose"
    ''' <summary>
    ''' Disposes the Shared DAO, so it is disposed for every instance.
    ''' </summary>
    Sub Dispose() Implements IConfiguracaoFormularioServico.Dispose
        configuracaoFormularioDao.Dispose()
    End Sub
#End Region

    Public Sub New(Optional dataProviderMock As Boolean = False)
        If (dataProviderMock) Then
            Dim config = Configuration.ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly().Location)
            provider = config.AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            configuracaoFormularioDao = factory.ConfiguracaoFormularioDao
        End If

        ' Registers the configuration maps needed by Adicionar and ObterConfiguracaoFormulario; it
        ' runs on every construction.
        AutoMapperConfig.InicializarAutoMapperConfiguracaoFormulario()
    End Sub

    ''' <summary>
    ''' Unlike the other methods, this takes no database argument; the managing-unit code alone is
    ''' passed to the DAO.
    ''' </summary>
    Function ObterSQLVigencia(parUnidadeGestora As String) As String Implements IConfiguracaoFormularioServico.ObterSQLVigencia
        Return configuracaoFormularioDao.ObterSQLVigencia(parUnidadeGestora)
    End Function

    Function ObterIdsFormularios(parParametros As ParametrosFormularioDTO, parDataBasePPA As DAODatabase) As List(Of FormularioDTO) Implements IConfiguracaoFormularioServico.ObterIdsFormularios
        Return configuracaoFormularioDao.ObterIdsFormularios(parParametros, parDataBasePPA)
    End Function

    Function ObterConfiguracaoFormulario(parParametros As ParametrosFormularioDTO, parDataBasePPA As DAODatabase) As List(Of ConfiguracaoFormularioViewModel) Implements IConfiguracaoFormularioServico.ObterConfiguracaoFormulario
        Dim configs = configuracaoFormularioDao.ObterConfiguracaoFormulario(parParametros, parDataBasePPA)
        Dim configs_vm = New List(Of ConfiguracaoFormularioViewModel)

        ' A Nothing or empty DAO result yields an empty list rather than Nothing, so callers can
        ' enumerate the result without a null check.
        If configs IsNot Nothing AndAlso configs.Count > 0 Then

            For Each conf In configs
                configs_vm.Add(Mapper.Map(Of ConfiguracaoFormulario, ConfiguracaoFormularioViewModel)(conf))
            Next

        End If

        Return configs_vm
    End Function

    Function ExisteConfiguracaoFormularioCadastrada(parParametros As ParametrosFormularioDTO, parDataBasePPA As DAODatabase) As Boolean Implements IConfiguracaoFormularioServico.ExisteConfiguracaoFormularioCadastrada
        Return configuracaoFormularioDao.ExisteConfiguracaoFormularioCadastrada(parParametros, parDataBasePPA)
    End Function

    ''' <summary>
    ''' The view model is mapped to the domain type before insertion, and the DAO's success flag is
    ''' returned.
    ''' </summary>
    Function Adicionar(parConfiguracaoFormulario As ConfiguracaoFormularioViewModel, parDataBasePPA As DAODatabase) As Boolean Implements IConfiguracaoFormularioServico.Adicionar
        Dim config = Mapper.Map(Of ConfiguracaoFormularioViewModel, ConfiguracaoFormulario)(parConfiguracaoFormulario)

        Return configuracaoFormularioDao.Adicionar(config, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Deletion is keyed by the parameter DTO, not by an id.
    ''' </summary>
    Function Excluir(parParametros As ParametrosFormularioDTO, parDataBase As DAODatabase) As Boolean Implements IConfiguracaoFormularioServico.Excluir
        Return configuracaoFormularioDao.Excluir(parParametros, parDataBase)
    End Function

End Class
