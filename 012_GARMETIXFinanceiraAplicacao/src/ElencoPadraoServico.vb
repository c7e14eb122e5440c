' Reads, looks up and adds ElencoPadrao records, mapping between the domain type and
' ElencoPadraoViewModel with AutoMapper. As in the agency service, the provider, factory and DAO
' are Shared, so a mock-mode constructor switches the DAO for every instance and Dispose disposes
' that shared DAO. Consultar opens an interactive lookup screen built from the DAO's SQL instead
' of returning query results directly.
Imports AutoMapper
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports System.Configuration
Imports System.Reflection

Public Class ElencoPadraoServico
    Implements IElencoPadraoServico

    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared elencoPadraoDao As IElencoPadraoDAO = factory.ElencoPadraoDAO

#Region "Construtor"

    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If dataProviderMock Then
            ' Replaces the shared provider, factory and DAO with those named by the
            ' DataProviderMock setting in the executing assembly's config file.
            provider = ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            elencoPadraoDao = factory.ElencoPadraoDAO
        End If

        Aplicacao.AutoMapperConfig.InicializarAutoMapperElencoPadrao()
    End Sub

#End Region

#Region "Dispose"

    Public Sub Dispose() Implements IDisposable.Dispose
        elencoPadraoDao.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region "Métodos Públicos"

    Public Function Obter(parCodigo As Integer, parDataBasePPA As DAODatabase) As ElencoPadraoViewModel Implements IElencoPadraoServico.Obter
        Return Mapper.Map(Of Dominio.ElencoPadrao, ElencoPadraoViewModel)(elencoPadraoDao.Obter(parCodigo, parDataBasePPA))
    End Function

    Public Function Consultar(parDataBasePPA As DAODatabase) As ElencoPadraoViewModel Implements IElencoPadraoServico.Consultar

        Dim lElencoPadraoViewModel As New ElencoPadraoViewModel

        ' The lookup screen fills lElencoPadraoViewModel with the chosen row; the order, header
        ' and width strings are space-separated and line up column by column, with four headers
        ' against four widths.
        If Not PesquisaTabela.fugExecutaTelaConsulta(Of ElencoPadraoViewModel)(
            parParametros:=New ParametroPesquisaTabela(parConnect:=parDataBasePPA.Connect,
                                                    parSQL:=elencoPadraoDao.ObterSQLConsulta, parTitulacao:=ParametrosSistema.DescricaoElencoPadrao,
                                                    parNomeTabela:="PPAElencoPadraoTC", parOrdemSQL:="Codigo NivelContabil @Descricao UltimoNivel",
                                                    parOrdemView:="Codigo Descricao", parCabecalhoView:="[Código] [Descrição Nível Contábil] [Descrição Elenco Padrão TC] [Último Nível]",
                                                    parTamanhoColuna:="7 20 55 12", parTamanhoTela:=8000),
                                                    parRetorno:=lElencoPadraoViewModel) Then
            ' When the lookup reports False, the caller gets Nothing rather than the empty view
            ' model.
            Return Nothing
        End If

        Return lElencoPadraoViewModel

    End Function

    Public Function ObterTodos(parDataBasePPA As DAODatabase) As List(Of ElencoPadraoViewModel) Implements IElencoPadraoServico.ObterTodos

        Dim lstElenco = elencoPadraoDao.ObterTodos(parDataBasePPA)
        Dim lstElencoViewModel As New List(Of ElencoPadraoViewModel)

        ' A Nothing result from the DAO yields an empty list rather than Nothing.
        If lstElenco IsNot Nothing Then
            For Each lElenco In lstElenco
                lstElencoViewModel.Add(Mapper.Map(Of Dominio.ElencoPadrao, ElencoPadraoViewModel)(lElenco))
            Next
        End If

        Return lstElencoViewModel
    End Function

    Public Function Adicionar(parElenco As ElencoPadraoViewModel, parDataBasePPA As DAODatabase) As Boolean Implements IElencoPadraoServico.Adicionar

        Dim elenco = Mapper.Map(Of ElencoPadraoViewModel, Dominio.ElencoPadrao)(parElenco)

        ' Unlike the agency service, this validation runs whatever the provider is.
        If Not elenco.EhValido Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(elenco.Erros)
        End If

        ' The DAO's own success flag is returned directly.
        Return elencoPadraoDao.Adicionar(elenco, parDataBasePPA)

    End Function

#End Region

End Class
