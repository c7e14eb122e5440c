' Stores the EFD-Reinf parameter record in the PPA database through a Shared DAO and logs each
' insert and update in the movement database. Adicionar and Atualizar follow the same order: map
' the view model to the domain object, validate it, write through the DAO, then log. Any failure
' in these steps is reported through TratamentoExcecoes.sugRepassaMensagemExcecao, while Obter
' only reads and maps. The constructor must run before these calls, because it registers the
' AutoMapper maps and sets the Shared log service.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils

Public Class ParametroEFDReinfServico
    Implements IParametroEFDReinfServico, IDisposable

    Private Shared logSistemaServico As ILogSistemaServico
    Private Shared provider As String = "ado.net"
    Private Shared factory As Dados.IDaoFactory = Dados.DaoFactories.GetFactory(provider)
    ''' <summary>
    ''' Declaration order matters here: provider first, then factory, then the DAO.
    ''' </summary>
    Private Shared ParametroEFDReinfDAO As Dados.IParametroEFDReinfDAO = factory.ParametroEFDReinfDAO

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        System.GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(disposing As Boolean)
        ParametroEFDReinfDAO.Dispose()
    End Sub

    Public Sub New(Optional dataProviderMock As Boolean = False)
        ' Mock mode sets a fixed test user and takes the provider from the DataProviderMock app
        ' setting, rebinding the Shared factory and DAO for every instance.
        If dataProviderMock Then
            UsuarioLogadoSistema.Usuario = New UsuarioViewModel With {.cdUsuario = 1S, .cdUsuarioSistema = 1S, .nmUsuario = "Teste", .nmCompletoUsuario = "Teste", .dsEmail = "teste@teste.com", .nmUsuarioSistema = "Teste"}
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = Dados.DaoFactories.GetFactory(provider)
            'Configuração de injeção de dependência
            ParametroEFDReinfDAO = factory.ParametroEFDReinfDAO
        End If
        AutoMapperConfig.InicializarAutoMapperParametroEFDReinf()
        logSistemaServico = New LogSistemaServico(dataProviderMock)
    End Sub

    ''' <summary>
    ''' Same log shape as the invoice service, tagged with the REINF0030_ParametroEFDReinf form
    ''' description; it needs UsuarioLogadoSistema.Usuario to be set.
    ''' </summary>
    Private Function GerarViewModelLog(parTarefa As String) As LogSistemaViewModel
        Return New LogSistemaViewModel(FuncoesGerais.fugObterCodigoSistemaEntrada(ParametrosSistema.SistemaEntrada),
                                 ParametrosSistema.UGCriacao,
                                 UsuarioLogadoSistema.Usuario.cdUsuario,
                                 DateTime.Today,
                                 FuncoesGerais.FugObterDescricaoEnumerador(GARMETIX.Financeira.Dominio.enuFormulario.REINF0030_ParametroEFDReinf),
                                  parTarefa)
    End Function

    Public Function Adicionar(parParametroEFDReinf As ParametroEFDReinfViewModel, parDataBasePPA As VBLibrary.DAODatabase, parDataBaseMovto As VBLibrary.DAODatabase) As ParametroEFDReinfViewModel Implements IParametroEFDReinfServico.Adicionar

        Dim dmParametro As Dominio.ParametroEFDReinf = AutoMapper.Mapper.Map(Of ParametroEFDReinfViewModel, Dominio.ParametroEFDReinf)(parParametroEFDReinf)

        ' Validation runs before the DAO write, and the domain object's error list is what gets
        ' reported.
        If Not dmParametro.EhValido Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(dmParametro.Erros)
        End If

        'Grava no banco de dados
        If Not ParametroEFDReinfDAO.Adicionar(dmParametro, parDataBasePPA) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível adicionar o parâmetro.")
        End If

        'GRAVA LOG
        Dim strNum As String
        ' The number comes from the incoming view model's ID, so ID 5 logs "Inserido Parâmetro EFD
        ' Reinf : Número: 5".
        strNum = $"Número: {parParametroEFDReinf.ID}"

        Dim dsTarefa = $"Inserido Parâmetro EFD Reinf : {strNum}"
        Dim objLogViewModel = GerarViewModelLog(dsTarefa)
        If Not logSistemaServico.Adicionar(objLogViewModel, parDataBaseMovto) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível adicionar o LOG do Parâmetro EFD Reinf.")
        End If

        ' Returns a new view model mapped from the domain object after the write.
        Return AutoMapper.Mapper.Map(Of Dominio.ParametroEFDReinf, ParametroEFDReinfViewModel)(dmParametro)
    End Function

    Public Function Atualizar(parParametroEFDReinf As ParametroEFDReinfViewModel, parDataBasePPA As VBLibrary.DAODatabase, parDataBaseMovto As VBLibrary.DAODatabase) As ParametroEFDReinfViewModel Implements IParametroEFDReinfServico.Atualizar

        Dim dmParametro As Dominio.ParametroEFDReinf = AutoMapper.Mapper.Map(Of ParametroEFDReinfViewModel, Dominio.ParametroEFDReinf)(parParametroEFDReinf)

        If Not dmParametro.EhValido Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(dmParametro.Erros)
        End If

        'Grava no banco de dados
        If Not ParametroEFDReinfDAO.Atualizar(dmParametro, parDataBasePPA) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível atualizar o Parâmetro.")
        End If

        'GRAVA LOG
        Dim strNum As String
        ' Here the number is read from the mapped domain object; ID 5 gives "Atualizado Parâmetro
        ' EFD Reinf : Número: 5 " with a trailing space.
        strNum = $"Número: {dmParametro.Id} "

        Dim dsTarefa = $"Atualizado Parâmetro EFD Reinf : {strNum}"
        Dim objLogViewModel = GerarViewModelLog(dsTarefa)
        If Not logSistemaServico.Adicionar(objLogViewModel, parDataBaseMovto) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível adicionar o LOG do Parâmetro EFD Reinf.")
        End If

        Return AutoMapper.Mapper.Map(Of Dominio.ParametroEFDReinf, ParametroEFDReinfViewModel)(dmParametro)
    End Function

    Public Function Obter(parId As Integer, parDataBasePPA As VBLibrary.DAODatabase) As ParametroEFDReinfViewModel Implements IParametroEFDReinfServico.Obter

        ' Reads the record by ID and maps the DAO result straight to a view model.
        Dim dmParametro As Dominio.ParametroEFDReinf = ParametroEFDReinfDAO.Obter(parId, parDataBasePPA)
        Return AutoMapper.Mapper.Map(Of Dominio.ParametroEFDReinf, ParametroEFDReinfViewModel)(dmParametro)
    End Function

End Class
