' Checks through the BaseDAO connection whether a state abbreviation exists in UNIDADEFEDERACAO.
Imports VBLibrary

Public Class UnidadeFederacaoDAO
    Inherits BaseDAO
    Public Sub New(conexaoBanco As DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    Public Function Existe(sigla As String) As Boolean
        Dim sql As String, rs As DAORecordset

        ' Doubling single quotes keeps the abbreviation inside its SQL literal.
        sql = $"
SELECT TOP 1 1
FROM UNIDADEFEDERACAO
WHERE sgUF = '{Replace(sigla, "'", "''")}'
"
        rs = Conexao.ConsultarSql(sql)
        Try
            Existe = (rs.EOF = False)
        Finally
            ' Closing in Finally releases the recordset even if reading EOF fails.
            rs.FecharRecordSet()
        End Try
    End Function

End Class
