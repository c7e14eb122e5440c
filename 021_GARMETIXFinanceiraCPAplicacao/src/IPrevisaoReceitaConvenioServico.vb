Imports GARMETIX.Financeira.CP.Dados
Imports SULibrary
Imports VBLibrary

''' <summary>
''' The contract of PrevisaoReceitaConvenioServico, as its members implement it.
''' </summary>
Public Interface IPrevisaoReceitaConvenioServico
    Inherits IDisposable

    Function Remover(parcdUnidadeGestora As Short, parnrSequencia As Integer, parDataBaseMovto As DAODatabase) As Boolean
    Function ObterTodasComReceita(parDataBaseMovto As DAODatabase) As clsContainer

End Interface
