' Loads the items of a commitment request's price-table expenses so they can be cancelled, and
' builds SQL fragments that total earlier cancellations. To load a list, the SELECT is built in a
' fixed order: the common columns, the caller's three columns, FROM (the view must be aliased E),
' the common joins, and then WHERE. After that, MontaLista turns each row into a
' clsItemAnulacaoTabela. The fragment builders return SQL text for callers to embed.
' clsPedidoEmpenhoItemRepository reads the contract-expense occurrence behind a request item and
' the balance still open on it.
Imports Torravo.LC.clsPedidoEmpenhoItemRepository
Imports System.Text
Imports [AS].Comum

Public Class clsPEAnulacaoTabelaRepository
    Inherits clsPEAnulacaoRepository
    ''' <summary>
    ''' Builds rows for a new cancellation, with nothing cancelled yet. The item id and quantity to
    ''' cancel are 0, and the value to cancel starts at the committed unit price.
    ''' </summary>
    Public Shared Function CarregaListaTabelaPedido(ByVal idPedidoEmpenho As Integer) As clsListaTabelasAnulacao
        Dim listaRetorno As New clsListaTabelasAnulacao
        Using query As New clsQuery("", Nothing)
            MontaSqlCamposComuns(query)
            query.Append("	   0 AS ID_PEDIDO_EMPENHO_ANULACAO_ITEM,")
            query.Append("	   0 AS QUANTIDADE_ANULAR,")
            query.Append("	   E.VALOR_UNITARIO AS VALOR_ANULAR")
            query.Append("FROM VW_PEDIDO_EMPENHO_DESPESA_TABELA E")
            MontaSqlJoinsComuns(query)
            ' Filters on the view's ID, which is the commitment request id. It is not the
            ' per-table-row id that the joins correlate on.
            query.Append(String.Format("WHERE E.ID  = {0}", idPedidoEmpenho))
            query.Open("", -1)
            ' An empty result raises the interruption message before MontaLista runs, so callers
            ' are not left with a silently empty list.
            If Not query.HasRecords Then
                modTrataErrosCompat.LancaMsgInterrupcao(
                                "Não foi possível carregar os itens do Pedido de Empenho para anulação.", Nothing)
            End If
            MontaLista(query, listaRetorno)
        End Using
        Return listaRetorno
    End Function

    ''' <summary>
    ''' Reloads the rows saved in an existing cancellation, taking the quantity and value to cancel
    ''' from PEDIDO_EMPENHO_ANULACAO_TABELA. The view is joined on ID_PEDIDO_EMPENHO_TABELA so the
    ''' common joins can still use alias E.
    ''' </summary>
    Public Shared Function CarregaListaTabelaAnulacao(ByVal idAnulacao As Integer) As clsListaTabelasAnulacao
        Dim listaRetorno As New clsListaTabelasAnulacao
        Using query As New clsQuery("", Nothing)
            MontaSqlCamposComuns(query)
            query.Append("	   EAT.ID AS ID_PEDIDO_EMPENHO_ANULACAO_ITEM,")
            query.Append("	   EAT.QUANTIDADE AS QUANTIDADE_ANULAR,")
            query.Append("	   EAT.VALOR AS VALOR_ANULAR")
            query.Append("FROM PEDIDO_EMPENHO_ANULACAO EA ")
            query.Append("INNER JOIN PEDIDO_EMPENHO_ANULACAO_TABELA EAT ON EAT.ID_PEDIDO_EMPENHO_ANULACAO = EA.ID")
            ' The view keeps the alias E because MontaSqlCamposComuns and MontaSqlJoinsComuns
            ' refer to it by that name.
            query.Append("INNER JOIN VW_PEDIDO_EMPENHO_DESPESA_TABELA E ON E.ID_PEDIDO_EMPENHO_TABELA = EAT.ID_PEDIDO_EMPENHO_TABELA ")
            MontaSqlJoinsComuns(query)
            query.Append(String.Format("WHERE EA.ID  = {0}", idAnulacao))
            query.Open("", -1)
            If Not query.HasRecords Then
                modTrataErrosCompat.LancaMsgInterrupcao(
                                "Não foi possível carregar os itens do Pedido de Empenho para anulação.", Nothing)
            End If
            MontaLista(query, listaRetorno)
        End Using
        Return listaRetorno
    End Function

    ''' <summary>
    ''' Fills listaRetorno from the open query. The lambda reads query.Field, which is the row
    ''' Iterate is on at that moment.
    ''' </summary>
    Private Shared Sub MontaLista(ByVal query As clsQuery, ByVal listaRetorno As clsListaTabelasAnulacao)
        query.Iterate(
            Sub()
                ' Runs a separate query for every row to total the value-type (code 2)
                ' cancellations. A list of N rows costs N extra round trips. A row with none gets
                ' 0.
                Dim valorTotalAnulado As Decimal =
                        RetornaValorTotalAnuladoTipoAnulacaoPorValor(query.Field("ID_PEDIDO_EMPENHO_TABELA").AsInteger)

                ' The arguments are positional and must keep the constructor's parameter order.
                ' Swapping two Decimal arguments still compiles but mixes up quantities and
                ' values.
                listaRetorno.Add(New clsItemAnulacaoTabela(query.Field("CD_TABELA").AsInteger,
                                                            query.Field("DS_TABELA").AsString,
                                                            query.Field("DT_INICIO_VIGENCIA").AsDate,
                                                            query.Field("CD_PRODUTO").AsInteger,
                                                            query.Field("DS_MATERIAL").AsString,
                                                            query.Field("ID_PEDIDO_EMPENHO_ANULACAO_ITEM").AsInteger,
                                                            query.Field("ID_PEDIDO_EMPENHO_TABELA").AsInteger,
                                                            query.Field("LOTE").AsInteger,
                                                            query.Field("SIGLA_UNIDADE_MEDIDA").AsString,
                                                            query.Field("QUANTIDADE_EMP").AsDecimal,
                                                            query.Field("QUANTIDADE_ANULADO").AsDecimal,
                                                            valorTotalAnulado,
                                                            query.Field("QUANTIDADE_ANULAR").AsDecimal,
                                                            query.Field("VALOR_ANULAR").AsDecimal,
                                                            query.Field("QUANTIDADE_AUT").AsDecimal,
                                                           clsFormataNumero.Round(query.Field("QUANTIDADE_EMP").AsDecimal * query.Field("VALOR_EMP").AsDecimal, 2),
                                                           clsFormataNumero.Round(query.Field("VALOR_AUT_TODOS").AsDecimal, 2),
                                                           clsFormataNumero.Round(query.Field("VALOR_ANULADO_TODOS").AsDecimal, 2)))
            End Sub)
    End Sub

    ''' <summary>
    ''' Leaves the column list open, ending with a trailing comma. Each caller must append the
    ''' remaining columns, and the last of them must have no comma before FROM.
    ''' </summary>
    Private Shared Sub MontaSqlCamposComuns(ByVal query As clsQuery)
        query.Append("SELECT E.LOTE,")
        query.Append("	   T.CD_TABELA,")
        query.Append("	   T.DS_TABELA,")
        query.Append("	   T.DT_INICIO_VIGENCIA,")
        query.Append("	   TPI.CD_PRODUTO,")
        query.Append("	   P.dsMaterial AS DS_MATERIAL,")
        query.Append("	   UM.sgUnidadeMedida AS SIGLA_UNIDADE_MEDIDA,")
        query.Append("	   E.QUANTIDADE AS QUANTIDADE_EMP,")
        query.Append("	   E.VALOR_UNITARIO AS VALOR_EMP,")
        ' The OUTER APPLY aggregates without GROUP BY return one row of NULLs when nothing
        ' matches. COALESCE turns those NULLs into 0.
        query.Append("	   COALESCE(A.QUANTIDADE,0) AS QUANTIDADE_ANULADO,")
        query.Append("	   COALESCE(AC.QUANTIDADE,0) AS QUANTIDADE_AUT,")
        query.Append("	   COALESCE(AC.VALOR_TOTAL,0) AS VALOR_AUT_TODOS,")
        query.Append("	   e.ID_PEDIDO_EMPENHO_TABELA,")
        query.Append("	   COALESCE(AT.VALOR_ANULADO_TODOS,0) AS VALOR_ANULADO_TODOS,")
    End Sub

    ''' <summary>
    ''' Adds the joins to table, product and unit. It also adds three correlated aggregates keyed on
    ''' E.ID_PEDIDO_EMPENHO_TABELA: A totals cancellations of type code 1, AC totals what contract
    ''' instruments authorized, and AT totals cancellations of every type.
    ''' </summary>
    Private Shared Sub MontaSqlJoinsComuns(ByVal query As clsQuery)
        query.Append("INNER JOIN TABELA_PRECO_ITEM TPI ON TPI.PKID = E.ID_TABELA_PRECO_ITEM")
        query.Append("INNER JOIN TABELA_PRECO T ON T.PKID = TPI.FK_TABELA_PRECO")
        query.Append("INNER JOIN PRODUTO P ON P.cdMaterial = TPI.CD_PRODUTO")
        query.Append("INNER JOIN UnidadeMedida UM ON UM.cdUnidadeMedida = P.cdUnidadeMedida")
        query.Append("OUTER APPLY (SELECT SUM(PEAT.QUANTIDADE) AS QUANTIDADE, ")
        query.Append("				    SUM(PEAT.VALOR) AS VALOR")
        query.Append("		       FROM PEDIDO_EMPENHO_ANULACAO_TABELA PEAT")
        query.Append("            INNER JOIN PEDIDO_EMPENHO_ANULACAO PEA")
        query.Append("               ON PEA.ID = PEAT.ID_PEDIDO_EMPENHO_ANULACAO")
        query.Append("            INNER JOIN PEDIDO_EMPENHO_ANULACAO_TIPO TIPO")
        query.Append("               ON TIPO.ID = PEA.ID_PEDIDO_EMPENHO_ANULACAO_TIPO")
        query.Append("		      WHERE ID_PEDIDO_EMPENHO_TABELA = E.ID_PEDIDO_EMPENHO_TABELA")
        ' Restricts A to cancellation type code 1. MontaSQLValorTotalAnuladoTipoAnulacaoPorValor
        ' uses code 2 for the value-type total.
        query.Append(String.Format("              AND TIPO.CODIGO = {0}) AS A",
                                   CShort(1)))
        query.Append(
            "OUTER APPLY (SELECT  SUM(qtItem) AS QUANTIDADE, SUM(IC.VALOR_UNITARIO) AS VALOR_UNITARIO, sum(IC.qtItem * IC.VALOR_UNITARIO) AS VALOR_TOTAL ")
        query.Append(" 			   FROM ITEMINSTRUMENTOCONTRATUAL IC")
        query.Append("			  INNER JOIN INSTRUMENTO_CONTRATUAL_EMPENHO IE ON IE.PKID = IC.FK_INSTRUMENTO_CONTRATUAL_EMPENHO")
        ' Contract items are matched to this expense row through the commitment year and number
        ' plus the price-table item. An instrument item counts only if it links back to the same
        ' ID_PEDIDO_EMPENHO_TABELA.
        query.Append("			  INNER JOIN VW_PEDIDO_EMPENHO_DESPESA_TABELA E2 ")
        query.Append("				 ON E2.ANO = IE.DT_ANO_EMPENHO ")
        query.Append("				AND E2.NUMERO = IE.NR_EMPENHO")
        query.Append("				AND E2.ID_TABELA_PRECO_ITEM = IC.FK_TABELA_PRECO_ITEM			  ")
        query.Append("			  WHERE IC.tpInstrumentoContratual IN (3,4)")
        query.Append("			    AND E2.ID_PEDIDO_EMPENHO_TABELA = E.ID_PEDIDO_EMPENHO_TABELA) AS AC")
        ' Unlike A, this total has no type filter, so it covers every cancellation of the row.
        query.Append("OUTER APPLY (SELECT SUM(PEAT.QUANTIDADE * PEAT.VALOR) AS VALOR_ANULADO_TODOS ")
        query.Append("		       FROM PEDIDO_EMPENHO_ANULACAO_TABELA PEAT")
        query.Append("            INNER JOIN PEDIDO_EMPENHO_ANULACAO PEA")
        query.Append("               ON PEA.ID = PEAT.ID_PEDIDO_EMPENHO_ANULACAO")
        query.Append("            INNER JOIN PEDIDO_EMPENHO_ANULACAO_TIPO TIPO")
        query.Append("               ON TIPO.ID = PEA.ID_PEDIDO_EMPENHO_ANULACAO_TIPO")
        query.Append("		      WHERE ID_PEDIDO_EMPENHO_TABELA = E.ID_PEDIDO_EMPENHO_TABELA) AS AT")
    End Sub

    ''' <summary>
    ''' Returns an OUTER APPLY fragment aliased PEAI that exposes vlAnulado and qtdeAnulada.
    ''' campoIdPedidoEmpenhoTabela is inserted as raw SQL, usually a column of the outer query such
    ''' as an alias-qualified id.
    ''' </summary>
    Public Shared Function MontaSQLJoin(ByVal campoIdPedidoEmpenhoTabela As String,
                                        Optional ByVal apenasPorTipo As Boolean = True) As String
        Dim sql As New StringBuilder
        sql.AppendLine("  OUTER APPLY(SELECT SUM(ROUND(PEAT.QUANTIDADE * PEAT.VALOR, 2)) AS vlAnulado")
        ' The quantity is rounded to the decimal places of the global quantity mask before
        ' summing. With 3 places, for example, 1.23456 counts as 1.235.
        sql.AppendLine(String.Format("                   , SUM(ROUND(PEAT.QUANTIDADE, {0})) AS qtdeAnulada", _
            modXLIB.glbMascaraQtdeMaterial.NrCasasDecimais))
        sql.AppendLine("                FROM PEDIDO_EMPENHO_ANULACAO_TABELA PEAT")
        sql.AppendLine("               INNER JOIN PEDIDO_EMPENHO_ANULACAO PEA")
        sql.AppendLine("                  ON PEA.ID = PEAT.ID_PEDIDO_EMPENHO_ANULACAO")
        sql.AppendLine("               INNER JOIN PEDIDO_EMPENHO_ANULACAO_TIPO TIPO")
        sql.AppendLine("                  ON TIPO.ID = PEA.ID_PEDIDO_EMPENHO_ANULACAO_TIPO")
        sql.AppendLine(String.Format("               WHERE PEAT.ID_PEDIDO_EMPENHO_TABELA = {0}", campoIdPedidoEmpenhoTabela))

        ' When True, only type code 1 cancellations are counted. False counts all types.
        If apenasPorTipo Then
            sql.AppendLine(String.Format("                  AND TIPO.CODIGO = {0}", _
                                         CShort(1)))
        End If

        ' Because of the GROUP BY, a row with no cancellations yields no row at all. The outer
        ' query sees NULLs in PEAI and must handle them itself.
        sql.AppendLine("  	           GROUP BY PEAT.ID_PEDIDO_EMPENHO_TABELA) AS PEAI")

        Return sql.ToString
    End Function

    ''' <summary>
    ''' Wraps the value-type total as an OUTER APPLY aliased PEAIV, correlated to the column
    ''' expression the caller passes.
    ''' </summary>
    Public Shared Function MontaSQLJoinTipoAnulacaoPorValor(ByVal campoIdPedidoEmpenhoTabela As String) As String
        Return String.Format("  OUTER APPLY({0}) AS PEAIV",
                             MontaSQLValorTotalAnuladoTipoAnulacaoPorValor(campoIdPedidoEmpenhoTabela))
    End Function

    ''' <summary>
    ''' Returns the SELECT that totals type code 2 cancellations of one table row. The argument may
    ''' be a column expression, for use as a subquery, or a literal id, as
    ''' RetornaValorTotalAnuladoTipoAnulacaoPorValor passes.
    ''' </summary>
    Private Shared Function MontaSQLValorTotalAnuladoTipoAnulacaoPorValor(ByVal campoOuValorIdPedidoEmpenhoTabela As String) As String
        Dim sql As New StringBuilder
        sql.AppendLine("SELECT SUM(ROUND(PEAT.QUANTIDADE * PEAT.VALOR, 2)) AS vlAnulado")
        sql.AppendLine("  FROM PEDIDO_EMPENHO_ANULACAO_TABELA PEAT")
        sql.AppendLine(" INNER JOIN PEDIDO_EMPENHO_ANULACAO PEA")
        sql.AppendLine("    ON PEA.ID = PEAT.ID_PEDIDO_EMPENHO_ANULACAO")
        sql.AppendLine(" INNER JOIN PEDIDO_EMPENHO_ANULACAO_TIPO TIPO")
        sql.AppendLine("    ON TIPO.ID = PEA.ID_PEDIDO_EMPENHO_ANULACAO_TIPO")
        sql.AppendLine(String.Format(" WHERE TIPO.CODIGO = {0}", _
                                     CShort(2)))
        sql.AppendLine(String.Format("   AND PEAT.ID_PEDIDO_EMPENHO_TABELA = {0}", _
                                     campoOuValorIdPedidoEmpenhoTabela))
        sql.AppendLine(" GROUP BY PEAT.ID_PEDIDO_EMPENHO_TABELA")

        Return sql.ToString
    End Function

    ''' <summary>
    ''' Runs the code 2 total for a single id.
    ''' </summary>
    Public Shared Function RetornaValorTotalAnuladoTipoAnulacaoPorValor(ByVal idPedidoEmpenhoTabela As Integer) As Decimal
        Using query As clsQuery = clsQuery.NewRaw("")
            query.Append(MontaSQLValorTotalAnuladoTipoAnulacaoPorValor(idPedidoEmpenhoTabela.ToString))
            query.Open("", -1)
            ' Because of the GROUP BY, a table row with no code 2 cancellations returns no record.
            If query.HasRecords Then
                Return query.Field("vlAnulado").AsDecimal
            End If
            ' Return Nothing from a Decimal function yields 0D.
            Return Nothing
        End Using
    End Function

    ''' <summary>
    ''' Builds the listing of a cancellation's table rows with lot name, table, material, unit,
    ''' quantity, unit value, and quantity × value rounded to 2 places. Unlike the view-based
    ''' loaders, it reaches the price table through TABELA_PRECO_PROCESSO.
    ''' </summary>
    Public Shared Function MontaSqlQueryTabelaPedidoEmpenho_156(ByVal idPedidoEmpenhoAnulacao As Integer) As String
        Dim sql As New StringBuilder
        sql.AppendLine("SELECT PET.LOTE")
        sql.AppendLine("     , TPP.NM_LOTE")
        sql.AppendLine("     , TP.CD_TABELA")
        sql.AppendLine("     , TP.DS_TABELA")
        sql.AppendLine("     , TPI.CD_PRODUTO AS CODIGO_MATERIAL")
        sql.AppendLine("     , CAST(P.dsMaterial AS VARCHAR(2000)) AS DESCRICAO_MATERIAL")
        sql.AppendLine("     , UM.sgUnidadeMedida AS SIGLA_UNIDADE_MEDIDA")
        sql.AppendLine("     , UM.dsUnidadeMedida AS DESCRICAO_UNIDADE_MEDIDA")
        sql.AppendLine("     , PEAT.QUANTIDADE")
        sql.AppendLine("     , PEAT.VALOR")
        sql.AppendLine("     , ROUND(PEAT.QUANTIDADE * PEAT.VALOR, 2) AS VALOR_TOTAL")
        sql.AppendLine("  FROM PEDIDO_EMPENHO_ANULACAO_TABELA PEAT")
        sql.AppendLine(" INNER JOIN PEDIDO_EMPENHO_TABELA PET")
        sql.AppendLine("    ON PET.ID = PEAT.ID_PEDIDO_EMPENHO_TABELA")
        sql.AppendLine(" INNER JOIN TABELA_PRECO_PROCESSO TPP")
        sql.AppendLine("    ON TPP.PKID = PET.ID_TABELA_PRECO_PROCESSO")
        sql.AppendLine(" INNER JOIN TABELA_PRECO TP")
        sql.AppendLine("    ON TP.PKID = TPP.FK_TABELA_PRECO")
        sql.AppendLine(" INNER JOIN TABELA_PRECO_ITEM TPI")
        sql.AppendLine("    ON TPI.PKID = PET.ID_TABELA_PRECO_ITEM")
        sql.AppendLine(" INNER JOIN PRODUTO P")
        sql.AppendLine("    ON P.cdMaterial = TPI.CD_PRODUTO")
        sql.AppendLine(" INNER JOIN UnidadeMedida UM")
        sql.AppendLine("    ON UM.cdUnidadeMedida = P.cdUnidadeMedida")
        sql.AppendLine(String.Format(" WHERE PEAT.ID_PEDIDO_EMPENHO_ANULACAO = {0}", idPedidoEmpenhoAnulacao))

        Return sql.ToString
    End Function

    ''' <summary>
    ''' One cancellable price-table row. The base class holds the quantities and values, and this
    ''' class adds the table and material identity.
    ''' </summary>
    Public Class clsItemAnulacaoTabela
        Inherits clsPEAnulacaoRepository.clsItemAnulacao

        Public Sub New(ByVal codigoTabela As Integer,
                       ByVal descricaoTabela As String,
                       ByVal dataVigenciaTabela As Date,
                       ByVal codigoMaterial As Integer,
                       ByVal descricaoMaterial As String,
                       ByVal idTabelaAnulacao As Integer,
                       ByVal idPedidoEmpenhoTabela As Integer,
                       ByVal numeroLote As Integer,
                       ByVal unidadeMedida As String,
                       ByVal empenhado As Decimal,
                       ByVal anulado As Decimal,
                       ByVal anuladoPorValor As Decimal,
                       ByVal quantidadeAnular As Decimal,
                       ByVal valorAnular As Decimal,
                       ByVal autorizado As Decimal,
                       ByVal valorEmpenhado As Decimal,
                       ByVal valorAutorizado As Decimal,
                       ByVal valorAnulado As Decimal)
            MyBase.New(numeroLote, unidadeMedida, empenhado, anulado, anuladoPorValor, quantidadeAnular,
                       valorAnular, autorizado, valorEmpenhado, valorAutorizado, valorAnulado)
            Me.CodigoTabela = codigoTabela
            Me.DescricaoTabela = descricaoTabela
            Me.DataVigenciaTabela = dataVigenciaTabela
            Me.CodigoMaterial = codigoMaterial
            Me.DescricaoMaterial = descricaoMaterial
            ' Holds the PEDIDO_EMPENHO_ANULACAO_TABELA id. It is 0 for rows loaded by
            ' CarregaListaTabelaPedido, which are not yet saved.
            Me.IdTabelaAnulacao = idTabelaAnulacao
            Me.IdPedidoEmpenhoTabela = idPedidoEmpenhoTabela
        End Sub

        Public Property CodigoTabela As Integer

        Public Property DescricaoTabela As String

        Public Property DataVigenciaTabela As Date

        Public Property CodigoMaterial As Integer

        Public Property DescricaoMaterial As String

        Public Property IdTabelaAnulacao As Integer

        Public Property IdPedidoEmpenhoTabela As Integer

    End Class

    ''' <summary>
    ''' A typed list returned by both loaders, in the order the query returned the rows.
    ''' </summary>
    Public Class clsListaTabelasAnulacao
        Inherits List(Of clsPEAnulacaoTabelaRepository.clsItemAnulacaoTabela)
    End Class
End Class

Public Class clsPedidoEmpenhoItemRepository

    ''' <summary>
    ''' Looks up the contract-expense occurrence linked to a request item. An empty result raises
    ''' the interruption message before any field is read.
    ''' </summary>
    Public Shared Function RetornaDadosItemDespesaOcorrencia(ByVal idPedidoEmpenhoItem As Integer,
                                                             Optional dataAnulacao As Date = Nothing) As clsINSCON_RepManutencaoDespesa.clsDadosComparacaoManutencaoPosterior
        Using query As New clsQuery("", Nothing)
            query.Append("SELECT ID.ID as ID_INSCON_ITEM_DESPESA, " & _
                         "IDO.ID ID_INSCON_ITEM_DESPESA_OCORRENCIA, " & _
                            "IDO.DATA")
            query.Append("FROM PEDIDO_EMPENHO_ITEM EI ")
            query.Append("INNER JOIN INSCON_ITEM_DESPESA_OCORRENCIA IDO ON IDO.ID = EI.ID_INSCON_ITEM_DESPESA_OCORRE")
            query.Append("INNER JOIN INSCON_ITEM_DESPESA ID ON ID.ID = IDO.ID_INSCON_ITEM_DESPESA")
            query.Append(String.Format("WHERE EI.ID = {0}", idPedidoEmpenhoItem))

            query.Open("", -1)

            If Not query.HasRecords Then
                modTrataErrosCompat.LancaMsgInterrupcao(
                    "Não foi possível encontrar o registro na tabela INSCON_ITEM_DESPESA_OCORRENCIA.", Nothing)
            End If

            Return New clsINSCON_RepManutencaoDespesa.clsDadosComparacaoManutencaoPosterior With _
                   {.DataOcorrenciaComparacao = If(dataAnulacao = Nothing, query.Field("DATA").AsDate, dataAnulacao),
                    .IdInsconItemDespesaOcorrenciaComparacao = query.Field("ID_INSCON_ITEM_DESPESA_OCORRENCIA").AsInteger,
                    .IdInsconItemDespesa = query.Field("ID_INSCON_ITEM_DESPESA").AsInteger}
        End Using
    End Function


    ''' <summary>
    ''' Returns the occurrence id stored on the request item. An unknown item id gives 0, because
    ''' Return Nothing in an Integer function yields 0.
    ''' </summary>
    Public Shared Function RetornaIdInsConItemDespesaOcorre(ByVal idPedidoEmpenhoItem As Integer) As Integer
        Using query As clsQuery = clsQuery.NewRaw("")
            query.Append("SELECT PEI.ID_INSCON_ITEM_DESPESA_OCORRE")
            query.Append("  FROM PEDIDO_EMPENHO_ITEM PEI")
            query.Append(String.Format(" WHERE PEI.ID = {0}", idPedidoEmpenhoItem))
            query.Open("", -1)
            If query.HasRecords Then
                Return query.Field("ID_INSCON_ITEM_DESPESA_OCORRE").AsInteger
            End If
            Return Nothing
        End Using
    End Function

    ''' <summary>
    ''' Computes the balance of one occurrence not yet used by requests. For execution type code 1
    ''' the balance is a quantity; for any other code it is a value.
    ''' </summary>
    Public Shared Function RetornaSaldoAEmitir(ByVal idInsConItemDespesaOcorre As Integer) As Decimal
        Using query As clsQuery = clsQuery.NewRaw("")
            query.Append(String.Format(
                "SELECT CASE WHEN TE.CODIGO = {0} THEN",
                CShort(1)))
            ' With 100 units registered, items of 60 and 30 and 10 units cancelled, used is 80 and
            ' the balance is 20.
            query.Append("         I.QUANTIDADE - COALESCE(PE.Utilizado, 0)")
            query.Append("       ELSE")
            query.Append("         I.VALOR - COALESCE(PE.Utilizado, 0)")
            query.Append("       END AS Saldo")
            query.Append("  FROM VW_INSCON_ITEMDESP_ULTOCORRE I")
            query.Append(" INNER JOIN TIPO_EXECUCAO TE")
            query.Append("    ON TE.ID = I.ID_TIPO_EXECUCAO")
            ' TE comes from the outer query, so the used amount follows the same quantity-or-value
            ' choice as the balance.
            query.Append(String.Format(" OUTER APPLY (SELECT CASE WHEN TE.CODIGO = {0} THEN",
                    CShort(1)))
            query.Append("                       SUM(PEI.QUANTIDADE - COALESCE(PEAI.qtdeAnuladaDisponivel, 0))")
            query.Append("                     ELSE")
            query.Append("                       SUM(PEI.VALOR_UNITARIO - COALESCE(PEAI.vlAnuladoDisponivel, 0))")
            query.Append("                     END AS Utilizado")
            query.Append("                FROM PEDIDO_EMPENHO PE")
            query.Append("               INNER JOIN PEDIDO_EMPENHO_TIPO PET")
            query.Append("                  ON PET.ID = PE.ID_PEDIDO_EMPENHO_TIPO")
            query.Append("               INNER JOIN PEDIDO_EMPENHO_DESPESA PED")
            query.Append("                  ON PED.ID_PEDIDO_EMPENHO = PE.ID")
            query.Append("               INNER JOIN PEDIDO_EMPENHO_ITEM PEI")
            query.Append("                  ON PEI.ID_PEDIDO_EMPENHO_DESPESA = PED.ID")
            ' The unshown fragment must expose alias PEAI with qtdeAnuladaDisponivel and
            ' vlAnuladoDisponivel, because the SUM expressions above read those columns.
            query.Append(clsPEAnulacaoItemRepository.MontaSQLJoin("TE.CODIGO", "PEI.ID", True, True))
            ' Only requests of request type code 1 count as used.
            query.Append(String.Format(
                "               WHERE PET.CODIGO = {0}",
                CShort(1)))
            query.Append("                 AND PEI.ID_INSCON_ITEM_DESPESA_OCORRE = I.ID_INSCON_ITEM_DESPESA_OCORRE")
            ' With the GROUP BY, an occurrence with no requests gives PE.Utilizado as NULL.
            ' COALESCE then leaves the full quantity or value as the balance.
            query.Append("               GROUP BY PEI.ID_INSCON_ITEM_DESPESA_OCORRE) AS PE")
            query.Append(String.Format(" WHERE I.ID_INSCON_ITEM_DESPESA_OCORRE = {0}", idInsConItemDespesaOcorre))

            query.Open("", -1)

            If query.HasRecords Then
                Return query.Field("Saldo").AsDecimal
            End If

            ' An occurrence that is missing from the view returns 0D, so it cannot be told apart
            ' from a zero balance.
            Return Nothing
        End Using
    End Function
End Class
