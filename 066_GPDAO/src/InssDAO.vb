' Loads the INSS rows for one reference date, ordered by sqIntervalo, through supEnumeraSQL on the
' global glbDataBaseODBC connection.
Imports GP.Dominio.DataModels
Imports SULibrary

Public Class InssDAO
    Public Function ObterPorDtReferencia(ByVal dtReferencia As Date) As IEnumerable(Of InssModel)
        Try
            '#*********************************************************************************************
            '     Desc.: SQL para Carregar o Registro de INSS conforme a Data Referência Informada.
            '#*********************************************************************************************
            Return supEnumeraSQL(Of InssModel)(
                            $"SELECT * FROM INSS 
                           WHERE dtReferencia = #{dtReferencia.ToString("MM/dd/yyyy")}#
                           ORDER BY sqIntervalo", 0, glbDataBaseODBC)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
