' Declares queries and a bulk insert over views chosen by name, returning results as
' SULibrary.clsContainer instead of domain objects. Most methods take the view name plus a
' free-form SQL filter string, and the action queries also take the name of a second movement
' database. Every call receives the DAODatabase to use, and implementations are IDisposable.
Imports System
Imports VBLibrary
Imports SULibrary

Public Interface IAvaliacaoProgramasMetasPPADAO
    Inherits IDisposable

    ''' <summary>
    ''' parFiltroSQL is a string placed into the query by the implementation, so its text must be
    ''' valid for whatever SQL the implementation builds.
    ''' </summary>
    Function ObterTodosProgramaIndicadores(parnmView As String, parExercicio As Integer, parFiltroSQL As String, parDataBasePPA As VBLibrary.DAODatabase) As SULibrary.clsContainer
    Function ObterTodasAcoes(parnmView As String, parChavePrimaria As Integer, parExercicio As Integer, parFiltroSQL As String, parNomeBaseMvto As String, parDataBasePPA As VBLibrary.DAODatabase) As SULibrary.clsContainer
    ''' <summary>
    ''' Inserts many action evaluations in one call, all sharing the same date, justification,
    ''' providence and restriction texts; the Boolean reports success.
    ''' </summary>
    Function InserirMultiplasAvaliacaoAcao(parnmView As String, parChavePrimaria As Integer, parExercicio As Integer, parDataAvaliacao As Date, parJustificativa As String, parProvidencia As String, parRestricao As String, parNomeBaseMvto As String, parDataBasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' Returns an Integer version number for the given key.
    ''' </summary>
    Function ObterVersaoAtualizadaPPA(parChavePrimaria As Integer, parDataBasePPA As DAODatabase) As Integer
    ''' <summary>
    ''' The Relatorio variants have the same parameters as ObterTodosProgramaIndicadores and
    ''' ObterTodasAcoes, returning the same container type for report use.
    ''' </summary>
    Function ObterTodosProgramaIndicadoresRelatorio(parnmView As String, parExercicio As Integer, parFiltroSQL As String, parDataBasePPA As VBLibrary.DAODatabase) As SULibrary.clsContainer
    Function ObterTodasAcoesRelatorio(parnmView As String, parChavePrimaria As Integer, parExercicio As Integer, parFiltroSQL As String, parNomeBaseMvto As String, parDataBasePPA As VBLibrary.DAODatabase) As SULibrary.clsContainer
    ''' <summary>
    ''' Takes the key as a Short, while the other methods take parChavePrimaria as an Integer.
    ''' </summary>
    Function VerificaPPAAprovado(parChavePrimaria As Short, parDataBasePPA As VBLibrary.DAODatabase) As Boolean
    Function ObterAvaliacaoLiquidacaoPPA(parcdUnidadeGestora As Integer, parDespesa As Integer, parView As String, parDataBasePPA As VBLibrary.DAODatabase) As clsContainer
    Function ObterInformacoesVersaoPPA(pardtMovimento As Date, parDataBasePPA As VBLibrary.DAODatabase) As SULibrary.clsContainer
End Interface
