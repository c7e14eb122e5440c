' Declares a disposable contract for AvaliacaoProgramaViewModel records: add, update, remove and
' fetch by id, plus single, sum and list queries keyed by exercise, program and indicator. Every
' member receives the PPA DAODatabase from the caller.
Imports VBLibrary

Public Interface IAvaliacaoProgramaServico
    Inherits IDisposable
    Function Adicionar(ppaAvaliacaoProgramaviewModel As AvaliacaoProgramaViewModel, parDataBasePPA As DAODatabase) As AvaliacaoProgramaViewModel

    Function Atualizar(ppaAvaliacaoProgramaviewModel As AvaliacaoProgramaViewModel, parDataBasePPA As DAODatabase) As AvaliacaoProgramaViewModel

    Function Remover(id As Integer, parDatabasePPA As DAODatabase) As Boolean

    Function ObterporID(parid As Integer, parDataBasePPA As DAODatabase) As AvaliacaoProgramaViewModel

    ''' <summary>
    ''' parExercicio is Short here but Integer in the sum and list queries, so callers may need to
    ''' convert it between these calls.
    ''' </summary>
    Function Obter(parExercicio As Short, parPrograma As Integer, parIndicador As Integer, parDataAvaliacao As DateTime, parDatabasePPA As DAODatabase) As AvaliacaoProgramaViewModel

    Function ObterSomatorioQuantidadeRealizada(parExercicio As Integer, parPrograma As Integer, parIndicador As Integer, parDatabasePPA As DAODatabase) As Double

    Function ObterListaAvaliacaoPrograma(parExercicio As Integer, parPrograma As Integer, parIndicador As Integer, parDatabasePPA As DAODatabase) As List(Of AvaliacaoProgramaViewModel)

    Function ExisteRegistrosPPAComAvaliacao(parcdChavePrimaria As Integer, parVersao As Integer, parView As String, parVersaoAnterior As Boolean, parDatabasePPA As DAODatabase) As Boolean

End Interface
