' Application service for TextoJuridico records. It reads one by its id or by its FundamentoLegal
' id, and it adds, updates and deletes records. It maps between view model and domain object with
' AutoMapper and validates with EhValido before any add or update. The DAO is held in a Shared
' field used by all instances.
Imports AutoMapper
Imports GARMETIX.Financeira.PL.Dados
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Utils
Imports System.Configuration
Imports VBLibrary

Public Class TextoJuridicoServico
    Implements ITextoJuridicoServico

    ''' <summary>
    ''' Initialisation order matters: provider feeds GetFactory, and the DAO comes from factory.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared textoJuridicoDao As ITextoJuridicoDAO = factory.TextoJuridicoDAO

    ''' <summary>
    ''' The flag is ignored; the Shared DAO is disposed whenever this runs.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        textoJuridicoDao.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' True rebuilds the Shared factory and DAO, for every instance, from the DataProviderMock app
    ''' setting.
    ''' </summary>
    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            provider = ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            textoJuridicoDao = factory.TextoJuridicoDAO
        End If
        AutoMapperConfig.InicializarAutoMapperTextoJuridico()
    End Sub

    Public Function ObterPorId(parid As Integer, parDataBasePPA As DAODatabase) As TextoJuridicoViewModel Implements _
        ITextoJuridicoServico.ObterPorId

        Return Mapper.Map(Of TextoJuridico, TextoJuridicoViewModel)(
            textoJuridicoDao.ObterPorID(parid, parDataBasePPA))

    End Function

    Public Function ObterPorIdFundamentoLegal(paridFundamentoLegal As Integer, parDataBasePPA As DAODatabase) As TextoJuridicoViewModel Implements _
        ITextoJuridicoServico.ObterPorIdFundamentoLegal

        Return Mapper.Map(Of TextoJuridico, TextoJuridicoViewModel)(
            textoJuridicoDao.ObterPorIdFundamentoLegal(paridFundamentoLegal, parDataBasePPA))

    End Function


    ''' <summary>
    ''' On invalid data the Erros go to TratamentoExcecoes and the caller's own view model is
    ''' returned. Otherwise the result is mapped from the object the DAO returns, not from the one
    ''' sent in.
    ''' </summary>
    Public Function Adicionar(parTextoJuridicoViewModel As TextoJuridicoViewModel, parDataBasePPA As DAODatabase) As TextoJuridicoViewModel Implements ITextoJuridicoServico.Adicionar
        'mapea o dominio para interface de adicionar
        Dim texto As TextoJuridico = Mapper.Map(Of TextoJuridicoViewModel, TextoJuridico)(parTextoJuridicoViewModel)

        If Not (texto.EhValido()) Then
            Call TratamentoExcecoes.sugRepassaMensagemExcecao(texto.Erros)
            Return parTextoJuridicoViewModel
        End If

        texto = textoJuridicoDao.Adicionar(texto, parDataBasePPA)

        Return Mapper.Map(Of TextoJuridico, TextoJuridicoViewModel)(texto)
    End Function

    ''' <summary>
    ''' Returns Boolean, unlike Adicionar: False when validation fails, otherwise the DAO's own
    ''' result.
    ''' </summary>
    Public Function Atualizar(parTextoJuridicoViewModel As TextoJuridicoViewModel, parDataBasePPA As DAODatabase) As Boolean Implements ITextoJuridicoServico.Atualizar

        Dim texto As TextoJuridico = Mapper.Map(Of TextoJuridicoViewModel, TextoJuridico)(parTextoJuridicoViewModel)

        If Not (texto.EhValido()) Then
            Call TratamentoExcecoes.sugRepassaMensagemExcecao(texto.Erros)
            Return False
        End If

        Return textoJuridicoDao.Atualizar(texto, parDataBasePPA)

    End Function

    ''' <summary>
    ''' Deletes by id through the DAO with no validation and returns its Boolean.
    ''' </summary>
    Public Function Excluir(parid As Integer, parDataBasePPA As DAODatabase) As Boolean Implements ITextoJuridicoServico.Excluir

        Return textoJuridicoDao.Excluir(parid, parDataBasePPA)

    End Function

End Class
