' Declares a disposable service that reads users from the Movto database by system code or as a
' full list, and reads a user's email and TipoPlanilhaEnu setting.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Interface IUsuarioServico
    Inherits IDisposable
    Function ObterEmailUsuario(ByVal parcdUsuarioSistema As Integer, ByVal parDataBaseMovto As DAODatabase) As String
    Function ObterTodos(ByVal parDataBaseMovto As DAODatabase) As ICollection(Of UsuarioViewModel)
    Function ObterPorCdUsuarioSistema(ByVal parcdUsuarioSistema As Integer, ByVal parDataBaseMovto As DAODatabase) As UsuarioViewModel
    Function ObterTipoPlanilha(ByVal parcdUsuarioSistema As Integer, ByVal parDataBaseMovto As DAODatabase) As TipoPlanilhaEnu
End Interface
