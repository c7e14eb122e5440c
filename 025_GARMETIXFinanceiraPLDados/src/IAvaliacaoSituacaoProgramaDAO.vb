' Declares the data-access contract for AvaliacaoSituacaoPrograma records: add, update, remove,
' fetch by id, lookup by exercise, date and program, and the latest evaluation for an exercise and
' program. Each call receives the DAODatabase to use, and implementations are IDisposable.
Imports System
Imports GARMETIX.Financeira.PL.Dominio
Imports VBLibrary
Imports SULibrary

Public Interface IAvaliacaoSituacaoProgramaDAO
    Inherits IDisposable

    Function Adicionar(obj As GARMETIX.Financeira.PL.Dominio.AvaliacaoSituacaoPrograma, parDataBasePPA As VBLibrary.DAODatabase) As Boolean
    Function Atualizar(obj As GARMETIX.Financeira.PL.Dominio.AvaliacaoSituacaoPrograma, parDataBasePPA As VBLibrary.DAODatabase) As Boolean
    Function Remover(id As Integer, parDatabasePPA As DAODatabase) As Boolean
    Function ObterporID(parid As Integer, parDataBasePPA As VBLibrary.DAODatabase) As GARMETIX.Financeira.PL.Dominio.AvaliacaoSituacaoPrograma
    Function Obter(parExercicio As Short, parData As Date, parPrograma As Integer, parDataBasePPA As VBLibrary.DAODatabase) As GARMETIX.Financeira.PL.Dominio.AvaliacaoSituacaoPrograma
    ''' <summary>
    ''' Returns the whole AvaliacaoSituacaoPrograma record rather than a bare Date.
    ''' </summary>
    Function ObterUltimaDataAvaliacao(parExercicio As Short, parPrograma As Integer, parDataBasePPA As VBLibrary.DAODatabase) As GARMETIX.Financeira.PL.Dominio.AvaliacaoSituacaoPrograma
    ''' <summary>
    ''' Takes no key at all, so its deletion applies across the database passed in rather than to a
    ''' single program.
    ''' </summary>
    Function DeletarSituacaoSemAvaliacao(parDataBasePPA As VBLibrary.DAODatabase) As Boolean

End Interface
