' Builds the SQL text the contract timeline runs to list a process's commitment requests, with the
' CP commitment and reserve numbers beside each request. The shared filter constant ties the two
' CP subqueries to the outer request row. The builder appends its clauses in a fixed order: select
' list, joins, WHERE with its optional filters, then GROUP BY. The GROUP BY must name every
' selected column that is not an aggregate or a subquery.
Imports [AS].Comum

Partial Public Class clsLinhaTempoRepository

    ''' <summary>
    ''' Matches a CP integration movement to the outer row's process (PL) and request (PE). The
    ''' match is on process year and number, supplier, the movement's year against the request year,
    ''' and request number, and only movements with idTipoLancamento = 1 count. Both subqueries
    ''' share this text, so a change here changes both columns.
    ''' </summary>
    Private Const _filtroMovimentoCP As String = " WHERE M.dtAnoProcesso = PL.dtAnoProcesso AND M.nrProcesso = PL.nrProcesso" &
                                                 " AND M.cdFornecedor = PE.CD_FORNECEDOR AND YEAR(M.dtMovimento) = PE.ANO" &
                                                 " AND M.nrPedidoEmpenho = PE.NUMERO AND M.idTipoLancamento = 1"

    ''' <summary>
    ''' The contract timeline's commitment requests of one process (parTipo: the request or its
    ''' complement), one row per request and expense, in the timeline's columns: TpEvento,
    ''' PedidoEmpenho (number/year), PedidoEmpenhoPai, dsFornecedor, Valor (its items, or its price
    ''' table's rows when the process is a highest-discount-on-table one), the CP commitment and
    ''' reserve numbers, the expense, its UG, source and application, and data (the request's date).
    ''' A supplier of 0 and Date.MinValue bounds filter nothing. The caller loads the text as it
    ''' is, so the values go in typed (numbers, and dates through clsSQL.DataToSQL).
    ''' </summary>
    Public Shared Function MontaSQLPedidoEmpenho(ByVal parIdProcesso As Integer,
                                                 ByVal parEhMaiorDescontoTabela As Boolean,
                                                 ByVal parTipo As enuTipoPedidoEmpenhoNovo,
                                                 ByVal parCdFornecedor As Integer,
                                                 ByVal parDataInicial As Date,
                                                 ByVal parDataFinal As Date) As String
        Dim sql As New System.Text.StringBuilder
        ' Only the complementary request type maps to the complementary timeline event; every
        ' other parTipo gives the plain request event. The number is written into the text as a
        ' constant column.
        Dim tpEvento As Integer = If(parTipo = enuTipoPedidoEmpenhoNovo.PedidoEmpenhoComplementar,
                                     enuTipoEventoContrato.PedidoEmpenhoComplementar,
                                     enuTipoEventoContrato.PedidoEmpenho)

        sql.AppendLine("SELECT " & tpEvento & " AS TpEvento")
        sql.AppendLine("     , CAST(PE.NUMERO AS VARCHAR) + '/' + CAST(PE.ANO AS VARCHAR) AS PedidoEmpenho")
        ' Gives an empty string rather than NULL when the request has no parent request, so the
        ' column always holds text.
        sql.AppendLine("     , CASE WHEN PE_PAI.ID IS NULL THEN '' ELSE CAST(PE_PAI.NUMERO AS VARCHAR) + '/' + CAST(PE_PAI.ANO AS VARCHAR) END AS PedidoEmpenhoPai")
        sql.AppendLine("     , CAST(F.cdFornecedor AS VARCHAR) + ' - ' + F.nmFornecedor AS dsFornecedor")
        ' Each item is rounded to cents before summing. Two items of 3 × 1.005 each round to 3.02
        ' and give 6.04, where rounding their 6.03 sum would give 6.03. PEI is either the item or
        ' the table alias, so both tables need QUANTIDADE and VALOR_UNITARIO.
        sql.AppendLine("     , SUM(ROUND(PEI.QUANTIDADE * PEI.VALOR_UNITARIO, 2)) AS Valor")
        ' The CP side of the request, as DATAVIEW_PEDIDOEMPENHO reads it: its commitment movements.
        sql.AppendLine("     , (SELECT MAX(M.nrEmpenho) FROM MOVIMENTOINTEGRACAOPEDIDOLCCP M" & _filtroMovimentoCP & ") AS nrEmpenhoCP")
        ' MAX picks one number when several movements match. The column is NULL when none match.
        sql.AppendLine("     , (SELECT MAX(M.nrReservaSaldoCP) FROM MOVIMENTOINTEGRACAOPEDIDOLCCP M" & _filtroMovimentoCP & ") AS nrReservaSaldoCP")
        sql.AppendLine("     , CAST(DE.cdDespesa AS VARCHAR) + ' - ' + O.nmOrgao + ' - ' + CE.dsCategoriaEconomica AS dsDespesa")
        ' Pads the UG code to four digits, so code 7 shows as 0007.
        sql.AppendLine("     , RIGHT('0000' + CAST(UG.cdUnidadeGestora AS VARCHAR(4)), 4) + ' - ' + UG.dsUnidadeGestora AS dsUnidadeGestoraDespesa")
        sql.AppendLine("     , FR.cdFonteRecurso, FR.dsFonteRecurso")
        sql.AppendLine("     , CA.cdAplicacao, CA.nmAplicacao")
        sql.AppendLine("     , PE.DATA AS data")
        sql.AppendLine("  FROM PEDIDO_EMPENHO PE")
        sql.AppendLine(" INNER JOIN PEDIDO_EMPENHO_TIPO PET ON PET.ID = PE.ID_PEDIDO_EMPENHO_TIPO")
        sql.AppendLine(" INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = PE.ID_PROCESSOLICITATORIO")
        sql.AppendLine(" INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON PED.ID_PEDIDO_EMPENHO = PE.ID")
        ' Both branches use the alias PEI, so the select list and the sum stay unchanged whichever
        ' table supplies the values.
        If parEhMaiorDescontoTabela Then
            sql.AppendLine(" INNER JOIN PEDIDO_EMPENHO_TABELA PEI ON PEI.ID_PEDIDO_EMPENHO_DESPESA = PED.ID")
        Else
            sql.AppendLine(" INNER JOIN PEDIDO_EMPENHO_ITEM PEI ON PEI.ID_PEDIDO_EMPENHO_DESPESA = PED.ID")
        End If
        sql.AppendLine(" INNER JOIN FORNECEDOR F ON F.cdFornecedor = PE.CD_FORNECEDOR")
        ' The expense join is inner, so a request line with no expense is dropped. The lookups
        ' below are LEFT joins, so a missing organ, category, UG, source or application leaves its
        ' columns NULL instead.
        sql.AppendLine(" INNER JOIN DESPESA DE ON DE.ID = PED.ID_DESPESA")
        sql.AppendLine("  LEFT JOIN ORGAO O ON O.dtAno = DE.dtAno AND O.cdOrgaoReduzido = DE.cdOrgaoReduzido")
        sql.AppendLine("  LEFT JOIN CATEGORIAECONOMICA CE ON CE.dtAno = DE.dtAno AND CE.cdCategoriaEconomica = DE.cdCategoriaEconomica")
        sql.AppendLine("  LEFT JOIN UNIDADEGESTORA UG ON UG.cdUnidadeGestora = DE.cdUnidadeGestora AND UG.dtAno = DE.dtAno")
        sql.AppendLine("  LEFT JOIN FONTERECURSO FR ON FR.ID = PED.ID_FONTERECURSO")
        sql.AppendLine("  LEFT JOIN CODIGOAPLICACAO CA ON CA.ID = PED.ID_CODIGOAPLICACAO")
        sql.AppendLine("  LEFT JOIN PEDIDO_EMPENHO PE_PAI ON PE_PAI.ID = PE.ID_PEDIDO_EMPENHO")
        sql.AppendLine(" WHERE PL.PKID = " & parIdProcesso)
        sql.AppendLine("   AND PET.CODIGO = " & CInt(parTipo))
        ' A supplier of 0 or less adds no filter.
        If parCdFornecedor > 0 Then
            sql.AppendLine("   AND PE.CD_FORNECEDOR = " & parCdFornecedor)
        End If
        If parDataInicial > Date.MinValue Then
            sql.AppendLine("   AND PE.DATA >= " & clsSQL.DataToSQL(parDataInicial))
        End If
        If parDataFinal > Date.MinValue Then
            sql.AppendLine("   AND PE.DATA <= " & clsSQL.DataToSQL(parDataFinal))
        End If
        ' Grouping by PED.ID gives one row per expense line of a request. Grouping by PE.ID keeps
        ' apart two requests that share a number and year.
        sql.AppendLine(" GROUP BY PE.ID, PE.NUMERO, PE.ANO, PE.DATA, PE.CD_FORNECEDOR, PL.dtAnoProcesso, PL.nrProcesso, PE_PAI.ID, PE_PAI.NUMERO, PE_PAI.ANO")
        sql.AppendLine("     , F.cdFornecedor, F.nmFornecedor, PED.ID, DE.cdDespesa, O.nmOrgao, CE.dsCategoriaEconomica")
        sql.AppendLine("     , UG.cdUnidadeGestora, UG.dsUnidadeGestora, FR.cdFonteRecurso, FR.dsFonteRecurso, CA.cdAplicacao, CA.nmAplicacao")

        Return sql.ToString()
    End Function

End Class
