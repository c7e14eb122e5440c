' Read contract for building a budget-change submission keyed by one IdFundamentoLegal: a single
' principal record plus lists of detail rows. Each method states which database handle it reads,
' so callers must hold both the PA and the Mvto connections. Because it inherits IDisposable,
' implementations should be disposed after use.
Imports JALTENOR.CP.Dominio
Imports System.Collections.Generic
Imports System

Public Interface IAlteracaoOrcamentariaWebServiceDAO
    Inherits IDisposable

    ''' <summary>
    ''' Reads from the PA database, as do ObterDadosArquivo and ObterDadosPublicidade; the other
    ''' four queries take the Mvto database instead.
    ''' </summary>
    Function ObterDadosAlteracaoOrcamentariaPrincipal(ByVal IdFundamentoLegal As Integer, ByVal parDataBasePA As VBLibrary.DAODatabase) As AlteracaoOrcamentariaEnvioDTO
    Function ObterDadosAlteracaoOrcamentaria(ByVal IdFundamentoLegal As Integer, ByVal parDataBaseMvto As VBLibrary.DAODatabase) As List(Of AlteracaoOrcamentariaDTO)
    Function ObterDadosArquivo(ByVal IdFundamentoLegal As Integer, ByVal parDataBasePA As VBLibrary.DAODatabase) As List(Of ArquivoDTO)
    Function ObterDadosFonteRecurso(ByVal IdFundamentoLegal As Integer, ByVal parDataBaseMvto As VBLibrary.DAODatabase) As List(Of FonteRecursoDTO)
    Function ObterDadosProjetoAtividade(ByVal IdFundamentoLegal As Integer, ByVal parDataBaseMvto As VBLibrary.DAODatabase) As List(Of ProjetoAtividadeDTO)
    Function ObterDadosPublicidade(ByVal IdFundamentoLegal As Integer, ByVal parDataBasePA As VBLibrary.DAODatabase) As List(Of PublicidadeDTO)
    Function ObterDadosUnidadeOrcamentaria(ByVal IdFundamentoLegal As Integer, ByVal parDataBaseMvto As VBLibrary.DAODatabase) As List(Of UnidadeOrcamentariaDTO)

End Interface
