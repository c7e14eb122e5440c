' Reads natureza-da-despesa entries from the CategoriaEconomica table, scoped by year. One method
' builds the SQL text for the service's F2 lookup. The other loads a single row by code and year
' into clsNaturezaDespesa.
Imports System.Text
Imports [AS].Comum

Public Class clsNaturezaDespesaRepository

    Friend Shared Function MontaSQLConsultaF2NaturezaDespesa(ano As Int16) As String
        Dim sql As New StringBuilder

        sql.AppendLine("SELECT CdCategoriaEconomica,DsCategoriaEconomica")
        sql.AppendLine("  FROM CategoriaEconomica")
        sql.AppendLine($"WHERE dtAno = {ano}")
        sql.AppendLine(" ORDER BY cdCategoriaEconomica ")

        Return sql.ToString
    End Function

    Friend Shared Function CarregaNaturezaDespesa(codigo As String, ano As Int16) As clsNaturezaDespesa
        Using rst As New Global.[AS].Comum.clsQuery("", Nothing)
            rst.Append("SELECT CdCategoriaEconomica,DsCategoriaEconomica")
            rst.Append("  FROM CategoriaEconomica")
            ' The code goes through StringToSQL before it is placed in the query, while the year
            ' is inserted as a plain number.
            rst.Append($"WHERE cdCategoriaEconomica = {clsSQL.StringToSQL(codigo.ToString, False)}")
            rst.Append($"  AND dtAno = {ano}")
            rst.Open("", -1)

            ' When no row matches, the result is Nothing, which the service checks for.
            If rst.Empty Then
                Return Nothing
            Else
                Return New clsNaturezaDespesa With {
                    .Codigo = rst.Field("CdCategoriaEconomica").AsLong,
                    .Descricao = rst.Field("DsCategoriaEconomica").AsString
                    }
            End If
        End Using
    End Function

    Public Class clsNaturezaDespesa
        Public Property Codigo As Long
        Public Property Descricao As String
    End Class

End Class
