' Application-service layer for physical-goal evaluation records. It maps view models to domain
' entities with AutoMapper and runs each entity's own validation, then hands valid entities and
' the caller's DAODatabase to a DAO and maps the results back. The DAO lives in Shared fields,
' built once from the "ado.net" provider. Constructing any instance with dataProviderMock set
' replaces it for every instance. Each constructor call also runs this type's AutoMapper setup,
' which the static Mapper calls below depend on. Dispose releases the shared DAO.
Imports System.Configuration
Imports System.Reflection
Imports AutoMapper
Imports VBLibrary
Imports GARMETIX.Financeira.PL.Dados
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.PL.Dominio

Public Class AvaliacaoMetaFisicaServico
    Implements IAvaliacaoMetaFisicaServico

    ''' <summary>
    ''' Shared initializers run in textual order, so provider must stay above factory and factory
    ''' above the DAO field; reordering them would hand GetFactory or the DAO lookup an unset value.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared avaliacaoMetaFisicaDao As IAvaliacaoMetaFisicaDAO = factory.AvaliacaoMetaFisicaDAO

    ''' <summary>
    ''' With dataProviderMock True, the provider name comes from the DataProviderMock app setting in
    ''' the configuration file at the executing assembly's location, and the factory and DAO are
    ''' rebuilt from it. Because the fields are Shared, the replacement affects every instance of
    ''' this class in the process, including ones already created.
    ''' </summary>
    Public Sub New(Optional dataProviderMock As Boolean = False)

        If dataProviderMock Then
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location).AppSettings.Settings.
                Item("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            avaliacaoMetaFisicaDao = factory.AvaliacaoMetaFisicaDAO
        End If

        AutoMapperConfig.InicializarAutoMapperAvaliacaoMetaFisica()

    End Sub

    Public Function Adicionar(AvaliacaoMetaFisicaViewModel As AvaliacaoMetaFisicaViewModel, ByVal parDataBasePPA As VBLibrary.DAODatabase) As AvaliacaoMetaFisicaViewModel Implements IAvaliacaoMetaFisicaServico.Adicionar

        ' A fresh entity is built from the view model, and validation and persistence work on this
        ' copy; the returned view model is mapped back from it, so any values the DAO sets on the
        ' entity reach the caller.
        Dim AvaliacaoMetaFisica = AutoMapper.Mapper.Map(Of AvaliacaoMetaFisicaViewModel, AvaliacaoMetaFisica)(AvaliacaoMetaFisicaViewModel)

        ' On invalid data nothing reaches the DAO: the entity's ValidationResult is copied onto
        ' the caller's own view model and that same object is returned, so callers detect failure
        ' by inspecting ValidationResult rather than by a Nothing result.
        If Not AvaliacaoMetaFisica.EhValido Then
            AvaliacaoMetaFisicaViewModel.ValidationResult = AvaliacaoMetaFisica.ValidationResult
            Return AvaliacaoMetaFisicaViewModel
        End If

        ' A False from the DAO is passed as a message to
        ' TratamentoExcecoes.sugRepassaMensagemExcecao; if that call returns, the method still
        ' maps and returns the entity.
        If Not avaliacaoMetaFisicaDao.Adicionar(AvaliacaoMetaFisica, parDataBasePPA) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível inserir os dados das Metas Físicas.")
        End If

        Return AutoMapper.Mapper.Map(Of AvaliacaoMetaFisica, AvaliacaoMetaFisicaViewModel)(AvaliacaoMetaFisica)

    End Function

    Public Function Atualizar(AvaliacaoMetaFisicaViewModel As AvaliacaoMetaFisicaViewModel, ByVal parDataBasePPA As VBLibrary.DAODatabase) As AvaliacaoMetaFisicaViewModel Implements IAvaliacaoMetaFisicaServico.Atualizar

        Dim AvaliacaoMetaFisica = AutoMapper.Mapper.Map(Of AvaliacaoMetaFisicaViewModel, AvaliacaoMetaFisica)(AvaliacaoMetaFisicaViewModel)

        If Not AvaliacaoMetaFisica.EhValido Then
            AvaliacaoMetaFisicaViewModel.ValidationResult = AvaliacaoMetaFisica.ValidationResult
            Return AvaliacaoMetaFisicaViewModel
        End If

        ' Same validate-then-persist sequence as Adicionar, differing only in the DAO call and the
        ' message given on failure.
        If Not avaliacaoMetaFisicaDao.Atualizar(AvaliacaoMetaFisica, parDataBasePPA) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível atualizar o Fundamento Legal.")
        End If

        Return AutoMapper.Mapper.Map(Of AvaliacaoMetaFisica, AvaliacaoMetaFisicaViewModel)(AvaliacaoMetaFisica)

    End Function

    ''' <summary>
    ''' Delegates straight to the DAO with no mapping or validation; the Boolean is the DAO's own
    ''' result.
    ''' </summary>
    Public Function Remover(ByVal id As Integer, ByVal parDatabasePPA As DAODatabase) As Boolean Implements IAvaliacaoMetaFisicaServico.Remover

        Return avaliacaoMetaFisicaDao.Remover(id, parDatabasePPA)

    End Function

    Public Function ObterporID(parid As Integer, parDataBasePPA As DAODatabase) As AvaliacaoMetaFisicaViewModel Implements IAvaliacaoMetaFisicaServico.ObterporID

        Return AutoMapper.Mapper.Map(Of AvaliacaoMetaFisica, AvaliacaoMetaFisicaViewModel)(avaliacaoMetaFisicaDao.ObterporID(parid, parDataBasePPA))

    End Function

    Public Function ObterSomatorioQuantidadeRealizada(ByVal parExercicio As Integer, ByVal parCdPrograma As Integer, ByVal parCdDestino As Integer, ByVal parCdProjetoAtividade As Integer, ByVal parCdSubProjetoAtividade As Integer, ByVal parCdOrgao As Integer, ByVal parCdUnidade As Integer, ByVal parCdDepartamento As Integer, ByVal parCdFuncao As Integer, ByVal parCdSubFuncao As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As Double Implements IAvaliacaoMetaFisicaServico.ObterSomatorioQuantidadeRealizada

        Return avaliacaoMetaFisicaDao.ObterSomatorioQuantidadeRealizada(parExercicio, parCdPrograma, parCdDestino, parCdProjetoAtividade, parCdSubProjetoAtividade, parCdOrgao, parCdUnidade, parCdDepartamento, parCdFuncao, parCdSubFuncao, parDataBasePPA)
    End Function

    Public Function ObterListaAvaliacaoAcoes(ByVal parExercicio As Integer, ByVal parCdPrograma As Integer, ByVal parCdDestino As Integer, ByVal parCdProjetoAtividade As Integer, ByVal parCdSubProjetoAtividade As Integer, ByVal parCdOrgao As Integer, ByVal parCdUnidade As Integer, ByVal parCdDepartamento As Integer, ByVal parCdFuncao As Integer, ByVal parCdSubFuncao As Integer, ByVal parDatabasePPA As VBLibrary.DAODatabase) As System.Collections.Generic.List(Of AvaliacaoMetaFisicaViewModel) Implements IAvaliacaoMetaFisicaServico.ObterListaAvaliacaoAcoes

        ' The ten filter codes go to the DAO unchanged. A Nothing list from the DAO yields an
        ' empty list here, so callers always receive a list, with records in the DAO's order.
        Dim ListaDominio As List(Of AvaliacaoMetaFisica) = avaliacaoMetaFisicaDao.ObterListaAvaliacaoAcoes(parExercicio, parCdPrograma, parCdDestino, parCdProjetoAtividade, parCdSubProjetoAtividade, parCdOrgao, parCdUnidade, parCdDepartamento, parCdFuncao, parCdSubFuncao, parDatabasePPA)
        Dim ListaViewModel As New List(Of AvaliacaoMetaFisicaViewModel)

        If ListaDominio IsNot Nothing Then
            For Each Registro In ListaDominio
                ListaViewModel.Add(AutoMapper.Mapper.Map(Of AvaliacaoMetaFisica, AvaliacaoMetaFisicaViewModel)(Registro))
            Next Registro
        End If
        Return ListaViewModel
    End Function

    Public Function Obter(ByVal parExercicio As Integer, ByVal parCdPrograma As Integer, ByVal parCdDestino As Integer, ByVal parCdProjetoAtividade As Integer, ByVal parCdSubProjetoAtividade As Integer, ByVal parCdOrgao As Integer, ByVal parCdUnidade As Integer, ByVal parCdDepartamento As Integer, ByVal parCdFuncao As Integer, ByVal parCdSubFuncao As Integer, parDataAvaliacao As Date, ByVal parDataBasePPA As VBLibrary.DAODatabase) As AvaliacaoMetaFisicaViewModel Implements IAvaliacaoMetaFisicaServico.Obter

        Return AutoMapper.Mapper.Map(Of AvaliacaoMetaFisica, AvaliacaoMetaFisicaViewModel)(avaliacaoMetaFisicaDao.Obter(parExercicio, parCdPrograma, parCdDestino, parCdProjetoAtividade, parCdSubProjetoAtividade, parCdOrgao, parCdUnidade, parCdDepartamento, parCdFuncao, parCdSubFuncao, parDataAvaliacao, parDataBasePPA))
    End Function

    Public Function Obter(ByVal parAvaliacaoMetaFisicaViewModel As AvaliacaoMetaFisicaViewModel, ByVal parDataBasePPA As VBLibrary.DAODatabase) As AvaliacaoMetaFisicaViewModel Implements IAvaliacaoMetaFisicaServico.Obter
        ' Unlike the code-based overload, this one validates the mapped entity first. An invalid
        ' entity returns the input view model carrying ValidationResult without querying, while a
        ' valid one is passed whole to the DAO as the search key.
        Dim AvaliacaoMetaFisica = AutoMapper.Mapper.Map(Of AvaliacaoMetaFisicaViewModel, AvaliacaoMetaFisica)(parAvaliacaoMetaFisicaViewModel)

        If Not AvaliacaoMetaFisica.EhValido Then
            parAvaliacaoMetaFisicaViewModel.ValidationResult = AvaliacaoMetaFisica.ValidationResult
            Return parAvaliacaoMetaFisicaViewModel
        End If

        Return AutoMapper.Mapper.Map(Of AvaliacaoMetaFisica, AvaliacaoMetaFisicaViewModel)(avaliacaoMetaFisicaDao.Obter(AvaliacaoMetaFisica, parDataBasePPA))
    End Function

    ''' <summary>
    ''' Realiza consulta para verificar a existência de registros
    ''' do PPA com avaliação.
    ''' </summary>
    ''' <param name="parcdChavePrimaria">Chave primária que será verificada</param>
    ''' <param name="parVersao">Número da versão</param>
    ''' <param name="parView">Nome da view a ser consultada</param>
    ''' <param name="parDatabasePPA">Instância do VBLibrary.DAODatabase</param>
    Function ExisteRegistrosPPAComAvaliacao(parcdChavePrimaria As Integer,
                                 parVersao As Integer, parView As String,
                                 parVersaoAnterior As Boolean,
                                 parDatabasePPA As VBLibrary.DAODatabase) As Boolean _
                                 Implements IAvaliacaoMetaFisicaServico.ExisteRegistrosPPAComAvaliacao
        ' Passes all five arguments, including parVersaoAnterior, to the DAO unchanged and returns
        ' its Boolean.
        Return avaliacaoMetaFisicaDao.ExisteRegistrosPPAComAvaliacao(parcdChavePrimaria, parVersao, parView, parVersaoAnterior, parDatabasePPA)
    End Function

    ''' <summary>
    ''' The DAO disposed here is held in a Shared field, so the disposal reaches the object that
    ''' every instance of this class shares.
    ''' </summary>
    Public Sub Dispose() Implements IAvaliacaoMetaFisicaServico.Dispose
        avaliacaoMetaFisicaDao.Dispose()
        GC.SuppressFinalize(Me)
    End Sub
End Class
