Public Class clsDespesaRepository


    ''' <summary>
    ''' Montar SQL para consultar o código de natureza de despesa da despesa informada, 
    ''' sem o último dígito, e a aplicação (finalidade) da despesa
    ''' </summary>
    Public Shared Function MontaSQLDespesa(ByVal Exercicio As Short, ByVal CodigoDespesa As Integer) As String
        Dim strSQL As New System.Text.StringBuilder
        strSQL.AppendLine("SELECT LEFT(cdCategoriaEconomica,8) AS NaturezaDespesa, cdAplicacao ")
        strSQL.AppendLine("FROM DESPESA D")
        strSQL.AppendLine(String.Format("WHERE D.dtAno={0} and D.cdDespesa={1}", Exercicio, CodigoDespesa))
        Return strSQL.ToString
    End Function
End Class
