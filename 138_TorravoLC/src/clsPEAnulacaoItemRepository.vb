' Reads the items of a cancellation request (PEDIDO_EMPENHO_ANULACAO), or the items of a
' commitment request that is about to be cancelled, into clsItemAnulacaoItem objects. It also
' builds SQL fragments that other queries embed to sum cancelled amounts per item. Both loaders
' share one path. They write their own SELECT and FROM, append the joins from MontaSqlJoinsComuns,
' and add a WHERE clause. MontaListaItens then maps each row, choosing quantity or value columns
' by the item's execution type. For every row it also runs a second query through
' RetornaValorTotalAnuladoTipoAnulacaoPorValor. All members are Shared and keep no state between
' calls.
Imports [AS].Comum
Imports VBLibrary

Public Class clsPEAnulacaoItemRepository
    Inherits clsPEAnulacaoRepository

    ''' <summary>
    ''' The list type returned by both loaders. It adds nothing to List(Of clsItemAnulacaoItem)
    ''' beyond an empty constructor.
    ''' </summary>
    Public Class clsListaItensAnulacao
        Inherits List(Of clsItemAnulacaoItem)

        Public Sub New()

        End Sub

    End Class

    ''' <summary>
    ''' One row of a cancellation grid. It keeps the item identification here and passes every
    ''' amount to the clsItemAnulacao base constructor.
    ''' </summary>
    Public Class clsItemAnulacaoItem
        Inherits clsItemAnulacao

        Private _NumeroItem As Integer
        Public Property NumeroItem As Integer
            Get
                Return Me._NumeroItem
            End Get
            Set(value As Integer)
                Me._NumeroItem = value
            End Set
        End Property

        Private _DescricaoItem As String
        Public Property DescricaoItem As String
            Get
                Return Me._DescricaoItem
            End Get
            Set(value As String)
                Me._DescricaoItem = value
            End Set
        End Property

        Private _TipoExecucao As enuTipoExecucaoItem
        Public Property TipoExecucao As enuTipoExecucaoItem
            Get
                Return Me._TipoExecucao
            End Get
            Set(value As enuTipoExecucaoItem)
                Me._TipoExecucao = value
            End Set
        End Property

        Private _IdPedidoEmpenhoItem As Integer
        Public Property IdPedidoEmpenhoItem As Integer
            Get
                Return Me._IdPedidoEmpenhoItem
            End Get
            Set(value As Integer)
                Me._IdPedidoEmpenhoItem = value
            End Set
        End Property

        Private _IdItemAnulacao As Integer
        Public Property IdItemAnulacao As Integer
            Get
                Return Me._IdItemAnulacao
            End Get
            Set(value As Integer)
                Me._IdItemAnulacao = value
            End Set
        End Property


        ''' <summary>
        ''' Items built by CarregaListaItensPedido arrive with idItemAnulacao = 0, because that
        ''' query selects the literal 0. A zero here therefore marks an item with no stored
        ''' cancellation row.
        ''' </summary>
        Public Sub New(numeroItem As Integer, descricaoItem As String, tipoExecucao As enuTipoExecucaoItem, idPedidoEmpenhoItem As Integer, idItemAnulacao As Integer, numeroLote As Integer, unidadeMedida As String, empenhado As Decimal, anulado As Decimal, anuladoPorValor As Decimal, quantidadeAnular As Decimal, valorAnular As Decimal, autorizado As Decimal, valorEmpenhado As Decimal, valorAutorizado As Decimal, valorAnulado As Decimal)
            MyBase.New(numeroLote, unidadeMedida, empenhado, anulado, anuladoPorValor, quantidadeAnular, valorAnular, autorizado, valorEmpenhado, valorAutorizado, valorAnulado)

            Me.NumeroItem = numeroItem
            Me.DescricaoItem = descricaoItem
            Me.TipoExecucao = tipoExecucao
            Me.IdPedidoEmpenhoItem = idPedidoEmpenhoItem
            Me.IdItemAnulacao = idItemAnulacao
        End Sub
    End Class

    ''' <summary>
    ''' A unit code and commitment number pair, as produced by
    ''' RetornaAnulacoesComReusoSaldoNaoAtualizadasCP.
    ''' </summary>
    Public Class clsEmpenhoCP

        Private _CodigoUnidadeGestora As Short
        Public Property CodigoUnidadeGestora As Short
            Get
                Return Me._CodigoUnidadeGestora
            End Get
            Set(value As Short)
                Me._CodigoUnidadeGestora = value
            End Set
        End Property

        Private _NumeroEmpenho As String
        Public Property NumeroEmpenho As String
            Get
                Return Me._NumeroEmpenho
            End Get
            Set(value As String)
                Me._NumeroEmpenho = value
            End Set
        End Property

        Public Sub New(codigoUnidadeGestora As Short, numeroEmpenho As String)
            Me.CodigoUnidadeGestora = codigoUnidadeGestora
            Me.NumeroEmpenho = numeroEmpenho
        End Sub

        Public Overrides Function ToString() As String
            ' The "0000" format pads the unit code to four digits, so code 12 with number "45"
            ' gives "UG: 0012 Empenho: 45".
            Return String.Format("UG: {0} Empenho: {1}", Me.CodigoUnidadeGestora.ToString("0000"), Me.NumeroEmpenho)
        End Function

    End Class

    ''' <summary>
    ''' Loads the items stored for the cancellation idAnulacao. QUANTIDADE_ANULAR and VALOR_ANULAR
    ''' come from the saved cancellation items. Aliases A, AC and AT exist only after
    ''' MontaSqlJoinsComuns has been appended.
    ''' </summary>
    Public Shared Function CarregaListaItensAnulacao(idAnulacao As Integer) As clsListaItensAnulacao

#Region "Retorna os itens da Anulação"

        Dim lista As New clsListaItensAnulacao

        Using qItens As New clsQuery()
            qItens.Append("SELECT II.NUMERO_LOTE,")
            qItens.Append("	   II.NUMERO_ITEM,")
            qItens.Append("	   II.DESCRICAO_MATERIAL,")
            qItens.Append("	   II.SIGLA_UNIDADE_MEDIDA,")
            qItens.Append("	   E.CODIGO_TIPO_EXECUCAO,")
            qItens.Append("	   E.QUANTIDADE AS QUANTIDADE_EMP,")
            qItens.Append("	   E.VALOR_UNITARIO AS VALOR_EMP,") 'Valor da Anulação (Mesmo valor empenhado)
            qItens.Append("	   COALESCE(A.QUANTIDADE,0) AS QUANTIDADE_ANULADO,")
            qItens.Append("	   COALESCE(A.VALOR,0) AS VALOR_ANULADO,")
            qItens.Append("	   COALESCE(AT.VALOR,0) AS VALOR_ANULADO_TODOS,")
            qItens.Append("	   EAI.QUANTIDADE AS QUANTIDADE_ANULAR,")
            qItens.Append("	   EAI.VALOR AS VALOR_ANULAR,")
            qItens.Append("	   AC.QUANTIDADE AS QUANTIDADE_AUT,")
            qItens.Append("	   AC.VALOR_UNITARIO AS VALOR_AUT,")
            qItens.Append("	   AC.VALOR_TOTAL AS VALOR_AUT_TODOS,")
            qItens.Append("	   e.ID_PEDIDO_EMPENHO_ITEM,")
            qItens.Append("	   EAI.ID AS ID_PEDIDO_EMPENHO_ANULACAO_ITEM,")
            qItens.Append("	   EAT.CODIGO AS CODIGO_PEDIDO_EMPENHO_ANULACAO_TIPO")
            qItens.Append("FROM PEDIDO_EMPENHO_ANULACAO EA ")
            qItens.Append("INNER JOIN PEDIDO_EMPENHO_ANULACAO_ITEM EAI ON EAI.ID_PEDIDO_EMPENHO_ANULACAO = EA.ID")
            qItens.Append("INNER JOIN PEDIDO_EMPENHO_ANULACAO_TIPO EAT ON EAT.ID = EA.ID_PEDIDO_EMPENHO_ANULACAO_TIPO")
            qItens.Append("INNER JOIN VW_PEDIDO_EMPENHO_DESPESA_ITEM E ON E.ID_PEDIDO_EMPENHO_ITEM = EAI.ID_PEDIDO_EMPENHO_ITEM")
            ' The common joins reference E.ID_INSCON_ITEM and E.ID_PEDIDO_EMPENHO_ITEM. They must
            ' therefore follow the join that introduces alias E and come before the WHERE clause.
            Call MontaSqlJoinsComuns(qItens)
            qItens.Append(String.Format("WHERE EA.ID  = {0}", idAnulacao))

            qItens.Open()

            ' A cancellation with no item rows is reported through LancaMsgInterrupcao with this
            ' message.
            If Not (qItens.HasRecords) Then
                LancaMsgInterrupcao("Não foi possível carregar os itens da Anulação de Pedido de Empenho.")
            End If

            Call MontaListaItens(qItens, lista)

        End Using

#End Region

        Return lista

    End Function

    ''' <summary>
    ''' Prepares the items of commitment request idPedidoEmpenho for a new cancellation. Nothing is
    ''' stored yet, so the amounts to cancel and the cancellation item id are selected as 0. The
    ''' filter is on the view's E.ID rather than on a cancellation id.
    ''' </summary>
    Public Shared Function CarregaListaItensPedido(idPedidoEmpenho As Integer) As clsListaItensAnulacao

#Region "Retorna os itens para a anulação"

        Dim lista As New clsListaItensAnulacao

        Using qItens As New clsQuery()
            qItens.Append("SELECT II.NUMERO_LOTE,")
            qItens.Append("	   II.NUMERO_ITEM,")
            qItens.Append("	   II.DESCRICAO_MATERIAL,")
            qItens.Append("	   II.SIGLA_UNIDADE_MEDIDA,")
            qItens.Append("	   E.CODIGO_TIPO_EXECUCAO,")
            qItens.Append("	   E.QUANTIDADE AS QUANTIDADE_EMP,")
            qItens.Append("	   E.VALOR_UNITARIO AS VALOR_EMP,")
            qItens.Append("	   COALESCE(A.QUANTIDADE,0) AS QUANTIDADE_ANULADO,")
            qItens.Append("	   COALESCE(A.VALOR,0) AS VALOR_ANULADO,")
            qItens.Append("	   COALESCE(AT.VALOR,0) AS VALOR_ANULADO_TODOS,")
            qItens.Append("	   0 AS QUANTIDADE_ANULAR,")
            qItens.Append("	   0 AS VALOR_ANULAR,")
            qItens.Append("	   AC.QUANTIDADE AS QUANTIDADE_AUT,")
            qItens.Append("	   AC.VALOR_UNITARIO AS VALOR_AUT,")
            qItens.Append("	   AC.VALOR_TOTAL AS VALOR_AUT_TODOS,")
            qItens.Append("	   e.ID_PEDIDO_EMPENHO_ITEM,")
            qItens.Append("	   0 AS ID_PEDIDO_EMPENHO_ANULACAO_ITEM,")
            ' The type code is fixed at 1. In MontaListaItens this makes every Quantidade item
            ' take VALOR_EMP as its value to cancel.
            qItens.Append(String.Format("	   {0} AS CODIGO_PEDIDO_EMPENHO_ANULACAO_TIPO", CShort(1)))
            qItens.Append("FROM VW_PEDIDO_EMPENHO_DESPESA_ITEM E")
            Call MontaSqlJoinsComuns(qItens)
            qItens.Append(String.Format("WHERE E.ID  = {0}", idPedidoEmpenho))

            qItens.Open()

            If Not (qItens.HasRecords) Then
                LancaMsgInterrupcao("Não foi possível carregar os itens do Pedido de Empenho para anulação.")
            End If

            Call MontaListaItens(qItens, lista)

        End Using

#End Region

        Return lista

    End Function

    ''' <summary>
    ''' Appends the joins shared by both loaders, and the caller must already have alias E. A sums
    ''' quantity and value of cancellations with type code 1 for the item. AC sums the
    ''' contract-instrument items of types 3 and 4 that match the commitment year, number, lot and
    ''' item. AT covers every cancellation type. OUTER APPLY keeps items that have no match, leaving
    ''' NULL sums. The loaders wrap A and AT in COALESCE to 0, but not AC.
    ''' </summary>
    Private Shared Sub MontaSqlJoinsComuns(query As clsQuery)
        query.Append("INNER JOIN VW_INSCON_ITEM_PRODUM II ON II.ID = E.ID_INSCON_ITEM")

        'Já Anulado
        query.Append("OUTER APPLY (SELECT SUM(PEAI.QUANTIDADE) AS QUANTIDADE, ")
        query.Append("				    SUM(PEAI.VALOR) AS VALOR")
        query.Append("		       FROM PEDIDO_EMPENHO_ANULACAO_ITEM PEAI")
        query.Append("            INNER JOIN PEDIDO_EMPENHO_ANULACAO PEA")
        query.Append("               ON PEA.ID = PEAI.ID_PEDIDO_EMPENHO_ANULACAO")
        query.Append("            INNER JOIN PEDIDO_EMPENHO_ANULACAO_TIPO TIPO")
        query.Append("               ON TIPO.ID = PEA.ID_PEDIDO_EMPENHO_ANULACAO_TIPO")
        query.Append("		      WHERE PEAI.ID_PEDIDO_EMPENHO_ITEM = E.ID_PEDIDO_EMPENHO_ITEM")
        query.Append(String.Format("              AND TIPO.CODIGO = {0}) AS A", CShort(1)))
        'Autorizado para Empenho (Valor)
        query.Append("OUTER APPLY (SELECT  SUM(qtItem) AS QUANTIDADE, SUM(IC.VALOR_UNITARIO) AS VALOR_UNITARIO, sum(IC.qtItem * IC.VALOR_UNITARIO) AS VALOR_TOTAL ")
        query.Append(" 			   FROM ITEMINSTRUMENTOCONTRATUAL IC")
        query.Append("			  INNER JOIN INSTRUMENTO_CONTRATUAL_EMPENHO IE ON IE.PKID = IC.FK_INSTRUMENTO_CONTRATUAL_EMPENHO")
        query.Append("			  INNER JOIN VW_PEDIDO_EMPENHO_DESPESA_ITEM E2 ")
        query.Append("				 ON E2.ANO = IE.DT_ANO_EMPENHO ")
        query.Append("				AND E2.NUMERO = IE.NR_EMPENHO")
        query.Append("			  INNER JOIN INSCON_ITEM II ")
        query.Append("			     ON II.ID = E2.ID_INSCON_ITEM")
        query.Append("				AND II.NUMERO_LOTE = IC.Lote ")
        query.Append("				AND II.NUMERO_ITEM = IC.nrItem")
        query.Append(String.Format("			  WHERE IC.tpInstrumentoContratual IN ({0},{1})", CShort(3), CShort(4)))
        query.Append("			  AND E2.ID_PEDIDO_EMPENHO_ITEM = E.ID_PEDIDO_EMPENHO_ITEM) AS AC")
        'Já Anulado em todas as Anulações
        query.Append("OUTER APPLY (SELECT SUM(PEAI.QUANTIDADE * PEAI.VALOR) AS VALOR")
        query.Append("		       FROM PEDIDO_EMPENHO_ANULACAO_ITEM PEAI")
        query.Append("            INNER JOIN PEDIDO_EMPENHO_ANULACAO PEA")
        query.Append("               ON PEA.ID = PEAI.ID_PEDIDO_EMPENHO_ANULACAO")
        query.Append("            INNER JOIN PEDIDO_EMPENHO_ANULACAO_TIPO TIPO")
        query.Append("               ON TIPO.ID = PEA.ID_PEDIDO_EMPENHO_ANULACAO_TIPO")
        query.Append("		      WHERE PEAI.ID_PEDIDO_EMPENHO_ITEM = E.ID_PEDIDO_EMPENHO_ITEM ) AS AT")

    End Sub
    ''' <summary>
    ''' Converts each row of an open query into an item and appends it to lista. For ValorFixo
    ''' items, the "empenhado", "anulado" and "autorizado" amounts come from the value columns
    ''' instead of the quantity columns. For example, a ValorFixo row with QUANTIDADE_EMP 1 and
    ''' VALOR_EMP 500 gives empenhado 500. A Quantidade row with QUANTIDADE_EMP 8 gives empenhado 8.
    ''' </summary>
    Private Shared Sub MontaListaItens(query As clsQuery, lista As clsListaItensAnulacao)
        query.Iterate(Sub()

                          Dim tipoExecucao As enuTipoExecucaoItem = CType(query.Field("CODIGO_TIPO_EXECUCAO").AsShort, enuTipoExecucaoItem)

                          Dim empenhado As Decimal = query.Field("QUANTIDADE_EMP").AsDecimal
                          If (tipoExecucao = enuTipoExecucaoItem.ValorFixo) Then
                              empenhado = query.Field("VALOR_EMP").AsDecimal
                          End If

                          Dim anulado As Decimal = query.Field("QUANTIDADE_ANULADO").AsDecimal
                          If (tipoExecucao = enuTipoExecucaoItem.ValorFixo) Then
                              anulado = query.Field("VALOR_ANULADO").AsDecimal
                          End If
                          Dim autorizado As Decimal = query.Field("QUANTIDADE_AUT").AsDecimal
                          If (tipoExecucao = enuTipoExecucaoItem.ValorFixo) Then
                              autorizado = query.Field("VALOR_AUT").AsDecimal
                          End If

                          ' A ValorFixo item always cancels a quantity of 1, so quantity × value
                          ' equals the value being cancelled.
                          Dim quantidadeAnular As Decimal = query.Field("QUANTIDADE_ANULAR").AsDecimal
                          If (tipoExecucao = enuTipoExecucaoItem.ValorFixo) Then
                              quantidadeAnular = 1
                          End If

                          ' For type code 1 and Quantidade execution, the value to cancel is
                          ' replaced by the unit value of the commitment. A stored VALOR_ANULAR of
                          ' 0 with VALOR_EMP 12.50 becomes 12.50, and the quantity alone then
                          ' varies.
                          Dim valorAnular As Decimal = query.Field("VALOR_ANULAR").AsDecimal
                          If (query.Field("CODIGO_PEDIDO_EMPENHO_ANULACAO_TIPO").AsShort = 1) _
                         AndAlso (tipoExecucao = enuTipoExecucaoItem.Quantidade) Then
                              valorAnular = query.Field("VALOR_EMP").AsDecimal
                          End If

                          ' This opens a separate query for each row while the outer query is
                          ' still being iterated. It adds the type-2 cancelled total for the item,
                          ' which is 0 when there is none.
                          Dim anuladoPorValor As Decimal = RetornaValorTotalAnuladoTipoAnulacaoPorValor(query.Field("ID_PEDIDO_EMPENHO_ITEM").AsInteger)


                          ' valorEmpenhado is QUANTIDADE_EMP × VALOR_EMP rounded to 2 places, so 3
                          ' × 12.50 gives 37.50. valorAutorizado comes from AC.VALOR_TOTAL and
                          ' valorAnulado from AT.VALOR, each rounded to 2 places.
                          lista.Add(
                              New clsItemAnulacaoItem(
                                  numeroItem:=query.Field("NUMERO_ITEM").AsInteger,
                                  descricaoItem:=query.Field("DESCRICAO_MATERIAL").AsString,
                                  idPedidoEmpenhoItem:=query.Field("ID_PEDIDO_EMPENHO_ITEM").AsInteger,
                                  tipoExecucao:=tipoExecucao,
                                  idItemAnulacao:=query.Field("ID_PEDIDO_EMPENHO_ANULACAO_ITEM").AsInteger,
                                  numeroLote:=query.Field("NUMERO_LOTE").AsInteger,
                                  unidadeMedida:=query.Field("SIGLA_UNIDADE_MEDIDA").AsString,
                                  empenhado:=empenhado,
                                  anulado:=anulado,
                                  anuladoPorValor:=anuladoPorValor,
                                  quantidadeAnular:=quantidadeAnular,
                                  valorAnular:=valorAnular,
                                  autorizado:=autorizado,
                                  valorEmpenhado:=clsFormataNumero.Round(query.Field("QUANTIDADE_EMP").AsDecimal * query.Field("VALOR_EMP").AsDecimal, 2),
                                  valorAutorizado:=clsFormataNumero.Round(query.Field("VALOR_AUT_TODOS").AsDecimal, 2),
                                  valorAnulado:=clsFormataNumero.Round(query.Field("VALOR_ANULADO_TODOS").AsDecimal, 2))
                                  )
                      End Sub)
    End Sub

    ''' <summary>
    ''' Returns an OUTER APPLY fragment aliased PEAI that exposes vlAnulado and qtdeAnulada for one
    ''' commitment item. Both column arguments are inserted as SQL text, so they must be expressions
    ''' valid in the caller's query. apenasPorTipo limits the sums to cancellations with type code
    ''' 1. incluirValorDisponivel adds columns counting only cancellations whose flag is -1. Because
    ''' of GROUP BY, an item with no cancellations yields no row, so every column reads NULL.
    ''' </summary>
    Public Shared Function MontaSQLJoin(campoCodigoTipoExecucao As String, campoIdPedidoEmpenhoItem As String, Optional incluirValorDisponivel As Boolean = False, Optional apenasPorTipo As Boolean = True) As String

        Dim builder As New Text.StringBuilder()

        ' The CASE tests the caller's execution-type column outside the SUM, which is the same
        ' value throughout one apply. With code 1, items (2 × 10.00) and (1 × 5.00) give vlAnulado
        ' 25.00. With any other code, the VALOR figures are summed directly as 15.00.
        builder.AppendLine(String.Format("  OUTER APPLY(SELECT CASE WHEN {0} = {1} THEN", campoCodigoTipoExecucao, CShort(1)))
        builder.AppendLine("                       SUM(ROUND(PEAI.QUANTIDADE * PEAI.VALOR, 2))")
        builder.AppendLine("                     ELSE")
        builder.AppendLine("                       SUM(ROUND(PEAI.VALOR, 2))")
        builder.AppendLine("                     END AS vlAnulado")
        ' Quantities are rounded to the number of decimal places configured in
        ' glbMascaraQtdeMaterial before being summed.
        builder.AppendLine(String.Format("                   , SUM(ROUND(PEAI.QUANTIDADE, {0})) AS qtdeAnulada", glbMascaraQtdeMaterial.NrCasasDecimais))
        If (incluirValorDisponivel) Then
            builder.AppendLine(String.Format("                  , CASE WHEN {0} = {1} THEN", campoCodigoTipoExecucao, CShort(1)))
            ' Rows whose flag is not -1 add 0 rather than being filtered out. vlAnulado and
            ' qtdeAnulada in the same apply therefore still count every cancellation.
            builder.AppendLine("                       SUM(CASE WHEN PEA.FL_RETORNA_VALOR_PEDIDO_EMP = -1 THEN ROUND(PEAI.QUANTIDADE * PEAI.VALOR, 2) ELSE 0 END)")
            builder.AppendLine("                     ELSE")
            builder.AppendLine("                       SUM(CASE WHEN PEA.FL_RETORNA_VALOR_PEDIDO_EMP = -1 THEN ROUND(PEAI.VALOR, 2) ELSE 0 END)")
            builder.AppendLine("                     END AS vlAnuladoDisponivel")
            builder.AppendLine(String.Format("                   , SUM(CASE WHEN PEA.FL_RETORNA_VALOR_PEDIDO_EMP = -1 THEN ROUND(PEAI.QUANTIDADE, {0}) ELSE 0 END) AS qtdeAnuladaDisponivel", glbMascaraQtdeMaterial.NrCasasDecimais))
        End If
        builder.AppendLine("                FROM PEDIDO_EMPENHO_ANULACAO_ITEM PEAI")
        builder.AppendLine("               INNER JOIN PEDIDO_EMPENHO_ANULACAO PEA")
        builder.AppendLine("                  ON PEA.ID = PEAI.ID_PEDIDO_EMPENHO_ANULACAO")
        builder.AppendLine("               INNER JOIN PEDIDO_EMPENHO_ANULACAO_TIPO TIPO")
        builder.AppendLine("                  ON TIPO.ID = PEA.ID_PEDIDO_EMPENHO_ANULACAO_TIPO")
        builder.AppendLine(String.Format("               WHERE PEAI.ID_PEDIDO_EMPENHO_ITEM = {0}", campoIdPedidoEmpenhoItem))
        If (apenasPorTipo) Then
            builder.AppendLine(String.Format("                 AND TIPO.CODIGO = {0}", CShort(1)))
        End If
        ' The derived table reuses the name PEAI, so the caller reads the results as
        ' PEAI.vlAnulado, PEAI.qtdeAnulada and so on.
        builder.AppendLine("  	           GROUP BY PEAI.ID_PEDIDO_EMPENHO_ITEM) AS PEAI")

        Return builder.ToString()

    End Function

    ''' <summary>
    ''' Wraps the type-2 total query in an OUTER APPLY aliased PEAIV. The caller reads it as
    ''' PEAIV.vlAnulado, which is NULL when the item has no such cancellations.
    ''' </summary>
    Public Shared Function MontaSQLJoinTipoAnulacaoPorValor(campoIdPedidoEmpenhoItem As String) As String

        Return String.Format("  OUTER APPLY({0}) AS PEAIV", MontaSQLValorTotalAnuladoTipoAnulacaoPorValor(campoIdPedidoEmpenhoItem))

    End Function

    ''' <summary>
    ''' Sums quantity × value of the item's cancellations with type code 2. The argument is pasted
    ''' into the WHERE clause as-is. It is a column name when used by
    ''' MontaSQLJoinTipoAnulacaoPorValor and a literal id when used by
    ''' RetornaValorTotalAnuladoTipoAnulacaoPorValor.
    ''' </summary>
    Private Shared Function MontaSQLValorTotalAnuladoTipoAnulacaoPorValor(campoOuValorIdPedidoEmpenhoItem As String) As String

        Dim builder As New Text.StringBuilder()
        builder.AppendLine("SELECT SUM(PEAI.QUANTIDADE * PEAI.VALOR) AS vlAnulado")
        builder.AppendLine("  FROM PEDIDO_EMPENHO_ANULACAO_ITEM PEAI")
        builder.AppendLine(" INNER JOIN PEDIDO_EMPENHO_ANULACAO PEA")
        builder.AppendLine("    ON PEA.ID = PEAI.ID_PEDIDO_EMPENHO_ANULACAO")
        builder.AppendLine(" INNER JOIN PEDIDO_EMPENHO_ANULACAO_TIPO TIPO")
        builder.AppendLine("    ON TIPO.ID = PEA.ID_PEDIDO_EMPENHO_ANULACAO_TIPO")
        builder.AppendLine(String.Format(" WHERE TIPO.CODIGO = {0}", CShort(2)))
        builder.AppendLine(String.Format("   AND PEAI.ID_PEDIDO_EMPENHO_ITEM = {0}", campoOuValorIdPedidoEmpenhoItem))
        builder.AppendLine(" GROUP BY PEAI.ID_PEDIDO_EMPENHO_ITEM")

        Return builder.ToString()

    End Function

    ''' <summary>
    ''' Runs the type-2 total query for one item id. GROUP BY returns a row only when at least one
    ''' matching cancellation exists. Otherwise the function falls through to Nothing, which for
    ''' Decimal is 0.
    ''' </summary>
    Public Shared Function RetornaValorTotalAnuladoTipoAnulacaoPorValor(idPedidoEmpenhoItem As Integer) As Decimal

        Using q As clsQuery = clsQuery.NewRaw()

            q.Append(MontaSQLValorTotalAnuladoTipoAnulacaoPorValor(idPedidoEmpenhoItem.ToString()))

            q.Open()

            If (q.HasRecords()) Then

                Return q.Field("vlAnulado").AsDecimal()

            End If

        End Using

        Return Nothing

    End Function

    ''' <summary>
    ''' Builds, without running it, the query listing the items of cancellation
    ''' idPedidoEmpenhoAnulacao. It includes lot, item, material, unit of measure and execution type
    ''' descriptions. VALOR_TOTAL is rounded to 2 places, so 3 × 1.333 gives 4.00. Items whose
    ''' product, unit or execution type has no match are dropped by the inner joins.
    ''' </summary>
    Public Shared Function MontaSQLQueryItemPedidoEmpenhoAnulacao_155(idPedidoEmpenhoAnulacao As Integer) As String

        Dim builder As New Text.StringBuilder()

        builder.AppendLine("SELECT II.NUMERO_LOTE")
        builder.AppendLine("     , II.DESCRICAO_LOTE")
        builder.AppendLine("     , II.NUMERO_ITEM")
        builder.AppendLine("     , II.DESCRICAO_ITEM")
        builder.AppendLine("     , II.CODIGO_MATERIAL")
        builder.AppendLine("     , CAST(P.dsMaterial AS VARCHAR(2000)) AS DESCRICAO_MATERIAL")
        builder.AppendLine("     , TE.DESCRICAO AS TIPO_EXECUCAO")
        builder.AppendLine("     , UM.sgUnidadeMedida AS SIGLA_UNIDADE_MEDIDA")
        builder.AppendLine("     , UM.dsUnidadeMedida AS DESCRICAO_UNIDADE_MEDIDA")
        builder.AppendLine("     , PEAI.QUANTIDADE")
        builder.AppendLine("     , PEAI.VALOR")
        builder.AppendLine("     , ROUND(PEAI.QUANTIDADE * PEAI.VALOR, 2) AS VALOR_TOTAL")
        builder.AppendLine("  FROM PEDIDO_EMPENHO_ANULACAO_ITEM PEAI")
        builder.AppendLine(" INNER JOIN PEDIDO_EMPENHO_ITEM PEI")
        builder.AppendLine("    ON PEI.ID = PEAI.ID_PEDIDO_EMPENHO_ITEM")
        builder.AppendLine(" INNER JOIN INSCON_ITEM II")
        builder.AppendLine("    ON II.ID = PEI.ID_INSCON_ITEM")
        builder.AppendLine(" INNER JOIN PRODUTO P")
        builder.AppendLine("    ON P.cdMaterial = II.CODIGO_MATERIAL")
        builder.AppendLine(" INNER JOIN UnidadeMedida UM")
        builder.AppendLine("    ON UM.cdUnidadeMedida = P.cdUnidadeMedida")
        builder.AppendLine(" INNER JOIN TIPO_EXECUCAO TE")
        builder.AppendLine("    ON TE.ID = PEI.ID_TIPO_EXECUCAO")
        builder.AppendLine(String.Format(" WHERE PEAI.ID_PEDIDO_EMPENHO_ANULACAO = {0}", idPedidoEmpenhoAnulacao))

        Return builder.ToString()

    End Function

#Region "DE/PARA das Anulações com reuso de saldo usando técnica de Reconstituição do Saldo da CP"

    ''' <summary>
    '''   Retorna a lista de Empenhos cujas anulações com reuso de saldo não foram atualizadas na Carta Programática.
    '''   A lista retornará apenas as anulações para o Empenho relacionado ao ID_INSCON_ITEM informado.
    ''' </summary>
    ''' <remarks>
    '''   Considera apenas o registro MOVIMENTOINTEGRACAOPEDIDOLCCP que não esteja atualizado (não esteja em um arquivo da LCCP).
    ''' </remarks>
    Public Shared Function RetornaAnulacoesComReusoSaldoNaoAtualizadasCP(idInsconItem As Integer, idInsconItemDespesaOcorre As Integer) As List(Of clsEmpenhoCP)

        Dim lista As New List(Of clsEmpenhoCP)

        Using qItens As clsQuery = clsQuery.NewRaw()
            ' DISTINCT keeps one pair per unit code and commitment number, even when several
            ' cancellation items share it.
            qItens.Append("SELECT DISTINCT MI.cdUnidadeGestora")
            qItens.Append("     , nrEmpenho")
            qItens.Append("  FROM PEDIDO_EMPENHO_ANULACAO_ITEM PEAI")
            qItens.Append(" INNER JOIN PEDIDO_EMPENHO_ANULACAO PEA")
            qItens.Append("    ON PEA.ID = PEAI.ID_PEDIDO_EMPENHO_ANULACAO")
            qItens.Append(" INNER JOIN PEDIDO_EMPENHO_ITEM PEI")
            qItens.Append("    ON PEI.ID = PEAI.ID_PEDIDO_EMPENHO_ITEM")
            qItens.Append(" INNER JOIN MOVIMENTOINTEGRACAOPEDIDOLCCP MI")
            qItens.Append("    ON MI.ID = PEA.ID_MOVIMENTOINTEGRACAOPEDIDOLCCP")
            qItens.Append(" WHERE PEA.FL_RETORNA_VALOR_PEDIDO_EMP = -1") 'Anulação deve ter reuso de saldo
            ' Besides idInsconItem, the item's ID_INSCON_ITEM_DESPESA_OCORRE must also equal
            ' idInsconItemDespesaOcorre.
            qItens.Append(String.Format("   AND PEI.ID_INSCON_ITEM = {0}", idInsconItem))
            qItens.Append(String.Format("   AND PEI.ID_INSCON_ITEM_DESPESA_OCORRE = {0}", idInsconItemDespesaOcorre))
            qItens.Append("   AND MI.IdAtualizacao = 0")

            qItens.Open()
            ' When there are no matching rows the list comes back empty. No message is raised,
            ' unlike the two loaders above.
            qItens.Iterate(Sub()

                               lista.Add(New clsEmpenhoCP(qItens.Field("cdUnidadeGestora").AsShort, qItens.Field("nrEmpenho").AsString))

                           End Sub)
        End Using

        Return lista

    End Function

#End Region

End Class
