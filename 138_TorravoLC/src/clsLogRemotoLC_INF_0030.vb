' Reports three S/N flags for LC_INF_0030. Two of them show whether idIntegracao 2 exists in
' INTEGRAPARAMETROSLCCM and in PARAMETROSINTEGRACAOLCCP, and the third shows whether
' PARAMETROSGERAIS has a non-blank dsCaminhoARcetil entry.
Imports System.Text
Imports [AS].Comum

Public Class clsLogRemotoLC_INF_0030
    Inherits clsLogRemoto

    Public Sub New()
        MyBase.New("LC_INF_0030")
    End Sub

    Protected Overrides Sub MontaContainer()
        Dim SQL As New StringBuilder
        SQL.AppendLine("SELECT CASE WHEN EXISTS(SELECT idIntegracao")
        SQL.AppendLine("                          FROM INTEGRAPARAMETROSLCCM")
        SQL.AppendLine("                         WHERE idIntegracao = 2) THEN")
        SQL.AppendLine("         'S'")
        SQL.AppendLine("       ELSE")
        SQL.AppendLine("         'N'")
        SQL.AppendLine("       END AS Integrado_CM")
        SQL.AppendLine("     , CASE WHEN EXISTS(SELECT idIntegracao")
        SQL.AppendLine("                          FROM PARAMETROSINTEGRACAOLCCP")
        SQL.AppendLine("                         WHERE idIntegracao = 2) THEN")
        SQL.AppendLine("         'S'")
        SQL.AppendLine("       ELSE")
        SQL.AppendLine("         'N'")
        SQL.AppendLine("       END AS Integrado_CP")
        ' A NULL dsValor fails the <> '' test, and so does a value made only of spaces after TRIM,
        ' so both count as not set.
        SQL.AppendLine("     , CASE WHEN EXISTS(SELECT dsValor")
        SQL.AppendLine("                          FROM PARAMETROSGERAIS")
        SQL.AppendLine("                         WHERE TRIM(dsChave) = 'dsCaminhoARcetil'")
        SQL.AppendLine("                           AND TRIM(dsValor) <> '') THEN")
        SQL.AppendLine("         'S'")
        SQL.AppendLine("       ELSE")
        SQL.AppendLine("         'N'")
        SQL.AppendLine("       END AS Integrado_AR")
        ' The flags do not depend on PARAMETROS columns, so the query returns one identical row
        ' per PARAMETROS row, and no row when that table is empty.
        SQL.AppendLine("  FROM PARAMETROS")

        glfContainer.LoadFromSQL(SQL.ToString)
    End Sub
End Class
