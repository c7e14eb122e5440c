' Reads PEDIDO_EMPENHO_TABELA rows into clsPedidoEmpenhoDAOTabela objects in two ways. Lista
' writes its own SELECT filtered by a single despesa ID and walks the recordset row by row.
' MontaLista instead lets supEnumeraSQL run whatever query the entity composes itself.
Imports System.Text
Imports [AS].Comum
Imports SULibrary.modSUSQL
Imports VBLibrary

Public Class clsPedidoEmpenhoDAOTabelaLista

    Public Function Lista(ByVal pIdPedidoEmpenhoDespesa As Integer) As List(Of clsPedidoEmpenhoDAOTabela)
        Dim lrecRecordset As DAORecordset
        Dim lRetorno As New List(Of clsPedidoEmpenhoDAOTabela)
        Dim lSql As New StringBuilder(String.Empty)
        lSql.AppendLine("SELECT ID,")
        lSql.AppendLine("       ID_PEDIDO_EMPENHO_DESPESA,")
        lSql.AppendLine("       ID_TABELA_PRECO_ITEM,")
        lSql.AppendLine("       ID_TIPO_EXECUCAO,")
        lSql.AppendLine("       ID_TABELA_PRECO_PROCESSO,")
        lSql.AppendLine("       LOTE,")
        lSql.AppendLine("       NUMERO_ITEM,")
        lSql.AppendLine("       QUANTIDADE,")
        lSql.AppendLine("       VALOR_UNITARIO")
        lSql.AppendLine("  FROM PEDIDO_EMPENHO_TABELA")
        ' The Integer is formatted straight into the text, so for 42 the clause reads WHERE
        ' ID_PEDIDO_EMPENHO_DESPESA = 42.
        lSql.AppendLine(String.Format("WHERE ID_PEDIDO_EMPENHO_DESPESA = {0}", pIdPedidoEmpenhoDespesa))

        ' lrecRecordset is only assigned through this call, so it must come before the loop reads
        ' it.
        clsSQL.Consulta(lSql.ToString, lrecRecordset, 512)

        Try
            Do While Not lrecRecordset.EOF
                ' ID_TIPO_EXECUCAO is selected but not passed, since the entity derives it itself.
                ' CInt and CDbl throw on a NULL column value, which ends the loop.
                lRetorno.Add(New clsPedidoEmpenhoDAOTabela(CInt(lrecRecordset("ID").Value), CInt(lrecRecordset("ID_PEDIDO_EMPENHO_DESPESA").Value), CInt(lrecRecordset("ID_TABELA_PRECO_ITEM").Value), CInt(lrecRecordset("ID_TABELA_PRECO_PROCESSO").Value), CInt(lrecRecordset("LOTE").Value), CInt(lrecRecordset("NUMERO_ITEM").Value), CDbl(lrecRecordset("QUANTIDADE").Value), CDbl(lrecRecordset("VALOR_UNITARIO").Value)))
                lrecRecordset.MoveNext()
            Loop
        Finally
            ' Runs even when a conversion throws midway; the partial list is then lost with the
            ' exception.
            lrecRecordset.Close()
        End Try

        ' Empty list when no row has that despesa ID.
        Return lRetorno
    End Function

    ''' <summary>
    ''' Shared and independent of Lista, with no despesa filter added here.
    ''' </summary>
    Public Shared Function MontaLista() As List(Of clsPedidoEmpenhoDAOTabela)
        Return supEnumeraSQL(Of clsPedidoEmpenhoDAOTabela)(New clsPedidoEmpenhoDAOTabela().MontaSqlConsulta, 0, glbDataBaseODBC).ToList
    End Function

End Class
