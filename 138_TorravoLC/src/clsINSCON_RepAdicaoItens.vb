' Builds and runs SQL for item additions (INSCON_ADICAO_ITEM), with the addition NUMERO as the
' usual key. Most queries follow one join chain: addition, then addition-item-occurrence link,
' then item occurrence, then item. The expense queries follow a parallel chain through the
' expense-occurrence tables. Every member is Shared and holds no state: results come back as
' domain lists, DAO lists, a single ID or a Boolean. Integer parameters are concatenated directly
' into the SQL text.
Imports [AS].Comum
Imports LC.DAO
Imports SULibrary
Imports System.Text

Public Class clsINSCON_RepAdicaoItens

#Region "SQL"

    ''' <summary>
    ''' Only returns the SQL text, listing number, date and remark of every addition of one process;
    ''' the caller runs it.
    ''' </summary>
    Public Shared Function RetornaSqlConsultaF2Adicao(pidProcesso As Integer) As String

        RetornaSqlConsultaF2Adicao = "SELECT NUMERO, DATA_ADICAO, OBSERVACAO FROM INSCON_ADICAO_ITEM WHERE ID_PROCESSOLICITATORIO = " & pidProcesso

    End Function


#End Region

#Region "Consultas"

#Region "Listas de objetos"

    ''' <summary>
    ''' Loads the items of one addition as clsINSCON_ObjItemAdicao objects, or an empty list when
    ''' nothing matches. Because every join is INNER, an item whose material has no Produto row,
    ''' whose product has no UnidadeMedida row, or whose item has no TIPO_EXECUCAO row is left out
    ''' of the result.
    ''' </summary>
    Public Shared Function RetornaListaItemAdicao(pNumeroAdicao As Integer) As clsINSCON_ListaObjItemAdicao

        RetornaListaItemAdicao = New clsINSCON_ListaObjItemAdicao()

        ' The Using block disposes the query object once iteration ends, including when a field
        ' read throws inside the callback.
        Using lQuery As New clsQuery("")
            With lQuery
                .Append("SELECT II.NUMERO_LOTE, ")
                .Append("	   II.DESCRICAO_LOTE,")
                .Append("	   II.NUMERO_ITEM,")
                .Append("	   II.DESCRICAO_ITEM,")
                .Append("	   II.CODIGO_MATERIAL,")
                .Append("	   P.dsMaterial AS DESCRICAO_MATERIAL,")
                .Append("	   UM.sgUnidadeMedida,")
                .Append("	   TE.CODIGO AS TIPO_EXECUCAO,")
                .Append("	   IIO.QUANTIDADE,")
                .Append("	   IIO.VALOR_UNITARIO,")
                .Append("	   IAI.MARCA_ITEM")
                .Append("FROM INSCON_ADICAO_ITEM IA")
                .Append("INNER JOIN INSCON_ADICAO_ITEM_OCORRENCIA IAI ON IAI.ID_INSCON_ADICAO_ITEM = IA.ID")
                .Append("INNER JOIN INSCON_ITEM_OCORRENCIA IIO ON IIO.ID = IAI.ID_INSCON_ITEM_OCORRENCIA")
                .Append("INNER JOIN INSCON_ITEM II ON II.ID = IIO.ID_INSCON_ITEM")
                .Append("INNER JOIN Produto P ON P.cdMaterial = II.CODIGO_MATERIAL")
                .Append("INNER JOIN UnidadeMedida UM ON UM.cdUnidadeMedida = P.cdUnidadeMedida")
                .Append("INNER JOIN TIPO_EXECUCAO TE ON TE.ID = II.ID_TIPO_EXECUCAO")
                ' The filter is on the addition's NUMERO only; the process is not part of the
                ' condition.
                .Append("WHERE IA.NUMERO = " & pNumeroAdicao)

                .Open()
                ' The callback passed to Iterate builds one object from the current row's fields
                ' and appends it to the function's return value.
                .Iterate(Sub()
                             Dim lObjItemAdicao As New clsINSCON_ObjItemAdicao

                             With lObjItemAdicao.Item
                                 .NumeroLote = lQuery.Field("NUMERO_LOTE").AsInteger
                                 .DescricaoLote = lQuery.Field("DESCRICAO_LOTE").AsString
                                 .NumeroItem = lQuery.Field("NUMERO_ITEM").AsInteger
                                 .DescricaoItem = lQuery.Field("DESCRICAO_ITEM").AsString
                                 .CodigoMaterial = lQuery.Field("CODIGO_MATERIAL").AsInteger
                                 ' The enum value comes from TIPO_EXECUCAO.CODIGO, not from its
                                 ' ID, so CODIGO values must line up with the enuTipoExecucaoItem
                                 ' members.
                                 .TipoExecucaoItem = CType(lQuery.Field("TIPO_EXECUCAO").AsInteger, enuTipoExecucaoItem)
                                 .DescricaoMaterial = lQuery.Field("descricao_MATERIAL").AsString
                                 .SiglaUnidadeMedida = lQuery.Field("sgUnidadeMedida").AsString
                                 .Quantidade = lQuery.Field("QUANTIDADE").AsDecimal
                                 .Valor = lQuery.Field("VALOR_UNITARIO").AsDecimal
                             End With

                             ' The brand is read from the addition-occurrence link row, not from
                             ' the item, so the same item can carry a different brand in each
                             ' addition.
                             lObjItemAdicao.MarcaItem = lQuery.Field("MARCA_ITEM").AsString
                             ' OkConsulta marks each object as loaded from the database rather
                             ' than created or edited in memory.
                             lObjItemAdicao.StatusItem = clsINSCON_ObjItemAdicao.enuStatusItemAdicao.OkConsulta

                             RetornaListaItemAdicao.Adiciona(lObjItemAdicao)

                         End Sub)
            End With
        End Using

    End Function

    ''' <summary>
    ''' Loads the expense allocations of one item within one addition, identified by lot and item
    ''' number. The unqualified NUMERO_LOTE and NUMERO_ITEM filters resolve to INSCON_ITEM columns.
    ''' Quantity and value come from the expense-occurrence row; the remaining columns come from the
    ''' expense view, the funding source and the application code.
    ''' </summary>
    Public Shared Function RetornaListaDespesasAdicaoPorItem(pNumeroAdicao As Integer, pNumeroLote As Integer, pNumeroItem As Integer) As clsINSCON_ListaObjDespesa

        RetornaListaDespesasAdicaoPorItem = New clsINSCON_ListaObjDespesa()

        Using lQuery As New clsQuery("")
            With lQuery
                .Append("SELECT D.dtAno, ")
                .Append("	   D.cdDespesa,")
                .Append("	   D.cdUnidadeGestora, ")
                .Append("	   D.cdOrgaoReduzido,")
                .Append("	   D.COMPOSICAO_DESPESA,")
                .Append("	   CA.cdAplicacao,")
                .Append("	   CA.nmAplicacao,")
                .Append("	   FR.cdFonteRecurso,")
                .Append("	   FR.dsFonteRecurso,")
                .Append("	   IIDO.QUANTIDADE,")
                .Append("	   IIDO.VALOR")
                .Append("FROM INSCON_ADICAO_ITEM IA")
                .Append("INNER JOIN INSCON_ADICAO_ITEM_DESP_OCORRE IAID ON IAID.ID_INSCON_ADICAO_ITEM = IA.ID")
                .Append("INNER JOIN INSCON_ITEM_DESPESA_OCORRENCIA IIDO ON IIDO.ID = IAID.ID_INSCON_ITEM_DESPESA_OCORRE")
                .Append("INNER JOIN INSCON_ITEM_DESPESA IID ON IID.ID = IIDO.ID_INSCON_ITEM_DESPESA")
                .Append("INNER JOIN INSCON_DESPESA ID ON ID.ID = IID.ID_INSCON_DESPESA")
                .Append("INNER JOIN INSCON_ITEM II ON II.ID = IID.ID_INSCON_ITEM")
                .Append("INNER JOIN VW_DESPESA_ORGAO_CATEGORIA D ON D.ID = ID.ID_DESPESA")
                .Append("INNER JOIN FONTERECURSO FR ON FR.ID = ID.ID_FONTERECURSO")
                .Append("INNER JOIN CODIGOAPLICACAO CA ON CA.ID = ID.ID_CODIGOAPLICACAO")
                .Append("WHERE IA.NUMERO = " & pNumeroAdicao)
                .Append("  AND NUMERO_LOTE = " & pNumeroLote)
                .Append("  AND NUMERO_ITEM = " & pNumeroItem)

                .Open()
                .Iterate(Sub()
                             ' Arguments are positional, so their order must match the
                             ' clsINSCON_ObjDespesa constructor: year, expense code, managing
                             ' unit, reduced agency code, composition, application code and name,
                             ' source code and description, quantity, value. Year and managing
                             ' unit are read as Short.
                             Dim lObjDespesa As New clsINSCON_ObjDespesa(lQuery.Field("dtAno").AsShort,
                                                             lQuery.Field("cdDespesa").AsInteger,
                                                             lQuery.Field("cdUnidadeGestora").AsShort,
                                                             lQuery.Field("cdOrgaoReduzido").AsInteger,
                                                             lQuery.Field("COMPOSICAO_DESPESA").AsString,
                                                             lQuery.Field("cdAplicacao").AsInteger,
                                                             lQuery.Field("nmAplicacao").AsString,
                                                             lQuery.Field("cdFonteRecurso").AsInteger,
                                                             lQuery.Field("dsFonteRecurso").AsString,
                                                             lQuery.Field("QUANTIDADE").AsDecimal,
                                                             lQuery.Field("VALOR").AsDecimal)

                             RetornaListaDespesasAdicaoPorItem.Adiciona(lObjDespesa)

                         End Sub)

            End With
        End Using

    End Function

    ''' <summary>
    ''' Each MontaListaDAO* function starts from the DAO's own MontaSqlConsulta text under an alias.
    ''' It then appends joins back to INSCON_ADICAO_ITEM and filters by addition number, so the
    ''' alias passed here must equal the alias used in the appended joins.
    ''' </summary>
    Public Shared Function MontaListaDAOAddItemOcorrencia(pNumeroAdicao As Integer) As List(Of clsDAO_INSCON_ADICAO_ITEM_OCORRENCIA)

        Dim lDAO As New clsDAO_INSCON_ADICAO_ITEM_OCORRENCIA

        ' The alias "AI" is what the appended JOIN refers to as AI.ID_INSCON_ADICAO_ITEM.
        Dim lSQL As New Text.StringBuilder(lDAO.MontaSqlConsulta("AI", ""))
        lSQL.AppendLine("INNER JOIN INSCON_ADICAO_ITEM A ON A.ID = AI.ID_INSCON_ADICAO_ITEM")
        lSQL.AppendLine("WHERE A.NUMERO = " & pNumeroAdicao)

        ' ToList enumerates the results immediately, so the caller gets a filled list rather than
        ' a deferred sequence.
        MontaListaDAOAddItemOcorrencia = supEnumeraSQL(Of clsDAO_INSCON_ADICAO_ITEM_OCORRENCIA)(lSQL.ToString(), 512, glbDataBaseODBC).ToList()

    End Function

    ''' <summary>
    ''' Returns the item-occurrence rows linked to one addition, reaching them through the
    ''' addition-item-occurrence link table.
    ''' </summary>
    Public Shared Function MontaListaDAOItemOcorrencia(pNumeroAdicao As Integer) As List(Of clsDAO_INSCON_ITEM_OCORRENCIA)

        Dim lDAO As New clsDAO_INSCON_ITEM_OCORRENCIA

        Dim lSQL As New Text.StringBuilder(lDAO.MontaSqlConsulta("IO", ""))
        lSQL.AppendLine("INNER JOIN INSCON_ADICAO_ITEM_OCORRENCIA AI ON AI.ID_INSCON_ITEM_OCORRENCIA = IO.ID")
        lSQL.AppendLine("INNER JOIN INSCON_ADICAO_ITEM A ON A.ID = AI.ID_INSCON_ADICAO_ITEM")
        lSQL.AppendLine("WHERE A.NUMERO = " & pNumeroAdicao)

        MontaListaDAOItemOcorrencia = supEnumeraSQL(Of clsDAO_INSCON_ITEM_OCORRENCIA)(lSQL.ToString(), 512, glbDataBaseODBC).ToList()

    End Function

    ''' <summary>
    ''' Returns item rows of one addition by walking item, then occurrence, then link, then
    ''' addition. This is one join step further than MontaListaDAOItemOcorrencia.
    ''' </summary>
    Public Shared Function MontaListaDAOItem(pNumeroAdicao As Integer) As List(Of clsDAO_INSCON_ITEM)

        Dim lDAO As New clsDAO_INSCON_ITEM

        Dim lSQL As New Text.StringBuilder(lDAO.MontaSqlConsulta("I", ""))
        lSQL.AppendLine("INNER JOIN INSCON_ITEM_OCORRENCIA IO ON IO.ID_INSCON_ITEM = I.ID")
        lSQL.AppendLine("INNER JOIN INSCON_ADICAO_ITEM_OCORRENCIA AI ON AI.ID_INSCON_ITEM_OCORRENCIA = IO.ID")
        lSQL.AppendLine("INNER JOIN INSCON_ADICAO_ITEM A ON A.ID = AI.ID_INSCON_ADICAO_ITEM")
        lSQL.AppendLine("WHERE A.NUMERO = " & pNumeroAdicao)

        MontaListaDAOItem = supEnumeraSQL(Of clsDAO_INSCON_ITEM)(lSQL.ToString(), 512, glbDataBaseODBC).ToList()

    End Function
    ''' <summary>
    ''' Same pattern as MontaListaDAOAddItemOcorrencia, but over the expense-occurrence link table
    ''' INSCON_ADICAO_ITEM_DESP_OCORRE.
    ''' </summary>
    Public Shared Function MontaListaDAOAddItemDespesaOcorrencia(pNumeroAdicao As Integer) As List(Of clsDAO_INSCON_ADICAO_ITEM_DESP_OCORRE)

        Dim lDAO As New clsDAO_INSCON_ADICAO_ITEM_DESP_OCORRE

        Dim lSQL As New Text.StringBuilder(lDAO.MontaSqlConsulta("AI", ""))
        lSQL.AppendLine("INNER JOIN INSCON_ADICAO_ITEM A ON A.ID = AI.ID_INSCON_ADICAO_ITEM")
        lSQL.AppendLine("WHERE A.NUMERO = " & pNumeroAdicao)

        MontaListaDAOAddItemDespesaOcorrencia = supEnumeraSQL(Of clsDAO_INSCON_ADICAO_ITEM_DESP_OCORRE)(lSQL.ToString(), 512, glbDataBaseODBC).ToList()

    End Function

    ''' <summary>
    ''' The alias "IO" here names the expense-occurrence table, which the link table joins through
    ''' ID_INSCON_ITEM_DESPESA_OCORRE.
    ''' </summary>
    Public Shared Function MontaListaDAOItemDespesaOcorrencia(pNumeroAdicao As Integer) As List(Of clsDAO_INSCON_ITEM_DESPESA_OCORRENCIA)

        Dim lDAO As New clsDAO_INSCON_ITEM_DESPESA_OCORRENCIA

        Dim lSQL As New Text.StringBuilder(lDAO.MontaSqlConsulta("IO", ""))
        lSQL.AppendLine("INNER JOIN  INSCON_ADICAO_ITEM_DESP_OCORRE AI ON AI.ID_INSCON_ITEM_DESPESA_OCORRE = IO.ID")
        lSQL.AppendLine("INNER JOIN INSCON_ADICAO_ITEM A ON A.ID = AI.ID_INSCON_ADICAO_ITEM")
        lSQL.AppendLine("WHERE A.NUMERO = " & pNumeroAdicao)

        MontaListaDAOItemDespesaOcorrencia = supEnumeraSQL(Of clsDAO_INSCON_ITEM_DESPESA_OCORRENCIA)(lSQL.ToString(), 512, glbDataBaseODBC).ToList()

    End Function

    ''' <summary>
    ''' Returns the item-expense rows reached from one addition through expense occurrence and link.
    ''' The alias "ID" denotes INSCON_ITEM_DESPESA.
    ''' </summary>
    Public Shared Function MontaListaDAOItemDespesa(pNumeroAdicao As Integer) As List(Of clsDAO_INSCON_ITEM_DESPESA)

        Dim lDAO As New clsDAO_INSCON_ITEM_DESPESA

        Dim lSQL As New Text.StringBuilder(lDAO.MontaSqlConsulta("ID", ""))
        lSQL.AppendLine("INNER JOIN INSCON_ITEM_DESPESA_OCORRENCIA IO ON IO.ID_INSCON_ITEM_DESPESA = ID.ID")
        lSQL.AppendLine("INNER JOIN  INSCON_ADICAO_ITEM_DESP_OCORRE AI ON AI.ID_INSCON_ITEM_DESPESA_OCORRE = IO.ID")
        lSQL.AppendLine("INNER JOIN INSCON_ADICAO_ITEM A ON A.ID = AI.ID_INSCON_ADICAO_ITEM")
        lSQL.AppendLine("WHERE A.NUMERO = " & pNumeroAdicao)

        MontaListaDAOItemDespesa = supEnumeraSQL(Of clsDAO_INSCON_ITEM_DESPESA)(lSQL.ToString(), 512, glbDataBaseODBC).ToList()

    End Function

    ''' <summary>
    ''' Starts from the item identified by process, lot and item number and walks forward to the
    ''' addition. It returns the addition's internal ID, not its NUMERO.
    ''' </summary>
    Public Shared Function RetornaIdAdicaoPorItemProcesso(pIdProcesso As Integer, pNumeroLote As Integer, pNUmeroItem As Integer) As Integer

        Dim lSQL As New StringBuilder()
        lSQL.AppendLine("SELECT IA.ID FROM INSCON_ITEM I ")
        lSQL.AppendLine("INNER JOIN INSCON_ITEM_OCORRENCIA IO ON IO.ID_INSCON_ITEM = I.ID")
        lSQL.AppendLine("INNER JOIN INSCON_ADICAO_ITEM_OCORRENCIA IOO ON IOO.ID_INSCON_ITEM_OCORRENCIA = IO.ID")
        lSQL.AppendLine("INNER JOIN INSCON_ADICAO_ITEM IA ON IA.ID = IOO.ID_INSCON_ADICAO_ITEM")
        lSQL.AppendLine("WHERE I.ID_PROCESSOLICITATORIO = " & pIdProcesso)
        lSQL.AppendLine("AND I.NUMERO_LOTE = " & pNumeroLote)
        lSQL.AppendLine("AND I.NUMERO_ITEM = " & pNUmeroItem)

        RetornaIdAdicaoPorItemProcesso = clsSQL.LerValorAsInteger(lSQL.ToString())

    End Function

#End Region

#Region "Exists"

    ''' <summary>
    ''' Checks only whether the number exists, with no process filter.
    ''' </summary>
    Public Shared Function ExisteAdicaoItem(pNumeroAdicao As Integer) As Boolean

        ExisteAdicaoItem = clsSQL.ConsultaTemRegistros("SELECT ID FROM INSCON_ADICAO_ITEM WHERE NUMERO = " & pNumeroAdicao)

    End Function

    ''' <summary>
    ''' Narrows the existence check to one process, so the same number used in another process does
    ''' not count.
    ''' </summary>
    Public Shared Function ExisteAdicaoItem(pNumeroAdicao As Integer, pidProcesso As Integer) As Boolean

        ExisteAdicaoItem = clsSQL.ConsultaTemRegistros(String.Format("SELECT ID FROM INSCON_ADICAO_ITEM WHERE NUMERO = {0} AND ID_PROCESSOLICITATORIO = {1}", pNumeroAdicao, pidProcesso))

    End Function

    ''' <summary>
    ''' The LEFT JOIN combined with EI.ID IS NOT NULL keeps only items that have at least one
    ''' PEDIDO_EMPENHO_ITEM row. The result therefore depends on whether any item of the addition is
    ''' referenced by an empenho request item.
    ''' </summary>
    Public Shared Function PossuiPedidoEmpenhoItem(pNumeroAdicao As Integer) As Boolean

        Dim lSQL As New StringBuilder()
        lSQL.AppendLine("SELECT EI.ID")
        lSQL.AppendLine("FROM INSCON_ADICAO_ITEM IA")
        lSQL.AppendLine("INNER JOIN INSCON_ADICAO_ITEM_OCORRENCIA IAI ON IAI.ID_INSCON_ADICAO_ITEM = IA.ID")
        lSQL.AppendLine("INNER JOIN INSCON_ITEM_OCORRENCIA IIO ON IIO.ID = IAI.ID_INSCON_ITEM_OCORRENCIA")
        lSQL.AppendLine("INNER JOIN INSCON_ITEM II ON II.ID = IIO.ID_INSCON_ITEM")
        lSQL.AppendLine(" LEFT JOIN PEDIDO_EMPENHO_ITEM EI ON EI.ID_INSCON_ITEM = II.ID")
        lSQL.AppendLine("WHERE IA.NUMERO = " & pNumeroAdicao)
        lSQL.AppendLine("  AND EI.ID IS NOT NULL ")

        PossuiPedidoEmpenhoItem = clsSQL.ConsultaTemRegistros(lSQL.ToString())

    End Function

    ''' <summary>
    ''' An item counts as added when any of its occurrences appears in
    ''' INSCON_ADICAO_ITEM_OCORRENCIA. Here the item is identified by process, lot and item number.
    ''' </summary>
    Public Shared Function ItemAdicionadoAposHomologacao(pIdProcesso As Integer, pNumeroLote As Integer, pNumeroItem As Integer) As Boolean

        Dim lSQL As New StringBuilder()
        lSQL.AppendLine("SELECT IO.ID")
        lSQL.AppendLine("  FROM INSCON_ITEM_OCORRENCIA IO")
        lSQL.AppendLine(" INNER JOIN INSCON_ITEM I ON I.ID = IO.ID_INSCON_ITEM")
        lSQL.AppendLine(" INNER JOIN INSCON_ADICAO_ITEM_OCORRENCIA AIO ON AIO.ID_INSCON_ITEM_OCORRENCIA = IO.ID")
        lSQL.AppendLine(" WHERE I.ID_PROCESSOLICITATORIO = " & pIdProcesso)
        lSQL.AppendLine("   AND I.NUMERO_LOTE = " & pNumeroLote)
        lSQL.AppendLine("   AND I.NUMERO_ITEM = " & pNumeroItem)

        ItemAdicionadoAposHomologacao = clsSQL.ConsultaTemRegistros(lSQL.ToString())

    End Function

    ''' <summary>
    ''' Same check as the overload above, keyed directly by the INSCON_ITEM ID.
    ''' </summary>
    Public Shared Function ItemAdicionadoAposHomologacao(pIdINSCON_ITEM As Integer) As Boolean

        Dim lSQL As New StringBuilder()
        lSQL.AppendLine("SELECT IO.ID")
        lSQL.AppendLine("  FROM INSCON_ITEM_OCORRENCIA IO")
        lSQL.AppendLine(" INNER JOIN INSCON_ITEM I ON I.ID = IO.ID_INSCON_ITEM")
        lSQL.AppendLine(" INNER JOIN INSCON_ADICAO_ITEM_OCORRENCIA AIO ON AIO.ID_INSCON_ITEM_OCORRENCIA = IO.ID")
        lSQL.AppendLine(" WHERE I.ID = " & pIdINSCON_ITEM)

        ItemAdicionadoAposHomologacao = clsSQL.ConsultaTemRegistros(lSQL.ToString())

    End Function

    ''' <summary>
    ''' TOP 1 is enough because only the existence of a row matters.
    ''' </summary>
    Public Shared Function ConsultaPossuiAdicaoProcesso(pIdProcesso As Integer) As Boolean
        ConsultaPossuiAdicaoProcesso = clsSQL.ConsultaTemRegistros(String.Format("SELECT TOP 1 ID FROM INSCON_ADICAO_ITEM M WHERE M.ID_PROCESSOLICITATORIO = {0}", pIdProcesso))
    End Function

#End Region

#End Region

End Class
