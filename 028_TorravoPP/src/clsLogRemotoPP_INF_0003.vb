' Reports which integrations the parameter tables show as set up, for the remote log entry
' registered as PP_INF_0003. The constructor passes that code to clsLogRemoto, and MontaContainer
' fills the inherited glfContainer from a single query with four S/N columns.
Imports [AS].Comum
Imports [AS].GridPaginada
Imports VBLibrary
Imports System.Text

Public Class clsLogRemotoPP_INF_0003
    Inherits clsLogRemoto

    Public Sub New()
        MyBase.New("PP_INF_0003")
    End Sub

    Protected Overrides Sub MontaContainer()

        Dim sql As New StringBuilder
        With sql
            ' Each CASE EXISTS gives 'S' when a matching row exists and 'N' otherwise; the
            ' subqueries don't refer to PARAMETROS, so every result row carries the same four
            ' values.
            .AppendLine("SELECT CASE WHEN EXISTS(SELECT idIntegracao")
            .AppendLine("                          FROM INTEGRAPARAMETROSPPCM")
            .AppendLine("                         WHERE idIntegracao = 2) THEN")
            .AppendLine("         'S'")
            .AppendLine("       ELSE")
            .AppendLine("         'N'")
            .AppendLine("       END AS Integrado_CM")
            ' Unlike the CM and AF checks, any row in PARAMETROSINTEGRACAOPPCP counts, since there
            ' is no idIntegracao filter.
            .AppendLine("     , CASE WHEN EXISTS(SELECT nrVersao")
            .AppendLine("                          FROM PARAMETROSINTEGRACAOPPCP) THEN")
            .AppendLine("         'S'")
            .AppendLine("       ELSE")
            .AppendLine("         'N'")
            .AppendLine("       END AS Integrado_CP")
            .AppendLine("     , CASE WHEN EXISTS(SELECT idIntegracao")
            .AppendLine("                          FROM PARAMETROSINTEGRACAOPPAF")
            .AppendLine("                         WHERE idIntegracao = 2) THEN")
            .AppendLine("         'S'")
            .AppendLine("       ELSE")
            .AppendLine("         'N'")
            .AppendLine("       END AS Integrado_AF")
            ' Key and value are trimmed before comparing, so a dsValor of ' 0 ' or '   ' still
            ' yields 'N' for Integrado_AR.
            .AppendLine("     , CASE WHEN EXISTS(SELECT dsValor")
            .AppendLine("                          FROM PARAMETROSGERAIS")
            .AppendLine("                         WHERE TRIM(dsChave) = 'CodigoRelatorioEspelhoAR'")
            .AppendLine("                           AND TRIM(dsValor) <> ''")
            .AppendLine("                           AND TRIM(dsValor) <> '0') THEN")
            .AppendLine("         'S'")
            .AppendLine("       ELSE")
            .AppendLine("         'N'")
            .AppendLine("       END AS Integrado_AR")
            ' The query returns one row per PARAMETROS row, so an empty PARAMETROS table returns
            ' no rows at all.
            .AppendLine("  FROM PARAMETROS")
        End With

        Me.glfContainer.LoadFromSQL(sql.ToString)

    End Sub

End Class
