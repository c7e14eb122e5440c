' Reads an annual budget-law submission keyed by parIdFundamentoLegal: the main record, hearings,
' units, revenue forecasts, projects, fund sources, files and publicity. The work is split between
' the Mvto and PPA database handles.
Imports JALTENOR.CP.Dominio
Imports System.Collections.Generic
Imports System
Public Interface ILOALeiOrcamentariaAnualWebServiceDAO
    Inherits IDisposable

    Function ObterDadosLOALeiOrcamentariaAnual(ByVal parIdFundamentoLegal As Integer, ByVal parDataBaseMvto As VBLibrary.DAODatabase) As LOALeiOrcamentariaAnualDTO

    ''' <summary>
    ''' Hearings, files and publicity read from the PPA handle; the main record, units, revenue
    ''' forecasts, projects and fund sources read from Mvto.
    ''' </summary>
    Function ObterDadosAudiencia(ByVal parIdFundamentoLegal As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As List(Of AudienciaLOADTO)

    Function ObterDadosUnidadeOrcamentaria(ByVal parIdFundamentoLegal As Integer, ByVal parDataBaseMvto As VBLibrary.DAODatabase) As List(Of UnidadeOrcamentariaDTO)

    Function ObterDadosPrevisaoReceita(ByVal parIdFundamentoLegal As Integer, ByVal parDataBaseMvto As VBLibrary.DAODatabase) As List(Of PrevisaoReceitaDTO)

    ''' <summary>
    ''' The only member without parIdFundamentoLegal, so its result does not depend on which legal
    ''' basis is being sent.
    ''' </summary>
    Function ObterDadosProjetoAtividade(ByVal parDataBaseMvto As VBLibrary.DAODatabase) As List(Of ProjetoAtividadeDTO)

    Function ObterDadosFonteRecurso(ByVal parIdFundamentoLegal As Integer, ByVal parDataBaseMvto As VBLibrary.DAODatabase) As List(Of FonteRecursoLOADTO)

    Function ObterDadosArquivo(ByVal parIdFundamentoLegal As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As List(Of ArquivoDTO)

    Function ObterDadosPublicidade(ByVal parIdFundamentoLegal As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As List(Of PublicidadeDTO)


End Interface
