' Tells whether a supplier is marked present on the attendance list of one process, identified by
' year, type and number.
Imports [AS].Comum

Public Class clsListaPresencaService

    Public Shared Function FornecedorEstaPresenteListaPresenca(anoProcesso As Short, codigoTipoProcesso As Short, numeroProcesso As Integer, codigoFornecedor As Integer) As Boolean

        ' Only rows whose inPresenca equals -1 count; the four keys are formatted into the SQL as
        ' numbers.
        Dim stSQL As String = String.Format(" SELECT nrProcesso 
                                           FROM ListaPresenca 
                                           WHERE dtAnoProcesso = {0} 
                                             AND cdTipoProcesso = {1}
                                             AND nrProcesso = {2}
                                             AND cdFornecedor = {3} 
                                             AND inPresenca = -1", anoProcesso, codigoTipoProcesso, numeroProcesso, codigoFornecedor)

        Return clsSQL.LerValorAsBoolean(stSQL)

    End Function

End Class
