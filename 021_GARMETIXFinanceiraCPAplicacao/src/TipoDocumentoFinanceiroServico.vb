' Handles financial document types: it adds validated entries and reads one or all of them,
' converting between view models and domain entities with AutoMapper. Data access goes through a
' Shared DAO built from a factory, so constructing with the mock flag rebinds it for every
' instance. The constructor registers the AutoMapper maps that every method depends on.
Imports AutoMapper
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports System.Configuration
Imports System.Reflection
Imports VBLibrary

Public Class TipoDocumentoFinanceiroServico
    Implements IDisposable, ITipoDocumentoFinanceiroServico

    ''' <summary>
    ''' Shared defaults use the "ado.net" provider until a constructor call with dataProviderMock =
    ''' True replaces them.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared tipoDocumentoFinanceiroDAO As ITipoDocumentoFinanceiroDao = factory.TipoDocumentoFinanceiroDao


    Protected Overridable Sub Dispose(disposing As Boolean)
        tipoDocumentoFinanceiroDAO.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    '''<param name=“dataProviderMock”>Informa se é para utilizar o mock ou ado.</param>
    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        ' The mock provider name comes from the executing assembly's own configuration file under
        ' the "DataProviderMock" key.
        If (dataProviderMock) Then
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            tipoDocumentoFinanceiroDAO = factory.TipoDocumentoFinanceiroDao
        End If

        'Configuração do AutoMapper
        AutoMapperConfig.InicializarAutoMapperTipoDocumentoFinanceiro()
    End Sub

    ''' <summary>
    ''' Cadastro dados do tipo de documento financeiro
    ''' </summary>
    Public Function Adicionar(ByVal parTipo As TipoDocumentoFinanceiroViewModel, ByVal parDataBasePPA As DAODatabase) As Boolean Implements ITipoDocumentoFinanceiroServico.Adicionar

        'Mapeador do AutoMapper
        Dim tipoDocumento As TipoDocumentoFinanceiro = Mapper.Map(Of TipoDocumentoFinanceiroViewModel, TipoDocumentoFinanceiro)(parTipo)

        ' Invalid entities never reach the DAO: their errors go to the exception helper and False
        ' is returned.
        If tipoDocumento.EhValido = False Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(tipoDocumento.Erros)
            Return False
        End If

        ' The DAO's insert result becomes the method's result.
        Return tipoDocumentoFinanceiroDAO.Adicionar(tipoDocumento, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Fetches one type by ID from the given database and maps the DAO result to a view model.
    ''' </summary>
    Public Function Obter(ByVal parID As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As TipoDocumentoFinanceiroViewModel Implements ITipoDocumentoFinanceiroServico.Obter
        'Mapeador do AutoMapper
        Return Mapper.Map(Of TipoDocumentoFinanceiro, TipoDocumentoFinanceiroViewModel)(tipoDocumentoFinanceiroDAO.Obter(parID, parDataBasePPA))
    End Function

    Public Function ObterTodos(ByVal parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of TipoDocumentoFinanceiroViewModel) Implements ITipoDocumentoFinanceiroServico.ObterTodos

        Dim tipoDocumentoFinanceiro As ICollection(Of TipoDocumentoFinanceiro) = tipoDocumentoFinanceiroDAO.ObterTodos(parDataBasePPA)
        Dim listaTipoDocumentoFinanceiroViewModel As New List(Of TipoDocumentoFinanceiroViewModel)

        ' Each entity is mapped one at a time into a new list, so the result keeps the DAO's
        ' order, and an empty DAO collection gives an empty list.
        For Each tipo As TipoDocumentoFinanceiro In tipoDocumentoFinanceiro

            'Mapeador do AutoMapper
            listaTipoDocumentoFinanceiroViewModel.Add(Mapper.Map(Of TipoDocumentoFinanceiro, TipoDocumentoFinanceiroViewModel)(tipo))

        Next

        Return listaTipoDocumentoFinanceiroViewModel
    End Function

End Class
