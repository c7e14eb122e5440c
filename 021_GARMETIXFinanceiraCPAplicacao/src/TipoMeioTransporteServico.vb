' Adds and lists means-of-transport types in the CPI database. Records are mapped with AutoMapper
' between the view model and the domain class, and a DAO held in Shared fields does the data
' access, so all instances share it. The constructor registers the mappings and can switch the DAO
' to the DataProviderMock provider for every instance.
Imports AutoMapper
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports System.Configuration
Imports VBLibrary

Public Class TipoMeioTransporteServico
    Implements ITipoMeioTransporteServico

    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared tipoMeioTransporteDAO As ITipoMeioTransporteDao = factory.TipoMeioTransporteDao

    ''' <summary>
    ''' Disposes the Shared DAO whatever the value of disposing is, so other instances lose it as
    ''' well.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        tipoMeioTransporteDAO.Dispose()
    End Sub

    ''' <summary>
    ''' Routes through the overridable Dispose(Boolean) so that subclasses can add their own
    ''' cleanup.
    ''' </summary>
    Public Sub Dispose() Implements ITipoMeioTransporteServico.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            provider = ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            tipoMeioTransporteDAO = factory.TipoMeioTransporteDao
        End If

        ' Registers the mappings that Adicionar and ObterTodos rely on.
        InicializarAutoMapperTipoMeioTransporte()
    End Sub

    Public Function Adicionar(ByVal parTipo As TipoMeioTransporteViewModel, ByVal parDataBaseCPI As DAODatabase) As Boolean Implements ITipoMeioTransporteServico.Adicionar
        Dim tipoMeioTransporteDO As TipoMeioTransporte = Mapper.Map(Of TipoMeioTransporteViewModel, TipoMeioTransporte)(parTipo)

        ' Validation errors are passed to TratamentoExcecoes and the method returns False without
        ' calling the DAO.
        If Not tipoMeioTransporteDO.EhValido Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(tipoMeioTransporteDO.Erros)
            Return False
        End If

        Return tipoMeioTransporteDAO.Adicionar(tipoMeioTransporteDO, parDataBaseCPI)
    End Function

    Public Function ObterTodos(ByVal parDataBaseCPI As DAODatabase) As ICollection(Of TipoMeioTransporteViewModel) Implements ITipoMeioTransporteServico.ObterTodos
        ' Each domain item is mapped into a new list; an empty collection from the DAO gives an
        ' empty list.
        Dim listaTipoMeioTransportes As ICollection(Of TipoMeioTransporte) = tipoMeioTransporteDAO.ObterTodos(parDataBaseCPI)
        Dim listaTipoMeioTransportesViewModel As New List(Of TipoMeioTransporteViewModel)

        For Each T In listaTipoMeioTransportes
            listaTipoMeioTransportesViewModel.Add(Mapper.Map(Of TipoMeioTransporte, TipoMeioTransporteViewModel)(T))
        Next

        Return listaTipoMeioTransportesViewModel

    End Function

End Class
