' A disposable contract tying a PPAPessoa collection to one movement, keyed by unit code and
' sequence number. Its members read the list, add it, update it, or test whether the movement
' exists.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Interface IMovimentoPessoaDAO
  Inherits IDisposable

  Function ObterListaPessoas(ByVal parcdUnidadeGestora As Short, ByVal parnrSequencia As Integer, ByVal parDataBaseMovto As DAODatabase) As ICollection(Of PPAPessoa)
  ''' <summary>
  ''' Adicionar and Atualizar take the whole PPAPessoa collection for one unit and sequence pair,
  ''' not a single person.
  ''' </summary>
  Function Adicionar(ByVal parcdUnidadeGestora As Short, ByVal parnrSequencia As Integer, ByVal parListaPessoas As ICollection(Of PPAPessoa), ByVal parDataBaseMovto As DAODatabase) As Boolean
  Function Atualizar(ByVal parcdUnidadeGestora As Short, ByVal parnrSequencia As Integer, ByVal parListaPessoas As ICollection(Of PPAPessoa), ByVal parDataBaseMovto As DAODatabase) As Boolean
  Function ExisteMovimento(ByVal parcdUnidadeGestora As Short, ByVal parnrSequencia As Integer, ByVal parDataBaseMovto As DAODatabase) As Boolean
End Interface
