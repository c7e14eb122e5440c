Imports SULibrary
Imports VBLibrary

''' <summary>
''' The contract of RelRelacionamentoDeParaReceitaServico, as its members implement it.
''' </summary>
Public Interface IRelRelacionamentoDeParaReceitaServico
    Inherits IDisposable

    Function ObterValoresReceita(parExercicio As Short, parDataBaseMovto As DAODatabase) As clsContainer

End Interface
