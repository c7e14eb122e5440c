' Shared method listing every TipoProcesso row ordered by code through the global glbDataBaseODBC
' connection, so no instance is needed.
Imports GP.Dominio.DataModels
Imports VBLibrary
Imports SULibrary.modSUSQL

Public Class TipoProcessoDAO

    Public Shared Function Obter() As IEnumerable(Of TipoProcessoModel)
        Try
            Return supEnumeraSQL(Of TipoProcessoModel)("SELECT * FROM TipoProcesso ORDER BY cdTipoProcesso", 0, glbDataBaseODBC)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
