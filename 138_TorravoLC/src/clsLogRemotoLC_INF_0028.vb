' Remote log LC_INF_0028 lists processes with inRegistroPreco = -1 that have rows in
' PROCESSODESPESA, ITEMDESPESA or both. Each process is labelled with the tables in which its rows
' were found.
Imports [AS].Comum

Public Class clsLogRemotoLC_INF_0028

    Inherits clsLogRemoto

    Public Sub New()
        MyBase.New("LC_INF_0028")
    End Sub
    Protected Overrides Sub MontaContainer()

        Dim lSQL As New System.Text.StringBuilder()

        ' DISTINCT collapses the rows multiplied by joining two child tables on the same key. For
        ' example, 2 PROCESSODESPESA rows and 3 ITEMDESPESA rows for one process produce 6 joined
        ' rows but one output row.
        lSQL.AppendLine("SELECT DISTINCT P.dtAnoProcesso")
        lSQL.AppendLine("     , P.cdTipoProcesso")
        lSQL.AppendLine("     , P.nrProcesso")
        ' The WHEN branches are tested in order: both matched, then only PROCESSODESPESA. ELSE can
        ' safely say ITEMDESPESA because the WHERE guarantees at least one side matched.
        lSQL.AppendLine("     , CASE WHEN PD.dtAnoProcesso IS NOT NULL AND ID.dtAnoProcesso IS NOT NULL THEN")
        lSQL.AppendLine("         'PROCESSODESPESA E ITEMDESPESA'")
        lSQL.AppendLine("       WHEN PD.dtAnoProcesso IS NOT NULL THEN")
        lSQL.AppendLine("         'PROCESSODESPESA'")
        lSQL.AppendLine("       ELSE")
        lSQL.AppendLine("         'ITEMDESPESA'")
        lSQL.AppendLine("       END AS dsTabelas")
        lSQL.AppendLine("  FROM ProcessoLicitatorio P")
        lSQL.AppendLine("  LEFT JOIN PROCESSODESPESA PD")
        lSQL.AppendLine("    ON PD.dtAnoProcesso = P.dtAnoProcesso")
        lSQL.AppendLine("   AND PD.cdTipoProcesso = P.cdTipoProcesso")
        lSQL.AppendLine("   AND PD.nrProcesso = P.nrProcesso")
        lSQL.AppendLine("  LEFT JOIN ITEMDESPESA ID")
        lSQL.AppendLine("    ON ID.dtAnoProcesso = P.dtAnoProcesso")
        lSQL.AppendLine("   AND ID.cdTipoProcesso = P.cdTipoProcesso")
        lSQL.AppendLine("   AND ID.nrProcesso = P.nrProcesso")
        lSQL.AppendLine(" WHERE P.inRegistroPreco = -1")
        ' This OR turns the two LEFT JOINs into a requirement that at least one of the tables has
        ' rows.
        lSQL.AppendLine("   AND (PD.dtAnoProcesso IS NOT NULL OR ID.dtAnoProcesso IS NOT NULL)")


        Me.glfContainer.LoadFromSQL(lSQL.ToString())
    End Sub
End Class
