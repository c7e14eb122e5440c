' Answers whether the AUDESP adjustment table holds any row of adjustment type 3 for one process,
' identified by year, process type and number.
Imports [AS].Comum

Public Class clsAjusteAudespRepository


    Public Shared Function ExisteAjusteNotaEmpenho(anoProcesso As Short, codigoTipoProcesso As Short, numeroProcesso As Integer) As Boolean
        ' TOP 1 limits the read to a single PKID, and its boolean reading is the result; the fixed
        ' type 3 is formatted into the SQL text like the keys.
        Return clsSQL.LerValorAsBoolean(String.Format(" SELECT TOP 1 PKID
                                           FROM AJUSTEAUDESP
                                           WHERE DT_ANO_PROCESSO = {0}
                                             AND CD_TIPO_PROCESSO = {1}
                                             AND NR_PROCESSO = {2}
                                             AND CD_TP_AJUSTE = {3} ",
                                          anoProcesso, codigoTipoProcesso, numeroProcesso, 3S))
    End Function

End Class
