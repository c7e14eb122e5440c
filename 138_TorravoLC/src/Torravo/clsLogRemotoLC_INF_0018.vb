' Loads under code LC_INF_0018 a single count, QT_REGISTROS, of groups of type-1 movements in
' MOVIMENTOINTEGRACAOLCCP that share year, managing unit, cdDespesa and a positive
' nrReservaSaldoCP, and that occur more than once.
Imports Torravo.LC
Namespace Global.Torravo
Namespace LC


Public Class clsLogRemotoLC_INF_0018
    Inherits Global.[AS].Comum.clsLogRemoto

    Public Sub New()
        MyBase.New("LC_INF_0018")
    End Sub

    Protected Overrides Sub MontaContainer()
        Dim strAux As String
        strAux = " SELECT COUNT(*) AS QT_REGISTROS FROM"
        strAux = strAux & " (SELECT YEAR(DTMOVIMENTO) AS ANO, cdUnidadeGestora, cdDespesa, nrReservaSaldoCP, COUNT(*) AS QT"
        strAux = strAux & " FROM MOVIMENTOINTEGRACAOLCCP M"
        strAux = strAux & " WHERE idTipoLancamento = 1"
        strAux = strAux & " AND nrReservaSaldoCP > 0"
        ' A movement is considered only when a PEDIDO_EMPENHO of the movement's year exists whose
        ' DESPESA matches its expense code, managing unit, resource source and application code.
        strAux = strAux & " AND EXISTS (SELECT PE.ID FROM PEDIDO_EMPENHO PE "
        strAux = strAux & " 			 INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON PED.ID_PEDIDO_EMPENHO = PE.ID"
        strAux = strAux & " 			 INNER JOIN DESPESA D ON D.ID = PED.ID_DESPESA"
        strAux = strAux & " 			 WHERE PE.ANO = YEAR(M.dtMovimento)"
        strAux = strAux & " 			   AND D.cdDespesa = M.cdDespesa"
        strAux = strAux & " 			   AND D.cdUnidadeGestora = M.cdUnidadeGestora"
        strAux = strAux & " 			   AND D.cdFonteRecurso = M.cdFonteRecurso"
        strAux = strAux & " 			   AND D.cdAplicacao = M.cdAplicacao)"
        strAux = strAux & " GROUP BY YEAR(DTMOVIMENTO) , cdUnidadeGestora, cdDespesa, nrReservaSaldoCP"
        strAux = strAux & " HAVING COUNT(*) > 1) AS REG"

        MyBase.glfContainer.LoadFromSQL(strAux, Nothing, 0, False)

    End Sub
End Class
End Namespace
End Namespace
