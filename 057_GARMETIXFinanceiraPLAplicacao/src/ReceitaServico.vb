' Service for Receita records that reads revenues, balances and forecasts through a shared DAO and
' returns AutoMapper view models. The constructor chooses the DAO, taking it from the
' DataProviderMock app setting in mock mode, and registers the Receita maps.
' ConsultaPrevisaoReceita does more than map: it has the DAO turn a list of forecasts into SQL,
' shows that SQL in the PesquisaTabela lookup screen, and returns the caller's own list entry that
' matches the chosen row.
Imports VBLibrary
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.PL.Dados
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports System.Collections.Generic
Imports GARMETIX.Financeira.Utils
Imports System

Public Class ReceitaServico
    Implements IReceitaServico


#Region "Construtor"

    ''' <summary>
    ''' These fields are Shared, so a mock-mode construction replaces them for every existing and
    ''' future instance.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared receitaDao As IReceitaDao = factory.ReceitaDao

    Public Sub New(Optional dataProviderMock As Boolean = False)

        If dataProviderMock Then
            Dim config As Configuration.Configuration = Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location)
            provider = config.AppSettings.Settings("DataProviderMock").Value

            factory = DaoFactories.GetFactory(provider)
            receitaDao = factory.ReceitaDao
        End If

        ' Registered on each construction, so the maps exist before any of the Map calls below
        ' run.
        AutoMapperConfig.InicializarAutoMapperReceita()
    End Sub
    ''' <summary>
    ''' Disposes the shared DAO, which all instances use.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        receitaDao.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region "Receita"

    Public Function ObterReceita(cdReceita As Integer, cdUnidadeGestora As Integer, db As VBLibrary.DAODatabase) As ReceitaViewModel Implements IReceitaServico.ObterReceita
        Return AutoMapper.Mapper.Map(Of Receita, ReceitaViewModel)(receitaDao.ObterReceita(cdReceita, cdUnidadeGestora, db))
    End Function

    Public Function ObterPrevisaoReceita(parcdReceita As Integer, parcdUnidadeGestora As Integer, pardtMovimento As Date, parDatabaseMovto As DAODatabase) As System.Collections.Generic.ICollection(Of ReceitaViewModel) Implements IReceitaServico.ObterPrevisaoReceita
        Dim listaReceita As ICollection(Of Receita) = receitaDao.ObterPrevisaoReceita(parcdReceita, parcdUnidadeGestora, pardtMovimento, parDatabaseMovto)
        Dim listaReceitaViewModel As New List(Of ReceitaViewModel)

        ' The Nothing check turns a missing DAO result into an empty list instead of letting For
        ' Each fail.
        If (Not listaReceita Is Nothing) Then
            For Each objReceita In listaReceita
                listaReceitaViewModel.Add(AutoMapper.Mapper.Map(Of Receita, ReceitaViewModel)(objReceita))
            Next
        End If

        Return listaReceitaViewModel
    End Function

    Public Function ObterSaldoReceita(cdReceita As Integer, cdUnidadeGestora As Integer, nrSequencia As Integer, ByVal db As VBLibrary.DAODatabase) As ReceitaViewModel Implements IReceitaServico.ObterSaldoReceita
        Return AutoMapper.Mapper.Map(Of Receita, ReceitaViewModel)(receitaDao.ObterSaldoReceita(cdReceita, cdUnidadeGestora, nrSequencia, db))
    End Function
    Public Function ObterSaldoAcumuladoReceita(cdReceita As Integer, dtMovimento As Date, ByVal db As VBLibrary.DAODatabase) As ReceitaViewModel Implements IReceitaServico.ObterSaldoAcumuladoReceita
        Return AutoMapper.Mapper.Map(Of Receita, ReceitaViewModel)(receitaDao.ObterSaldoAcumuladoReceita(cdReceita, dtMovimento, db))
    End Function
    Public Function ObterSaldoAcumuladoPosReceita(cdReceita As Integer, ByVal db As VBLibrary.DAODatabase) As ReceitaViewModel Implements IReceitaServico.ObterSaldoAcumuladoPosReceita
        Return AutoMapper.Mapper.Map(Of Receita, ReceitaViewModel)(receitaDao.ObterSaldoAcumuladoPosReceita(cdReceita, db))
    End Function
    ''' <summary>
    ''' Returns the element of parLista whose CdHistoricoSistema equals the one held by
    ''' resPrevisaoReceita after the lookup. It returns Nothing when the screen returns False or
    ''' when no element matches; if several elements share the code, the first one wins. The mapped
    ''' entity list is used only to build the SQL.
    ''' </summary>
    Public Function ConsultaPrevisaoReceita(parLista As ICollection(Of ReceitaViewModel), parDataBasePPA As DAODatabase) As ReceitaViewModel Implements IReceitaServico.ConsultaPrevisaoReceita
        Dim resPrevisaoReceita As New ReceitaViewModel
        Dim lstPrevisaoReceita As New List(Of Receita)

        For Each previsaoReceitaViewModel In parLista
            lstPrevisaoReceita.Add(AutoMapper.Mapper.Map(Of ReceitaViewModel, Receita)(previsaoReceitaViewModel))
        Next
        ' The four field names, the four bracketed column headers and the four numbers line up by
        ' position. The lookup must fill resPrevisaoReceita.CdHistoricoSistema, because only that
        ' property is compared afterwards.
        If (PesquisaTabela.fugExecutaTelaConsulta(
                                New ParametroPesquisaTabela(parDataBasePPA.Connect, receitaDao.ObterSqlConsultaPrevisaoReceita(lstPrevisaoReceita),
                                                               "Tipo de Previsões Orçamentárias",
                                                               "",
                                                               "cdReceita cdNaturezaReceita @Descricao VlMovimento",
                                                               "CdHistoricoSistema",
                                                               "[Receita] [Natureza da Receita] [Tipo de Previsão] [Valor Previsto]",
                                                               "7 25 26 15",
                                                               7500),
                                resPrevisaoReceita)) Then
            ' Matching by CdHistoricoSistema hands back the caller's complete instance rather than
            ' resPrevisaoReceita, which the lookup fills only partly.
            For Each PrevisaoReceitaViewModel In parLista
                If PrevisaoReceitaViewModel.CdHistoricoSistema = resPrevisaoReceita.CdHistoricoSistema Then
                    Return PrevisaoReceitaViewModel
                End If
            Next
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Same Nothing-safe copy as ObterPrevisaoReceita, keyed by the nature id.
    ''' </summary>
    Public Function ObterPorNatureza(parIdNaturezaReceita As Integer, parDataBaseMovto As DAODatabase) As ICollection(Of ReceitaViewModel) Implements IReceitaServico.ObterPorNatureza
        Dim listaReceita As ICollection(Of Receita) = receitaDao.ObterPorNatureza(parIdNaturezaReceita, parDataBaseMovto)
        Dim listaReceitaViewModel As New List(Of ReceitaViewModel)

        If (Not listaReceita Is Nothing) Then
            For Each objReceita In listaReceita
                listaReceitaViewModel.Add(AutoMapper.Mapper.Map(Of Receita, ReceitaViewModel)(objReceita))
            Next
        End If

        Return listaReceitaViewModel
    End Function

#End Region


End Class
