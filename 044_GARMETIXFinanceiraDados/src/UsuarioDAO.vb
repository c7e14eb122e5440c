''' <summary>
''' Reads user data from the DATAVIEW_USUARIO view on a caller-supplied DAODatabase. It offers the
''' e-mail column for one code, all rows mapped to Usuario, or the first row for one code.
''' </summary>
Public Class UsuarioDAO
    Implements IUsuarioDAO

    Public Function ObterEmailUsuario(parcdUsuarioSistema As Integer, parDataBaseMovto As VBLibrary.DAODatabase) As String Implements IUsuarioDAO.ObterEmailUsuario
        ' The user code is joined into the SQL text, and "" is passed as supValorSQL's last
        ' argument for dsEmail.
        Return SULibrary.modSUSQL.supValorSQL("SELECT dsEmail FROM DATAVIEW_USUARIO WHERE cdUsuarioSistema = " & parcdUsuarioSistema, 512, parDataBaseMovto, "dsEmail", "")
    End Function

    Public Overloads Function ObterTodos(parDataBaseMovto As VBLibrary.DAODatabase) As ICollection(Of Dominio.Usuario) Implements IUsuarioDAO.ObterTodos
        Return SULibrary.modSUSQL.supEnumeraSQL(Of Dominio.Usuario)("SELECT * FROM DATAVIEW_USUARIO", 512, parDataBaseMovto).ToList
    End Function

    Public Function ObterPorCdUsuarioSistema(parcdUsuarioSistema As Integer, parDataBaseMovto As VBLibrary.DAODatabase) As Dominio.Usuario Implements IUsuarioDAO.ObterPorCdUsuarioSistema
        ' FirstOrDefault yields the type's default when no row has this code.
        Return SULibrary.modSUSQL.supEnumeraSQL(Of Dominio.Usuario)("SELECT * FROM DATAVIEW_USUARIO WHERE cdUsuarioSistema = " & parcdUsuarioSistema, 512, parDataBaseMovto).FirstOrDefault()
    End Function

#Region "IDisposable"

    Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
