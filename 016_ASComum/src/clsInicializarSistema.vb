' Starts CONSULTA.EXE from the given folder with the current user's name and password from
' USUARIO, passed as "name@password@". A blank path or an unknown user only shows a message.
Imports SULibrary
Imports VBLibrary

Public Class clsInicializarSistema
    Public Shared Sub InicializarAR(ByVal prCaminhoAr As String)

        If Len(prCaminhoAr) = 0 Then
            supSMsgBox("Não foi possível localizar o executável do GARMETIX AR", vbExclamation)
            Exit Sub
        End If

        ' Adds the trailing backslash so the executable name joins the folder correctly.
        If Right$(prCaminhoAr, 1) <> "\" Then
            prCaminhoAr = prCaminhoAr & "\"
        End If

        Dim rstUsuario As DAORecordset = Nothing

        clsSQL.Consulta("SELECT nmUsuario, dsSenha FROM USUARIO WHERE CDUSUARIO = " & glbCdUsuario, rstUsuario, 0)
        If Not rstUsuario.EOF Then
            supExecutaShell(prCaminhoAr & String.Format("CONSULTA.EXE {0}@{1}@", rstUsuario("nmUsuario").Value, rstUsuario("dsSenha").Value), 0)
        Else
            supSMsgBox("Usuário não localizado.", vbExclamation)
        End If
    End Sub

End Class
