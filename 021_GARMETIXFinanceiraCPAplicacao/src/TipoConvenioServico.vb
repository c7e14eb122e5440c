' Adds convenio types by mapping the view model to a TipoConvenio with AutoMapper, validating it
' and passing it to a DAO. The DAO is held in Shared fields, and the DataProviderMock constructor
' path replaces it for every instance.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.CP.Dados
Imports VBLibrary
Imports System.Configuration
Imports System.Reflection
Imports AutoMapper
Imports GARMETIX.Financeira.Dominio.Core


Public Class TipoConvenioServico
    Implements ITipoConvenioServico

    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared tipoConvenioDao As ITipoConvenioDao = factory.TipoConvenioDao
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        CType(tipoConvenioDao, IDisposable).Dispose()
    End Sub


    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If dataProviderMock Then
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            tipoConvenioDao = factory.TipoConvenioDao
        End If
        ' The AutoMapper maps for TipoConvenio are set up on every construction, before Adicionar
        ' calls Mapper.Map.
        AutoMapperConfig.InicializarAutoMapperTipoConvenio()
    End Sub


    ''' <summary>
    ''' If the object is invalid, its Erros go to sugRepassaMensagemExcecao, and if that call
    ''' returns, the result is False and the DAO is not called. A valid object returns the DAO's
    ''' result.
    ''' </summary>
    Public Function Adicionar(parTipo As TipoConvenioViewModel, parDataBasePPA As DAODatabase) As Boolean Implements ITipoConvenioServico.Adicionar
        Dim tipoConvenio As TipoConvenio = Mapper.Map(Of TipoConvenioViewModel, TipoConvenio)(parTipo)

        If Not tipoConvenio.EhValido() Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(tipoConvenio.Erros)
            Return False
        End If

        Return tipoConvenioDao.Adicionar(tipoConvenio, parDataBasePPA)
    End Function

End Class
