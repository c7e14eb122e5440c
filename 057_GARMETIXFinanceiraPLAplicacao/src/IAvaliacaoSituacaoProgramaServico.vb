' Declares a disposable contract for AvaliacaoSituacaoProgramaViewModel records: add, update,
' remove and fetch by id, lookup by exercise, date and program, and a lookup of the latest
' evaluation for an exercise and program.
Imports VBLibrary

Public Interface IAvaliacaoSituacaoProgramaServico
    Inherits IDisposable
    Function Adicionar(AvaliacaoSituacaoProgramaViewModel As AvaliacaoSituacaoProgramaViewModel, parDataBasePPA As DAODatabase) As AvaliacaoSituacaoProgramaViewModel
    Function Atualizar(AvaliacaoSituacaoProgramaViewModel As AvaliacaoSituacaoProgramaViewModel, parDataBasePPA As DAODatabase) As AvaliacaoSituacaoProgramaViewModel
    Function Remover(id As Integer, parDatabasePPA As DAODatabase) As Boolean
    Function ObterporID(parid As Integer, parDataBasePPA As DAODatabase) As AvaliacaoSituacaoProgramaViewModel
    Function Obter(parExercicio As Short, parData As Date, parPrograma As Integer, parDatabasePPA As DAODatabase) As AvaliacaoSituacaoProgramaViewModel
    ''' <summary>
    ''' Returns a whole view model rather than a bare date, so the caller reads the date from it.
    ''' </summary>
    Function ObterUltimaDataAvaliacao(parExercicio As Short, parPrograma As Integer, parDatabasePPA As DAODatabase) As AvaliacaoSituacaoProgramaViewModel

    ''' <summary>
    ''' Has no key parameter, only the database.
    ''' </summary>
    Function DeletarSituacaoSemAvaliacao(parDataBasePPA As DAODatabase) As Boolean

End Interface
