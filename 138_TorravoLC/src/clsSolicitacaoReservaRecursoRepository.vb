' Checks whether a Solicitacao row with inStatus 1 exists for the process identified by year, type
' and number, passing the query to LerValorAsBoolean.
Imports [AS].Comum

Public Class clsSolicitacaoReservaRecursoRepository

    Public Shared Function existeReservaRecurso(anoProcesso As Short, codigoTipoProcesso As Short, numeroProcesso As Integer) As Boolean
        Return clsSQL.LerValorAsBoolean(String.Format(" SELECT TOP 1 nrProcesso
                                           FROM Solicitacao
                                           WHERE dtAnoProcesso = {0}
                                             AND cdTipoProcesso = {1}
                                             AND nrProcesso = {2}
                                             AND inStatus = 1", anoProcesso, codigoTipoProcesso, numeroProcesso))
    End Function

End Class
