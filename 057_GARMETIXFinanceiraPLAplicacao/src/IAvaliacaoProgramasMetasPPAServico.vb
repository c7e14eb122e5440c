' Declares a disposable contract whose queries return SULibrary.clsContainer results instead of
' typed view models, each one chosen by a view name string, an exercise and, for actions, a
' primary key. The ...Relatorio members take the same parameters as their listing counterparts.
' One member inserts several action evaluations at once from a shared date and three texts.
Imports VBLibrary

Public Interface IAvaliacaoProgramasMetasPPAServico
    Inherits IDisposable
    ''' <summary>
    ''' parFiltroSQL is raw SQL text composed by the caller, so it must fit the view named in
    ''' parnmView.
    ''' </summary>
    Function ObterTodosProgramaIndicadores(parnmView As String, parExercicio As Integer, parFiltroSQL As String, parDataBasePPA As DAODatabase) As SULibrary.clsContainer
    Function ObterTodasAcoes(parnmView As String, parChavePrimaria As Integer, parExercicio As Integer, parFiltroSQL As String, parNomeBaseMvto As String, parDataBasePPA As DAODatabase) As SULibrary.clsContainer
    Function InserirMultiplasAvaliacaoAcao(parnmView As String, parChavePrimaria As Integer, parExercicio As Integer, parDataAvaliacao As DateTime, parJustificativa As String, parProvidencia As String, parRestricao As String, parNomeBaseMvto As String, parDataBasePPA As DAODatabase) As Boolean
    Function ObterVersaoAtualizadaPPA(parChavePrimaria As Integer, parDataBasePPA As DAODatabase) As Integer
    Function ObterTodosProgramaIndicadoresRelatorio(parnmView As String, parExercicio As Integer, parFiltroSQL As String, parDataBasePPA As DAODatabase) As SULibrary.clsContainer
    Function ObterTodasAcoesRelatorio(parnmView As String, parChavePrimaria As Integer, parExercicio As Integer, parFiltroSQL As String, parNomeBaseMvto As String, parDataBasePPA As DAODatabase) As SULibrary.clsContainer
    ''' <summary>
    ''' parChavePrimaria is Short here, while the other members take it as Integer.
    ''' </summary>
    Function VerificaPPAAprovado(parChavePrimaria As Short, parDataBasePPA As DAODatabase) As Boolean
    Function ObterAvaliacaoLiquidacaoPPA(parcdUnidadeGestora As Integer, parDespesa As Integer, parView As String, parDataBasePPA As DAODatabase) As SULibrary.clsContainer
    Function ObterInformacoesVersaoPPA(pardtMovimento As DateTime, parDataBasePPA As DAODatabase) As SULibrary.clsContainer

End Interface
