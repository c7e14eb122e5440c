Imports GARMETIX.Financeira.Dominio
Imports SULibrary.modSUSQL
Imports VBLibrary

''' <summary>
''' Reads resource groups from QueryGrupoFonteRecurso.
''' </summary>
Public Class GrupoFonteRecursoDao
    Implements IGrupoFonteRecursoDao

#Region "IDisposable Support"
    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    ''' <summary>
    ''' The Integer key is appended unquoted. A group that is not found returns Nothing.
    ''' </summary>
    Public Function Obter(parCodigo As Integer, parDataBaseMovto As DAODatabase) As GrupoFonteRecurso Implements IGrupoFonteRecursoDao.Obter
        Dim SQL As String

        SQL = "SELECT *" &
            "  FROM QueryGrupoFonteRecurso" &
            " WHERE cdGrupoFonteRecurso = " & parCodigo
        Obter = supEnumeraSQL(Of GrupoFonteRecurso)(SQL, 512, parDataBaseMovto).FirstOrDefault
    End Function

    Public Function ObterSQLConsulta() As String Implements IGrupoFonteRecursoDao.ObterSQLConsulta
        ' The CODIGO and DESCRICAO aliases give this list the same column names as the other
        ' lookup lists.
        ObterSQLConsulta = "SELECT cdGrupoFonteRecurso CODIGO, dsGrupoFonteRecurso DESCRICAO" &
                           "  FROM QueryGrupoFonteRecurso " &
                           " ORDER BY cdGrupoFonteRecurso"
    End Function

End Class
