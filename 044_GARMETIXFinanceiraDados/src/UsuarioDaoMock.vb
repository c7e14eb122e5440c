' Knows exactly one user, code 1. ObterTodos lists it, ObterPorCdUsuarioSistema returns it with a
' name and inPlanilha 1, and ObterEmailUsuario returns its e-mail. Any other code gives Nothing
' from ObterPorCdUsuarioSistema.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Class UsuarioDaoMock : Implements IUsuarioDAO

#Region "IDisposable"

    Protected Overridable Sub Dispose(disposing As Boolean)

    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    ''' <summary>
    ''' Unknown users get an empty string rather than Nothing, so the result can be used as text
    ''' without a null check.
    ''' </summary>
    Function ObterEmailUsuario(parcdUsuarioSistema As Integer, parDataBaseMovto As DAODatabase) As String Implements IUsuarioDAO.ObterEmailUsuario
        If parcdUsuarioSistema = 1 Then
            Return "email@email.com.br"
        Else
            Return ""
        End If
    End Function

    Function ObterTodos(parDataBaseMovto As DAODatabase) As ICollection(Of Usuario) Implements IUsuarioDAO.ObterTodos
        ' The listed user has only cdUsuario set; the name is filled in only by
        ' ObterPorCdUsuarioSistema.
        Return New List(Of Usuario) From {New Usuario With {.cdUsuario = 1}}
    End Function

    Public Function ObterPorCdUsuarioSistema(parcdUsuarioSistema As Integer, parDataBaseMovto As DAODatabase) As Usuario Implements IUsuarioDAO.ObterPorCdUsuarioSistema
        If parcdUsuarioSistema = 1 Then
            Return New Usuario With {.cdUsuario = 1, .nmUsuario = "Usuario", .inPlanilha = 1}
        Else
            Return Nothing
        End If
    End Function
End Class
