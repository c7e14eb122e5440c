' Builds the model for the chronological-order-break payment report. GerarRelatorio starts from
' the fixed metadata in ObterInformacoesRelatorio and copies the caller's filters onto it. It then
' asks the DAO for the logo path and calls ObterLancamentos, which fetches DTOs from the DAO and
' maps each one to a view model. The provider, factory and DAO are Shared fields, so all instances
' use one DAO object. The constructor must run before any mapping, because it registers the
' AutoMapper configuration.
Imports GARMETIX.Financeira.FM.Dados
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Utils

Imports VBLibrary
Imports AutoMapper

''' <summary>
''' Classe de servicos de aplicação para o Relatório de Quebra de Ordem Cronológica
''' </summary>
''' <remarks></remarks>
Public Class RelatorioQuebraOrdemCronologicaServico
    Implements IRelatorioQuebraOrdemCronologicaServico

    ''' <summary>
    ''' Default provider key. The constructor overwrites it when the mock flag is set, and the
    ''' change is seen by every instance because the field is Shared.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    ''' <summary>
    ''' One DAO object serves all instances, so Dispose on any instance acts on this same object.
    ''' </summary>
    Private Shared RelatorioQuebraOrdemCronologicaDao As IRelatorioQuebraOrdemCronologicaDao = factory.RelatorioQuebraOrdemCronologicaDao

    ''' <summary>
    ''' Dispose de objetos.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        RelatorioQuebraOrdemCronologicaDao.Dispose()
    End Sub

    ''' <summary>
    ''' Standard dispose entry point. It routes through the overridable Dispose(True) and then tells
    ''' the GC that no finalizer call is needed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Construtor.
    ''' </summary>
    ''' <param name="dataProviderMock">Mock para os testes</param>
    ''' <remarks></remarks>
    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If dataProviderMock Then
            ' Reads the "DataProviderMock" setting from the config file of the executing assembly.
            ' If that key is absent, Settings returns Nothing and reading Value raises an
            ' exception.
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            RelatorioQuebraOrdemCronologicaDao = factory.RelatorioQuebraOrdemCronologicaDao
        End If

        ' Runs on every construction. It must happen before ObterLancamentos calls Mapper.Map, or
        ' the DTO-to-view-model mapping is not configured.
        AutoMapperConfig.InicializarAutoMapperRelatorioQuebraOrdemCronologica()
    End Sub

    ''' <summary>
    '''Obter os Lancamentos da Quebra Ordem Cronologica em Pagamento.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ObterLancamentos(parListacdUnidadeGestora As String, parFonteRecurso As Integer, parCodigoAplicacao As Integer, parcdOrdemCronologica As Integer, parDataIncial As DateTime, parDataFinal As DateTime, parPrefixoPPA As String, parDatabasePPA As DAODatabase, parDatabaseCPC As DAODatabase, parDatabaseMvto As DAODatabase) As ICollection(Of RelatorioQuebraOrdemCronologicaLancamentoViewModel) Implements IRelatorioQuebraOrdemCronologicaServico.ObterLancamentos

        ' Stays 0 when parcdOrdemCronologica is 0 or negative, and that 0 is what the DAO receives
        ' as the order id. For example, code 0 passes id 0, while code 5 passes the Id of the
        ' published order with code 5.
        Dim idOrdemCronologica As Integer
        If parcdOrdemCronologica > 0 Then
            'Obter o Id da ordem cronologica
            Dim servicoOrdemCronologica As New GARMETIX.Financeira.FM.Aplicacao.OrdemCronologicaServico(False)
            idOrdemCronologica = servicoOrdemCronologica.ObterPublicadaPorCodigo(parListacdUnidadeGestora, parcdOrdemCronologica, parDatabasePPA).Id
        End If

        Dim listaRetorno As New List(Of RelatorioQuebraOrdemCronologicaLancamentoViewModel)

        ' The DAO applies every filter. Only the movement database is handed to it here, while the
        ' PPA database was used only for the order lookup above.
        Dim listaDominio As List(Of RelatorioQuebraOrdemCronologicaDTO) = RelatorioQuebraOrdemCronologicaDao.ObterTodos(parListacdUnidadeGestora,
                                                                                                                        parFonteRecurso,
                                                                                                                        parCodigoAplicacao,
                                                                                                                        parDataIncial,
                                                                                                                        parDataFinal,
                                                                                                                        parPrefixoPPA,
                                                                                                                        idOrdemCronologica,
                                                                                                                        parDatabaseMvto)
        ' Maps each DTO one-to-one and keeps the DAO's order. An empty query result gives an empty
        ' list rather than Nothing.
        For Each dto In listaDominio
            listaRetorno.Add(Mapper.Map(Of RelatorioQuebraOrdemCronologicaDTO, RelatorioQuebraOrdemCronologicaLancamentoViewModel)(dto))
        Next

        Return listaRetorno

    End Function


    ''' <summary>
    ''' Obter as informações do Relatório de Quebra de Ordem Cronológica.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ObterInformacoesRelatorio() As RelatorioQuebraOrdemCronologicaViewModel Implements IRelatorioQuebraOrdemCronologicaServico.ObterInformacoesRelatorio

        Dim relatorio As New RelatorioQuebraOrdemCronologicaViewModel
        ' Report code 2001 is the key GerarRelatorio passes to ObterCaminhoFigura, so changing it
        ' changes which image path is looked up.
        relatorio.cdRelatorio = 2001
        relatorio.dsSistema = "STCETIL"
        relatorio.dsTitulo = "Quebra de Ordem Cronológica de Pagamento"
        relatorio.dsSubTitulo = "Fluxo Monetário"
        relatorio.dsNomeFisico = "Relatorio-Quebra-Ordem-Cronologica.mrt"
        Return relatorio
    End Function


    ''' <summary>
    ''' Gerar Relatório de Quebra de Ordem Cronológica.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GerarRelatorio(parUnidadeGestora As String, parListacdUnidadeGestora As String, parFonteRecurso As Integer, parCodigoAplicacao As Integer, parcdOrdemCronologica As Integer, parDataInicial As Date, parDataFinal As Date, parPrefixoPPA As String, parDatabasePPA As DAODatabase, parDatabaseCPC As DAODatabase, parDatabaseMvto As DAODatabase, parDatabaseST As DAODatabase) As RelatorioQuebraOrdemCronologicaViewModel Implements IRelatorioQuebraOrdemCronologicaServico.GerarRelatorio

        ' Metadata must be loaded first, because the logo lookup below reads relatorio.cdRelatorio
        ' from it.
        Dim relatorio As RelatorioQuebraOrdemCronologicaViewModel = ObterInformacoesRelatorio()

        relatorio.dtDataInicial = parDataInicial
        relatorio.dtDataFinal = parDataFinal
        relatorio.cdFonteRecurso = parFonteRecurso
        relatorio.cdCodigoAplicacao = parCodigoAplicacao
        relatorio.cdOrdemCronologica = parcdOrdemCronologica
        relatorio.dsUnidadeGestora = parUnidadeGestora
        ' The image path comes from the ST database, separate from the databases used for the
        ' entries.
        relatorio.dsCaminhoFigura = RelatorioQuebraOrdemCronologicaDao.ObterCaminhoFigura(relatorio.cdRelatorio, parDatabaseST)

        'Adicionar os Lançamentos
        relatorio.listaLancamentos = ObterLancamentos(parListacdUnidadeGestora, parFonteRecurso, parCodigoAplicacao, parcdOrdemCronologica, parDataInicial, parDataFinal, parPrefixoPPA, parDatabasePPA, parDatabaseCPC, parDatabaseMvto)

        Return relatorio
    End Function

End Class
