' Looks up a user's name by a code whose first digit picks the subsystem database and whose
' remaining digits are the user number.
Imports SULibrary

Public Class UsuarioServico

    Public Function ObterUsuario(parcdUsuario As Short, ByRef parUsuario As UsuarioDTO, ByRef parMensagem As String) As Boolean

        Try
            Dim objContainer As New clsContainer
            Dim strSistema As String = "TORRAVO"
            Dim strSubSistema As String = ""
            Dim strSQL As String
            Dim intPrefixo As Short
            Dim intSequencial As Short

            ' For code 2015 the prefix is 2 and the sequential 15, so CP is queried for user 15; a
            ' prefix of 0 is treated as 2.
            intPrefixo = Int(Left(parcdUsuario.ToString(), 1))
            If intPrefixo = 0 Then intPrefixo = 2
            intSequencial = Int(Mid(parcdUsuario.ToString(), 2, Len(parcdUsuario.ToString())))

            strSQL = String.Format("SELECT nmUsuario FROM Usuario WHERE cdUsuario = {0}", intSequencial)

            ' Any prefix other than 1, 2 or 3 runs no query and leaves the subsystem blank.
            Select Case intPrefixo
                Case 1
                    strSubSistema = "OR"
                    CarregaSQL_OR(strSQL, objContainer, False)
                Case 2
                    strSubSistema = "CP"
                    CarregaSQL_CP(strSQL, objContainer, False)
                Case 3
                    strSubSistema = "ST"
                    CarregaSQL_ST(strSQL, objContainer, False)
            End Select

            parUsuario = New UsuarioDTO

            ' A missing user still returns True, with code 0 and a not-found name; only an
            ' exception returns False with a message.
            If objContainer.EOF Then
                parUsuario.cdUsuario = 0
                parUsuario.nmUsuario = "Não localizado."
            Else
                parUsuario.cdUsuario = intSequencial
                parUsuario.nmUsuario = objContainer.FieldByName("nmUsuario").AsString
                parUsuario.nmSistema = strSistema & " " & strSubSistema
            End If

            Return True

        Catch exp As Exception
            parMensagem = "Ocorreu um problema ao obter o usuário."
            Return False
        End Try

    End Function
End Class
