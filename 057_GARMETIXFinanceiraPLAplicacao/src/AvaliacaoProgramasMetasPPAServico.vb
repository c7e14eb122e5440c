' Exposes queries and a bulk insert over PPA program, indicator and action evaluations by
' forwarding each call unchanged to one DAO. Results come back as clsContainer, Boolean or
' Integer. The provider name, factory and DAO live in Shared fields, so all instances use one DAO,
' which starts on the "ado.net" provider. Constructing with dataProviderMock True reads the
' provider name from the DataProviderMock setting of the executing assembly's configuration and
' replaces all three Shared fields for every instance. Each construction also runs the AutoMapper
' setup for program evaluation.
Imports GARMETIX.Financeira.PL.Dados
Imports SULibrary
Imports VBLibrary

Public Class AvaliacaoProgramasMetasPPAServico
    Implements IAvaliacaoProgramasMetasPPAServico

    ''' <summary>
    ''' Shared initializers run once in declaration order, so provider is set before factory and
    ''' factory before the DAO.
    ''' </summary>
    Private Shared provider As String = "ado.net"

    Private Shared factory As Dados.IDaoFactory = Dados.DaoFactories.GetFactory(provider)

    Private Shared avaliacaoProgramaMetaPPADao As Dados.IAvaliacaoProgramasMetasPPADAO = factory.AvaliacaoProgramasMetasPPADAO

    ''' <summary>
    ''' Without the mock flag the constructor leaves the Shared fields as they are, so an earlier
    ''' mock construction stays in effect for later instances.
    ''' </summary>
    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings.Item("DataProviderMock").Value
            factory = Dados.DaoFactories.GetFactory(provider)
            avaliacaoProgramaMetaPPADao = factory.AvaliacaoProgramasMetasPPADAO
        End If
        AutoMapperConfig.InicializarAutoMapperAvaliacaoPrograma()
    End Sub

    ''' <summary>
    ''' Every method below passes its arguments through unchanged, so view names, SQL filters and
    ''' database handles are interpreted only by the DAO.
    ''' </summary>
    Public Function ObterTodosProgramaIndicadores(ByVal parnmView As String, parExercicio As Integer, ByVal parFiltroSQL As String, ByVal parDataBasePPA As DAODatabase) As clsContainer Implements IAvaliacaoProgramasMetasPPAServico.ObterTodosProgramaIndicadores
        Return avaliacaoProgramaMetaPPADao.ObterTodosProgramaIndicadores(parnmView, parExercicio, parFiltroSQL, parDataBasePPA)
    End Function

    Public Function ObterTodasAcoes(ByVal parnmView As String, ByVal parChavePrimaria As Integer, parExercicio As Integer, ByVal parFiltroSQL As String, ByVal parNomeBaseMvto As String, ByVal parDataBasePPA As DAODatabase) As clsContainer Implements IAvaliacaoProgramasMetasPPAServico.ObterTodasAcoes
        Return avaliacaoProgramaMetaPPADao.ObterTodasAcoes(parnmView, parChavePrimaria, parExercicio, parFiltroSQL, parNomeBaseMvto, parDataBasePPA)
    End Function

    Public Function InserirMultiplasAvaliacaoAcao(ByVal parnmView As String, ByVal parChavePrimaria As Integer, parExercicio As Integer, ByVal parDataAvaliacao As Date, ByVal parJustificativa As String, ByVal parProvidencia As String, ByVal parRestricao As String, ByVal parNomeBaseMvto As String, ByVal parDataBasePPA As DAODatabase) As Boolean Implements IAvaliacaoProgramasMetasPPAServico.InserirMultiplasAvaliacaoAcao
        Return avaliacaoProgramaMetaPPADao.InserirMultiplasAvaliacaoAcao(parnmView, parChavePrimaria, parExercicio, parDataAvaliacao, parJustificativa, parProvidencia, parRestricao, parNomeBaseMvto, parDataBasePPA)
    End Function

    Public Function ObterVersaoAtualizadaPPA(ByVal parChavePrimaria As Integer, ByVal parDataBasePPA As DAODatabase) As Integer Implements IAvaliacaoProgramasMetasPPAServico.ObterVersaoAtualizadaPPA
        Return avaliacaoProgramaMetaPPADao.ObterVersaoAtualizadaPPA(parChavePrimaria, parDataBasePPA)
    End Function

    Public Function ObterTodosProgramaIndicadoresRelatorio(ByVal parnmView As String, parExercicio As Integer, ByVal parFiltroSQL As String, ByVal parDataBasePPA As DAODatabase) As clsContainer Implements IAvaliacaoProgramasMetasPPAServico.ObterTodosProgramaIndicadoresRelatorio
        Return avaliacaoProgramaMetaPPADao.ObterTodosProgramaIndicadoresRelatorio(parnmView, parExercicio, parFiltroSQL, parDataBasePPA)
    End Function

    Public Function ObterTodasAcoesRelatorio(ByVal parnmView As String, ByVal parChavePrimaria As Integer, parExercicio As Integer, ByVal parFiltroSQL As String, ByVal parNomeBaseMvto As String, ByVal parDataBasePPA As DAODatabase) As clsContainer Implements IAvaliacaoProgramasMetasPPAServico.ObterTodasAcoesRelatorio
        Return avaliacaoProgramaMetaPPADao.ObterTodasAcoesRelatorio(parnmView, parChavePrimaria, parExercicio, parFiltroSQL, parNomeBaseMvto, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Takes the PPA key as Short, while ObterVersaoAtualizadaPPA takes an Integer, so callers must
    ''' fit the key into the Short range.
    ''' </summary>
    Public Function VerificaPPAAprovado(ByVal parChavePrimaria As Short, ByVal parDataBasePPA As DAODatabase) As Boolean Implements IAvaliacaoProgramasMetasPPAServico.VerificaPPAAprovado
        Return avaliacaoProgramaMetaPPADao.VerificaPPAAprovado(parChavePrimaria, parDataBasePPA)
    End Function

    Public Function ObterAvaliacaoLiquidacaoPPA(parcdUnidadeGestora As Integer, parDespesa As Integer, parView As String, parDatabasePPA As DAODatabase) As clsContainer Implements IAvaliacaoProgramasMetasPPAServico.ObterAvaliacaoLiquidacaoPPA
        Return avaliacaoProgramaMetaPPADao.ObterAvaliacaoLiquidacaoPPA(parcdUnidadeGestora, parDespesa, parView, parDatabasePPA)
    End Function

    Public Function ObterInformacoesVersaoPPA(pardtMovimento As Date, parDataBasePPA As DAODatabase) As clsContainer Implements IAvaliacaoProgramasMetasPPAServico.ObterInformacoesVersaoPPA
        Return avaliacaoProgramaMetaPPADao.ObterInformacoesVersaoPPA(pardtMovimento, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Disposes the DAO held in the Shared field, then suppresses finalization.
    ''' </summary>
    Public Sub Dispose() Implements IAvaliacaoProgramasMetasPPAServico.Dispose
        avaliacaoProgramaMetaPPADao.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

End Class
