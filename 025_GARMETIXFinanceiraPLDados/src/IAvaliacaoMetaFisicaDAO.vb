' Declares the data-access contract for AvaliacaoMetaFisica records: add, update, remove and fetch
' by integer id, plus lookups keyed by the ten integer codes from parExercicio through
' parCdSubFuncao. Every member takes a VBLibrary.DAODatabase, so the caller picks the connection
' on each call and the implementation holds none of its own by contract. The interface inherits
' IDisposable, so whoever obtains an instance is expected to dispose it.
Imports System
Imports GARMETIX.Financeira.PL.Dominio
Imports VBLibrary
Imports SULibrary

Public Interface IAvaliacaoMetaFisicaDAO
    Inherits IDisposable

    ''' <summary>
    ''' Adicionar and Atualizar report the outcome as a Boolean rather than returning the saved
    ''' object, so a caller needing the stored state must read it back through ObterporID or Obter.
    ''' </summary>
    Function Adicionar(obj As GARMETIX.Financeira.PL.Dominio.AvaliacaoMetaFisica, parDataBasePPA As VBLibrary.DAODatabase) As Boolean
    Function Atualizar(obj As GARMETIX.Financeira.PL.Dominio.AvaliacaoMetaFisica, parDataBasePPA As VBLibrary.DAODatabase) As Boolean
    Function Remover(id As Integer, parDatabasePPA As DAODatabase) As Boolean
    Function ObterporID(parid As Integer, parDataBasePPA As VBLibrary.DAODatabase) As GARMETIX.Financeira.PL.Dominio.AvaliacaoMetaFisica

    ''' <summary>
    ''' Uses the same ten-code key as ObterListaAvaliacaoAcoes and returns one Double total for that
    ''' key instead of the records.
    ''' </summary>
    Function ObterSomatorioQuantidadeRealizada(parExercicio As Integer, parCdPrograma As Integer, parCdDestino As Integer, parCdProjetoAtividade As Integer, parCdSubProjetoAtividade As Integer, parCdOrgao As Integer, parCdUnidade As Integer, parCdDepartamento As Integer, parCdFuncao As Integer, parCdSubFuncao As Integer, parDataBasePPA As VBLibrary.DAODatabase) As Double
    Function ObterListaAvaliacaoAcoes(parExercicio As Integer, parCdPrograma As Integer, parCdDestino As Integer, parCdProjetoAtividade As Integer, parCdSubProjetoAtividade As Integer, parCdOrgao As Integer, parCdUnidade As Integer, parCdDepartamento As Integer, parCdFuncao As Integer, parCdSubFuncao As Integer, parDatabasePPA As VBLibrary.DAODatabase) As System.Collections.Generic.ICollection(Of GARMETIX.Financeira.PL.Dominio.AvaliacaoMetaFisica)
    ''' <summary>
    ''' Adds parDataAvaliacao to the ten-code key to select a single evaluation on one date, where
    ''' ObterListaAvaliacaoAcoes returns every record for the key.
    ''' </summary>
    Function Obter(parExercicio As Integer, parCdPrograma As Integer, parCdDestino As Integer, parCdProjetoAtividade As Integer, parCdSubProjetoAtividade As Integer, parCdOrgao As Integer, parCdUnidade As Integer, parCdDepartamento As Integer, parCdFuncao As Integer, parCdSubFuncao As Integer, parDataAvaliacao As Date, parDataBasePPA As VBLibrary.DAODatabase) As GARMETIX.Financeira.PL.Dominio.AvaliacaoMetaFisica
    ''' <summary>
    ''' Overload taking a whole AvaliacaoMetaFisica as the search criteria instead of separate
    ''' codes.
    ''' </summary>
    Function Obter(parAvaliacaoMetaFisica As GARMETIX.Financeira.PL.Dominio.AvaliacaoMetaFisica, parDataBasePPA As VBLibrary.DAODatabase) As GARMETIX.Financeira.PL.Dominio.AvaliacaoMetaFisica
    ''' <summary>
    ''' The view is named by a string and parVersaoAnterior switches the check between versions; the
    ''' answer is only whether matching records exist.
    ''' </summary>
    Function ExisteRegistrosPPAComAvaliacao(parcdChavePrimaria As Integer, parVersao As Integer, parView As String, parVersaoAnterior As Boolean, parDatabasePPA As VBLibrary.DAODatabase) As Boolean

End Interface
