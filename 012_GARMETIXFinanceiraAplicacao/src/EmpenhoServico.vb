' Serves empenho records as view models, mapping between Empenho and EmpenhoViewModel around calls
' to a Shared DAO that starts on the default provider and switches to the configured mock provider
' when the constructor flag is set. Some reads pull in related data from other services: Obter
' fills the Despesa through DespesaServico, and ObterNrSequenciaEmissao forwards to
' MovimentoServico. Adicionar and Atualizar map to the entity, return early under the mock
' provider, and otherwise validate before reaching the DAO. The constructor's mapping setup must
' run before any method maps.
Imports AutoMapper
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports System.ComponentModel.Composition
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Imports System.Configuration
Imports System.Reflection

Public Class EmpenhoServico
    Implements IEmpenhoServico

    ''' <summary>
    ''' Must stay above factory and empenhoDao, since Shared initializers run in textual order and
    ''' GetFactory reads it.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared empenhoDao As IEmpenhoDAO = factory.EmpenhoDAO

    ''' <summary>
    ''' With the flag set, the Shared provider, factory and DAO are replaced from the
    ''' DataProviderMock setting for every instance of this class; the mapping setup runs on each
    ''' construction either way.
    ''' </summary>
    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            empenhoDao = factory.EmpenhoDAO
        End If
        AutoMapperConfig.InicializarAutoMapperEmpenho()
    End Sub

    ''' <summary>
    ''' The DAO disposed here is the Shared one, the same object held by every instance of this
    ''' class.
    ''' </summary>
    Public Sub Dispose() Implements IEmpenhoServico.Dispose
        empenhoDao.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    Public Function Obter(parcdUnidadeGestora As Short, pardtAnoEmissao As Short, parnrEmpenho As String, parDataBaseMovto As VBLibrary.DAODatabase) As EmpenhoViewModel Implements IEmpenhoServico.Obter
        ' Mapping happens before the Nothing check, so when the lookup maps to Nothing the method
        ' returns Nothing without building a Despesa.
        Dim empenho As EmpenhoViewModel = Mapper.Map(Of Empenho, EmpenhoViewModel)(empenhoDao.Obter(parcdUnidadeGestora, pardtAnoEmissao, parnrEmpenho, parDataBaseMovto))
        If empenho IsNot Nothing Then
            If pardtAnoEmissao < Year(VariaveisGlobais.glbDtMovimento) Then ' se empenho lançado em exercícios anteriores, o campo cd_despesa na data view de movimento, é o cd_orgao, cd_unidade e cd_departamento de restos
                ' For earlier years only a bare DespesaViewModel is built from the restos fields;
                ' each CShort conversion throws when its value cannot become a Short.
                empenho.Despesa = New DespesaViewModel()
                empenho.Despesa.CodigoOrgao = CShort(empenho.cdOrgaoRestos)
                empenho.Despesa.CodigoUnidadeOrcamentaria = CShort(empenho.cdUnidadeRestos)
                empenho.Despesa.CodigoUnidadeExecutora = CShort(empenho.cdDepartamentoRestos)
            Else
                ' Current-year empenho: a fresh DespesaServico also runs the expense mapping
                ' setup, and the code looked up is cdDespesaSecundaria when positive, else
                ' cdDespesa; e.g. secondary 0 with cdDespesa 15 looks up 15, while secondary 7
                ' looks up 7.
                Dim despesaServico As New DespesaServico
                empenho.Despesa = despesaServico.ObterPorCodigo(empenho.cdUnidadeGestora, If(empenho.cdDespesaSecundaria > 0, empenho.cdDespesaSecundaria, empenho.cdDespesa), parDataBaseMovto)
            End If
        End If
        Return empenho
    End Function

    Public Function ObterNrSequenciaEmissao(parcdUnidadeGestora As Short, pardtAnoEmissao As Short, parnrEmpenho As String, parnrSequenciaSubempenho As Short, parDataBaseMovto As VBLibrary.DAODatabase) As Integer Implements IEmpenhoServico.ObterNrSequenciaEmissao
        ' This class's DAO is not used; the sequence number comes from a new MovimentoServico.
        Dim servMovimento As IMovimentoServico = New MovimentoServico
        Return servMovimento.ObterNrSequenciaEmissao(parcdUnidadeGestora, pardtAnoEmissao, parnrEmpenho, parnrSequenciaSubempenho, parDataBaseMovto)
    End Function

    Public Function ObterAnulacaoInsuficienciaFinanceira(parcdUnidadeGestora As Short, pardtAnoEmissao As Short, parnrEmpenho As String, parDataBaseMovto As VBLibrary.DAODatabase) As Short Implements IEmpenhoServico.ObterAnulacaoInsuficienciaFinanceira
        Return empenhoDao.ObterAnulacaoInsuficienciaFinanceira(parcdUnidadeGestora, pardtAnoEmissao, parnrEmpenho, parDataBaseMovto)
    End Function

    Public Function ExisteMovimentoContrato(parcdUnidadeGestora As Short, pardtAnoEmissao As Short, parnrEmpenho As String, parNumeroSequenciaLiquidacao As Integer, parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IEmpenhoServico.ExisteMovimentoContrato
        Return empenhoDao.ExisteMovimentoContrato(parcdUnidadeGestora, pardtAnoEmissao, parnrEmpenho, parNumeroSequenciaLiquidacao, parDataBaseMovto)
    End Function

    ''' <summary>
    ''' This overload passes a list of management units as one string, unchanged, to the DAO, while
    ''' the next filters by a single unit and a cdDespesa; both map each entity, in enumeration
    ''' order, into a new list.
    ''' </summary>
    Public Function ObterTodos(parListaUnidadeGestora As String, pardtAnoEmissao As Integer, parDataBaseMovto As VBLibrary.DAODatabase) As ICollection(Of EmpenhoViewModel) Implements IEmpenhoServico.ObterTodos
        Dim empenhos As ICollection(Of Empenho) = empenhoDao.ObterTodos(parListaUnidadeGestora, pardtAnoEmissao, parDataBaseMovto)
        Dim empenhosVM = New List(Of EmpenhoViewModel)
        For Each empenho In empenhos
            empenhosVM.Add(Mapper.Map(Of Empenho, EmpenhoViewModel)(empenho))
        Next
        Return empenhosVM
    End Function

    Public Function ObterTodos(parcdUnidadeGestora As Short, pardtAnoEmissao As Short, parcdDespesa As Integer, parDataBaseMovto As VBLibrary.DAODatabase) As ICollection(Of EmpenhoViewModel) Implements IEmpenhoServico.ObterTodos
        Dim empenhos As ICollection(Of Empenho) = empenhoDao.ObterTodos(parcdUnidadeGestora, pardtAnoEmissao, parcdDespesa, parDataBaseMovto)
        Dim empenhosVM = New List(Of EmpenhoViewModel)
        For Each empenho In empenhos
            empenhosVM.Add(Mapper.Map(Of Empenho, EmpenhoViewModel)(empenho))
        Next
        Return empenhosVM
    End Function

    Public Function ObterPorDataEmissao(parcdUnidadeGestora As Short, pardtAnoEmissao As Short, pardtEmissaoInicio As Date, pardtEmissaoFim As Date, parDataBaseMovto As VBLibrary.DAODatabase) As ICollection(Of EmpenhoViewModel) Implements IEmpenhoServico.ObterPorDataEmissao
        ' The start and end dates go to the DAO unchanged, so whether the range bounds are
        ' inclusive is decided there.
        Dim empenhos As ICollection(Of Empenho) = empenhoDao.ObterPorDataEmissao(parcdUnidadeGestora, pardtAnoEmissao, pardtEmissaoInicio, pardtEmissaoFim, parDataBaseMovto)
        Dim empenhosVM = New List(Of EmpenhoViewModel)
        For Each empenho In empenhos
            empenhosVM.Add(Mapper.Map(Of Empenho, EmpenhoViewModel)(empenho))
        Next
        Return empenhosVM
    End Function

    Public Function EmpenhoIntegradoLC(parEmpenho As EmpenhoViewModel, parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IEmpenhoServico.EmpenhoIntegradoLC
        ' Mapped to an entity only because the DAO check takes an Empenho; the same holds for
        ' EmpenhoObrigacaoReconhecida below.
        Dim emp As Empenho = Mapper.Map(Of EmpenhoViewModel, Empenho)(parEmpenho)
        Return empenhoDao.EmpenhoIntegradoLC(emp, parDataBaseMovto)
    End Function

    Public Function EmpenhoObrigacaoReconhecida(parEmpenho As EmpenhoViewModel, parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IEmpenhoServico.EmpenhoObrigacaoReconhecida
        Dim emp As Empenho = Mapper.Map(Of EmpenhoViewModel, Empenho)(parEmpenho)
        Return empenhoDao.EmpenhoObrigacaoReconhecida(emp, parDataBaseMovto)
    End Function

    Public Function Adicionar(parEmpenho As EmpenhoViewModel, parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IEmpenhoServico.Adicionar
        Dim empenho As Empenho = Mapper.Map(Of EmpenhoViewModel, Empenho)(parEmpenho)
        ' Under the mock provider the write reports success without validating or persisting,
        ' though the mapping above still runs and can still fail.
        If provider = "mock" Then Return True
        ' Invalid entities never reach the DAO: their Erros go to
        ' TratamentoExcecoes.sugRepassaMensagemExcecao and False is returned.
        If Not empenho.EhValido() Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(empenho.Erros)
            Return False
        End If
        Return empenhoDao.Adicionar(empenho, parDataBaseMovto)
    End Function

    Public Function Atualizar(parEmpenho As EmpenhoViewModel, parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IEmpenhoServico.Atualizar
        Dim empenho As Empenho = Mapper.Map(Of EmpenhoViewModel, Empenho)(parEmpenho)
        If provider = "mock" Then Return True
        If Not empenho.EhValido() Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(empenho.Erros)
            Return False
        End If
        Return empenhoDao.Atualizar(empenho, parDataBaseMovto)
    End Function

    Public Function AtualizarCOVID(parcdUnidadeGestora As Short, pardtAnoEmissao As Short, parnrEmpenho As String, parValor As String, parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IEmpenhoServico.AtualizarCOVID
        ' Only S or N, in either case, is accepted: "s" is stored as "S", while "x" returns False
        ' with no DAO call; a Nothing parValor throws on ToUpper.
        If (parValor.ToUpper.Equals("S") = False AndAlso parValor.ToUpper.Equals("N") = False) Then
            Return False
        End If
        Return empenhoDao.AtualizarCOVID(parcdUnidadeGestora, pardtAnoEmissao, parnrEmpenho, parValor.ToUpper, parDataBaseMovto)
    End Function

    Public Function ObterEmpenhosComplementares(parcdUnidadeGestora As Short, pardtAnoEmissao As Short, parnrEmpenhoPrincipal As String, parDataBaseMovto As VBLibrary.DAODatabase) As ICollection(Of EmpenhoViewModel) Implements IEmpenhoServico.ObterEmpenhosComplementares
        Dim empenhos As ICollection(Of Empenho) = empenhoDao.ObterEmpenhosComplementares(parcdUnidadeGestora, pardtAnoEmissao, parnrEmpenhoPrincipal, parDataBaseMovto)
        Dim empenhosVM = New List(Of EmpenhoViewModel)
        For Each empenho In empenhos
            empenhosVM.Add(Mapper.Map(Of Empenho, EmpenhoViewModel)(empenho))
        Next
        Return empenhosVM
    End Function

    Public Function ObterTodosCOVID(parListaUnidadeGestora As String, pardtAnoEmissao As Integer, parValorCOVID As String, parDataBaseMovto As VBLibrary.DAODatabase) As ICollection(Of EmpenhoViewModel) Implements IEmpenhoServico.ObterTodosCOVID
        Dim empenhos As ICollection(Of Empenho) = empenhoDao.ObterTodosCOVID(parListaUnidadeGestora, pardtAnoEmissao, parValorCOVID, parDataBaseMovto)
        Dim empenhosVM = New List(Of EmpenhoViewModel)
        ' A Nothing result from the DAO yields an empty list instead of an exception.
        If empenhos IsNot Nothing Then
            For Each empenho In empenhos
                empenhosVM.Add(Mapper.Map(Of Empenho, EmpenhoViewModel)(empenho))
            Next
        End If
        Return empenhosVM
    End Function


End Class
