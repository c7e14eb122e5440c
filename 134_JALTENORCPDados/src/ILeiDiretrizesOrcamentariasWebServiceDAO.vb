' Reads everything for one budget-guidelines submission. Every method takes the same
' ParametrosLdoDTO and the PA database handle, so one parameter object and one connection serve
' the whole set. They return the main record plus lists of actions, priority targets, fiscal
' targets, description tables, constant values, asset sales and how that money is used, revenue
' waivers and their compensation, contingent liabilities, documents, publicity and hearings.
Imports System
Imports JALTENOR.CP.Dominio
Imports System.Collections.Generic

Public Interface ILeiDiretrizesOrcamentariasWebServiceDAO
    Inherits IDisposable

    ''' <summary>
    ''' The only member that returns a single DTO; every other member returns a list.
    ''' </summary>
    Function ObterDadosLeiDiretrizesOrcamentariasPrincipal(ByVal parametros As ParametrosLdoDTO, ByVal parDataBasePA As VBLibrary.DAODatabase) As LeiDiretrizOrcamentariaDTO
    Function ObterDadosAcao(ByVal parametros As ParametrosLdoDTO, ByVal parDataBasePA As VBLibrary.DAODatabase) As List(Of AcaoLdoDTO)
    Function ObterDadosMetaPrioridade(ByVal parametros As ParametrosLdoDTO, ByVal parDataBasePA As VBLibrary.DAODatabase) As List(Of MetaPrioridadeDTO)
    Function ObterDadosMetaFiscal(ByVal parametros As ParametrosLdoDTO, ByVal parDataBasePA As VBLibrary.DAODatabase) As List(Of MetaFiscalDTO)
    Function ObterDadosTabelaDescricao(ByVal parametros As ParametrosLdoDTO, ByVal parDataBasePA As VBLibrary.DAODatabase) As List(Of TabelaDescricaoDTO)
    ''' <summary>
    ''' Returns MetaFiscalDTO like ObterDadosMetaFiscal, so constant-value rows share the
    ''' fiscal-target shape.
    ''' </summary>
    Function ObterDadosValorConstante(ByVal parametros As ParametrosLdoDTO, ByVal parDataBasePA As VBLibrary.DAODatabase) As List(Of MetaFiscalDTO)
    Function ObterDadosAlienacaoAtivo(ByVal parametros As ParametrosLdoDTO, ByVal parDataBasePA As VBLibrary.DAODatabase) As List(Of AlienacaoBemDTO)
    Function ObterDadosAplicacaoAlienacaoAtivo(ByVal parametros As ParametrosLdoDTO, ByVal parDataBasePA As VBLibrary.DAODatabase) As List(Of AplicacaoAlienacaoAtivoDTO)
    Function ObterDadosRenunciaReceita(ByVal parametros As ParametrosLdoDTO, ByVal parDataBasePA As VBLibrary.DAODatabase) As List(Of RenunciaReceitaDTO)
    Function ObterDadosCompensacaoRenunciaReceita(ByVal parametros As ParametrosLdoDTO, ByVal parDataBasePA As VBLibrary.DAODatabase) As List(Of CompensacaoRenunciaReceitaDTO)
    Function ObterDadosPassivoContingente(ByVal parametros As ParametrosLdoDTO, ByVal parDataBasePA As VBLibrary.DAODatabase) As List(Of PassivoContingenteDTO)
    ''' <summary>
    ''' Documents come back as ArquivoDTO, the same type the budget-change, annual-law and
    ''' multiyear-plan DAOs use for files.
    ''' </summary>
    Function ObterDadosDocumento(ByVal parametros As ParametrosLdoDTO, ByVal parDataBasePA As VBLibrary.DAODatabase) As List(Of ArquivoDTO)
    Function ObterDadosPublicidade(ByVal parametros As ParametrosLdoDTO, ByVal parDataBasePA As VBLibrary.DAODatabase) As List(Of PublicidadeLdoDTO)
    Function ObterDadosAudiencia(ByVal parametros As ParametrosLdoDTO, ByVal parDataBasePA As VBLibrary.DAODatabase) As List(Of AudienciaLdoDTO)

End Interface
