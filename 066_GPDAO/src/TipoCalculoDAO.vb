' Lists every TipoCalculo row ordered by Ordem through the global glbDataBaseODBC connection
' instead of a connection passed in.
Imports GP.Dominio.DataModels
Imports VBLibrary
Imports SULibrary.modSUSQL

Public Class TipoCalculoDAO

    Public Function Obter() As IEnumerable(Of TipoCalculoModel)
        Try
            Return supEnumeraSQL(Of TipoCalculoModel)("SELECT * FROM TipoCalculo ORDER BY Ordem", 0, glbDataBaseODBC)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
