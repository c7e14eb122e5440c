' Business layer for the eSocial extractor parameters: ObtemTodos loads all key/value rows from
' the data layer into the public glfListaDataeSocial container, which callers can edit before
' Grava writes it back.
Imports SULibrary.modSUFORMS
Imports SULibrary.modSULIB
Imports SULibrary

Friend Class clseSocialParamentosExtratorBLL

    Private glfExisteRegistro As Boolean

    Public glfListaDataeSocial As clsContainer

    Private glfObjeSocialParametrosExtratorDAL As New clseSocialParametrosExtratorDAL

    Public Function ObtemTodos() As Boolean

        glfListaDataeSocial = glfObjeSocialParametrosExtratorDAL.ObtemTodos()

        ' True only when at least one parameter row exists.
        Return glfListaDataeSocial.Count > 0

    End Function

    Public Function Grava() As Boolean

        Return glfObjeSocialParametrosExtratorDAL.GravaTodos(glfListaDataeSocial)

    End Function

    Public Function Exclui() As Boolean

    End Function
End Class
