' Returns bank account relations as view models. ObterTodos passes the unit list and the filter
' strings straight to the DAO and maps each domain item it gets back. The provider, factory and
' DAO are Shared, so the constructor's mock switch and the disposal in Dispose affect all
' instances.
Imports VBLibrary
Imports System.Configuration

Public Class RelacaoContasBancariasServico
    Implements IRelacaoContasBancariasServico

    Private Shared provider As String = "ado.net"
    Private Shared factory As Dados.IDaoFactory = Dados.DaoFactories.GetFactory(provider)
    Private Shared relacaoContasBancariasDao As Dados.IRelacaoContasBancariasDao = factory.RelacaoContasBancariasDao

    ''' <summary>
    ''' Disposes the shared DAO, which other instances of this class also use.
    ''' </summary>
    Public Sub Dispose() Implements IRelacaoContasBancariasServico.Dispose
        Call relacaoContasBancariasDao.Dispose()
        System.GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(Optional dataProviderMock As Boolean = False)

        ' Modifica o provider para mock caso este seja explicitamente informado
        If dataProviderMock Then
            provider = ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = Dados.DaoFactories.GetFactory(provider)
            relacaoContasBancariasDao = factory.RelacaoContasBancariasDao
        End If

        AutoMapperConfig.InicializarAutoMapperRelacaoContasBancarias()
    End Sub

    Public Function ObterTodos(parListacdUnidadeGestora As String, parRestricaoFiltro As String, parDatabaseMvto As DAODatabase) As ICollection(Of RelacaoContasBancariasViewModel) Implements IRelacaoContasBancariasServico.ObterTodos

        Dim listaRelacaoVM As List(Of RelacaoContasBancariasViewModel) = New List(Of RelacaoContasBancariasViewModel)()
        ' Both string arguments go to the DAO unchanged; this method neither parses nor checks
        ' them.
        Dim listaRelacao As List(Of Dominio.RelacaoContasBancarias) = relacaoContasBancariasDao.ObterTodos(parListacdUnidadeGestora, parRestricaoFiltro, parDatabaseMvto)

        For Each relacao As Dominio.RelacaoContasBancarias In listaRelacao
            listaRelacaoVM.Add(AutoMapper.Mapper.Map(Of Dominio.RelacaoContasBancarias, RelacaoContasBancariasViewModel)(relacao))
        Next

        ' An empty result from the DAO gives an empty list.
        Return listaRelacaoVM
    End Function

End Class
