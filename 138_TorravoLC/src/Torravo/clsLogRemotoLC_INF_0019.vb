' Loads under code LC_INF_0019 the number QT of key combinations in SOLICITACAO with a nonzero
' nrEmpenho that appear more than once. The key spans exercise year, process year, number and
' type, expense, resource source, application and nrEmpenho.
Imports Torravo.LC
Namespace Global.Torravo
Namespace LC


Public Class clsLogRemotoLC_INF_0019
    Inherits Global.[AS].Comum.clsLogRemoto

    Public Sub New()
        MyBase.New("LC_INF_0019")
    End Sub

    Protected Overrides Sub MontaContainer()
        Dim strAux As String
        strAux = " SELECT COUNT(*) AS QT FROM ("
        strAux = strAux & " SELECT dtAnoExercicio, dtAnoProcesso, nrProcesso, cdTipoProcesso, cdDespesa,cdFonteRecurso,cdAplicacao,nrEmpenho, COUNT(DTANOPROCESSO) AS QT"
        strAux = strAux & "  FROM SOLICITACAO"
        strAux = strAux & "  WHERE nrEmpenho <> 0"

        strAux = strAux & " GROUP BY dtAnoExercicio, dtAnoProcesso, nrProcesso, cdTipoProcesso, cdDespesa,cdFonteRecurso,cdAplicacao,nrEmpenho"
        strAux = strAux & " HAVING COUNT(DTANOPROCESSO) > 1) AS SOL"

        MyBase.glfContainer.LoadFromSQL(strAux, Nothing, 0, False)


    End Sub
End Class
End Namespace
End Namespace
