' Loads the field definitions for one document's search form by joining its query header to the
' query's fields. It returns its own container field, so each call reloads that same object.
Option Strict Off
Option Explicit On

Imports SULibrary

Friend Class clsFDSelecionaDAL

    Private glfErro As String = ""

    Private glfDados As New clsContainer

    Public Function TemErro() As Boolean

        If glfErro <> "" Then

            TemErro = True

        Else

            TemErro = False

        End If

    End Function

    Public Function ObtemErro() As String

        ObtemErro = glfErro

    End Function

    Public Function ObtemQuery(ByVal parTipoDocumento As Short, ByVal parNumeroDocumento As Short) As clsContainer

        Dim lofSQL As String

        lofSQL = "Select C.* From FD_FORMATADOCUMENTOQUERY Q"
        lofSQL = lofSQL & " Inner Join FD_FORMATACAMPOQUERY C ON (C.nrQuery = Q.nrQuery)"
        lofSQL = lofSQL & " Where cdTipoDocumento = " & parTipoDocumento
        lofSQL = lofSQL & " And nrDocumento = " & parNumeroDocumento

        ' Unlike the other classes, it passes Nothing as the connection, leaving the choice of
        ' database to LoadFromSQL.
        glfDados.LoadFromSQL(lofSQL, Nothing, 0, False)

        ObtemQuery = glfDados

    End Function

End Class
