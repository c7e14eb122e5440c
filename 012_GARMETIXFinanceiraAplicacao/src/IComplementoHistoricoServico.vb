' Declares operations on history complements keyed by a Short unit code and an Integer complement
' number: lookup, existence check, insert, insert-or-update and removal.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio


Public Interface IComplementoHistoricoServico
    Inherits IDisposable

    Function ObterComplemento(ByVal parcdUnidadeGestora As Short, ByVal parnrComplemento As Integer, ByVal parDataBase As DAODatabase) As ComplementoHistoricoViewModel
    Function ExisteComplemento(ByVal parcdUnidadeGestora As Short, ByVal parnrComplemento As Integer, ByVal parDataBase As DAODatabase) As Boolean
    ''' <summary>
    ''' With ByRef, the implementation can replace the caller's view model reference, so read
    ''' parComplemento again after the call. Both writes need the movement and PPA databases.
    ''' </summary>
    Function AdicionarAtualizar(ByRef parComplemento As ComplementoHistoricoViewModel, ByVal parDataBaseMvto As DAODatabase, ByVal parDataBasePPA As DAODatabase) As Boolean
    Function Adicionar(ByRef parComplemento As ComplementoHistoricoViewModel, ByVal pardtMovimento As Date, ByVal parDataBaseMvto As DAODatabase, ByVal parDataBasePPA As DAODatabase) As Boolean
    Function Remover(ByVal parcdUnidadeGestora As Short, ByVal parnrComplemento As Integer, ByVal parDataBaseMovto As DAODatabase) As Boolean

End Interface
