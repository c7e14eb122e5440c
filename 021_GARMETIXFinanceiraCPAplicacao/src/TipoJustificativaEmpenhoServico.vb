' Reads empenho justification types through a DAO and returns them as view models. It can return
' the full list, one type chosen by code and filter option, or one type found by a Short
' identifier. The provider, factory and DAO live in Shared fields. They are set once from
' "ado.net" and replaced by the mock provider from configuration whenever a constructor gets
' dataProviderMock True. The constructor also registers the AutoMapper mappings that every read
' method relies on.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio.Core


Public Class TipoJustificativaEmpenhoServico
    Implements ITipoJustificativaEmpenhoServico

    Private Shared provider As String = "ado.net"
    Private Shared factory As Dados.IDaoFactory = Dados.DaoFactories.GetFactory(provider)
    ''' <summary>
    ''' Initialized after factory because Shared initializers run in declaration order.
    ''' </summary>
    Private Shared tipojustificativaempenhoDao As Dados.ITipoJustificativaEmpenhoDao = factory.TipoJustificativaEmpenhoDao

    Public Sub New(Optional dataProviderMock As Boolean = False)

        ' Modifica o provider para mock caso este seja explicitamente informado
        If dataProviderMock Then
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = Dados.DaoFactories.GetFactory(provider)
            tipojustificativaempenhoDao = factory.TipoJustificativaEmpenhoDao
        End If

        AutoMapperConfig.InicializarAutoMapperTipoJustificativaEmpenho()

    End Sub

    Public Function ObterTodos(DB As DAODatabase) As ICollection(Of TipoJustificativaEmpenhoViewModel) Implements ITipoJustificativaEmpenhoServico.ObterTodos

        Dim tipojustificativa As ICollection(Of Dominio.TipoJustificativaEmpenho) = tipojustificativaempenhoDao.ObterTodos(DB)
        Dim TipoJustificativaVM As List(Of TipoJustificativaEmpenhoViewModel) = New List(Of TipoJustificativaEmpenhoViewModel)()

        ' Each domain item is mapped separately into a new list, so an empty DAO result gives an
        ' empty list.
        For Each tipojusticativa As Dominio.TipoJustificativaEmpenho In tipojustificativa
            TipoJustificativaVM.Add(AutoMapper.Mapper.Map(Of Dominio.TipoJustificativaEmpenho, TipoJustificativaEmpenhoViewModel)(tipojusticativa))
        Next


        Return TipoJustificativaVM
    End Function

    Public Function ObterTipoJustificativaEmpenho(idCodigo As Integer, opcaoFiltro As String, db As DAODatabase) As TipoJustificativaEmpenhoViewModel Implements ITipoJustificativaEmpenhoServico.ObterTipoJustificativaEmpenho
        ' idCodigo and opcaoFiltro are handed to the DAO as given; how opcaoFiltro picks the
        ' record is decided there.
        Dim tipoJustEmpenho As Dominio.TipoJustificativaEmpenho = tipojustificativaempenhoDao.ObterTipoJustificativaEmpenho(idCodigo, opcaoFiltro, db)
        Dim TipoJustEmpenhoVM As TipoJustificativaEmpenhoViewModel

        TipoJustEmpenhoVM = AutoMapper.Mapper.Map(Of Dominio.TipoJustificativaEmpenho, TipoJustificativaEmpenhoViewModel)(tipoJustEmpenho)

        Return TipoJustEmpenhoVM
    End Function

    Public Function ObterModalTipoJustificativaEmpenho(identificador As Short, db As DAODatabase) As TipoJustificativaEmpenhoViewModel Implements ITipoJustificativaEmpenhoServico.ObterModalTipoJustificativaEmpenho
        ' Same mapping path as ObterTipoJustificativaEmpenho, but the record is looked up by a
        ' Short identifier only.
        Dim tipojustificativa As Dominio.TipoJustificativaEmpenho = tipojustificativaempenhoDao.ObterModalTipoJustificativaEmpenho(identificador, db)
        Dim tipoJustificativaVM As TipoJustificativaEmpenhoViewModel

        tipoJustificativaVM = AutoMapper.Mapper.Map(Of Dominio.TipoJustificativaEmpenho, TipoJustificativaEmpenhoViewModel)(tipojustificativa)

        Return tipoJustificativaVM
    End Function

    Public Sub Dispose() Implements ITipoJustificativaEmpenhoServico.Dispose
        Call tipojustificativaempenhoDao.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

End Class
