' Asks whether a process, keyed by year, type and number, has FaseProcesso rows whose phase code
' lies outside a given list, and gets a yes/no answer from clsSQL.LerValorAsBoolean.
Imports [AS].Comum

Public Class clsFaseProcessoService
    Public Shared Function existeFaseProcesso(anoProcesso As Short, codigoTipoProcesso As Short,
                                              numeroProcesso As Integer, listaFasesProcesso As List(Of String)) As Boolean
        ' Codes are comma-joined into NOT IN exactly as written: {"1","5"} gives NOT IN(1,5). Each
        ' entry must therefore already be a SQL literal that fits cdFaseProcesso.
        Return clsSQL.LerValorAsBoolean(String.Format(" SELECT nrProcesso 
                                           FROM FaseProcesso 
                                           WHERE dtAnoProcesso = {0} 
                                             AND cdTipoProcesso = {1} 
                                             AND nrProcesso = {2} 
                                             AND cdFaseProcesso NOT IN({3}) ",
                                        anoProcesso, codigoTipoProcesso, numeroProcesso,
                                        String.Join(",", listaFasesProcesso)))
    End Function

End Class
