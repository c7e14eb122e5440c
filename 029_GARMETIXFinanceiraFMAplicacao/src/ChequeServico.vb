' Exposes cheque form lookups to the application layer. Obter loads one form by code through the
' shared cheque DAO and maps the domain Cheque to a ChequeViewModel with AutoMapper, while
' Consultar opens a search screen built from the DAO's query SQL and returns the row the user
' picked. The DAO and its factory are Shared fields built from the "ado.net" provider, and
' constructing with the mock flag replaces them and the logged-in user for every instance. The
' constructor must run before either method so that the cheque mappings are registered.
Imports AutoMapper
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.FM.Dados
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Utils

Public Class ChequeServico
    Implements IDisposable, IChequeServico

    Private Shared logSistemaServico As ILogSistemaServico
    Private Shared provider As String = "ado.net"

    ''' <summary>
    ''' Shared initializers run in textual order, so provider must stay above factory and factory
    ''' above chequeDao; reordering would read them before they are assigned.
    ''' </summary>
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared chequeDao As IChequeDao = factory.ChequeDao

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            chequeDao.Dispose()
            logSistemaServico.Dispose()
        End If

        ' These fields are Shared, so clearing them affects every instance of the class, not only
        ' the one being disposed, and it happens whether or not disposing is True.
        provider = Nothing
        factory = Nothing
        chequeDao = Nothing
        logSistemaServico = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            ' GerarViewModelLog reads cdUsuario from this shared user, so in mock mode log entries
            ' carry user code 1.
            UsuarioLogadoSistema.Usuario = New UsuarioViewModel With
                {
                    .cdUsuario = 1,
                    .cdUsuarioSistema = 1,
                    .nmUsuario = "Teste",
                    .nmCompletoUsuario = "Teste",
                    .dsEmail = "teste@teste.com",
                    .nmUsuarioSistema = "Teste"
                }
            ' The provider name comes from the DataProviderMock app setting in the executing
            ' assembly's config file, and the factory and DAO are rebuilt from it, replacing the
            ' ado.net ones for all instances.
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings.Item("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            chequeDao = factory.ChequeDao
        End If

        ' Mappings are registered on every construction, ahead of any Mapper.Map call in Obter.
        AutoMapperConfig.InicializarAutoMapperCheque()
        logSistemaServico = New LogSistemaServico(dataProviderMock)
    End Sub

    ''' <summary>
    ''' Gerando viewModel de Log de Sistema
    ''' </summary>
    Private Function GerarViewModelLog(parTarefa As String) As LogSistemaViewModel
        ' The entry combines the entry system code, ParametrosSistema.UGCriacao, the current
        ' user's code, today's date without time, the fixed module name "Cheque" and the given
        ' task.
        Return New LogSistemaViewModel(FuncoesGerais.fugObterCodigoSistemaEntrada(ParametrosSistema.SistemaEntrada), ParametrosSistema.UGCriacao,
                                       UsuarioLogadoSistema.Usuario.cdUsuario, Now.Date, "Cheque", parTarefa)
    End Function

    ''' <summary>
    ''' Obter o formulário de cheque de acordo com o código
    ''' </summary>
    ''' <param name="parCodigo">Código</param>
    ''' <param name="parDataBasePPA">Data base de acesso ao banco</param>
    ''' <returns>Formulário de cheque</returns>
    Public Function Obter(parCodigo As Short, parDataBasePPA As VBLibrary.DAODatabase) As ChequeViewModel Implements IChequeServico.Obter
        ' Whatever the DAO returns for the code goes straight to AutoMapper, with no validation or
        ' logging on the way.
        Return Mapper.Map(Of Cheque, ChequeViewModel)(chequeDao.Obter(parCodigo, parDataBasePPA))
    End Function

    ''' <summary>
    ''' Realiza a consulta de formulário cheque
    ''' </summary>
    ''' <param name="parDataBasePPA">Data base de acesso ao banco</param>
    ''' <returns>Formulário cheque selecionado</returns>
    Public Function Consultar(parDataBasePPA As VBLibrary.DAODatabase) As ChequeViewModel Implements IChequeServico.Consultar
        Dim chequeViewModel As New ChequeViewModel

        ' The search screen fills chequeViewModel and reports success; on False the method returns
        ' Nothing, so callers must check for it. The field, heading and numeric lists each hold
        ' two space-separated entries in the same order.
        If (PesquisaTabela.fugExecutaTelaConsulta(Of ChequeViewModel)(New ParametroPesquisaTabela(parDataBasePPA.Connect,
                                                               chequeDao.ObterSQLConsulta(),
                                                               "Formulário de Cheque",
                                                               "PPAFormularioCheque",
                                                               "cdFormularioCheque @dsFormularioCheque",
                                                               "cdFormularioCheque dsFormularioCheque",
                                                               "[Código] [Nome] ",
                                                               "7 55",
                                                               8000),
                             chequeViewModel) = False) Then
            Return Nothing
        Else
            Return chequeViewModel
        End If
    End Function
End Class
