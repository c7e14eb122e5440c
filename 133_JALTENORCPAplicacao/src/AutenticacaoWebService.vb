' Loads a system directory record through a DAO chosen by a provider factory and turns it into an
' authentication view model, then into a JSON object. The constructor must run first because it
' sets the factory and DAO that Obter uses. Obter reads the record from the two given databases
' and adds the two fixed descriptive constants. ObterJson copies the gestora code, both
' descriptions, the access code and the password into the JSON.
Imports VBLibrary
Imports JALTENOR.CP.Dados
Imports JALTENOR.CP.Dominio

Public Class AutenticacaoWebService

    'propriedades necessarias
    Private provider As String
    Private factory As IDaoFactory
    Private diretorioSistemaDAO As IDiretorioSistemaDAO
    Private Const DescricaoEmpresaTI As String = "Wellatro S/A Tecnologia e Gestão Em Serviços"
    Private Const DescritivoSoftware As String = "GARMETIX IA - Informações Automatizadas TCE/SC"


    ''' <summary>
    ''' The "ado.net" factory and DAO are always built first. When dataProviderMock is True, both
    ''' are replaced by the provider named in the DataProviderMock app setting of the executing
    ''' assembly's config file.
    ''' </summary>
    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)

        provider = "ado.net"
        factory = DaoFactories.GetFactory(provider)

        'inicializando inscricao DAO
        diretorioSistemaDAO = factory.DiretorioSistemaDAO

        If dataProviderMock Then
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings.Item("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)

            'inicializando inscricao DAO
            diretorioSistemaDAO = factory.DiretorioSistemaDAO

        End If

    End Sub

    Public Function ObterJson(ByVal AutenticacaoViewModel As AutenticacaoViewModel) As AutenticacaoJson

        Return New AutenticacaoJson(AutenticacaoViewModel.CODIGO_UNIDADE_GESTORA,
                                    AutenticacaoViewModel.DESCRICAO_EMPRESA_TI,
                                    AutenticacaoViewModel.DESCRITIVO_SOFTWARE,
                                    AutenticacaoViewModel.CODIGO_ACESSO,
                                    AutenticacaoViewModel.SENHA)

    End Function

    ''' <summary>
    ''' The DAO reads the directory record from both databases. Its address, gestora code, user and
    ''' password are combined with the two constants, in the order the view model constructor
    ''' expects.
    ''' </summary>
    Public Function Obter(ByVal parParametros As ParametroAutenticacaoWebService, ByVal parDataBaseIA As DAODatabase, ByVal parDataBaseMvto As DAODatabase) As AutenticacaoViewModel

        Dim diretorioSistema = diretorioSistemaDAO.Obter(parParametros, parDataBaseIA, parDataBaseMvto)

        Dim AutenticacaoViewModel = New AutenticacaoViewModel(diretorioSistema.DS_ENDERECO_WEB_SERVICE_API_REST,
                                                              diretorioSistema.CODIGO_UNIDADE_GESTORA_TCE,
                                                              DescricaoEmpresaTI,
                                                              DescritivoSoftware,
                                                              diretorioSistema.DS_USUARIO,
                                                              diretorioSistema.DS_SENHA)

        Return AutenticacaoViewModel

    End Function

End Class
