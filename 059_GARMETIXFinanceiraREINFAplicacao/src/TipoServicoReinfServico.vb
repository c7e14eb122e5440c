' Serves REINF service types by reading them through a data-access object and mapping domain
' TipoServicoReinf objects to view models with AutoMapper. The DAO comes from the ADO.NET factory
' and lives in shared fields, so every instance uses the same one. The constructor runs the
' AutoMapper setup before any mapping call.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.REINF.Dados
Imports GARMETIX.Financeira.REINF.Dominio
Imports AutoMapper
Imports VBLibrary

Public Class TipoServicoReinfServico
    Implements ITipoServicoReinfServico

    ''' <summary>
    ''' Shared initializers run in textual order, so provider must stay above factory, and factory
    ''' above the DAO field.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared TipoServicoReinfDao As ITipoServicoReinfDao = factory.TipoServicoReinfDao

    Public Sub New()
        AutoMapperConfig.InicializarTipoServicoReinf()
    End Sub

    ''' <summary>
    ''' The DAO is shared, so disposing one instance disposes it for all instances.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        TipoServicoReinfDao.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    Public Function InsereDadosIniciais(DB As DAODatabase) As Boolean Implements ITipoServicoReinfServico.InsereDadosIniciais
        Return TipoServicoReinfDao.InsereDadosIniciais(DB)
    End Function

    Public Function Obter(parCodigo As Double, parDataBasePA As DAODatabase) As TipoServicoReinfViewModel Implements ITipoServicoReinfServico.Obter
        Return Mapper.Map(Of TipoServicoReinf, TipoServicoReinfViewModel)(TipoServicoReinfDao.Obter(parCodigo, parDataBasePA))
    End Function

    Public Function ObterTiposServicoReinf(parDataBasePPA As DAODatabase) As List(Of TipoServicoReinfViewModel) Implements ITipoServicoReinfServico.ObterTiposServicoReinf
        Dim ListaDominio As List(Of TipoServicoReinf) = TipoServicoReinfDao.ObterTiposServicoReinf(parDataBasePPA)
        Dim ListaViewModel As List(Of TipoServicoReinfViewModel) = New List(Of TipoServicoReinfViewModel)

        ' Maps item by item. An empty domain list yields an empty view-model list.
        For Each item As TipoServicoReinf In ListaDominio
            ListaViewModel.Add(Mapper.Map(Of TipoServicoReinf, TipoServicoReinfViewModel)(item))
        Next

        Return ListaViewModel
    End Function

End Class
