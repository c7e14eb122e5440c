' Gives the application layer its expense-balance queries. Each method passes its arguments
' unchanged to a shared IQuerySaldoDespesaDao; where the DAO returns a QuerySaldoDespesa,
' AutoMapper converts it to QuerySaldoDespesaViewModel. The DAO comes from a factory keyed by a
' provider string that defaults to "ado.net". Constructing with dataProviderMock True rereads that
' string from the DataProviderMock setting and replaces the shared factory and DAO for all
' instances. Each construction also registers the mappings these conversions rely on.
Imports AutoMapper
Imports GARMETIX.Financeira.Dominio
Imports System.Configuration
Imports GARMETIX.Financeira.Dados

Public Class QuerySaldoDespesaServico
    Implements IQuerySaldoDespesaServico

#Region "Declarações"
    ''' <summary>
    ''' Public and Shared, so any code can read or reassign the provider, factory and DAO. A change
    ''' made by one instance's constructor is seen by every other instance.
    ''' </summary>
    Public Shared provider As String = "ado.net"
    Public Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Public Shared querySaldoDespesaDao As IQuerySaldoDespesaDao = factory.QuerySaldoDespesaDao

#End Region 'Declarações

#Region "Construtores"
    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            ' Opens the configuration file of the executing assembly and takes the provider name
            ' from its DataProviderMock app setting.
            provider = ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value()
            factory = DaoFactories.GetFactory(provider)
            querySaldoDespesaDao = factory.QuerySaldoDespesaDao
        End If
        ' Runs whether or not the mock provider was chosen.
        AutoMapperConfig.InicializarAutoMapperQuerySaldoDespesa()
    End Sub
#End Region 'Construtores

#Region "ObterSaldo"
    Function ObterSaldo(cdUnidadeGestora As Short, cdDespesa As Integer, DeJanAteMesDtMovimento As Integer, dB As VBLibrary.DAODatabase) As Decimal Implements IQuerySaldoDespesaServico.ObterSaldo
        ' Returns the DAO's Decimal as it is; no mapping is involved, unlike the other lookups in
        ' this class.
        Return querySaldoDespesaDao.ObterSaldo(cdUnidadeGestora, cdDespesa, DeJanAteMesDtMovimento, dB)
    End Function
#End Region  'ObterSaldo

#Region "ObterSaldoDespesa"
    ''' <summary>
    ''' Obtém o saldo disponível da despesa, de acordo com os parâmetros informados.
    ''' </summary>
    ''' <param name="TipoOperacao">Se é operação de crédito ou operação de descrédito e se está ou não em dia redistributivo (TipoOperacaoAcertoEnum.EhDescredito (= 1) | TipoOperacaoAcertoEnum.EhDiaRedistributivo (= 512))</param>
    ''' <param name="prefeitura">Código da Prefeitura</param>
    ''' <param name="cdUnidadeGestora">Código da Unidade Gestora</param>
    ''' <param name="cdDespesa">Código da Despesa</param>
    ''' <param name="dtMovimento">Data do Movimento</param>
    ''' <param name="dB">Base de Dados de Movimento</param>
    Public Function ObterSaldoDespesa(TipoOperacao As Short, prefeitura As String, cdUnidadeGestora As Short, cdDespesa As Integer, dtMovimento As Date, dB As VBLibrary.DAODatabase) As QuerySaldoDespesaViewModel Implements IQuerySaldoDespesaServico.ObterSaldoDespesa
        Dim DMSaldo As QuerySaldoDespesa
        Dim ViewSaldo As QuerySaldoDespesaViewModel

        ' TipoOperacao is passed through untouched, so combining the flags described above is the
        ' caller's job. For example, 1 Or 512 = 513 marks a descrédito operation on a
        ' redistributive day.
        DMSaldo = querySaldoDespesaDao.ObterSaldoDespesa(TipoOperacao, prefeitura, cdUnidadeGestora, cdDespesa, dtMovimento, dB)
        ViewSaldo = Mapper.Map(Of QuerySaldoDespesa, QuerySaldoDespesaViewModel)(DMSaldo)

        Return ViewSaldo

    End Function
#End Region 'ObterSaldoDespesa

#Region "ObterSomaSaldoDotacao"
    ''' <summary>
    ''' Obtém o saldo disponível da despesa principal.
    ''' </summary>
    ''' <param name="cdUnidadeGestora">Código da Unidade Gestora</param>
    ''' <param name="cdDespesa">Código da Despesa</param>
    ''' <param name="dB">Base de Dados de Movimento</param>
    Public Function ObterSomaSaldoDotacao(cdUnidadeGestora As Short, cdDespesa As Integer, dB As VBLibrary.DAODatabase) As QuerySaldoDespesaViewModel Implements IQuerySaldoDespesaServico.ObterSomaSaldoDotacao
        Dim DMSaldo As QuerySaldoDespesa
        Dim ViewSaldo As QuerySaldoDespesaViewModel

        ' No movement date is passed here, unlike ObterSaldoDespesa, so any choice of period is
        ' left to the DAO.
        DMSaldo = querySaldoDespesaDao.ObterSomaSaldoDotacao(cdUnidadeGestora, cdDespesa, dB)
        ViewSaldo = Mapper.Map(Of QuerySaldoDespesa, QuerySaldoDespesaViewModel)(DMSaldo)

        Return ViewSaldo

    End Function
#End Region 'ObterSomaSaldoDotacao

#Region "Retornar valor bloqueado"

    Public Function RetornaValorBloqueado(parCdUnidadeGestora As Short, parnrSequenciaBloqueio As Integer, parEnuHistoricoPadrao As Integer, parBd As VBLibrary.DAODatabase) As QuerySaldoDespesaViewModel Implements IQuerySaldoDespesaServico.RetornaValorBloqueado

        Dim DMSaldo As QuerySaldoDespesa
        Dim ViewSaldo As QuerySaldoDespesaViewModel

        ' Looks up by unit gestora, block sequence number and standard history code. The DAO's
        ' result is mapped to the same balance view model the other queries use.
        DMSaldo = querySaldoDespesaDao.RetornaValorBloqueado(parCdUnidadeGestora, parnrSequenciaBloqueio, parEnuHistoricoPadrao, parBd)
        ViewSaldo = Mapper.Map(Of QuerySaldoDespesa, QuerySaldoDespesaViewModel)(DMSaldo)

        Return ViewSaldo

    End Function

#End Region 'Retornar valor bloqueado

#Region "UC0776- CalculaSaldoDespesaFuturo"
    Public Function CalculaSaldoDespesaFuturo(parCdUG As Integer, parCdDespesaPrincipal As Integer, parCdDespesaSecundaria As Integer,
        pardtMovimento As Date, parVlMovimento As Decimal, parVlReservado As Decimal, parMostrarMensagem As Boolean,
        parDb As VBLibrary.DAODatabase,
        Optional ByRef parMensagemRetorno As String = "") As Boolean Implements IQuerySaldoDespesaServico.CalculaSaldoDespesaFuturo

        ' parMensagemRetorno is passed ByRef, so any message the DAO writes reaches the caller.
        ' parMostrarMensagem is forwarded as it is, and the Boolean result comes straight from the
        ' DAO.
        Return querySaldoDespesaDao.CalculaSaldoDespesaFuturo(parCdUG, parCdDespesaPrincipal, parCdDespesaSecundaria, pardtMovimento, parVlMovimento, parVlReservado, parMostrarMensagem, parDb, parMensagemRetorno)

    End Function
#End Region 'UC0776 - CalculaSaldoDespesaFuturo


#Region "UC0790 - ObterSaldoPorEmpenho"
    Function ObterSaldoPorEmpenho(parCdUnidadeGestora As Short, pardtAnoEmissao As Short, parnrEmpenho As String, parnrSequenciaSubempenho As Integer, parDtMovimento As Date, parBd As VBLibrary.DAODatabase) As QuerySaldoDespesaViewModel Implements IQuerySaldoDespesaServico.ObterSaldoPorEmpenho
        Dim DMSaldo As QuerySaldoDespesa
        Dim ViewSaldo As QuerySaldoDespesaViewModel

        ' Keyed by commitment year, commitment number and sub-commitment sequence, plus a movement
        ' date; the result is mapped like the other balance queries.
        DMSaldo = querySaldoDespesaDao.ObterSaldoPorEmpenho(parCdUnidadeGestora, pardtAnoEmissao, parnrEmpenho, parnrSequenciaSubempenho, parDtMovimento, parBd)
        ViewSaldo = Mapper.Map(Of QuerySaldoDespesa, QuerySaldoDespesaViewModel)(DMSaldo)

        Return ViewSaldo
    End Function
#End Region 'UC0790 - ObterSaldoPorEmpenho


#Region "Destrutores"
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposes the shared DAO that every instance uses through querySaldoDespesaDao.
        querySaldoDespesaDao.Dispose()
        GC.SuppressFinalize(Me)
    End Sub
#End Region 'Destrutores
End Class
