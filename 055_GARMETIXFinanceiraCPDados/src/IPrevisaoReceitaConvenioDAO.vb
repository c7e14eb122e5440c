' Declares a listing that returns a clsContainer and a removal keyed by a Short unit code plus an
' Integer sequence number. Implementers are disposable.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.CP.Dominio

Public Interface IPrevisaoReceitaConvenioDAO
    Inherits IDisposable

    Function ObterTodasComReceita(ByVal parDataBaseMovto As DAODatabase) As clsContainer
    Function Remover(ByVal parcdUnidadeGestora As Short,
                     ByVal parnrSequencia As Integer,
                     ByVal parDataBaseMovto As DAODatabase) As Boolean

End Interface
