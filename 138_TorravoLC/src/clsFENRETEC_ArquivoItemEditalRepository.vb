' Loads the licitation items of one process as a list for the edital file. MontaSql chooses one of
' three queries from flags already set on InfoArquivo: concession first, then highest table
' discount, otherwise ordinary items. All three queries return the same seven column aliases held
' in the constants, so MontaArquivo reads every variant with one mapping. The flags must be set
' before MontaArquivo runs, and the pre-publication repository sets them before it calls this one.
Imports System.Text
Imports [AS].Comum


Public Class clsFENRETEC_ArquivoItemEditalRepository
    Inherits clsPC_RepositoryBase(Of clsFENRETEC_ListaArquivoItemLicitacao, clsFENRETEC_InfoArquivoEdital, clsFENRETEC_ArquivoItemEditalRepository)

    ''' <summary>
    ''' Column aliases are shared by the SQL builders and the reader; changing a name in only one of
    ''' those places breaks the Field lookup.
    ''' </summary>
    Private Const CNT_NUMERO_LOTE As String = "NUMERO_LOTE"
    Private Const CNT_NUMERO_ITEM As String = "NUMERO_ITEM"
    Private Const CNT_DESCRICAO_MATERIAL As String = "DESCRICAO_MATERIAL"
    Private Const CNT_QUANTIDADE As String = "QUANTIDADE"
    Private Const CNT_SEQUENCIA_ITEM As String = "SEQUENCIA_ITEM"
    Private Const CNT_IN_EXCLUSIVO As String = "IN_EXCLUSIVO"
    Private Const CNT_DESCRCAO_UNIDADE As String = "DESCRCAO_UNIDADE"

    Public Overloads Overrides Function MontaArquivo() As clsFENRETEC_ListaArquivoItemLicitacao
        Dim objListaResult As clsFENRETEC_ListaArquivoItemLicitacao
        Dim qryBusca As New clsQuery(MontaSql())

        Using qryBusca
            qryBusca.Open()
            ' The list is created only when rows exist, so a process without items returns Nothing
            ' instead of an empty list.
            If qryBusca.HasRecords Then objListaResult = New clsFENRETEC_ListaArquivoItemLicitacao

            ' Adds one item per row, in the query's lot and item order.
            qryBusca.Iterate(Sub()
                                 objListaResult.Add(
                                     New clsFENRETEC_ArquivoItemLicitacao With {
                                         .numeroLote = qryBusca.Field(CNT_NUMERO_LOTE).AsInteger,
                                         .numeroItemLC = qryBusca.Field(CNT_NUMERO_ITEM).AsInteger,
                                         .numeroSequencialItem = qryBusca.Field(CNT_SEQUENCIA_ITEM).AsInteger,
                                         .descricaoItemLicitacao = qryBusca.Field(CNT_DESCRICAO_MATERIAL).AsString,
                                         .descricaoUnidadeMedida = qryBusca.Field(CNT_DESCRCAO_UNIDADE).AsString,
                                         .indicativoItemExclusivoMEEPP = qryBusca.Field(CNT_IN_EXCLUSIVO).AsString,
                                         .quantidadeItemLicitado = qryBusca.Field(CNT_QUANTIDADE).AsDecimal
                                         })
                                 End Sub)

        End Using

        Return objListaResult
    End Function

    Protected Overrides Function MontaSql() As String
        Dim sql As String

        ' Concession is tested first, so a process flagged both as a concession and as a table
        ' discount uses the concession query.
        If InfoArquivo.IsConcessao Then
            sql = MontaSqlItensConcessao()
        ElseIf InfoArquivo.IsMaiorDescontoTabela Then
            sql = MontaSqlItensTabela()
        Else
            sql = MontaSqlItens()
        End If

        Return sql
    End Function


    Private Function MontaSqlItens() As String
        Dim sql As New StringBuilder

        ' Casting the lot to INT makes ORDER BY 1 sort numerically and matches the AsInteger read.
        sql.AppendLine($"  SELECT cast(I.Lote AS INT) AS {CNT_NUMERO_LOTE}")
        sql.AppendLine($"   ,I.nrItem AS {CNT_NUMERO_ITEM} ")
        sql.AppendLine($"   ,P.dsMaterial AS {CNT_DESCRICAO_MATERIAL} ")
        sql.AppendLine($"   ,I.qtItemObjeto AS {CNT_QUANTIDADE} ")
        sql.AppendLine($"   ,I.NR_SEQUENCIA_TCE AS {CNT_SEQUENCIA_ITEM}")
        ' Exclusivity is taken from each item here, and a null flag becomes '0'.
        sql.AppendLine($"   ,coalesce(I.inLC123_06, '0') AS {CNT_IN_EXCLUSIVO}")
        sql.AppendLine($"   ,UM.dsUnidadeMedida  AS {CNT_DESCRCAO_UNIDADE}")
        sql.AppendLine(" FROM ItemObjeto I  ")
        ' Items link to the process through the composite key of year, process type and number,
        ' then to the product and its unit of measure for the description texts.
        sql.AppendLine(" INNER JOIN ProcessoLicitatorio PL On (  ")
        sql.AppendLine("     PL.dtAnoProcesso = I.dtAnoProcesso  ")
        sql.AppendLine("     And PL.cdTipoProcesso = I.cdTipoProcesso  ")
        sql.AppendLine("     And PL.nrProcesso = I.nrProcesso  ")
        sql.AppendLine("     )  ")
        sql.AppendLine(" INNER JOIN Produto P On (P.cdMaterial = I.cdMaterial)  ")
        sql.AppendLine(" INNER JOIN UnidadeMedida UM On (UM.cdUnidadeMedida = P.cdUnidadeMedida)  ")
        sql.AppendLine($" WHERE PL.PKID = {InfoArquivo.IdProcesso} ")
        sql.AppendLine(" ORDER BY 1,2 ")

        Return sql.ToString
    End Function

    Private Function MontaSqlItensTabela() As String
        Dim sql As New StringBuilder

        ' Price-table processes list their tables as items: the table name is the description,
        ' NR_SEQUENCIA is the item number, quantity is fixed at 1 and the unit at 'UNIDADE'.
        sql.AppendLine($" Select cast(TPP.NR_LOTE As INT) As {CNT_NUMERO_LOTE}")
        sql.AppendLine($"   ,TPP.NR_SEQUENCIA As {CNT_NUMERO_ITEM}")
        sql.AppendLine($"   ,TA.DS_TABELA As {CNT_DESCRICAO_MATERIAL} ")
        sql.AppendLine($"   ,1 As {CNT_QUANTIDADE}")
        sql.AppendLine($"   ,TPP.NR_SEQUENCIA_TCE {CNT_SEQUENCIA_ITEM}")
        ' Here and in the concession query, exclusivity is taken from the process, so every item
        ' of the process gets the same flag.
        sql.AppendLine($"   ,coalesce(PL.inLC123_06, '0') AS {CNT_IN_EXCLUSIVO}")
        sql.AppendLine($"   ,'UNIDADE' AS {CNT_DESCRCAO_UNIDADE}")
        sql.AppendLine(" FROM TABELA_PRECO_PROCESSO TPP  ")
        sql.AppendLine(" INNER JOIN ProcessoLicitatorio PL ON (  ")
        sql.AppendLine("     PL.dtAnoProcesso = TPP.DT_ANO_PROCESSO  ")
        sql.AppendLine("     AND PL.cdTipoProcesso = TPP.CD_TIPO_PROCESSO  ")
        sql.AppendLine("     AND PL.nrProcesso = TPP.NR_PROCESSO  ")
        sql.AppendLine("     )  ")
        sql.AppendLine(" INNER JOIN TABELA_PRECO TA ON (TA.PKID = TPP.FK_TABELA_PRECO)  ")
        sql.AppendLine($" WHERE PL.PKID = {InfoArquivo.IdProcesso}")
        sql.AppendLine(" ORDER BY 1,2  ")

        Return sql.ToString
    End Function

    Private Function MontaSqlItensConcessao() As String
        Dim sql As New StringBuilder

        ' Append adds no line break, so each fragment relies on its own leading or trailing spaces
        ' to stay apart from the next one.
        sql.Append($"  SELECT cast(I.Lote AS INT) AS {CNT_NUMERO_LOTE} ")
        sql.Append($"   ,I.nrItem AS {CNT_NUMERO_ITEM}")
        sql.Append($"   ,P.dsMaterial AS {CNT_DESCRICAO_MATERIAL}")
        ' Concession items carry their quantity in qtdeItem instead of qtItemObjeto.
        sql.Append($"   ,I.qtdeItem AS {CNT_QUANTIDADE}")
        sql.Append($"   ,I.NR_SEQUENCIA_TCE AS {CNT_SEQUENCIA_ITEM}")
        sql.Append($"   ,coalesce(PL.inLC123_06, '0') AS {CNT_IN_EXCLUSIVO}")
        sql.Append($"   ,UM.dsUnidadeMedida AS {CNT_DESCRCAO_UNIDADE}")
        sql.Append(" FROM ItemConcessao I  ")
        sql.Append(" INNER JOIN ProcessoLicitatorio PL On (  ")
        sql.Append("     PL.dtAnoProcesso = I.dtAnoProcesso  ")
        sql.Append("     And PL.cdTipoProcesso = I.cdTipoProcesso  ")
        sql.Append("     And PL.nrProcesso = I.nrProcesso  ")
        sql.Append("     )  ")
        sql.Append(" INNER JOIN Produto P On (P.cdMaterial = I.cdMaterial)  ")
        sql.Append(" INNER JOIN UnidadeMedida UM On (UM.cdUnidadeMedida = P.cdUnidadeMedida)  ")
        sql.Append($" WHERE PL.PKID = {InfoArquivo.IdProcesso} ")
        sql.Append(" ORDER BY 1,2  ")

        Return sql.ToString
    End Function

End Class
