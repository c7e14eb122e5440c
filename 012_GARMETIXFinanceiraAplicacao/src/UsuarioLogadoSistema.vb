' Keeps the logged-in user in a process-wide Shared field that the services read.
Imports VBLibrary

Public NotInheritable Class UsuarioLogadoSistema
    Public Shared Usuario As UsuarioViewModel

    ''' <summary>
    ''' Replaces the shared user with the one the user service finds for this system user code.
    ''' </summary>
    Public Shared Sub Carregar(parcdUsuarioSistema As Integer, parDataBaseMovto As DAODatabase)
        Dim servico As UsuarioServico = New UsuarioServico()

        Usuario = servico.ObterPorCdUsuarioSistema(parcdUsuarioSistema, parDataBaseMovto)
    End Sub

End Class
