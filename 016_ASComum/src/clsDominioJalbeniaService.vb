' Decides whether a user may use the application by checking against an LDAP directory and against
' fixed login lists. ValidaLoginUsuario binds with the given credentials and treats a successful
' search as a valid login. The ValidaUsuarioLogado* methods first confirm that the machine's
' current domain matches the constant below, then look up Environment.UserName in the repository
' lists. The supplies list is accepted for both the LC and PP checks. Autenticacao shows the login
' dialog unless supModoDesenvolvimento() returns True, and calls LancaSilentAbort when the dialog
' does not end with OK.
Imports System.DirectoryServices
Imports SULibrary

Public Class clsDominioJalbeniaService

    Private Const CNT_DOMINIO_JALBENIA As String = "jalbenia.example"
    Private Const CNT_PORTA As String = "389"

    Public Shared Function ValidaLoginUsuario(ByVal login As String, ByVal senha As String) As Boolean

        Dim entrada As DirectoryEntry
        Dim procurador As DirectorySearcher

        ' An empty password is rejected here, so the directory bind below is never attempted
        ' without one.
        If String.IsNullOrEmpty(senha) Then
            Return False
        End If

        entrada = New DirectoryEntry(String.Format("LDAP://{0}:{1}", CNT_DOMINIO_JALBENIA, CNT_PORTA), login, senha)
        procurador = New DirectorySearcher(entrada)

        ' FindOne forces the bind. Any exception, such as rejected credentials or an unreachable
        ' server, is mapped to False.
        Try
            procurador.FindOne()
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    Public Shared Sub Autenticacao()

        If Not supModoDesenvolvimento() Then

            Using frmLogin As New frmLoginDominioJalbenia

                If Not frmLogin.ShowDialog = DialogResult.OK Then
                    LancaSilentAbort(Nothing)
                End If

            End Using

        End If

    End Sub

    Public Shared Function ValidaUsuarioLogadoLC() As Boolean

        Return ValidaDominio() AndAlso ValidaUsuarioLC(Environment.UserName)

    End Function

    Public Shared Function ValidaUsuarioLogadoPP() As Boolean

        Return ValidaDominio() AndAlso ValidaUsuarioPP(Environment.UserName)

    End Function

    Public Shared Function ValidaUsuarioLogadoSuprimentos() As Boolean

        Return ValidaDominio() AndAlso ValidaUsuarioSuprimentos(Environment.UserName)

    End Function

    Private Shared Function ValidaDominio() As Boolean

        ' Equals compares the domain name case-sensitively against the constant.
        Try
            ' Caso não esteja em um dominio, esta instrução ira disparar uma excessão
            Return System.DirectoryServices.ActiveDirectory.Domain.GetCurrentDomain.Name.Equals(CNT_DOMINIO_JALBENIA)
        Catch ex As Exception
            Return False
        End Try

    End Function

    Public Shared Function ValidaUsuarioLC(ByVal login As String) As Boolean

        ' A login passes the LC check if it is in the LC external list or in the supplies list.
        Return UsuarioExisteLista(login, clsDominoJalbeniaRepository.MontaListaUsuariosExternosLC()) OrElse ValidaUsuarioSuprimentos(login)

    End Function

    Public Shared Function ValidaUsuarioPP(ByVal login As String) As Boolean

        Return UsuarioExisteLista(login, clsDominoJalbeniaRepository.MontaListaUsuariosExternosPP()) OrElse ValidaUsuarioSuprimentos(login)

    End Function

    Private Shared Function ValidaUsuarioSuprimentos(ByVal login As String) As Boolean

        Return UsuarioExisteLista(login, clsDominoJalbeniaRepository.MontaListaUsuariosSuprimentos())

    End Function

    Private Shared Function UsuarioExisteLista(ByVal login As String, ByVal lista As List(Of String)) As Boolean

        ' Both sides are uppercased, so "USUARIO.EXT01" matches "usuario.ext01". A Nothing login
        ' throws instead of returning False.
        Return lista.Exists(Function(u) u.ToUpper().Equals(login.ToUpper()))

    End Function

End Class
