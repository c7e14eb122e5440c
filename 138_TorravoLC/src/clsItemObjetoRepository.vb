' Answers questions about the items of a purchasing process, where a process is identified by
' year, process type code and number, and items are grouped by lot. Each function formats one
' query with the values inlined, hands it to clsSQL and returns the single value read back. The
' first function tells whether the material already sits in the lot under another item. The second
' finds an item number that holds the material. The third returns the execution type code of one
' item.
Imports [AS].Comum

Public Class clsItemObjetoRepository

    Public Shared Function ProdutoJaSeEncontraVinculadoLote(ByVal anoProcesso As Short, codigoTipoProcesso As Short, numeroProcesso As Integer, numeroLote As Integer, numeroItem As Integer, codigoMaterial As Integer) As Boolean
        ' nrItem <> {5} excludes the item being checked, so editing an item never matches itself.
        ' For example, if item 3 holds material 50 in lot 1, checking item 3 for material 50 finds
        ' no row, while checking item 4 finds item 3.
        Dim sql As String = String.Format(" SELECT TOP 1 nrItem
                                           FROM ItemObjeto
                                           WHERE dtAnoProcesso = {0} 
                                             AND cdTipoProcesso = {1} 
                                             AND nrProcesso = {2} 
                                             AND Lote = {3} 
                                             AND cdMaterial = {4} 
                                             AND nrItem <> {5} ",
                                             anoProcesso,
                                             codigoTipoProcesso,
                                             numeroProcesso,
                                             numeroLote,
                                             codigoMaterial,
                                             numeroItem)

        Return clsSQL.LerValorAsBoolean(sql)
    End Function

    Public Shared Function RetornaNumeroItemVinculadoLote(ByVal anoProcesso As Short, codigoTipoProcesso As Short, numeroProcesso As Integer, numeroLote As Integer, codigoMaterial As Integer) As Integer
        ' No item is excluded here. TOP 1 without ORDER BY means that when several items in the
        ' lot share the material, any one of their numbers may come back.
        Dim sql As String = String.Format(" SELECT TOP 1 nrItem
                                           FROM ItemObjeto
                                           WHERE dtAnoProcesso = {0} 
                                             AND cdTipoProcesso = {1} 
                                             AND nrProcesso = {2} 
                                             AND Lote = {3} 
                                             AND cdMaterial = {4} ",
                                             anoProcesso,
                                             codigoTipoProcesso,
                                             numeroProcesso,
                                             numeroLote,
                                             codigoMaterial)

        Return clsSQL.LerValorAsInteger(sql)
    End Function

    Public Shared Function RetornaTipoExecucaoItem(ByVal anoProcesso As Short, codigoTipoProcesso As Short, numeroProcesso As Integer, numeroLote As Integer, numeroItem As Integer) As Integer
        ' Returns TIPO_EXECUCAO.CODIGO, not the ID stored on the item. Because of the inner join,
        ' an item whose ID_TIPO_EXECUCAO has no match yields no row.
        Dim sql As String = String.Format(" SELECT TE.CODIGO
                                           FROM ItemObjeto IO
                                           INNER JOIN TIPO_EXECUCAO TE ON TE.ID = IO.ID_TIPO_EXECUCAO 
                                           WHERE dtAnoProcesso = {0} 
                                             AND cdTipoProcesso = {1} 
                                             AND nrProcesso = {2} 
                                             AND Lote = {3} 
                                             AND nrItem = {4} ",
                                             anoProcesso,
                                             codigoTipoProcesso,
                                             numeroProcesso,
                                             numeroLote,
                                             numeroItem)

        Return clsSQL.LerValorAsInteger(sql)
    End Function

End Class
