' Manages the accounting-queue configuration and the Windows service that works that queue.
' Configuration moves from view model through AutoMapper to the domain entity, is validated, and
' is written through a DAO taken from a shared factory; reads go the other way. Service control
' builds sc.exe command lines from the SQL prefix and the executable path and launches them
' elevated, while status is read from the local machine. An instance must be constructed before
' any mapping runs, since the constructor registers the configuration mapping.
Imports System.IO
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Public Class ConfiguracaoFilaContabilizacaoServico
    Implements IConfiguracaoFilaContabilizacaoServico

#Region "Constructor And Dispose"

    ''' <summary>
    ''' Shared across all instances: provider name, factory and DAO are built once per process with
    ''' the ADO.NET provider, and the constructor may replace them.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared configuracaoFilaContabilizacaoDAO As IConfiguracaoFilaContabilizacaoDAO = factory.ConfiguracaoFilaContabilizacaoDAO

    ''' <summary>
    ''' Passing True reads the provider name from the DataProviderMock app setting of this
    ''' assembly's config and rebuilds factory and DAO; because the fields are Shared, the swap
    ''' applies to every instance from then on. The mapping is registered on every construction.
    ''' </summary>
    Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If dataProviderMock Then
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            configuracaoFilaContabilizacaoDAO = factory.ConfiguracaoFilaContabilizacaoDAO
        End If
        Call AutoMapperConfig.InicializarAutoMapperConfiguracaoFilaContabilizacao()
    End Sub

    Public Sub Dispose() Implements IConfiguracaoFilaContabilizacaoServico.Dispose
        CType(configuracaoFilaContabilizacaoDAO, IDisposable).Dispose()
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    Function Obter(ByVal parDataBasePPA As VBLibrary.DAODatabase) As ConfiguracaoFilaContabilizacaoViewModel Implements IConfiguracaoFilaContabilizacaoServico.Obter
        Dim parConfiguracaoFilaContabilizacao = configuracaoFilaContabilizacaoDAO.Obter(parDataBasePPA)
        Dim result = AutoMapper.Mapper.Map(Of ConfiguracaoFilaContabilizacao, ConfiguracaoFilaContabilizacaoViewModel)(parConfiguracaoFilaContabilizacao)

        Return result

    End Function

    ''' <summary>
    ''' Validates the mapped entity, then updates when a configuration already exists in the PPA
    ''' database or inserts otherwise; both writes receive the PPA and movement databases. Invalid
    ''' input hands the entity's errors to the exception helper and returns False without touching
    ''' the database.
    ''' </summary>
    Function Atualizar(ByVal parConfiguracaoFila As ConfiguracaoFilaContabilizacaoViewModel, ByVal parDataBasePPA As VBLibrary.DAODatabase, ByVal parDataBaseMvto As VBLibrary.DAODatabase) As Boolean Implements IConfiguracaoFilaContabilizacaoServico.Atualizar

        Dim parConfiguracaoFilaContabilizacao = AutoMapper.Mapper.Map(Of ConfiguracaoFilaContabilizacaoViewModel, ConfiguracaoFilaContabilizacao)(parConfiguracaoFila)

        If Not parConfiguracaoFilaContabilizacao.EhValido() Then
            Call TratamentoExcecoes.sugRepassaMensagemExcecao(parConfiguracaoFilaContabilizacao.Erros)
            Return False
        End If

        If configuracaoFilaContabilizacaoDAO.Existe(parDataBasePPA) Then
            Return configuracaoFilaContabilizacaoDAO.Atualizar(parConfiguracaoFilaContabilizacao, parDataBasePPA, parDataBaseMvto)
        Else
            Return configuracaoFilaContabilizacaoDAO.Adicionar(parConfiguracaoFilaContabilizacao, parDataBasePPA, parDataBaseMvto)
        End If

    End Function

    ''' <summary>
    ''' Ensures a configuration row exists: returns True if one is already there, otherwise adds one
    ''' built from fixed positional defaults, skipping the EhValido check that Atualizar applies.
    ''' </summary>
    Function Inicializar(ByVal parDataBasePPA As VBLibrary.DAODatabase, ByVal parDataBaseMvto As VBLibrary.DAODatabase) As Boolean Implements IConfiguracaoFilaContabilizacaoServico.Inicializar

        If configuracaoFilaContabilizacaoDAO.Existe(parDataBasePPA) Then
            Return True
        End If

        'é preciso criar a configuração
        Dim classeConf As New GARMETIX.Financeira.Dominio.ConfiguracaoFilaContabilizacao(CType(45, Short), True, True, False, "", "", 1, 1, 1, 1, 4, 4, 1)
        Return configuracaoFilaContabilizacaoDAO.Adicionar(classeConf, parDataBasePPA, parDataBaseMvto)

    End Function

    ''' <summary>
    ''' Checks the service named by BuscarNomeServico on the local machine only.
    ''' </summary>
    Function ObterStatusServico() As enuServiceStatus Implements IConfiguracaoFilaContabilizacaoServico.ObterStatusServico

        'verifica se o serviço está instalado
        Dim parServidor = "localhost"
        Dim parService = BuscarNomeServico()

        Return ServiceStatus.GetServiceStatus(parServidor, parService)

    End Function

    ''' <summary>
    ''' The service name is the SQL prefix minus its last character, e.g. a prefix ABC_ gives ABC;
    ''' the prefix needs at least one character or Remove throws.
    ''' </summary>
    Private Function BuscarNomeServico() As String
        Dim nomeServico = ParametrosSistema.PrefixoSQL
        Return nomeServico.Remove(nomeServico.Length - 1)
    End Function

    Private Function BuscarPathServico() As String
        Return VBLibrary.VB6Methods.App6.Path & "\" & BuscarNomeExecutavelServico()
    End Function

    ''' <summary>
    ''' Unlike the service name, the -InstanceName argument keeps the full prefix; development mode
    ''' puts a marker token in front.
    ''' </summary>
    Private Function BuscarParametrosServico() As String
        If SULibrary.modSULIB.supModoDesenvolvimento() Then
            Return "#DESENVOLVIMENTO# -InstanceName " & ParametrosSistema.PrefixoSQL
        End If
        Return "-InstanceName " & ParametrosSistema.PrefixoSQL
    End Function

    Private Function BuscarNomeExibicaoServico() As String
        Return "TORRAVO - Fila de Contabilização"
    End Function

    Private Function BuscarDescricaoExibicaoServico() As String
        Return """" & BuscarNomeExibicaoServico() & " (" & BuscarNomeServico() & ")" & """"
    End Function

    Private Function BuscarNomeExecutavelServico() As String
        Return "GARMETIX.Financeira.FilaDeContabilizacaoWinService.exe"
    End Function

    ''' <summary>
    ''' Runs SC.EXE through the shell with the runas verb, so Windows asks for elevation. True only
    ''' means the process started: the method neither waits nor reads the exit code, so a failing sc
    ''' command still returns True. A refused elevation prompt or launch failure makes Start throw,
    ''' which gives False.
    ''' </summary>
    Private Function ExecutarServiceControl(ByVal parArgumentos As String) As Boolean

        Dim startInfo As New ProcessStartInfo
        Dim process As New Process

        startInfo.FileName = "SC.EXE"
        startInfo.UseShellExecute = True
        startInfo.Arguments = parArgumentos
        startInfo.WorkingDirectory = "C:\"
        startInfo.Verb = "runas"

        process.StartInfo = startInfo
        Try
            process.Start()
        Catch ex As Exception
            'falha ao executar o processo
            Return False
        End Try

        Return True

    End Function

    Public Function InstalarServico() As Boolean Implements IConfiguracaoFilaContabilizacaoServico.InstalarServico
        ' For name ABC this yields: create ABC binpath= "<app dir>\<exe> -InstanceName ABC_"
        ' start= delayed-auto displayname= "<display> (ABC)". sc.exe needs the space after each
        ' equals sign, and the quotes keep path and arguments as one binpath value.
        Return ExecutarServiceControl("create " & BuscarNomeServico() & " binpath= """ & BuscarPathServico() & " " & BuscarParametrosServico() & """ start= delayed-auto displayname= " & BuscarDescricaoExibicaoServico())
    End Function

    Public Function DesinstalarServico() As Boolean Implements IConfiguracaoFilaContabilizacaoServico.DesinstalarServico
        Return ExecutarServiceControl("delete " & BuscarNomeServico())
    End Function

    Public Function IniciarServico() As Boolean Implements IConfiguracaoFilaContabilizacaoServico.IniciarServico
        Return ExecutarServiceControl("start " & BuscarNomeServico())
    End Function

    Public Function PararServico() As Boolean Implements IConfiguracaoFilaContabilizacaoServico.PararServico
        Return ExecutarServiceControl("stop " & BuscarNomeServico())
    End Function

End Class
