''' <summary>
''' Looks up the dsValor of ParametrosGerais for one dsChave, skipping null values. The key is
''' inserted through clsSQL.StringToSQL, and clsSQL.LerValorAsString runs the query.
''' </summary>
Public Class clsParametrosGeraisRepository

    Public Shared Function RetornaValorParametro(ByVal chave As String) As String

        Dim sSql As New System.Text.StringBuilder

        sSql.AppendLine("SELECT dsValor")
        sSql.AppendLine("  FROM ParametrosGerais")
        sSql.AppendLine(" WHERE dsValor IS NOT NULL")
        sSql.AppendLine("   AND dsChave = {0}", clsSQL.StringToSQL(chave, False))

        Return clsSQL.LerValorAsString(sSql.ToString)

    End Function

End Class
