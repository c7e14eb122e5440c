' Lists, for LC_INF_0031, the year and number of each licitation process that has no homologation
' date. A process is listed only if it already has a contract instrument of type 1 or a
' PEDIDO_EMPENHO row.
Imports System.Text
Imports [AS].Comum

Public Class clsLogRemotoLC_INF_0031
    Inherits clsLogRemoto

    Public Sub New()
        MyBase.New("LC_INF_0031")
    End Sub

    Protected Overrides Sub MontaContainer()
        Dim SQL As New StringBuilder
        SQL.AppendLine("SELECT P.dtAnoProcesso")
        SQL.AppendLine("     , P.nrProcesso")
        SQL.AppendLine("  FROM PROCESSOLICITATORIO P")
        SQL.AppendLine(" WHERE P.dtHomologacao IS NULL")
        ' The outer parentheses group both EXISTS tests, so the NULL dtHomologacao condition
        ' applies to either branch.
        SQL.AppendLine("   AND ((EXISTS(SELECT IC.dtAnoInstrumentoContratual")
        SQL.AppendLine("                  FROM INSTRUMENTOCONTRATUAL IC")
        SQL.AppendLine("                 WHERE IC.dtAnoProcesso = P.dtAnoProcesso")
        SQL.AppendLine("                   AND IC.cdTipoProcesso = P.cdTipoProcesso")
        SQL.AppendLine("                   AND IC.nrProcesso = P.nrProcesso")
        ' Convert.ToInt16(1) formats as the literal 1.
        SQL.AppendLine(String.Format("                   AND IC.tpInstrumentoContratual = {0}))", Convert.ToInt16(1)))
        SQL.AppendLine("         OR (EXISTS(SELECT PE.ANO")
        SQL.AppendLine("                      FROM PEDIDO_EMPENHO PE")
        SQL.AppendLine("                     WHERE PE.ID_PROCESSOLICITATORIO = P.PKID)))")

        glfContainer.LoadFromSQL(SQL.ToString)
    End Sub
End Class
