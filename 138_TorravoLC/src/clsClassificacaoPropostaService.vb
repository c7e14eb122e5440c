' Reports whether a bidding process has any proposal classification row in which neither Ordem nor
' nrClassificacao is 9999, and reads the query result as a Boolean.
Imports [AS].Comum

Public Class clsClassificacaoPropostaService
    Public Shared Function ProcessoPossuiClassificacaoProposta(idProcessoLicitatorio As Integer) As Boolean

        Return clsSQL.LerValorAsBoolean(" SELECT nrProcesso 
                                           FROM CLASSIFICACAOPROPOSTA 
                                           WHERE FK_PROCESSO_LICITATORIO = " & idProcessoLicitatorio & " 
                                             AND Ordem <> 9999 
                                             AND nrClassificacao <> 9999 ")
    End Function
End Class
