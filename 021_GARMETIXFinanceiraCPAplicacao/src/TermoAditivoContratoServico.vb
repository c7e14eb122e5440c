' Offers a narrower additive-term service than ContratoServico: it stores updates, removes and
' lists terms through a single term DAO, with no validation and no change to the parent contract.
' The DAOs sit in Shared fields, and the mock constructor swaps them for every instance.
Imports FluentValidation
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports AutoMapper

Public Class TermoAditivoContratoServico
    Implements ITermoAditivoContratoServico

    Private Shared provider As String = "ado.net"

    Private Shared factory As IDAOFactory = DaoFactories.GetFactory(provider)
    ''' <summary>
    ''' Shared by all instances, so the object disposed in Dispose is the same one every other
    ''' instance uses.
    ''' </summary>
    Shared TermoAditivoContratoDAO As ITermoAditivoContratoDAO = factory.TermoAditivoContratoDAO
    Private Shared ContratoDAO As IContratoDAO = factory.ContratoDAO

#Region "Construtores e Destruidores"

    Public Sub Dispose() Implements IDisposable.Dispose
        TermoAditivoContratoDAO.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Registers only the term mapping, which is all this class's Mapper calls need.
    ''' </summary>
    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock = True Then
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            TermoAditivoContratoDAO = factory.TermoAditivoContratoDAO
            ContratoDAO = factory.ContratoDAO
        End If
        AutoMapperConfig.InicializarAutoMapperTermoAditivoContrato()
    End Sub

#End Region

    ''' <summary>
    ''' Returns True whenever the DAO call completes. Any failure reaches the caller as an exception
    ''' instead of False.
    ''' </summary>
    Public Function Atualizar(parTermoAditivo As TermoAditivoContratoViewModel, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements ITermoAditivoContratoServico.Atualizar
        Dim _termoAditivo As TermoAditivoContrato = Mapper.Map(Of TermoAditivoContratoViewModel, TermoAditivoContrato)(parTermoAditivo)

        '' PERSISTE OS DADOS
        TermoAditivoContratoDAO.Atualizar(_termoAditivo, parDataBasePPA)

        Return True
    End Function

    Public Function Remover(parUnidadeGestora As Integer, parAnoContrato As Integer, parNumeroContrato As String, parNumeroTermoAditivo As String, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements ITermoAditivoContratoServico.Remover
        Return TermoAditivoContratoDAO.Remover(parUnidadeGestora, parAnoContrato, parNumeroContrato, parNumeroTermoAditivo, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Maps each term one at a time into a new list, so an empty DAO result gives an empty list
    ''' rather than Nothing.
    ''' </summary>
    Public Function ObterTodos(parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of TermoAditivoContratoViewModel) Implements ITermoAditivoContratoServico.ObterTodos
        Dim _contratoViewModel As TermoAditivoContratoViewModel
        Dim _listaContrato As List(Of TermoAditivoContratoViewModel) = New List(Of TermoAditivoContratoViewModel)

        For Each _contrato As TermoAditivoContrato In TermoAditivoContratoDAO.ObterTodos(parDataBasePPA)
            _contratoViewModel = Mapper.Map(Of TermoAditivoContrato, TermoAditivoContratoViewModel)(_contrato)
            _listaContrato.Add(_contratoViewModel)
        Next

        Return _listaContrato
    End Function

End Class
