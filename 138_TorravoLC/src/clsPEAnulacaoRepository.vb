' Builds SQL and runs lookups for annulments of a pedido de empenho (PEDIDO_EMPENHO_ANULACAO rows)
' and for the pedido they reduce. The functions that return String only assemble SQL for a caller
' to run. CarregaAnulacao and CarregaPedido open a clsQuery, check the row against the selected
' process, the user's UG permission and the balance, then map its columns into the nested data
' classes. Balance rules come from PossuiSaldoParaAnularPedidoEmpenho and the
' RetornaValorTotalAnulado* sums, which the loaders call while building their objects. Several
' queries switch columns and joins on CP integration, using empty or NULL placeholders so the
' loaders read the same column names either way.
Imports [AS].Comum
Imports SULibrary

Public Class clsPEAnulacaoRepository

    ''' <summary>
    ''' Used only inside this repository, in CarregaAnulacao's SQL CASE. Its values must stay equal
    ''' to clsAnulacao.enuTipoAnulacao, because the resulting TIPO_ANULACAO number is stored into
    ''' that nested enum.
    ''' </summary>
    Private Enum enuTipoAnulacao
        SemItens = 1
        ComItens = 2
    End Enum
    ''' <summary>
    ''' Read-only snapshot of a pedido as shown on the annulment screen. The CP fields stay empty or
    ''' null when the pedido has no integration movement. ValorAnulado is the total already annulled
    ''' across every annulment of the pedido, not one annulment's value.
    ''' </summary>
    Public Class clsPedido
        Sub New(idPedidoEmpenho As Integer, idMovimentoCP As Integer?, anoPedidoEmpenho As Short, numeroPedidoEmpenho As Integer, dataEmissaoPedidoEmpenho As Date,
                codigoFornecedor As Integer, nomeFornecedor As String, empenhoCP As String, uGEmpenhoCP As Short?, dataEmissaoEmpenhoCP As Date,
                valorPedido As Decimal, valorAnulado As Decimal, tipoPedido As enuTipoPedidoEmpenhoNovo)
            Me.IdPedidoEmpenho = idPedidoEmpenho
            Me.IdMovimentoCP = idMovimentoCP
            Me.AnoPedidoEmpenho = anoPedidoEmpenho
            Me.NumeroPedidoEmpenho = numeroPedidoEmpenho
            Me.DataEmissaoPedidoEmpenho = dataEmissaoPedidoEmpenho
            Me.CodigoFornecedor = codigoFornecedor
            Me.NomeFornecedor = nomeFornecedor
            Me.EmpenhoCP = empenhoCP
            Me.UGEmpenhoCP = uGEmpenhoCP
            Me.DataEmissaoEmpenhoCP = dataEmissaoEmpenhoCP
            Me.ValorPedido = valorPedido
            Me.ValorAnulado = valorAnulado
            Me.TipoPedido = tipoPedido
        End Sub
        Property IdPedidoEmpenho As Integer
        ''' <summary>
        ''' Nullable because a pedido loaded without CP integration has no
        ''' MOVIMENTOINTEGRACAOPEDIDOLCCP row.
        ''' </summary>
        Property IdMovimentoCP As Integer?
        Property AnoPedidoEmpenho As Short
        Property NumeroPedidoEmpenho As Integer
        Property DataEmissaoPedidoEmpenho As Date
        Property CodigoFornecedor As Integer
        Property NomeFornecedor As String
        ''' <summary>
        ''' Holds the formatted "&lt;number&gt;/&lt;year&gt;" text built by the loaders, or an empty
        ''' string when there is no CP empenho.
        ''' </summary>
        Property EmpenhoCP As String
        Property UGEmpenhoCP As Short?
        Property DataEmissaoEmpenhoCP As Date
        Property ValorPedido As Decimal
        Property ValorAnulado As Decimal
        Property TipoPedido As enuTipoPedidoEmpenhoNovo
    End Class
    ''' <summary>
    ''' One stored annulment together with the pedido it belongs to. The flat constructor arguments
    ''' are split so that the pedido-related ones build the nested Pedido object.
    ''' </summary>
    Public Class clsAnulacao

        ''' <summary>
        ''' Values 1 and 2 mirror the repository's private enum. CarregaAnulacao's SQL yields 2 when
        ''' the annulment has any item or table rows and 1 otherwise.
        ''' </summary>
        Enum enuTipoAnulacao
            SemItens = 1
            ComItens = 2
        End Enum

        ''' <summary>
        ''' The parameter order matches the argument order in CarregaAnulacao, which passes
        ''' arguments by position. Reordering parameters here silently swaps same-typed values such
        ''' as the Integer ids or the Decimal valor, valorPedido and valorAnulado.
        ''' </summary>
        Sub New(ano As Short, numero As Integer, dataAnulacao As Date, motivo As String, idPedidoEmpenho As Integer,
                idMovimentoCP As Integer?, anoPedidoEmpenho As Short, numeroPedidoEmpenho As Integer,
                dataEmissaoPedidoEmpenho As Date, codigoFornecedor As Integer, nomeFornecedor As String,
                empenhoCP As String, uGEmpenhoCP As Short, idProcesso As Integer, idAnulacao As Integer,
                dataEmissaoEmpenhoCP As Date, inRetornaValorPedido As Boolean, tipoAnulacao As enuTipoAnulacao, valor As Decimal,
                valorPedido As Decimal, valorAnulado As Decimal, tipoPedido As enuTipoPedidoEmpenhoNovo,
                idTipoAnulacao As Integer, codigoTipoAnulacao As enuTipoAnulacaoPedidoEmpenho)
            Me.Ano = ano
            Me.Numero = numero
            Me.DataAnulacao = dataAnulacao
            Me.Motivo = motivo
            Me.IdProcesso = idProcesso
            Me.IdAnulacao = idAnulacao
            Me.InRetornaValorPedido = inRetornaValorPedido
            Me.TipoAnulacao = tipoAnulacao
            Me.Valor = valor
            Me.IdTipoAnulacao = idTipoAnulacao
            Me.CodigoTipoAnulacao = codigoTipoAnulacao
            ' uGEmpenhoCP arrives as a non-nullable Short here and widens to the Short? expected
            ' by clsPedido, so an annulment's pedido always carries a UG value, possibly zero.
            Me.Pedido = New clsPedido(idPedidoEmpenho, idMovimentoCP, anoPedidoEmpenho, numeroPedidoEmpenho, dataEmissaoPedidoEmpenho, codigoFornecedor, nomeFornecedor, empenhoCP, uGEmpenhoCP, dataEmissaoEmpenhoCP, valorPedido, valorAnulado, tipoPedido)
        End Sub
        Property Ano As Short
        Property Numero As Integer
        Property DataAnulacao As Date
        Property Motivo As String
        Property Pedido As clsPedido
        Property IdProcesso As Integer
        Property IdAnulacao As Integer
        Property InRetornaValorPedido As Boolean
        Property Valor As Decimal
        Property TipoAnulacao As enuTipoAnulacao
        Property IdTipoAnulacao As Integer
        Property CodigoTipoAnulacao As enuTipoAnulacaoPedidoEmpenho
    End Class

    ''' <summary>
    ''' One line of an annulment by item: the quantity and value already empenhado, annulled,
    ''' annulled by value and authorized, plus the quantity and value the user is about to annul.
    ''' </summary>
    Public Class clsItemAnulacao
        Property NumeroLote As Integer
        Property UnidadeMedida As String
        Property Empenhado As Decimal
        Property ValorEmpenhado As Decimal
        Property Anulado As Decimal
        Property ValorAnulado As Decimal
        Property AnuladoPorValor As Decimal
        Property QuantidadeAnular As Decimal
        Property ValorAnular As Decimal
        Property Autorizado As Decimal
        Property ValorAutorizado As Decimal

        ''' <summary>
        ''' The constructor's parameter order differs from the property order: valorEmpenhado,
        ''' valorAutorizado and valorAnulado come last. Positional callers must follow this
        ''' signature, not the property list.
        ''' </summary>
        Sub New(numeroLote As Integer, unidadeMedida As String, empenhado As Decimal, anulado As Decimal,
                anuladoPorValor As Decimal, quantidadeAnular As Decimal, valorAnular As Decimal,
                autorizado As Decimal, valorEmpenhado As Decimal, valorAutorizado As Decimal, valorAnulado As Decimal)
            Me.NumeroLote = numeroLote
            Me.UnidadeMedida = unidadeMedida
            Me.Empenhado = empenhado
            Me.ValorEmpenhado = valorEmpenhado
            Me.Anulado = anulado
            Me.ValorAnulado = valorAnulado
            Me.AnuladoPorValor = anuladoPorValor
            Me.QuantidadeAnular = quantidadeAnular
            Me.ValorAnular = valorAnular
            Me.Autorizado = autorizado
            Me.ValorAutorizado = valorAutorizado
        End Sub
    End Class
    Public MustInherit Class clsListaBase

    End Class

#Region "Gets"

    ''' <summary>
    ''' Lookup SQL for annulments of one year within one process. LEFT JOIN keeps annulments whose
    ''' pedido has no integration movement, so their EMPENHO_CP and UG come back NULL.
    ''' </summary>
    Public Shared Function MontaSqlConsultaF2Anulacao(anoAnulacao As Short, idProcesso As Integer) As String
        Dim sql As New System.Text.StringBuilder
        sql.AppendLine("SELECT EA.ANO AS ANO_ANULACAO, ")
        sql.AppendLine("	   EA.NUMERO AS NUMERO_ANULACAO,")
        sql.AppendLine("	   EA.DATA AS DATA_ANULACAO,")
        sql.AppendLine("	   EA.VALOR AS VALOR_ANULACAO, ")
        ' Shows the pedido as "NUMERO/ANO", for example number 15 in its year becomes "15/<year>".
        sql.AppendLine("	   CAST(E.NUMERO AS VARCHAR(6)) + '/' + CAST(E.ANO AS VARCHAR(4)) AS PEDIDO , ")
        sql.AppendLine("	   F.cdFornecedor AS CODIGO_FORNECEDOR, ")
        sql.AppendLine("	   F.nmFantasia AS NOME_FORNECEDOR,")
        sql.AppendLine("	   MCP.nrEmpenho AS EMPENHO_CP, ")
        ' Zero-pads the UG to four characters: 12 becomes '000012', and RIGHT(...,4) keeps '0012'.
        sql.AppendLine("	   Right('0000' + Cast(MCP.cdUnidadeGestora as VarChar(4)),4) AS UG")
        sql.AppendLine("FROM PEDIDO_EMPENHO_ANULACAO EA")
        sql.AppendLine("INNER JOIN PEDIDO_EMPENHO E ON E.ID = EA.ID_PEDIDO_EMPENHO")
        sql.AppendLine("	LEFT JOIN MOVIMENTOINTEGRACAOPEDIDOLCCP MCP")
        sql.AppendLine("	  ON MCP.nrPedidoEmpenho = E.NUMERO")
        sql.AppendLine("	 AND YEAR(MCP.dtMovimento) = E.ANO")
        ' Only movements with idTipoLancamento = 1 are matched, so each pedido joins to that kind
        ' of movement and not to other launch types.
        sql.AppendLine("	 AND idTipoLancamento = 1")
        sql.AppendLine("INNER JOIN Fornecedor F ON F.cdFornecedor = E.CD_FORNECEDOR")
        sql.AppendLine($"WHERE EA.ANO = {anoAnulacao}")
        sql.AppendLine($"  AND E.ID_PROCESSOLICITATORIO = {idProcesso}")
        Return sql.ToString
    End Function

    ''' <summary>
    ''' Lookup SQL for pedidos of the year and process that the current user may see, excluding
    ''' pre-empenho pedidos. The EMPENHO_CP column and its join appear only when integradoCP is
    ''' True.
    ''' </summary>
    Public Shared Function MontaSqlConsultaF2PedidosEmpenhoAnulaveis(anoAnulacao As Short, idProcesso As Integer, integradoCP As Boolean) As String
        Dim sql As New System.Text.StringBuilder
        sql.AppendLine("SELECT Right('0000' + Cast(D.CdUnidadeGestora as VarChar(4)),4) AS UG,")
        sql.AppendLine("	   CAST(E.NUMERO AS VARCHAR(6)) + '/' + CAST(E.ANO AS VARCHAR(4)) AS PEDIDO,")
        sql.AppendLine("	   E.NUMERO,")
        sql.AppendLine("	   ET.DESCRICAO AS TIPO_PEDIDO,")
        sql.AppendLine("	   F.nmFantasia AS FORNECEDOR")
        ' This column, the INNER JOIN below and the extra GROUP BY entry must be added together; a
        ' selected CP.nrEmpenho without its GROUP BY entry makes the SQL invalid.
        If integradoCP Then
            sql.AppendLine("	,CP.nrEmpenho AS EMPENHO_CP")
        End If
        sql.AppendLine("FROM PEDIDO_EMPENHO E")
        sql.AppendLine("INNER JOIN PEDIDO_EMPENHO_TIPO ET ON ET.ID = E.ID_PEDIDO_EMPENHO_TIPO")
        sql.AppendLine("INNER JOIN PEDIDO_EMPENHO_DESPESA ED ON ED.ID_PEDIDO_EMPENHO = E.ID")
        sql.AppendLine("INNER JOIN DESPESA D ON D.ID = ED.ID_DESPESA")
        ' Joining permissions through the despesa's UG and filtering on the current user and
        ' InPossuiPermissao = -1 (the True value stored by VB) hides pedidos of UGs the user
        ' cannot access.
        sql.AppendLine("INNER JOIN PERMISSAOUSUARIOxUG PUG ON PUG.cdUnidadeGestora = D.cdUnidadeGestora")
        sql.AppendLine("INNER JOIN FORNECEDOR F ON F.cdFornecedor = E.CD_FORNECEDOR")
        ' With integration on, this INNER JOIN drops pedidos whose movement lacks idAtualizacao =
        ' 1, so only those pedidos are offered for annulment.
        If integradoCP Then
            sql.AppendLine("INNER JOIN MOVIMENTOINTEGRACAOPEDIDOLCCP CP ON CP.nrPedidoEmpenho = E.NUMERO")
            sql.AppendLine("										      AND year(CP.dtMovimento) = E.ANO")
            sql.AppendLine("										      AND idAtualizacao = 1")
        End If
        sql.AppendLine($"WHERE E.ANO = {anoAnulacao}")
        sql.AppendLine("  AND PUG.InPossuiPermissao = -1")
        sql.AppendLine($"  AND PUG.cdUsuario = {SULibrary.modSULIB.glbCdUsuario}")
        sql.AppendLine($"  AND E.ID_PROCESSOLICITATORIO = {idProcesso}")
        ' Pre-empenho pedidos are excluded by type code.
        sql.AppendLine($"  AND ET.CODIGO <> {CShort(enuTipoPedidoEmpenhoNovo.PreEmpenho)}")
        ' Grouping collapses the repeated rows produced when a pedido has several despesa rows in
        ' the same UG and fornecedor.
        sql.AppendLine($"GROUP BY E.ANO, E.NUMERO, F.nmFantasia,D.cdUnidadeGestora,ET.DESCRICAO")
        If integradoCP Then
            sql.AppendLine(",CP.nrEmpenho")
        End If
        sql.AppendLine("ORDER BY E.NUMERO")
        Return sql.ToString
    End Function

    ''' <summary>
    ''' Loads one annulment by year and number and builds a clsAnulacao. It reports when the
    ''' annulment does not exist or belongs to another process than idProcesso. The pedido's
    ''' ValorAnulado is recomputed as the sum of all its annulments, this one included.
    ''' </summary>
    Public Shared Function CarregaAnulacao(ano As Short, numero As Integer, idProcesso As Integer, integradoCP As Boolean) As clsAnulacao
        Dim anulacao As clsAnulacao
        Using query As New clsQuery("", Nothing)
            query.Append("SELECT EA.ANO AS ANO_ANULACAO, ")
            query.Append("	   EA.NUMERO AS NUMERO_ANULACAO, ")
            query.Append("	   EA.DATA AS DATA_ANULACAO,")
            query.Append("	   EA.MOTIVO,")
            query.Append("	   EA.ID AS ID_ANULACAO,")
            query.Append("	   EA.FL_RETORNA_VALOR_PEDIDO_EMP,")
            query.Append("	   EA.VALOR,")
            query.Append("     EA.ID_PEDIDO_EMPENHO_ANULACAO_TIPO,")
            query.Append("     EAT.CODIGO,")
            query.Append("	   E.ID AS ID_PEDIDO,")
            query.Append("	   E.ANO AS ANO_PEDIDO,")
            query.Append("	   E.NUMERO AS NUMERO_PEDIDO,")
            query.Append("	   E.DATA AS DATA_PEDIDO,")
            query.Append("	   E.ID_PROCESSOLICITATORIO,")
            query.Append("	   ET.CODIGO AS TIPO_PEDIDO,")
            query.Append("	   F.cdFornecedor AS CODIGO_FORNECEDOR, ")
            query.Append("	   F.nmFantasia AS NOME_FORNECEDOR,")
            ' With integration, the CP columns come from the movement linked to the annulment
            ' itself. Without it, placeholders keep the column names so the mapping below stays
            ' unchanged.
            If integradoCP Then
                query.Append("	   M.nrEmpenho AS NUMERO_EMPENHO_CP,")
                query.Append("	   M.dtAnoEmpenho AS ANO_EMPENHO_CP,")
                query.Append("	   M.cdUnidadeGestora AS UG_EMPENHO_CP,")
                query.Append("	   M.DATA_EMISSAO_EMPENHO,")
                query.Append("	   M.ID AS ID_MOVIMENTO_CP,")
            Else
                query.Append("	   '' AS NUMERO_EMPENHO_CP,")
                query.Append("	   NULL AS ANO_EMPENHO_CP,")
                query.Append("	   NULL AS UG_EMPENHO_CP, ")
                query.Append("	   NULL AS DATA_EMISSAO_EMPENHO,")
                query.Append("	   NULL AS ID_MOVIMENTO_CP,")
            End If
            query.Append("	   ED.VALOR AS VALOR_PEDIDO,")
            query.Append($"	   CASE WHEN I.ID_PEDIDO_EMPENHO_ANULACAO IS NULL THEN {CShort(enuTipoAnulacao.SemItens)} ELSE {CShort(enuTipoAnulacao.ComItens)} END AS TIPO_ANULACAO")
            query.Append("FROM PEDIDO_EMPENHO_ANULACAO EA")
            query.Append("INNER JOIN PEDIDO_EMPENHO E ON E.ID = EA.ID_PEDIDO_EMPENHO")
            query.Append("INNER JOIN PEDIDO_EMPENHO_TIPO ET ON ET.ID = E.ID_PEDIDO_EMPENHO_TIPO")
            query.Append("INNER JOIN PEDIDO_EMPENHO_DESPESA ED ON ED.ID_PEDIDO_EMPENHO = E.ID")
            query.Append("INNER JOIN Fornecedor F ON F.cdFornecedor = E.CD_FORNECEDOR")
            query.Append("INNER JOIN PEDIDO_EMPENHO_ANULACAO_TIPO EAT ON EAT.ID = EA.ID_PEDIDO_EMPENHO_ANULACAO_TIPO")
            query.Append(" LEFT JOIN MOVIMENTOINTEGRACAOPEDIDOLCCP M ON M.ID = EA.ID_MOVIMENTOINTEGRACAOPEDIDOLCCP")
            ' The derived table unites the annulment ids found in the item table and in the
            ' table-price table; the LEFT JOIN only tests whether EA.ID is among them.
            query.Append(" LEFT JOIN (SELECT DISTINCT ID_PEDIDO_EMPENHO_ANULACAO FROM PEDIDO_EMPENHO_ANULACAO_ITEM")
            query.Append("  UNION ALL SELECT DISTINCT ID_PEDIDO_EMPENHO_ANULACAO FROM PEDIDO_EMPENHO_ANULACAO_TABELA) AS I ON I.ID_PEDIDO_EMPENHO_ANULACAO = EA.ID")
            query.Append($"WHERE EA.ANO = {ano}")
            query.Append($"  AND EA.NUMERO = {numero}")
            query.Open("", -1)
            ' Reported through LancaMsgInterrupcao; the field reads below expect a current row.
            If Not query.HasRecords Then
                modTrataErrosCompat.LancaMsgInterrupcao("Anulação de Pedido de Empenho não cadastrada.", Nothing)
            End If
            ' Keeps the caller from opening an annulment of a different process, even though the
            ' year and number exist.
            If query.Field("ID_PROCESSOLICITATORIO").AsInteger <> idProcesso Then
                modTrataErrosCompat.LancaMsgInterrupcao("A Anulação informada não pertence ao processo selecionado.", Nothing)
            End If
            ' Without integration, the placeholder '' leaves empenhoCP empty. Otherwise it becomes
            ' "<number>/<year>" from the CP columns.
            Dim empenhoCP = query.Field("NUMERO_EMPENHO_CP").AsString
            If Not empenhoCP.Equals(String.Empty) Then
                empenhoCP = query.Field("NUMERO_EMPENHO_CP").AsString & "/" & query.Field("ANO_EMPENHO_CP").AsString
            End If
            ' TIPO_ANULACAO is read as a Short and converted into clsAnulacao.enuTipoAnulacao. The
            ' fifth-from-last argument calls back into the database to total every annulment of
            ' the pedido.
            anulacao = New clsAnulacao(query.Field("ANO_ANULACAO").AsShort, query.Field("NUMERO_ANULACAO").AsInteger,
                                       query.Field("DATA_ANULACAO").AsDate, query.Field("MOTIVO").AsString,
                                       query.Field("ID_PEDIDO").AsInteger, query.Field("ID_MOVIMENTO_CP").AsInteger,
                                       query.Field("ANO_PEDIDO").AsShort, query.Field("NUMERO_PEDIDO").AsInteger,
                                       query.Field("DATA_PEDIDO").AsDate, query.Field("CODIGO_FORNECEDOR").AsInteger,
                                       query.Field("NOME_FORNECEDOR").AsString, empenhoCP, query.Field("UG_EMPENHO_CP").AsShort,
                                       query.Field("ID_PROCESSOLICITATORIO").AsInteger, query.Field("ID_ANULACAO").AsInteger,
                                       query.Field("DATA_EMISSAO_EMPENHO").AsDate, query.Field("FL_RETORNA_VALOR_PEDIDO_EMP").AsBoolean,
                                       query.Field("TIPO_ANULACAO").AsShort, query.Field("VALOR").AsDecimal, query.Field("VALOR_PEDIDO").AsDecimal,
                                       RetornaValorTotalAnuladoPedido(query.Field("ID_PEDIDO").AsInteger), query.Field("TIPO_PEDIDO").AsShort,
                                       query.Field("ID_PEDIDO_EMPENHO_ANULACAO_TIPO").AsInteger, query.Field("CODIGO").AsShort)
        End Using
        Return anulacao
    End Function

    ''' <summary>
    ''' Runs the DAO's own listing SQL and materializes every row into a list.
    ''' </summary>
    Public Shared Function MontaListaTodos() As List(Of clsDAO_PEDIDO_EMPENHO_ANULACAO)
        Return supEnumeraSQL(Of clsDAO_PEDIDO_EMPENHO_ANULACAO)(New clsDAO_PEDIDO_EMPENHO_ANULACAO().MontaSqlConsulta("", ""), 0, glbDataBaseODBC).ToList
    End Function

    ''' <summary>
    ''' True when at least one annulment of the pedido has neither item nor table rows: the LEFT
    ''' JOINs plus both IS NULL tests keep only annulments with no match in either table.
    ''' </summary>
    Public Shared Function PossuiAnulacaoSemItens(idPedidoEmpenho As Integer) As Boolean
        Return clsSQL.ConsultaTemRegistros($"SELECT EA.ID FROM PEDIDO_EMPENHO_ANULACAO EA 
                                               LEFT JOIN PEDIDO_EMPENHO_ANULACAO_ITEM EAI ON EAI.ID_PEDIDO_EMPENHO_ANULACAO = EA.ID
                                               LEFT JOIN PEDIDO_EMPENHO_ANULACAO_TABELA EAT ON EAT.ID_PEDIDO_EMPENHO_ANULACAO = EA.ID
                                              WHERE EA.ID_PEDIDO_EMPENHO = {idPedidoEmpenho}
                                                AND EAI.ID IS NULL AND EAT.ID IS NULL", Nothing)
    End Function

    ''' <summary>
    ''' True when the pedido has any annulment at all, whatever its kind.
    ''' </summary>
    Public Shared Function PossuiAnulacaoPedidoEmpenho(idPedidoEmpenho As Integer) As Boolean
        Return clsSQL.ConsultaTemRegistros($"SELECT EA.ID FROM PEDIDO_EMPENHO_ANULACAO EA                                                
                                              WHERE EA.ID_PEDIDO_EMPENHO = {idPedidoEmpenho}", Nothing)
    End Function

    ''' <summary>
    ''' True when at least one annulment of the pedido has a row in the item table or in the
    ''' table-price table.
    ''' </summary>
    Public Shared Function PossuiAnulacaoComItens(idPedidoEmpenho As Integer) As Boolean
        Return clsSQL.ConsultaTemRegistros($"SELECT EA.ID FROM PEDIDO_EMPENHO_ANULACAO EA 
                                               LEFT JOIN PEDIDO_EMPENHO_ANULACAO_ITEM EAI ON EAI.ID_PEDIDO_EMPENHO_ANULACAO = EA.ID
                                               LEFT JOIN PEDIDO_EMPENHO_ANULACAO_TABELA EAT ON EAT.ID_PEDIDO_EMPENHO_ANULACAO = EA.ID
                                              WHERE EA.ID_PEDIDO_EMPENHO = {idPedidoEmpenho}
                                                AND (EAI.ID IS NOT NULL OR EAT.ID IS NOT NULL)", Nothing)
    End Function

    ''' <summary>
    ''' Compares the movement's idAtualizacao with enuAtualizacaoDotacaoSaldo.Atualizado. The caller
    ''' passes the movement id stored with the annulment or pedido.
    ''' </summary>
    Public Shared Function AnulacaoAtualizadaCP(idMovimentoCP As Integer?) As Boolean
        Return clsSQL.LerValorAsShort($"SELECT idAtualizacao FROM MovimentoIntegracaoPedidoLCCP WHERE ID = {idMovimentoCP}") = enuAtualizacaoDotacaoSaldo.Atualizado
    End Function

    ''' <summary>
    ''' Next annulment number inside a year: MAX + 1, with COALESCE making the first one 1. If the
    ''' highest number is 41, the result is 42. Nothing is reserved, so the number is only taken
    ''' when a row with it is saved.
    ''' </summary>
    Public Shared Function ProximaAnulacao(ano As Short) As Integer
        Return clsSQL.LerValorAsInteger($"SELECT COALESCE(MAX(NUMERO),0) + 1 FROM PEDIDO_EMPENHO_ANULACAO WHERE ANO = {ano}")
    End Function

    ''' <summary>
    ''' Sum of VALOR over every annulment of the pedido, or 0 when there are none. CarregaAnulacao
    ''' and CarregaPedido use it as the pedido's ValorAnulado.
    ''' </summary>
    Public Shared Function RetornaValorTotalAnuladoPedido(idPedidoEmpenho As Integer) As Decimal
        Return clsSQL.LerValorAsDecimal($"SELECT COALESCE(SUM(VALOR),0) FROM PEDIDO_EMPENHO_ANULACAO WHERE ID_PEDIDO_EMPENHO = {idPedidoEmpenho}")
    End Function

    ''' <summary>
    ''' Totals the annulled value of one pedido item by summing, per annulment item row, the
    ''' expression clsSQL.CastAsDecMultiplyRound builds from QUANTIDADE and VALOR with 2 decimals; 0
    ''' when there are no rows.
    ''' </summary>
    Public Shared Function RetornaValorTotalAnuladoPedidoItem(idPedidoEmpenhoItem As Integer) As Decimal
        Return clsSQL.LerValorAsDecimal($"SELECT COALESCE(SUM({clsSQL.CastAsDecMultiplyRound("QUANTIDADE", "VALOR", 2)}),0) FROM PEDIDO_EMPENHO_ANULACAO_ITEM WHERE ID_PEDIDO_EMPENHO_ITEM = {idPedidoEmpenhoItem}")
    End Function

    ''' <summary>
    ''' Same total as the item version, but over table-price annulment rows of one pedido table
    ''' line.
    ''' </summary>
    Public Shared Function RetornaValorTotalAnuladoPedidoTabela(idPedidoEmpenhoTabela As Integer) As Decimal
        Return clsSQL.LerValorAsDecimal($"SELECT COALESCE(SUM({clsSQL.CastAsDecMultiplyRound("QUANTIDADE", "VALOR", 2)}),0) FROM PEDIDO_EMPENHO_ANULACAO_TABELA WHERE ID_PEDIDO_EMPENHO_TABELA = {idPedidoEmpenhoTabela}")
    End Function

    ''' <summary>
    ''' Loads a pedido for annulment and validates it in order: existence for the current user, UG
    ''' permission, process, remaining balance, then CP update status. Each failure is reported
    ''' through LancaMsgInterrupcao.
    ''' </summary>
    Public Shared Function CarregaPedido(anoPedido As Short, numeroPedido As Integer, integradoCP As Boolean, processo As clsProcessoLicitatorio) As clsPedido
        Dim pedido As clsPedido
        Using query As New clsQuery("", Nothing)
            query.Append("SELECT E.ID AS ID_PEDIDO, ")
            query.Append("	   E.ANO AS ANO_PEDIDO, ")
            query.Append("	   E.NUMERO AS NUMERO_PEDIDO, ")
            query.Append("	   E.DATA AS DATA_PEDIDO, ")
            query.Append("	   E.CD_FORNECEDOR, ")
            query.Append("	   F.nmFantasia AS NOME_FORNECEDOR, ")
            ' With integration, the CP columns and IdAtualizacao come from the pedido's movement
            ' with idTipoLancamento = 1. Otherwise placeholders, with IdAtualizacao 0, keep the
            ' column names stable.
            If integradoCP Then
                query.Append("	   CP.nrEmpenho AS NUMERO_EMPENHO_CP,")
                query.Append("	   CP.dtAnoEmpenho AS ANO_EMPENHO_CP,")
                query.Append("	   CP.cdUnidadeGestora AS UG_EMPENHO_CP, ")
                query.Append("	   CP.DATA_EMISSAO_EMPENHO AS DATA_EMPENHO_CP,")
                query.Append("	   CP.ID AS ID_MOVIMENTO_CP,")
                query.Append("	   CP.IdAtualizacao,")
            Else
                query.Append("	   '' AS NUMERO_EMPENHO_CP,")
                query.Append("	   NULL AS ANO_EMPENHO_CP,")
                query.Append("	   NULL AS UG_EMPENHO_CP, ")
                query.Append("	   NULL AS DATA_EMPENHO_CP,")
                query.Append("	   NULL AS ID_MOVIMENTO_CP,")
                query.Append("	   0 AS IdAtualizacao,")
            End If
            ' The permission flag is selected rather than filtered. A user who has a
            ' PERMISSAOUSUARIOxUG row without permission gets the specific UG message below
            ' instead of "not found".
            query.Append("	   PUG.inPossuiPermissao, ")
            query.Append("	   E.ID_PROCESSOLICITATORIO, ")
            query.Append("	   ED.VALOR AS VALOR_PEDIDO, ")
            query.Append("	   ET.CODIGO AS TIPO_PEDIDO ")
            query.Append("FROM PEDIDO_EMPENHO E")
            query.Append("INNER JOIN PEDIDO_EMPENHO_DESPESA ED ON ED.ID_PEDIDO_EMPENHO = E.ID")
            query.Append("INNER JOIN PEDIDO_EMPENHO_TIPO ET ON ET.ID = E.ID_PEDIDO_EMPENHO_TIPO")
            query.Append("INNER JOIN DESPESA D ON D.ID = ED.ID_DESPESA")
            query.Append("INNER JOIN PERMISSAOUSUARIOxUG PUG ON PUG.cdUnidadeGestora = D.cdUnidadeGestora")
            query.Append("INNER JOIN FORNECEDOR F ON F.cdFornecedor = E.CD_FORNECEDOR")
            ' With integration, a pedido with no movement of this launch type produces no row and
            ' is reported as not found.
            If integradoCP Then
                query.Append("INNER JOIN MOVIMENTOINTEGRACAOPEDIDOLCCP CP ON CP.nrPedidoEmpenho = E.NUMERO")
                query.Append("										      AND year(CP.dtMovimento) = E.ANO")
                query.Append("										      AND CP.idTipoLancamento = 1")
            End If
            query.Append($"WHERE E.ANO = {anoPedido}")
            query.Append($"  AND E.NUMERO = {numeroPedido}")
            ' Only the current user's permission rows take part, so a user with no row at all for
            ' the despesa's UG finds nothing.
            query.Append($"  AND PUG.cdUsuario = {glbCdUsuario}")
            query.Append("ORDER BY E.NUMERO")
            query.Open("", -1)
            If Not query.HasRecords Then
                modTrataErrosCompat.LancaMsgInterrupcao("Pedido de Empenho não encontrado.", Nothing)
            End If

            Dim empenhoCP = String.Empty

            ' The user's permission flag must equal enuSinNao.Sim.
            If query.Field("inPossuiPermissao").AsShort <> enuSinNao.Sim Then
                modTrataErrosCompat.LancaMsgInterrupcao("O Usuário não possui acesso a Unidade Gestora relacionada.", Nothing)
            End If

            ' The pedido must belong to the process the screen is working on.
            If query.Field("ID_PROCESSOLICITATORIO").AsInteger <> processo.PKID Then
                modTrataErrosCompat.LancaMsgInterrupcao("O Pedido de Empenho informado não pertence ao processo selecionado.", Nothing)
            End If

            ' PossuiSaldoParaAnularPedidoEmpenho fills anuladoTotal through ByRef. A missing
            ' balance is reported only when the pedido is fully annulled; a balance used up by
            ' authorized contract values passes this check.
            Dim anuladoTotal As Boolean
            If Not PossuiSaldoParaAnularPedidoEmpenho(query.Field("ID_PEDIDO").AsInteger, processo.IsMaiorDescontoTabela, anuladoTotal) Then
                If anuladoTotal Then
                    modTrataErrosCompat.LancaMsgInterrupcao("O Pedido de Empenho informado não possui saldo disponível para anulação.", Nothing)
                End If
            End If

            ' A movement still marked Pendente blocks the annulment. Without integration
            ' IdAtualizacao is 0 and this is skipped.
            If integradoCP Then
                If query.Field("idAtualizacao").AsShort = enuAtualizacaoDotacaoSaldo.Pendente Then
                    modTrataErrosCompat.LancaMsgInterrupcao("Pedido de Empenho não atualizado no GARMETIX CP.", Nothing)
                End If
            End If

            ' Formats the CP empenho as "<number>/<year>" only when a number exists; otherwise
            ' empenhoCP stays empty.
            If Not query.Field("NUMERO_EMPENHO_CP").AsString.Equals(String.Empty) Then
                empenhoCP = $"{query.Field("NUMERO_EMPENHO_CP").AsString}/{query.Field("ANO_EMPENHO_CP").AsString}"
            End If

            ' Nullable readers keep the movement id and UG as Nothing when the placeholders are
            ' NULL. ValorAnulado is the current total of all annulments of the pedido.
            pedido = New clsPedido(query.Field("ID_PEDIDO").AsInteger, query.Field("ID_MOVIMENTO_CP").AsIntegerNullable, query.Field("ANO_PEDIDO").AsShort,
                                    query.Field("NUMERO_PEDIDO").AsInteger, query.Field("DATA_PEDIDO").AsDate, query.Field("CD_FORNECEDOR").AsInteger,
                                    query.Field("NOME_FORNECEDOR").AsString, empenhoCP, query.Field("UG_EMPENHO_CP").AsShortNullable,
                                    query.Field("DATA_EMPENHO_CP").AsDate, query.Field("VALOR_PEDIDO").AsDecimal, RetornaValorTotalAnuladoPedido(query.Field("ID_PEDIDO").AsInteger),
                                    query.Field("TIPO_PEDIDO").AsEnum(Of enuTipoPedidoEmpenhoNovo))
        End Using
        Return pedido
    End Function

    ''' <summary>
    ''' Tests whether the pedido's despesa value still exceeds what is already annulled plus what
    ''' contract instruments have authorized. anulacaoTotal reports separately whether the annulled
    ''' total equals the whole value.
    ''' </summary>
    Public Shared Function PossuiSaldoParaAnularPedidoEmpenho(idPedidoEmpenho As Integer, isMaiorDesconto As Boolean, ByRef anulacaoTotal As Boolean) As Boolean
        ' Reset first so a caller never sees a value left over from an earlier call, including
        ' when no row is found.
        anulacaoTotal = False
        Using query As clsQuery = clsQuery.NewRaw("")
            query.Append("SELECT PED.VALOR")
            query.Append("     , COALESCE(PEA.VALORANULADO, 0) AS VALORANULADO")
            query.Append("     , COALESCE(IC.VALORAUTORIZADO, 0) AS VALORAUTORIZADO")
            query.Append("  FROM PEDIDO_EMPENHO PE")
            query.Append(" INNER JOIN PEDIDO_EMPENHO_DESPESA PED")
            query.Append("    ON PED.ID_PEDIDO_EMPENHO = PE.ID")
            ' Annulled total, with each annulment rounded to 2 places before summing. With no
            ' annulments OUTER APPLY yields no row and COALESCE turns it into 0.
            query.Append(" OUTER APPLY (SELECT SUM(ROUND(PEA.VALOR, 2)) AS VALORANULADO")
            query.Append("                FROM PEDIDO_EMPENHO_ANULACAO PEA")
            query.Append("               WHERE PEA.ID_PEDIDO_EMPENHO = PE.ID")
            query.Append("               GROUP BY PEA.ID_PEDIDO_EMPENHO) AS PEA")
            ' Authorized total from contract instrument items of this pedido's year and number,
            ' each quantity times unit price rounded to 2 places.
            query.Append(" OUTER APPLY (SELECT SUM(ROUND(IIC.qtItem * IIC.VALOR_UNITARIO, 2)) AS VALORAUTORIZADO")
            query.Append("                FROM ITEMINSTRUMENTOCONTRATUAL IIC")
            query.Append("               INNER JOIN INSTRUMENTO_CONTRATUAL_EMPENHO ICE")
            query.Append("                  ON ICE.PKID = IIC.FK_INSTRUMENTO_CONTRATUAL_EMPENHO")
            query.Append("                 AND ICE.DT_ANO_EMPENHO = PE.ANO")
            query.Append("                 AND ICE.NR_EMPENHO = PE.NUMERO")
            ' For a maior desconto tabela process, items match through the pedido's table-price
            ' lines. Otherwise they match the pedido's items by lote and item number through
            ' INSCON_ITEM.
            If isMaiorDesconto Then
                query.Append("               INNER JOIN VW_PEDIDO_EMPENHO_DESPESA_TABELA PEDT")
                query.Append("                  ON PEDT.ANO = PE.ANO")
                query.Append("                 AND PEDT.NUMERO = PE.NUMERO")
                query.Append("                 AND PEDT.ID_TABELA_PRECO_ITEM = IIC.FK_TABELA_PRECO_ITEM")
            Else
                query.Append("               INNER JOIN VW_PEDIDO_EMPENHO_DESPESA_ITEM PEDI")
                query.Append("                  ON PEDI.ANO = PE.ANO")
                query.Append("                 AND PEDI.NUMERO = PE.NUMERO")
                query.Append("               INNER JOIN INSCON_ITEM II")
                query.Append("                  ON II.ID = PEDI.ID_INSCON_ITEM")
                query.Append("                 AND II.NUMERO_LOTE = IIC.Lote")
                query.Append("                 AND II.NUMERO_ITEM = IIC.nrItem")
            End If
            ' Only instruments of type ContratoEmpenho or PropostaAdesao count as authorized.
            query.Append($"               WHERE ICE.TP_INSTRUMENTO_CONTRATUAL IN ({CShort(enuTipoInstrumentoContratual.ContratoEmpenho)},{CShort(enuTipoInstrumentoContratual.PropostaAdesao)})")
            query.Append("               GROUP BY ICE.DT_ANO_EMPENHO")
            query.Append("                      , ICE.NR_EMPENHO) AS IC")
            query.Append($" WHERE PE.ID = {idPedidoEmpenho}")
            query.Open("", -1)
            If query.HasRecords Then
                ' Example: VALOR 1000 and annulled 1000 set anulacaoTotal to True, and the return
                ' below is False.
                If clsMath.IsIgual(query.Field("VALOR").AsDecimal, query.Field("VALORANULADO").AsDecimal) Then
                    anulacaoTotal = True
                End If
                ' True only while a balance remains. VALOR 1000, annulled 300 and authorized 500
                ' gives 1000 > 800, True. Annulled 400 and authorized 600 gives 1000 > 1000,
                ' False, with anulacaoTotal still False.
                Return clsMath.IsMaior(query.Field("VALOR").AsDecimal, query.Field("VALORANULADO").AsDecimal + query.Field("VALORAUTORIZADO").AsDecimal)
            End If
        End Using
        ' No row for the pedido counts as no balance, with anulacaoTotal False.
        Return False
    End Function

    ''' <summary>
    ''' True when any pedido of the process has at least one annulment.
    ''' </summary>
    Public Shared Function PossuiAnulacaoProcesso(idProcesso As Integer) As Boolean
        Return clsSQL.ConsultaTemRegistros($"SELECT A.ID FROM PEDIDO_EMPENHO_ANULACAO A 
                                             INNER JOIN PEDIDO_EMPENHO E ON E.ID = A.ID_PEDIDO_EMPENHO 
                                             WHERE E.ID_PROCESSOLICITATORIO = {idProcesso}", Nothing)
    End Function

    ''' <summary>
    ''' SQL listing a pedido's annulments. The CP update status comes from the linked movement only
    ''' when the current exercise is integrated; otherwise it is the constant 0.
    ''' </summary>
    Public Shared Function MontaSQLAnulacoesPedidoEmpenho(idPedidoEmpenho As Integer) As String
        Dim sql As New System.Text.StringBuilder
        sql.AppendLine("SELECT PEA.NUMERO")
        sql.AppendLine("     , PEA.ANO")
        sql.AppendLine("     , PEA.MOTIVO")
        sql.AppendLine("     , PEA.DATA")
        sql.AppendLine("     , PEA.VALOR")
        If modXLIB.glbSistema.IntegracaoCP(glbExercicio).Integrado Then
            sql.AppendLine("     , M.idAtualizacao")
        Else
            sql.AppendLine("     , 0 AS idAtualizacao")
        End If
        sql.AppendLine("  FROM PEDIDO_EMPENHO_ANULACAO PEA")
        ' Must follow the same condition as the column above, since M.idAtualizacao needs this
        ' join. As an INNER JOIN, it omits annulments with no linked movement.
        If modXLIB.glbSistema.IntegracaoCP(glbExercicio).Integrado Then
            sql.AppendLine(" INNER JOIN MOVIMENTOINTEGRACAOPEDIDOLCCP M")
            sql.AppendLine("    ON M.ID = PEA.ID_MOVIMENTOINTEGRACAOPEDIDOLCCP")
        End If
        sql.AppendLine($" WHERE PEA.ID_PEDIDO_EMPENHO = {idPedidoEmpenho}")
        Return sql.ToString()
    End Function

    ''' <summary>
    ''' SQL for a single annulment with its pedido, CP empenho and formatted flag. DISTINCT removes
    ''' duplicates when more than one movement row matches the pedido.
    ''' </summary>
    Public Shared Function MontaSQLQueryAnulacaoPedidoEmpenho_154(id As Integer) As String
        Dim sql As New System.Text.StringBuilder
        sql.Append("SELECT DISTINCT PE.ANO AS ANO_PEDIDO_EMPENHO")
        sql.Append("     , PE.NUMERO AS NUMERO_PEDIDO_EMPENHO")
        ' A missing CP empenho becomes '' rather than NULL.
        sql.Append("     , COALESCE(MCP.nrEmpenho,'') AS NUMERO_EMPENHO_CP")
        ' A NULL UG gives ''; otherwise the UG is zero-padded to four digits, as in the F2 lookup.
        sql.Append("     , CASE WHEN MCP.cdUnidadeGestora IS NULL THEN")
        sql.Append("         ''")
        sql.Append("       ELSE")
        sql.Append("         Right('0000' + Cast(MCP.cdUnidadeGestora as VarChar(4)),4)")
        sql.Append("       END AS UG_EMPENHO_CP")
        sql.Append("     , PEA.ANO")
        sql.Append("     , PEA.NUMERO")
        sql.Append("     , PEA.DATA")
        sql.Append("     , PEA.MOTIVO")
        sql.Append("     , PEA.VALOR")
        ' The flag is stored as -1 for true; any other value is shown as 'Não'.
        sql.Append("     , CASE WHEN PEA.FL_RETORNA_VALOR_PEDIDO_EMP = -1 THEN")
        sql.Append("         'Sim'")
        sql.Append("       ELSE")
        sql.Append("         'Não'")
        sql.Append("       END AS FL_RETORNA_VALOR_PEDIDO_EMP")
        sql.Append("  FROM PEDIDO_EMPENHO_ANULACAO PEA")
        sql.Append(" INNER JOIN PEDIDO_EMPENHO PE")
        sql.Append("    ON PE.ID = PEA.ID_PEDIDO_EMPENHO")
        sql.Append("  LEFT JOIN MOVIMENTOINTEGRACAOPEDIDOLCCP MCP ")
        sql.Append("    ON MCP.nrPedidoEmpenho = PE.NUMERO")
        sql.Append("   AND YEAR(MCP.dtMovimento) = PE.ANO")
        sql.Append("   AND MCP.idTipoLancamento = 1")
        sql.Append($" WHERE PEA.ID = {id}")
        Return sql.ToString
    End Function

    ''' <summary>
    ''' SQL for the pedido, process, despesa and account data of one annulment's pedido, limited to
    ''' processes whose UG the given user may access. The total is the sum of the pedido's item
    ''' lines.
    ''' </summary>
    Public Shared Function MontaSQLObjetoImprimeEmpenho(idAnulacao As Integer, cdUsuario As Integer) As String

        Dim sql As New System.Text.StringBuilder
        sql.Append(" SELECT PE.ANO AS DTANOEMPENHO  ")
        sql.Append("     ,PE.NUMERO AS NREMPENHO  ")
        sql.Append("     ,PE.DATA AS DTEMPENHO  ")
        sql.Append("     ,PL.DTANOPROCESSO AS DTANOPROCESSO  ")
        sql.Append("     ,PL.NRPROCESSO AS NRPROCESSO  ")
        sql.Append("     ,PL.CDTIPOPROCESSO AS CDTIPOPROCESSO  ")
        sql.Append("     ,PE.CD_FORNECEDOR AS CDFORNECEDOR  ")
        sql.Append("     ,DE.CDDESPESA AS CDDESPESA  ")
        sql.Append("     ,FR.CDFONTERECURSO AS CDFONTERECURSO  ")
        sql.Append("     ,CA.CDAPLICACAO AS CDAPLICACAO  ")
        sql.Append("     ,PED.CODIGO_UG AS CDUG  ")
        sql.Append("     ,PED.CODIGO_CONTA AS CDCONTA  ")
        ' Each item line is rounded to 2 places before summing: 3 × 2.335 = 7.005 rounds to 7.01
        ' (or 7.00, depending on the database's rounding) and is then added.
        sql.Append("     ,SUM(ROUND(PEI.QUANTIDADE * PEI.VALOR_UNITARIO, 2)) AS VALOR_TOTAL_PEDIDO_EMPENHO  ")
        sql.Append("     ,PL.PKID AS ID_ProcessoLicitatorio  ")
        sql.Append(" FROM PEDIDO_EMPENHO_ANULACAO PEA ")
        sql.Append(" INNER JOIN PEDIDO_EMPENHO PE ON PE.ID = PEA.ID_PEDIDO_EMPENHO ")
        sql.Append(" INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON (PED.ID_PEDIDO_EMPENHO = PE.ID)  ")
        sql.Append(" INNER JOIN PEDIDO_EMPENHO_ITEM PEI ON (PEI.ID_PEDIDO_EMPENHO_DESPESA = PED.ID)  ")
        sql.Append(" INNER JOIN PEDIDO_EMPENHO_TIPO PETI ON (PETI.ID = PE.ID_PEDIDO_EMPENHO_TIPO)  ")
        sql.Append(" INNER JOIN DESPESA DE ON (DE.ID = PED.ID_DESPESA)  ")
        ' LEFT JOINs keep the pedido when no fonte de recurso or código de aplicação is set; those
        ' columns then come back NULL.
        sql.Append(" LEFT JOIN FONTERECURSO FR ON (FR.ID = PED.ID_FONTERECURSO)  ")
        sql.Append(" LEFT JOIN CODIGOAPLICACAO CA ON (CA.ID = PED.ID_CODIGOAPLICACAO)  ")
        sql.Append(" INNER JOIN PROCESSOLICITATORIO PL ON (PL.PKID = PE.ID_PROCESSOLICITATORIO)  ")
        ' Permission is checked on the process's UG for cdUsuario; without an allowed row the
        ' query returns nothing.
        sql.Append(" INNER JOIN PERMISSAOUSUARIOxUG PU ON (  ")
        sql.Append("         PU.cdUnidadeGestora = PL.cdUnidadeGestora  ")
        sql.Append($"         AND PU.cdUsuario = {cdUsuario} ")
        sql.Append("         AND PU.InPossuiPermissao = - 1  ")
        sql.Append("         )  ")
        sql.Append($" WHERE PEA.ID = {idAnulacao} ")
        ' Every non-aggregated column must be listed here for the SUM above to be valid SQL.
        sql.Append(" GROUP BY PE.ANO  ")
        sql.Append("     ,PE.NUMERO  ")
        sql.Append("     ,PE.DATA  ")
        sql.Append("     ,PL.DTANOPROCESSO  ")
        sql.Append("     ,PL.NRPROCESSO  ")
        sql.Append("     ,PL.CDTIPOPROCESSO  ")
        sql.Append("     ,PE.CD_FORNECEDOR  ")
        sql.Append("     ,DE.CDDESPESA  ")
        sql.Append("     ,FR.CDFONTERECURSO  ")
        sql.Append("     ,CA.CDAPLICACAO  ")
        sql.Append("     ,PED.CODIGO_UG  ")
        sql.Append("     ,PED.CODIGO_CONTA  ")
        sql.Append("     ,PL.PKID  ")
        sql.Append(" ORDER BY PE.ANO  ")
        sql.Append("     ,PE.NUMERO  ")
        Return sql.ToString
    End Function

    ''' <summary>
    ''' SQL for the CP movement of a pedido (UG, empenho, update status, fornecedor document)
    ''' together with the pedido's despesa value. It filters by year and number only.
    ''' </summary>
    Public Shared Function MontaSqlEmpenhoIntegracao(anoPedido As Short, numeroPedido As Integer, codigoFornecedor As Integer) As String
        Dim sql As New System.Text.StringBuilder
        sql.AppendLine("SELECT ECP.cdUnidadeGestora, ECP.nrEmpenho, ECP.IdAtualizacao,VALOR.VALOR_PEDIDO, F.inPessoaFisicaJuridica, ECP.nrCGCCPF, ECP.NrDocumentoEstrangeiro ")
        sql.AppendLine("  FROM PEDIDO_EMPENHO PE")
        sql.AppendLine(" INNER JOIN FORNECEDOR F ON F.cdFornecedor = PE.CD_FORNECEDOR ")
        sql.AppendLine(" INNER JOIN MOVIMENTOINTEGRACAOPEDIDOLCCP ECP ")
        sql.AppendLine("	ON YEAR(ECP.dtMovimento) = PE.ANO")
        sql.AppendLine("    AND ECP.nrPedidoEmpenho = PE.NUMERO")
        ' Returns one row per despesa of the pedido, so a pedido with several despesa rows repeats
        ' the movement row.
        sql.AppendLine(" OUTER APPLY (SELECT VALOR AS VALOR_PEDIDO")
        sql.AppendLine("				FROM PEDIDO_EMPENHO_DESPESA")
        sql.AppendLine("				WHERE ID_PEDIDO_EMPENHO = PE.ID) AS VALOR")
        sql.AppendLine($"WHERE PE.ANO = {anoPedido}")
        sql.AppendLine($"  AND PE.NUMERO = {numeroPedido}")
        ' Only movements with idTipoLancamento = 1 are returned, as in the other CP lookups.
        sql.AppendLine("  AND ECP.idTipoLancamento = 1")
        Return sql.ToString
    End Function

#End Region

End Class
