' Application service for FonteRecursoDEPARA records. It maps view models to domain objects with
' AutoMapper, validates them and hands them to a DAO, and maps DAO results back to view models.
' The DAO comes from a factory chosen by a provider name, and all three are held in Shared fields,
' so every instance uses the same DAO. A constructor called with dataProviderMock True replaces
' that DAO for the whole process, using the provider named by the DataProviderMock setting.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.CP.Dados
Imports VBLibrary
Imports System.Configuration
Imports System.Reflection
Imports AutoMapper
Imports GARMETIX.Financeira.Dominio.Core

Public Class FonteRecursoDEPARAServico
    Implements IFonteRecursoDEPARAServico

    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared FonteRecursoDEPARADAO As IFonteRecursoDEPARADao = factory.FonteRecursoDEPARADao
    ''' <summary>
    ''' Disposes the Shared DAO, so disposing one instance also disposes the DAO that every other
    ''' instance of this class is using.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        CType(FonteRecursoDEPARADAO, IDisposable).Dispose()
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If dataProviderMock Then
            ' Reads DataProviderMock from the config file of the assembly that contains this code.
            ' If the key is missing, Settings returns Nothing and reading Value throws.
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            FonteRecursoDEPARADAO = factory.FonteRecursoDEPARADao
        End If
        AutoMapperConfig.InicializarAutoMapperFonteRecursoDEPARA()
    End Sub

    ''' <summary>
    ''' If the mapped object fails EhValido, its Erros go to sugRepassaMensagemExcecao, and if that
    ''' call returns, the result is False without the DAO being called. Otherwise the result is
    ''' whatever the DAO returns.
    ''' </summary>
    Public Function Adicionar(parFonteRecursoDePara As FonteRecursoDEPARAViewModel, parDataBasePPA As DAODatabase) As Boolean Implements IFonteRecursoDEPARAServico.Adicionar

        Dim ItemLancamento As FonteRecursoDEPARA = Mapper.Map(Of FonteRecursoDEPARAViewModel, FonteRecursoDEPARA)(parFonteRecursoDePara)

        If Not ItemLancamento.EhValido() Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(ItemLancamento.Erros)
            Return False
        End If

        Return FonteRecursoDEPARADAO.Adicionar(ItemLancamento, parDataBasePPA)
    End Function

    Public Function Remover(parExercicio As Short, parDataBasePPA As DAODatabase) As Boolean Implements IFonteRecursoDEPARAServico.Remover
        Return FonteRecursoDEPARADAO.Remover(parExercicio, parDataBasePPA)
    End Function

    Public Function ObterFonteConsignacao(parExercicio As Short, parcdFonteConsignacao As Integer, parPrefixoSql As String, parDataBasePPA As DAODatabase) As List(Of FonteRecursoDEPARAViewModel) Implements IFonteRecursoDEPARAServico.ObterFonteConsignacao

        Dim listaFonteConsignacao = FonteRecursoDEPARADAO.ObterFonteConsignacao(parExercicio, parcdFonteConsignacao, parPrefixoSql, parDataBasePPA)
        Dim listaFonteConsignacaoViewModel = New List(Of FonteRecursoDEPARAViewModel)

        ' An empty DAO result gives an empty list, because a new list is always returned.
        For Each itemFonteConsignacao In listaFonteConsignacao
            listaFonteConsignacaoViewModel.Add(Mapper.Map(Of FonteRecursoDEPARA, FonteRecursoDEPARAViewModel)(itemFonteConsignacao))
        Next

        Return listaFonteConsignacaoViewModel
    End Function

End Class
