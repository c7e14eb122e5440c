''' <summary>
''' Carries a user's code, name and the system label built by UsuarioServico.
''' </summary>
Public Class UsuarioDTO
    Public cdUsuario As Short
    Public nmUsuario As String = ""
    Public nmSistema As String = ""
End Class
