' Fetches one expense accounting record through a DAO and returns it as a view model. The DAO
' comes from a factory chosen by provider name, and all three are held in Shared fields.
' Constructing any instance with dataProviderMock True therefore switches the DAO for every
' instance, and Dispose disposes that shared DAO.
Imports VBLibrary
Imports System.Configuration

Public Class ContabilizacaoDespesaServico
    Implements IContabilizacaoDespesaServico

    Private Shared provider As String = "ado.net"
    ''' <summary>
    ''' Shared initializers run once, in declaration order, so the factory and DAO start from the
    ''' "ado.net" provider.
    ''' </summary>
    Private Shared factory As Dados.IDaoFactory = Dados.DaoFactories.GetFactory(provider)
    Private Shared contabilizacaoDespesaDao As Dados.IContabilizacaoDespesaDao = factory.ContabilizacaoDespesaDao

    Public Sub New(Optional dataProviderMock As Boolean = False)

        ' Modifica o provider para mock caso este seja explicitamente informado
        If dataProviderMock Then
            provider = ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = Dados.DaoFactories.GetFactory(provider)
            contabilizacaoDespesaDao = factory.ContabilizacaoDespesaDao
        End If

        ' The AutoMapper mappings are set up on each construction, so they exist before
        ' ObterDespesaPorCodigo calls Map.
        AutoMapperConfig.InicializarAutoMapperContabilizacaoDespesa()
    End Sub

    Public Function ObterDespesaPorCodigo(CodigoDespesa As Short, CodigoUnidadeGestora As Short, GrupoUnidadeGestora As String, db As DAODatabase) As ContabilizacaoDespesaViewModel Implements IContabilizacaoDespesaServico.ObterDespesaPorCodigo
        Return AutoMapper.Mapper.Map(Of Dominio.ContabilizacaoDespesa, ContabilizacaoDespesaViewModel)(contabilizacaoDespesaDao.ObterDespesaPorCodigo(CodigoDespesa, CodigoUnidadeGestora, GrupoUnidadeGestora, db))
    End Function

    Public Sub Dispose() Implements IContabilizacaoDespesaServico.Dispose
        Call contabilizacaoDespesaDao.Dispose()
        System.GC.SuppressFinalize(Me)
    End Sub


End Class
