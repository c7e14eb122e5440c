' Application services for chronological-order justifications: view models are mapped to domain
' entities and back with AutoMapper, and persistence is passed to a DAO taken from a factory. The
' provider name, factory and DAO are shared fields, first built from "ado.net" when the type is
' first used. A constructor called with the mock flag swaps all three, for every instance, to the
' provider named in configuration. Each constructor also sets up the AutoMapper mappings that
' every method relies on. Validar stores its errors in a shared field that ObterMensagens returns.
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.FM.Dominio

Public Class OrdemCronologicaJustificativaServico
    Implements IOrdemCronologicaJustificativaServico

    '---------------------------------------------------------------------------------
    ' Classe que implementa os servicos de aplicação da Justificativa
    '---------------------------------------------------------------------------------

    Private Shared locErros As String


    ' DAO Factory
    Private Shared provider As String = "ado.net"
    ''' <summary>
    ''' Shared initializers run in the order written, so provider must come before factory and
    ''' factory before the DAO; these values serve every instance until a mock-flagged constructor
    ''' replaces them.
    ''' </summary>
    Private Shared factory As Dados.IDaoFactory = Dados.DaoFactories.GetFactory(provider)

    ' Repositories
    Private Shared JustificativaDao As Dados.IOrdemCronologicaJustificativaDao = factory.OrdemCronologicaJustificativaDao

    ''' <summary>
    ''' Disposes the shared DAO, which all other instances of this class also use.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        JustificativaDao.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(Optional dataProviderMock As Boolean = False)

        If dataProviderMock Then
            ' Reads the DataProviderMock setting from the configuration file of the assembly
            ' holding this code, then rebuilds the factory and DAO from it for every instance.
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = Dados.DaoFactories.GetFactory(provider)
            JustificativaDao = factory.OrdemCronologicaJustificativaDao
        End If

        ' Runs on each construction so the view-model and entity mappings exist before any Map
        ' call below.
        AutoMapperConfig.InicializarAutoMapperOrdemCronologicaJustificativa()
    End Sub

    Public Function Adicionar(parJustificativa As OrdemCronologicaJustificativaViewModel, parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IOrdemCronologicaJustificativaServico.Adicionar
        Dim lJustificativa As OrdemCronologicaJustificativa
        lJustificativa = AutoMapper.Mapper.Map(Of OrdemCronologicaJustificativaViewModel, OrdemCronologicaJustificativa)(parJustificativa)

        ' Validation is checked only on add; Atualizar maps and passes the entity straight to the
        ' DAO.
        If Not lJustificativa.EhValido() Then
            Utils.TratamentoExcecoes.sugRepassaMensagemExcecao(lJustificativa.Erros)
        End If

        Return JustificativaDao.Adicionar(lJustificativa, parDataBaseMovto)
    End Function

    Public Function Atualizar(parJustificativa As OrdemCronologicaJustificativaViewModel, parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IOrdemCronologicaJustificativaServico.Atualizar
        Dim lJustificativa As OrdemCronologicaJustificativa
        lJustificativa = AutoMapper.Mapper.Map(Of OrdemCronologicaJustificativaViewModel, OrdemCronologicaJustificativa)(parJustificativa)

        Return JustificativaDao.Atualizar(lJustificativa, parDataBaseMovto)
    End Function

    Public Function RemoverPorNumeroSequenciaPagamento(parCodigoUnidadeGestora As Int16, parNumeroSequenciaPagamento As Integer, parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IOrdemCronologicaJustificativaServico.RemoverPorNumeroSequenciaPagamento
        Return JustificativaDao.RemoverPorNumeroSequenciaPagamento(parCodigoUnidadeGestora, parNumeroSequenciaPagamento, parDataBaseMovto)
    End Function

    Public Function ObterPorNumeroSequenciaPagamento(parCodigoUnidadeGestora As Int16, parNumeroSequenciaPagamento As Integer, parDataBaseMovto As VBLibrary.DAODatabase) As OrdemCronologicaJustificativaViewModel Implements IOrdemCronologicaJustificativaServico.ObterPorNumeroSequenciaPagamento
        Dim lJustificativaVM As OrdemCronologicaJustificativaViewModel

        lJustificativaVM = AutoMapper.Mapper.Map(Of OrdemCronologicaJustificativa, OrdemCronologicaJustificativaViewModel)(JustificativaDao.ObterPorNumeroSequenciaPagamento(parCodigoUnidadeGestora, parNumeroSequenciaPagamento, parDataBaseMovto))

        Return lJustificativaVM
    End Function

    Public Function ObterTodasJustificativas(parDataBaseMovto As VBLibrary.DAODatabase) As List(Of OrdemCronologicaJustificativaViewModel) Implements IOrdemCronologicaJustificativaServico.ObterTodasJustificativas
        Dim lListaJustificativaVM As List(Of OrdemCronologicaJustificativaViewModel)
        Dim lListaJustificativas As List(Of OrdemCronologicaJustificativa)

        lListaJustificativas = JustificativaDao.ObterTodasJustificativas(parDataBaseMovto)

        lListaJustificativaVM = New List(Of OrdemCronologicaJustificativaViewModel)
        ' Maps entities one at a time in the DAO's order; an empty list gives an empty list.
        For Each Justificativa As OrdemCronologicaJustificativa In lListaJustificativas
            Dim lJustificativa As OrdemCronologicaJustificativaViewModel
            lJustificativa = AutoMapper.Mapper.Map(Of OrdemCronologicaJustificativa, OrdemCronologicaJustificativaViewModel)(Justificativa)
            lListaJustificativaVM.Add(lJustificativa)
        Next

        Return lListaJustificativaVM
    End Function

    Public Function Validar(parJustificativa As OrdemCronologicaJustificativaViewModel) As Boolean Implements IOrdemCronologicaJustificativaServico.Validar
        Dim lJustificativa As OrdemCronologicaJustificativa
        lJustificativa = AutoMapper.Mapper.Map(Of OrdemCronologicaJustificativaViewModel, OrdemCronologicaJustificativa)(parJustificativa)

        ' Cleared first so errors from an earlier failed call do not survive a valid one; locErros
        ' is shared, so a call on any instance overwrites it.
        locErros = String.Empty
        If Not lJustificativa.EhValido() Then
            locErros = lJustificativa.Erros
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns messages from the last Validar on any instance: empty after a valid entity, Nothing
    ''' if Validar has never run.
    ''' </summary>
    Public Function ObterMensagens() As String Implements IOrdemCronologicaJustificativaServico.ObterMensagens
        Return locErros
    End Function

End Class
