' Reads the parts of a multiyear-plan change for one parIdFundamentoLegal: one principal
' AlteracaoPPADTO, plus lists of programs, actions, physical targets, documents and publicity.
' Every method reads from the same PPA database handle.
Imports JALTENOR.CP.Dominio
Imports System.Collections.Generic
Imports System

Public Interface IAlteracaoPlanoPluriAnualWebServiceDAO
    Inherits IDisposable

    Function ObterDadosAlteracaoPlanoPluriAnualPrincipal(ByVal parIdFundamentoLegal As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As AlteracaoPPADTO
    Function ObterDadosAlteracaoPrograma(ByVal parIdFundamentoLegal As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As List(Of AlteracaoProgramaPPADTO)
    Function ObterDadosAlteracaoAcao(ByVal parIdFundamentoLegal As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As List(Of AlteracaoAcaoPPADTO)
    Function ObterDadosAlteracaoMetaFisicaAcao(ByVal parIdFundamentoLegal As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As List(Of AlteracaoMetaFisicaAcaoPPADTO)
    Function ObterDadosAlteracaoDocumento(ByVal parIdFundamentoLegal As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As List(Of AlteracaoDocumentoPPADTO)
    ''' <summary>
    ''' This signature omits ByVal, but VB defaults to ByVal, so the parameters are still passed by
    ''' value.
    ''' </summary>
    Function ObterDadosAlteracaoPublicidade(parIdFundamentoLegal As Integer, parDataBasePPA As VBLibrary.DAODatabase) As List(Of AlteracaoPublicidadePPADTO)

End Interface
