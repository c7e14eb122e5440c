' Deletes one process movement that is identified by process year and number together with
' commitment year and number. It looks up the movement's ID first, then deletes the approval links
' that reference it, and finally deletes the movement itself.
Imports System.Text
Imports [AS].Comum

Public Class clsTramiteProcesso

    ''' <summary>
    ''' Note the parameter order: the process pair is year then number, but the commitment pair is
    ''' number then year.
    ''' </summary>
    Public Sub Delete(ByVal parDtAnoProcesso As Short, ByVal parNrProcesso As Long, ByVal parNrEmpenho As Long, ByVal parDtAnoEmpenho As Short)

        Dim xSql As New StringBuilder()
        xSql.AppendLine("SELECT ID")
        xSql.AppendLine("FROM TRAMITEPROCESSO")
        xSql.AppendLine("WHERE")
        xSql.AppendLine(String.Format(" DTANO = {0}", parDtAnoProcesso))
        xSql.AppendLine(String.Format(" AND NRPROCESSO = {0}", parNrProcesso))
        xSql.AppendLine(String.Format(" AND ANO_EMPENHO = {0}", parDtAnoEmpenho))
        xSql.AppendLine(String.Format(" AND NUMERO_EMPENHO = {0}", parNrEmpenho))

        ' Reads a single ID value; when nothing matches, it is Nothing and nothing is deleted.
        Dim xResultado = clsSQL.LerValor(xSql.ToString, "", Nothing, False)

        If xResultado IsNot Nothing Then
            '--- Exclui as vinculações com esta movimentação
            clsSQL.Executa(String.Format("DELETE FROM APROVATRAMITE WHERE ID_TRAMITEPROCESSO = {0}", xResultado), 0)
            '--- Exclui a movimentação do processo
            clsSQL.Executa(String.Format("DELETE FROM TRAMITEPROCESSO WHERE ID = {0}", xResultado), 0)
        End If

    End Sub

End Class
