' Reads a multiyear plan for one parIdFundamentoLegal from the PPA database as a hierarchy:
' programs, then actions per program, then physical targets per action. It also reads hearings,
' files and publicity.
Imports JALTENOR.CP.Dominio
Imports System.Collections.Generic
Imports System
Public Interface IPlanoPluriAnualWebServiceDAO
    Inherits IDisposable

    Function ObterDadosPlanoPluriAnualPrincipal(ByVal parIdFundamentoLegal As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As PlanoPluriAnualDTO

    Function ObterDadosAudiencia(ByVal parIdFundamentoLegal As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As List(Of AudienciaDTO)

    Function ObterDadosProgramaPlanoPluriAnual(ByVal parIdFundamentoLegal As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As List(Of ProgramaPPADTO)

    ''' <summary>
    ''' Takes parCdPrograma, so actions are fetched one program at a time.
    ''' </summary>
    Function ObterDadosAcaoPlanoPluriAnual(ByVal parIdFundamentoLegal As Integer, ByVal parCdPrograma As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As List(Of AcaoPlanoPluriAnualDTO)

    ''' <summary>
    ''' Takes a whole AcaoPlanoPluriAnualDTO rather than a code, so the caller passes an action
    ''' obtained from ObterDadosAcaoPlanoPluriAnual.
    ''' </summary>
    Function ObterDadosMetaFisicaAcao(ByVal parIdFundamentoLegal As Integer, ByVal parAcaoPlanoPluriAnualDTO As AcaoPlanoPluriAnualDTO, ByVal parDataBasePPA As VBLibrary.DAODatabase) As List(Of MetaFisicaAcaoDTO)

    Function ObterDadosArquivo(ByVal parIdFundamentoLegal As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As List(Of ArquivoDTO)

    Function ObterDadosPublicidade(ByVal parIdFundamentoLegal As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As List(Of PublicidadeDTO)


End Interface
