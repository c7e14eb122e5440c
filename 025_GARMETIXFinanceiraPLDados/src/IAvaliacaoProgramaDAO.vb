' Declares the data-access contract for AvaliacaoPrograma records, keyed by exercise, program and
' indicator. It offers add, update, remove, fetch by id, a dated single lookup, a summed quantity
' and a full list for the same three-part key. Every call receives the DAODatabase to use, and
' implementations are IDisposable.
Imports System
Imports GARMETIX.Financeira.PL.Dominio
Imports VBLibrary
Imports SULibrary

Public Interface IAvaliacaoProgramaDAO
    Inherits IDisposable

    Function Adicionar(obj As GARMETIX.Financeira.PL.Dominio.AvaliacaoPrograma, parDataBasePPA As VBLibrary.DAODatabase) As Boolean
    Function Atualizar(obj As GARMETIX.Financeira.PL.Dominio.AvaliacaoPrograma, parDataBasePPA As VBLibrary.DAODatabase) As Boolean
    Function Remover(id As Integer, parDatabasePPA As DAODatabase) As Boolean
    Function ObterporID(parid As Integer, parDataBasePPA As VBLibrary.DAODatabase) As GARMETIX.Financeira.PL.Dominio.AvaliacaoPrograma
    ''' <summary>
    ''' parExercicio is a Short here but an Integer in ObterSomatorioQuantidadeRealizada and
    ''' ObterListaAvaliacaoPrograma, so a caller sharing one Integer variable must narrow it, which
    ''' fails above 32767.
    ''' </summary>
    Function Obter(parExercicio As Short, parPrograma As Integer, parIndicador As Integer, parDataAvaliacao As Date, parDataBasePPA As VBLibrary.DAODatabase) As GARMETIX.Financeira.PL.Dominio.AvaliacaoPrograma
    ''' <summary>
    ''' Returns a Double total for the exercise, program and indicator rather than individual
    ''' records.
    ''' </summary>
    Function ObterSomatorioQuantidadeRealizada(parExercicio As Integer, parPrograma As Integer, parIndicador As Integer, parDataBasePPA As VBLibrary.DAODatabase) As Double
    Function ObterListaAvaliacaoPrograma(parExercicio As Integer, parPrograma As Integer, parIndicador As Integer, parDatabasePPA As VBLibrary.DAODatabase) As System.Collections.Generic.ICollection(Of GARMETIX.Financeira.PL.Dominio.AvaliacaoPrograma)
    Function ExisteRegistrosPPAComAvaliacao(parcdChavePrimaria As Integer, parVersao As Integer, parView As String, parVersaoAnterior As Boolean, parDatabasePPA As VBLibrary.DAODatabase) As Boolean

End Interface
