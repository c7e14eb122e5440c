' Builds SQL for a correlated subquery summing RelLRFRCLDeducao account 5 amounts; the enclosing
' query must expose RelLRFBalancoOrcamentario and Natureza.
Imports VB = Microsoft.VisualBasic
Imports Torravo.Geral

Partial Public Module modAnexo03_RREO

#Region "Previsão Inicial"

    Private Function funDeducaoFundebExercicioAnterior(ByVal pidNivel As Short) As String

        ' COALESCE yields 0, not NULL, when no deduction rows match.
        funDeducaoFundebExercicioAnterior = "SELECT COALESCE(SUM(RelLRFRCLDeducao.vlRealizado),0) "

        funDeducaoFundebExercicioAnterior = funDeducaoFundebExercicioAnterior & " FROM RelLRFRCLDeducao "
        ' Ties each sum to the outer row's month and year.
        funDeducaoFundebExercicioAnterior = funDeducaoFundebExercicioAnterior & " WHERE RelLRFRCLDeducao.dtMes = RelLRFBalancoOrcamentario.dtMes "
        funDeducaoFundebExercicioAnterior = funDeducaoFundebExercicioAnterior & " AND RelLRFRCLDeducao.dtAno = RelLRFBalancoOrcamentario.dtAno "
        funDeducaoFundebExercicioAnterior = funDeducaoFundebExercicioAnterior & " AND RelLRFRCLDeducao.cdConta = 5 "
        funDeducaoFundebExercicioAnterior = funDeducaoFundebExercicioAnterior & " AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 1, 1))"
        ' pidNivel 2 also matches the second category digit; any other value compares only the
        ' first.
        If pidNivel = 2 Then funDeducaoFundebExercicioAnterior = funDeducaoFundebExercicioAnterior & " AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 2, 1))"

    End Function

#End Region

End Module
