' Serves TCE bank-account types: it reads one type by code and state, opens a search screen over
' the types for a state, and decides whether a type applies. It uses the same Shared provider,
' factory, DAO and log-service arrangement as the bank-account service. A constructor call in mock
' mode therefore switches the DAO for every instance, and each construction initializes the
' AutoMapper profile that Obter relies on.
Imports System.Configuration
Imports System.Reflection
Imports AutoMapper
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.FM.Dados
Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary

Public Class TipoContaBancariaServico
    Implements ITipoContaBancariaServico

    ''' <summary>
    ''' Shared and replaced on every construction, so all instances use the log service created most
    ''' recently.
    ''' </summary>
    Private Shared logSistemaServico As ILogSistemaServico

    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared tipoContaBancariaDao As ITipoContaBancariaDao = factory.TipoContaBancariaDao

    ''' <summary>
    ''' Because the DAO and log service are Shared, this disposes objects that every instance uses.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        tipoContaBancariaDao.Dispose()
        logSistemaServico.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Mock mode sets a fixed logged-in user and rebuilds the factory and DAO from the
    ''' DataProviderMock setting in the executing assembly's configuration file.
    ''' </summary>
    Public Sub New(Optional dataProviderMock As Boolean = False)
        If (dataProviderMock) Then
            UsuarioLogadoSistema.Usuario = New UsuarioViewModel With {
                .cdUsuario = 1,
                .cdUsuarioSistema = 1,
                .nmUsuario = "Teste",
                .nmCompletoUsuario = "Teste",
                .dsEmail = "teste@teste.example",
                .nmUsuarioSistema = "Teste"
            }
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location).AppSettings.Settings.Item("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            tipoContaBancariaDao = factory.TipoContaBancariaDao
        End If

        AutoMapperConfig.InicializarAutoMapperTipoContaBancaria()
        logSistemaServico = New LogSistemaServico(dataProviderMock)
    End Sub

    Private Function GerarViewModelLog(parTarefa As String) As LogSistemaViewModel
        Return New LogSistemaViewModel(
                                FuncoesGerais.fugObterCodigoSistemaEntrada(ParametrosSistema.SistemaEntrada),
                                ParametrosSistema.UGCriacao,
                                UsuarioLogadoSistema.Usuario.cdUsuario,
                                DateTime.Today, "Tipo Conta Bancaria",
                                parTarefa)
    End Function

    Public Function Obter(parCodigo As Integer, parUF As String, parDataBasePPA As DAODatabase) As TipoContaBancariaViewModel Implements ITipoContaBancariaServico.Obter
        Return Mapper.Map(Of TipoContaBancaria, TipoContaBancariaViewModel)(tipoContaBancariaDao.Obter(parCodigo, parUF, parDataBasePPA))
    End Function

    ''' <summary>
    ''' Runs the state-filtered SQL from the DAO in the search screen. It returns Nothing when
    ''' fugExecutaTelaConsulta returns False; otherwise it returns the view model passed as its last
    ''' argument.
    ''' </summary>
    Public Function Consultar(parUF As String, parDataBasePPA As DAODatabase) As TipoContaBancariaViewModel Implements ITipoContaBancariaServico.Consultar
        Dim retorno As New TipoContaBancariaViewModel
        If Not Utils.PesquisaTabela.fugExecutaTelaConsulta(Of TipoContaBancariaViewModel)(
            New Utils.ParametroPesquisaTabela(parDataBasePPA.Connect, tipoContaBancariaDao.ObterSQLConsulta(parUF),
                        "Tipo de conta bancária do TCE", "PPATipoContaTCE",
                        "@cdCodigoTCE dsCodigoTCE dtVigenciaTCE",
                        "cdCodigoTCE",
                        "[Código] [Descrição] [A partir de]",
                        "7 80 15", 8000), retorno) Then Return Nothing
        Return retorno
    End Function

    Public Function Utilizar(parUF As String, parTipo As Short) As Boolean Implements ITipoContaBancariaServico.Utilizar
        ' True only for states PR, PE or SP with a type from 2 to 7 inclusive: ("PE", 4) gives
        ' True, while ("SP", 1) and ("RS", 4) give False.
        Return (parUF = "PR" OrElse parUF = "PE" OrElse parUF = "SP") AndAlso (parTipo = 2 OrElse parTipo = 3 OrElse parTipo = 4 OrElse parTipo = 5 OrElse parTipo = 6 OrElse parTipo = 7)
    End Function
End Class
