' Wraps a methodological-adjustment DAO: each method maps the incoming view model to the domain
' object with AutoMapper, forwards it with the caller's database to the DAO, and maps domain
' results back to view models. The DAO and its factory are Shared fields. They are built once per
' type from the "ado.net" factory, so every instance uses the same DAO. Constructing with the mock
' flag rebuilds that shared DAO from configuration, which changes it for all instances. The
' constructor must run before any mapping, because it registers the AutoMapper maps.
Imports System.Configuration
Imports System.Reflection
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary


Public Class AjusteMetodologicoServico

    Implements IAjusteMetodologicoServico

#Region "Variaveis de Classe"
    ''' <summary>
    ''' Shared state: these three fields are set when the type initializes, and a mock-mode
    ''' constructor may later replace them for all instances.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared ajusteMetodologicoDAO As IAjusteMetodologicoDAO = factory.AjusteMetodologicoDAO
#End Region

#Region "Metodos de Instacia"
    Public Sub New(Optional dataProvidermock As Boolean = False)

        If (dataProvidermock) Then
            Dim config = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location)

            ' The executable's configuration must contain a "DataProviderMock" app setting; its
            ' value names the factory used instead of "ado.net".
            provider = config.AppSettings.Settings("DataProviderMock").Value

            factory = DaoFactories.GetFactory(provider)
            ajusteMetodologicoDAO = factory.AjusteMetodologicoDAO
        End If

        ' The maps are registered on every construction; without this step the Map calls below
        ' have no configured mapping.
        AutoMapperConfig.InicializarAutoMapperAjusteMetodologico()


    End Sub


#End Region

#Region "Metodos Publicos"
    Public Function Adicionar(parAjusteMetodologico As AjusteMetodologicoViewModel, parDataBaseCPE As DAODatabase) As Boolean Implements IAjusteMetodologicoServico.Adicionar

        Dim objAjusteMetodologico As AjusteMetodologico = Nothing

        objAjusteMetodologico = _
        AutoMapper.Mapper.Map(Of AjusteMetodologicoViewModel, AjusteMetodologico)(parAjusteMetodologico)

        ' The DAO's Boolean is passed through unchanged; True is returned only when the DAO
        ' reports success.
        If Not ajusteMetodologicoDAO.Adicionar(objAjusteMetodologico, parDataBaseCPE) Then
            Return False
        End If

        Return True

    End Function

    Public Function Atualizar(parAjusteMetodologico As AjusteMetodologicoViewModel, parDataBaseCPE As DAODatabase) As Boolean Implements IAjusteMetodologicoServico.Atualizar

        Dim objAjusteMetodologico As AjusteMetodologico = Nothing

        objAjusteMetodologico = _
        AutoMapper.Mapper.Map(Of AjusteMetodologicoViewModel, AjusteMetodologico)(parAjusteMetodologico)

        If Not ajusteMetodologicoDAO.Atualizar(objAjusteMetodologico, parDataBaseCPE) Then
            Return False
        End If

        Return True

    End Function

    Public Function Excluir(parId As Integer, parDataBaseCPE As DAODatabase) As Boolean Implements IAjusteMetodologicoServico.Excluir

        Return ajusteMetodologicoDAO.Excluir(parId, parDataBaseCPE)

    End Function

    ''' <summary>
    ''' Looks up the adjustment by bimester number, then maps the DAO's domain object to a view
    ''' model.
    ''' </summary>
    Public Function Obter(parBimestre As Integer, parDatabeCPE As DAODatabase) As AjusteMetodologicoViewModel Implements IAjusteMetodologicoServico.Obter
        Return _
            AutoMapper.Mapper.Map(Of AjusteMetodologico, AjusteMetodologicoViewModel) _
            (ajusteMetodologicoDAO.Obter(parBimestre, parDatabeCPE))
    End Function

    ''' <summary>
    ''' Returns exactly what Obter returns for the same bimester; it is not part of the interface.
    ''' </summary>
    Public Function funVerificaSeExisteRegistro(parNumeroBimestre As Integer, parDataBaseCPE As DAODatabase) As AjusteMetodologicoViewModel

        Dim objAjusteMetodologico = Obter(parNumeroBimestre, parDataBaseCPE)

        Return objAjusteMetodologico

    End Function

    Public Function ObterTodos(parDataBaseCPE As DAODatabase) As List(Of AjusteMetodologicoViewModel) Implements IAjusteMetodologicoServico.ObterTodos
        Dim ajustes As New List(Of AjusteMetodologicoViewModel)
        ' Maps each domain record one by one, so the list keeps the DAO's order; an empty DAO
        ' result gives an empty list.
        For Each ajuste In ajusteMetodologicoDAO.ObterTodos(parDataBaseCPE)
            ajustes.Add(AutoMapper.Mapper.Map(Of AjusteMetodologico, AjusteMetodologicoViewModel)(ajuste))
        Next
        Return ajustes
    End Function

    Public Sub Dispose() Implements IAjusteMetodologicoServico.Dispose

        ' Because the DAO is Shared, disposing it here disposes it for every instance of this
        ' class.
        ajusteMetodologicoDAO.Dispose()
        GC.SuppressFinalize(Me)

    End Sub
#End Region

End Class
