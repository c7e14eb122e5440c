' Builds a FUNDEB annex view model from ledger entries read through a DAO chosen by a factory. The
' provider name, factory and DAO are Shared fields, set for the "ado.net" provider when the type
' loads and replaced for all instances whenever one is constructed with dataProviderMock True.
' Each construction also runs the AutoMapper setup that ObterLancamentos needs to map DTOs to
' entry view models; GerarRelatorio calls ObterLancamentos, sets the title texts and totals the
' entries' net revenue.
Imports System.Configuration
Imports System.Reflection
Imports AutoMapper
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary

Public Class TCEMGAnexo8FundebServico : Implements ITCEMGAnexo8FundebServico

    Implements IDisposable

    ''' <summary>
    ''' Shared, so a mock provider set by one constructor call stays in effect for later instances
    ''' built without the flag.
    ''' </summary>
    Private Shared provider As String = "ado.net"

    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)

    Private Shared TCEMGAnexo8FundebDao As ITCEMGAnexo8FundebDAO = factory.TCEMGAnexo8FundebDao

    ''' <summary>
    ''' Disposes the Shared DAO, which every instance of this class refers to.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        TCEMGAnexo8FundebDao.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If (dataProviderMock) Then
            ' Reads the DataProviderMock setting from the configuration file of the executing
            ' assembly's own path.
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            TCEMGAnexo8FundebDao = factory.TCEMGAnexo8FundebDao
        End If

        ' Runs on every construction, mocked or not, before either lookup method maps DTOs.
        AutoMapperConfig.InicializarAutoMapperTCEMGAnexo8Fundeb()

    End Sub

    Public Function ObterLancamentos(ByVal parListacdUnidadeGestora As String, ByVal parDataIncial As Date, ByVal parDataFinal As Date, ByVal parDatabaseMvto As DAODatabase) As ICollection(Of TCEMGAnexo8FundebLancamentoViewModel) Implements ITCEMGAnexo8FundebServico.ObterLancamentos


        Dim lancamentos As New List(Of TCEMGAnexo8FundebLancamentoViewModel)

        ' One view model is added per DTO, in the DAO's order; an empty DTO list gives an empty
        ' collection.
        Dim locTCEMGAnexo8FundebDTO As List(Of TCEMGAnexo8FundebDTO) = TCEMGAnexo8FundebDao.ObterTodos(parListacdUnidadeGestora, parDataIncial, parDataFinal, parDatabaseMvto)

        For Each dto As TCEMGAnexo8FundebDTO In locTCEMGAnexo8FundebDTO
            lancamentos.Add(Mapper.Map(Of TCEMGAnexo8FundebDTO, TCEMGAnexo8FundebLancamentoViewModel)(dto))
        Next

        Return lancamentos

    End Function

    Public Function GerarRelatorio(ByVal parListacdUnidadeGestora As String, ByVal parDataIncial As Date, ByVal parDataFinal As Date, ByVal parDatabaseMvto As DAODatabase) As TCEMGAnexo8FundebViewModel Implements ITCEMGAnexo8FundebServico.GerarRelatorio

        Dim locTCEMGAnexo8FundebViewModel As New TCEMGAnexo8FundebViewModel

        locTCEMGAnexo8FundebViewModel.dsTitulo = "ANEXO VIII"
        locTCEMGAnexo8FundebViewModel.dsSubTitulo = "Fundo de Manutenção e Desenvolvimento da Educação Básica e de Valorização dos Profissionais da Educação - FUNDEB"


        locTCEMGAnexo8FundebViewModel.listaLancamentosFundeb = ObterLancamentos(parListacdUnidadeGestora, parDataIncial, parDataFinal, parDatabaseMvto)

        locTCEMGAnexo8FundebViewModel.vlTotalLancamentosReceita = 0

        If Not locTCEMGAnexo8FundebViewModel.listaLancamentosFundeb Is Nothing Then
            For Each locLancamentoFudeb As TCEMGAnexo8FundebLancamentoViewModel In locTCEMGAnexo8FundebViewModel.listaLancamentosFundeb
                ' Example: entries with vlReceitaLiquida 100 and 250 give
                ' vlTotalLancamentosReceita 350.
                locTCEMGAnexo8FundebViewModel.vlTotalLancamentosReceita += locLancamentoFudeb.vlReceitaLiquida
            Next
        End If

        locTCEMGAnexo8FundebViewModel.vlRecursosNaoAplicadosExercicioAnterior = 0 'mockado

        locTCEMGAnexo8FundebViewModel.vlAplicacaoEducacaoBasica = 0 'mockado

        locTCEMGAnexo8FundebViewModel.vlReceitaTotalFundeb = 0 'mockado

        locTCEMGAnexo8FundebViewModel.vlLegalMinimo = 0 'mockado

        locTCEMGAnexo8FundebViewModel.vlTotalAplicado = 0 'mockado

        Return locTCEMGAnexo8FundebViewModel

    End Function

End Class
