' A disposable contract to read Usuario by system code or in full, and a user's e-mail as a bare
' String.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Interface IUsuarioDAO
  Inherits IDisposable

  Function ObterEmailUsuario(ByVal parcdUsuarioSistema As Integer, ByVal parDataBaseMovto As DAODatabase) As String

  Function ObterTodos(ByVal parDataBaseMovto As DAODatabase) As ICollection(Of Usuario)

  Function ObterPorCdUsuarioSistema(ByVal parcdUsuarioSistema As Integer, ByVal parDataBaseMovto As DAODatabase) As Usuario
End Interface
