' Builds SQL around the Proponente table that links suppliers to bidding processes.
' MontaWhereProcesso and FornecedorEstaRelacionadoProcesso both get the join to
' PROCESSOLICITATORIO and the optional process filters from AdicionaJoinWhereProcesso, so the two
' stay consistent. The first returns a JOIN/WHERE fragment for someone else's query, and the
' second runs an existence query. The remaining functions look up a legal representative code and
' the supplier list for a process keyed by year, type and number.
Imports [AS].Comum

Public Class clsProponenteRepository
    ''' <summary>
    ''' The returned text starts with INNER JOIN and refers to F.cdFornecedor, so it must follow a
    ''' FROM clause that aliases the supplier table as F.
    ''' </summary>
    Public Shared Function MontaWhereProcesso(Optional anoProcesso As Short = 0, Optional codigoTipoProcesso As Short = 0, Optional codigoTipoModalidade As Short = 0, Optional numeroProcesso As Integer = 0) As String
        Dim sql As New Text.StringBuilder
        sql.AppendLine("  INNER JOIN PROPONENTE P")
        sql.AppendLine("     ON P.cdFornecedor = F.cdFornecedor")

        AdicionaJoinWhereProcesso(sql, anoProcesso, codigoTipoProcesso, codigoTipoModalidade, numeroProcesso)

        Return sql.ToString
    End Function

    Public Shared Function FornecedorEstaRelacionadoProcesso(cdFornecedor As Integer, Optional anoProcesso As Short = 0, Optional codigoTipoProcesso As Short = 0, Optional codigoTipoModalidade As Short = 0, Optional numeroProcesso As Integer = 0) As Boolean
        Dim sql As New Text.StringBuilder
        sql.AppendLine(" SELECT TOP 1 P.cdFornecedor")
        sql.AppendLine("   FROM PROPONENTE P")

        AdicionaJoinWhereProcesso(sql, anoProcesso, codigoTipoProcesso, codigoTipoModalidade, numeroProcesso)

        ' The supplier condition comes after WHERE 1 = 1 and any process filters, so its leading
        ' AND always has a clause before it.
        sql.AppendLine("    AND P.cdFornecedor = {0}", cdFornecedor)

        Return clsSQL.ConsultaTemRegistros(sql.ToString)
    End Function

    ''' <summary>
    ''' WHERE 1 = 1 lets every later condition begin with AND whichever filters end up present. Each
    ''' filter is handed to clsSQL.AdicionaCondicaoAND with its column name, including the default 0
    ''' when the caller omitted it.
    ''' </summary>
    Private Shared Sub AdicionaJoinWhereProcesso(sql As Text.StringBuilder, Optional anoProcesso As Short = 0, Optional codigoTipoProcesso As Short = 0, Optional codigoTipoModalidade As Short = 0, Optional numeroProcesso As Integer = 0)
        sql.AppendLine("  INNER JOIN PROCESSOLICITATORIO PL")
        sql.AppendLine("     ON PL.PKID = P.FK_PROCESSO_LICITATORIO")
        sql.AppendLine("  WHERE 1 = 1")

        clsSQL.AdicionaCondicaoAND(sql, "PL.dtAnoProcesso", anoProcesso)
        clsSQL.AdicionaCondicaoAND(sql, "PL.cdTipoProcesso", codigoTipoProcesso)
        clsSQL.AdicionaCondicaoAND(sql, "PL.cdTipoModalidade", codigoTipoModalidade)
        clsSQL.AdicionaCondicaoAND(sql, "PL.nrProcesso", numeroProcesso)
    End Sub

    Public Shared Function RetornaCodigoRepresentanteLegal(anoProcesso As Short, codigoTipoProcesso As Short, numeroProcesso As Integer, codigoFornecedor As Integer) As Integer
        ' COALESCE turns a null cdRepLegal into 0. The lookup filters on year, type, number and
        ' supplier, but not on modality.
        Return clsSQL.LerValorAsInteger(String.Format(" SELECT COALESCE(cdRepLegal, 0) AS cdRepLegal
                                           FROM Proponente
                                           WHERE dtAnoProcesso = {0} 
                                             AND cdTipoProcesso = {1} 
                                             AND nrProcesso = {2} 
                                             AND cdFornecedor = {3} ", anoProcesso, codigoTipoProcesso, numeroProcesso, codigoFornecedor))
    End Function

    ''' <summary>
    ''' Rows are ordered by cdFornecedor, so the list comes back in ascending supplier code order.
    ''' </summary>
    Public Shared Function RetornaListaFornecedores(anoProcesso As Short, codigoTipoProcesso As Short, numeroProcesso As Integer) As List(Of Integer)
        Using qry As New clsQuery
            qry.Append(String.Format(" SELECT cdFornecedor
                            FROM Proponente 
                            WHERE dtAnoProcesso = {0}
                              AND cdTipoProcesso = {1}
                              AND nrProcesso = {2}
                            ORDER BY cdFornecedor ", anoProcesso, codigoTipoProcesso, numeroProcesso))
            qry.Open()
            Return qry.ColumnToList(Of Integer)("cdFornecedor")
        End Using
    End Function

End Class
