' Serves the budget parameters as a view model. The DAO loads them with the caller's database
' handle, AutoMapper maps them, and the movement date is updated through the same DAO. The
' provider, factory and DAO are Shared, so every instance uses one DAO. A mock construction swaps
' that DAO for every instance.
Imports GARMETIX.Financeira.Dados
Imports SULibrary
Imports VBLibrary

Public Class ParametrosOrcamentoServico : Implements IParametrosOrcamentoServico, IDisposable

    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared parametrosOrcamentoDao As IParametrosOrcamentoDao = factory.ParametrosOrcamentoDao

    Public Sub Dispose() Implements IDisposable.Dispose
        'limpa a referência do objeto de conexão (NÃO FECHA A CONEXÃO) e os outros objetos 
        parametrosOrcamentoDao.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(Optional dataProviderMock As Boolean = False)

        If dataProviderMock Then
            ' obtem configuração no próprio arquivo
            Dim config = Configuration.ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly().Location)
            ' Replacing the Shared provider and factory also redirects instances that were created
            ' before this one.
            provider = config.AppSettings.Settings("DataProviderMock").Value

            'carrega novamente a factory com o mock
            factory = DaoFactories.GetFactory(provider)
            parametrosOrcamentoDao = factory.ParametrosOrcamentoDao

        End If

        ' Registers the mappings that Obter relies on, once per construction.
        Call AutoMapperConfig.InicializarAutoMapperParametrosOrcamento()
    End Sub

    Public Function Obter(db As DAODatabase) As ParametrosOrcamentoViewModel Implements IParametrosOrcamentoServico.Obter
        Dim ParametrosOrcamento As Dominio.ParametrosOrcamento = parametrosOrcamentoDao.Obter(db)
        Dim ParametrosOrcamentoView As ParametrosOrcamentoViewModel = AutoMapper.Mapper.Map(Of Dominio.ParametrosOrcamento, ParametrosOrcamentoViewModel)(ParametrosOrcamento)

        Return ParametrosOrcamentoView
    End Function

    Public Function AtualizaDataMovimento(pardtMovimento As Date, parDataBaseMovto As DAODatabase) As Boolean Implements IParametrosOrcamentoServico.AtualizaDataMovimento

        ' Returns the DAO's result unchanged.
        AtualizaDataMovimento = parametrosOrcamentoDao.AtualizaDataMovimento(pardtMovimento, parDataBaseMovto)

    End Function

End Class
