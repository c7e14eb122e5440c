' Adds empenho items. The view model is mapped to an ItemEmpenho with AutoMapper, its description
' is normalised and it is validated, then it goes to a DAO whose result becomes the return value.
' As in the other services, the DAO sits in Shared fields, so the DataProviderMock constructor
' path and Dispose affect every instance.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.CP.Dados
Imports VBLibrary
Imports System.Configuration
Imports System.Reflection
Imports AutoMapper
Imports GARMETIX.Financeira.Dominio.Core


Public Class ItemEmpenhoServico : Implements IItemEmpenhoServico
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared itemEmpenhoDao As IItemEmpenhoDao = factory.ItemEmpenhoDao
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        CType(itemEmpenhoDao, IDisposable).Dispose()
    End Sub
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If dataProviderMock Then
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            itemEmpenhoDao = factory.ItemEmpenhoDao
        End If

        AutoMapperConfig.InicializarAutoMapperItemEmpenho()
    End Sub

    ''' <summary>
    ''' Passes the text through FugRemoveCaracteresInvalidosCampoTexto, then collapses runs of
    ''' spaces to one. The loop is needed because a single Replace pass only shortens a run: four
    ''' spaces become two, then one, and three spaces become two, then one.
    ''' </summary>
    Private Function AjustarDescricaoItem(parDescricao As String) As String
        Dim descricao As String = TratamentoCamposTela.FugRemoveCaracteresInvalidosCampoTexto(parDescricao)
        Do While descricao.IndexOf("  ") <> -1
            descricao = descricao.Replace("  ", " ")
        Loop
        AjustarDescricaoItem = descricao
    End Function

    Public Function Adicionar(parItem As ItemEmpenhoViewModel, parDataBaseMovto As DAODatabase) As Boolean Implements IItemEmpenhoServico.Adicionar
        Dim Item As ItemEmpenho

        Item = Mapper.Map(Of ItemEmpenhoViewModel, ItemEmpenho)(parItem)
        ' The description is normalised before validation, so EhValido sees the cleaned text.
        Item.Descricao = AjustarDescricaoItem(Item.Descricao)

        If Not Item.EhValido Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(Item.Erros)
        End If

        If Not itemEmpenhoDao.Adicionar(Item, parDataBaseMovto) Then
            Adicionar = False
        Else
            Adicionar = True
        End If
    End Function
End Class
