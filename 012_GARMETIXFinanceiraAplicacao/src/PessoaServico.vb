' Serves person lookups to the application layer: each method asks a shared person DAO for domain
' records and converts them with AutoMapper into PPAPessoaViewModel objects. The DAO comes from a
' factory keyed by a provider string that defaults to "ado.net". Building any instance with
' dataProviderMock True rereads the provider from the DataProviderMock setting and replaces the
' shared factory and DAO for all instances. The responsible-person queries widen the
' organisational scope one level at a time until the DAO returns a match.
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports AutoMapper
Imports VBLibrary

Public Class PessoaServico
    Implements IPessoaServico

#Region "Declarações"
    ''' <summary>
    ''' Shared by all instances, together with factory and pessoaDao. All three are replaced when
    ''' any instance is built with dataProviderMock True, and Consultar compares this value with
    ''' "mock".
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared pessoaDao As IPessoaDAO = factory.PessoaDAO

#End Region 'Declarações

#Region "Funções Helper"

    ''' <summary>
    ''' Disposes the shared DAO, which is the same object every other instance of this class reaches
    ''' through pessoaDao.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        pessoaDao.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region 'Funções Helper

#Region "Construtores"
    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            ' Reads DataProviderMock from the configuration file of the executing assembly, then
            ' rebuilds the factory and the DAO from that provider name.
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value()
            factory = DaoFactories.GetFactory(provider)
            pessoaDao = factory.PessoaDAO
        End If
        ' Runs on every construction, mock or not, so the person mappings are registered before
        ' any of the Map calls below.
        AutoMapperConfig.InicializarAutoMapperPessoa()
    End Sub
#End Region 'Construtores

#Region "Obter"

    ''' <summary>
    ''' UC0202 - Manter Pessoa
    ''' Busca uma pessoa pelo seu código.
    ''' </summary>
    ''' <param name="parcdPessoa">Código da pessoa a ser buscada</param>
    ''' <param name="parDataBasePPA"></param>
    Public Function ObterPorCodigo(ByVal parcdPessoa As Integer, ByVal parDataBasePPA As DAODatabase) As PPAPessoaViewModel Implements IPessoaServico.ObterPorCodigo
        Dim pessoa As PPAPessoa = pessoaDao.ObterPorCodigo(parcdPessoa, parDataBasePPA)
        Dim ViewM As PPAPessoaViewModel

        ViewM = Mapper.Map(Of PPAPessoa, PPAPessoaViewModel)(pessoa)
        Return ViewM
    End Function

#Region "ObterPorCPF"
    ''' <summary>
    ''' UC0203 Manter Pessoa CPF A
    ''' Busca pelo CPF na base de Dados PPA somente.
    ''' </summary>
    ''' <param name="parCPF">CPF da pessoa a ser buscada</param>
    ''' <param name="parDataBasePPA">Base de dados PPA.</param>
    Public Function ObterPorCPF(ByVal parCPF As Decimal, ByVal parDataBasePPA As DAODatabase) As PPAPessoaViewModel Implements IPessoaServico.ObterPorCPF
        Dim pessoa As PPAPessoa = pessoaDao.ObterPorCPF(parCPF, parDataBasePPA)
        Dim ViewM As PPAPessoaViewModel

        ViewM = Mapper.Map(Of PPAPessoa, PPAPessoaViewModel)(pessoa)
        Return ViewM
    End Function
#End Region 'ObterPorCPF
#End Region 'Obter

#Region "Obter proxima numeração"
    Public Function ObterProximaNumeracao(parDataBasePPA As DAODatabase) As Integer Implements IPessoaServico.ObterProximaNumeracao
        ' VB names are case-insensitive, so PessoaDao here is the shared pessoaDao field, and the
        ' next number comes straight from it.
        Return PessoaDao.ObterProximaNumeracao(parDataBasePPA)
    End Function
#End Region 'Obter proxima numeração

#Region "Consultar"
    ''' <summary>
    ''' UC0203 - Manter Pessoa
    ''' Consultar Pessoa
    ''' </summary>
    ''' <param name="parOrdenaPorCPF">Ordernar por cpf</param>
    ''' <param name="parDataBasePPA"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Consultar(parOrdenaPorCPF As Boolean, parDataBasePPA As DAODatabase) As PPAPessoaViewModel Implements IPessoaServico.Consultar
        Dim vlWPPAPessoa As New PPAPessoaViewModel
        'Teste Servico Mock 
        If (provider = "mock") Then
            Dim vlPPAPessoa As PPAPessoaViewModel
            vlPPAPessoa = New PPAPessoaViewModel
            vlPPAPessoa.cdPessoa = 1
            vlPPAPessoa.nmPessoa = "Pessoa"
            Return vlPPAPessoa
        End If

        ' Opens the lookup screen on the PPA connection with SQL that the DAO builds for the
        ' chosen order. When the screen returns True, the view model handed to it is returned;
        ' otherwise the result is Nothing. With parOrdenaPorCPF True the column spec is "cdPessoa
        ' @nrCPFFormatado nmPessoa" and the field list starts "nrCPF nrCPFFormatado". With False
        ' the @ moves to nmPessoa and the list starts "cdPessoa nrCPFFormatado".
        If PesquisaTabela.fugExecutaTelaConsulta(Of PPAPessoaViewModel)(New ParametroPesquisaTabela(parDataBasePPA.Connect, pessoaDao.ObterSQLConsulta(parOrdenaPorCPF), "Pessoa", "Pessoa",
            If(parOrdenaPorCPF, "cdPessoa @nrCPFFormatado nmPessoa", "cdPessoa nrCPFFormatado @nmPessoa"),
            If(parOrdenaPorCPF, "nrCPF", "cdPessoa") & " nrCPFFormatado",
            "[Código] [CPF] [Nome]", "8 13 67", 9000), vlWPPAPessoa) Then
            Return vlWPPAPessoa
        End If
        Return Nothing
    End Function
#End Region 'Consultar

#Region "Responsável"
    Public Function ObterResponsavel(parIdentificadorPessoa As TipoIdentificadorPessoaEnum, parUnidadeGestora As Integer, parOrgao As Integer, parUnidade As Integer, parSubUnidade As Integer, parData As Date, parDataBasePPA As DAODatabase) As PPAPessoaViewModel Implements IPessoaServico.ObterResponsavel
        Dim pessoaDM As PPAPessoa = Nothing
        Dim pessoaVM As PPAPessoaViewModel

        ' The scope widens one level per miss. For unit gestora 1, organ 2, unit 3 and subunit 4,
        ' the DAO is asked for (1,2,3,4), then (1,2,3,0), (1,2,0,0) and (1,0,0,0), stopping at the
        ' first result that is not Nothing. A subunit of 0 or less skips the first query.
        If parSubUnidade > 0 Then
            pessoaDM = pessoaDao.ObterResponsavel(parIdentificadorPessoa, parUnidadeGestora, parOrgao, parUnidade, parSubUnidade, parData, parDataBasePPA)
        End If
        If pessoaDM Is Nothing Then
            pessoaDM = pessoaDao.ObterResponsavel(parIdentificadorPessoa, parUnidadeGestora, parOrgao, parUnidade, 0, parData, parDataBasePPA)
        End If
        If pessoaDM Is Nothing Then
            pessoaDM = pessoaDao.ObterResponsavel(parIdentificadorPessoa, parUnidadeGestora, parOrgao, 0, 0, parData, parDataBasePPA)
        End If
        If pessoaDM Is Nothing Then
            pessoaDM = pessoaDao.ObterResponsavel(parIdentificadorPessoa, parUnidadeGestora, 0, 0, 0, parData, parDataBasePPA)
        End If
        pessoaVM = Mapper.Map(Of PPAPessoa, PPAPessoaViewModel)(pessoaDM)

        Return pessoaVM
    End Function

    Public Function ObterResponsaveis(parIdentificadorPessoa As TipoIdentificadorPessoaEnum, parUnidadeGestora As Integer, parOrgao As Integer, parUnidade As Integer, parSubUnidade As Integer, parData As Date, parDataBasePPA As DAODatabase) As List(Of PPAPessoaViewModel) Implements IPessoaServico.ObterResponsaveis
        Dim pessoaDMs As List(Of PPAPessoa) = Nothing
        Dim pessoasVM As New List(Of PPAPessoaViewModel)

        ' For the unit gestora identifier only the unit-gestora-wide query runs, with organ, unit
        ' and subunit passed as 0, so the caller's values for those three are ignored.
        If parIdentificadorPessoa = TipoIdentificadorPessoaEnum.UnidadeGestora Then 'Lógica especial para unidade gestora.
            If pessoaDMs Is Nothing OrElse pessoaDMs.Count = 0 Then
                pessoaDMs = pessoaDao.ObterResponsaveis(parIdentificadorPessoa, parUnidadeGestora, 0, 0, 0, parData, parDataBasePPA)
            End If
        Else
            ' Same widening as ObterResponsavel, but an empty list also counts as a miss, so the
            ' next broader level is tried until some level returns at least one person.
            If parSubUnidade > 0 Then
                pessoaDMs = pessoaDao.ObterResponsaveis(parIdentificadorPessoa, parUnidadeGestora, parOrgao, parUnidade, parSubUnidade, parData, parDataBasePPA)
            End If
            If pessoaDMs Is Nothing OrElse pessoaDMs.Count = 0 Then
                pessoaDMs = pessoaDao.ObterResponsaveis(parIdentificadorPessoa, parUnidadeGestora, parOrgao, parUnidade, 0, parData, parDataBasePPA)
            End If
            If pessoaDMs Is Nothing OrElse pessoaDMs.Count = 0 Then
                pessoaDMs = pessoaDao.ObterResponsaveis(parIdentificadorPessoa, parUnidadeGestora, parOrgao, 0, 0, parData, parDataBasePPA)
            End If
            If pessoaDMs Is Nothing OrElse pessoaDMs.Count = 0 Then
                pessoaDMs = pessoaDao.ObterResponsaveis(parIdentificadorPessoa, parUnidadeGestora, 0, 0, 0, parData, parDataBasePPA)
            End If
        End If

        Dim pessoaVM As PPAPessoaViewModel
        For Each pessoaDM As PPAPessoa In pessoaDMs
            pessoaVM = Mapper.Map(Of PPAPessoa, PPAPessoaViewModel)(pessoaDM)
            pessoasVM.Add(pessoaVM)
        Next
        Return pessoasVM
    End Function

#End Region 'Responsável

End Class
