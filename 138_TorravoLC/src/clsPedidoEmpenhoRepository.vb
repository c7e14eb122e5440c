' Builds SQL for pedido de empenho data and either returns the text for the caller to run or
' executes it through the shared Global.[AS].Comum query helpers to produce numbers, flags, lists
' or a small result object. Several functions take a Boolean that switches between item rows
' (PEDIDO_EMPENHO_ITEM and its view) and table-price rows (PEDIDO_EMPENHO_TABELA and its view).
' Both branches must keep the aliases that the rest of the SQL depends on. Annulled amounts come
' from joins or totals supplied by the anulação repositories, and one private builder, shared by
' two functions, finds a reservation through its most recent occurrence. Arguments are written
' straight into the SQL text, and no state is kept between calls.
Imports System.Text

Public Class clsPedidoEmpenhoRepository

    ''' <summary>
    ''' Reads the NUMERO_RESERVA_CP column of the reservation linked to the given despesa. The joins
    ''' and the rule for which occurrence counts are in _montaSqlRetornoNumeroSolicitacaoReserva.
    ''' </summary>
    Public Shared Function RetornaNumeroReservaCP(pIdPedidoEmpenhoDespesa As Integer) As Integer

        Return Global.[AS].Comum.clsSQL.LerValorAsInteger(_montaSqlRetornoNumeroSolicitacaoReserva("NUMERO_RESERVA_CP",
                                                                                          pIdPedidoEmpenhoDespesa))

    End Function

    ''' <summary>
    ''' Returns the item query for one pedido, identified by year and number, without running it.
    ''' isCredenciamento is tested twice, and the two tests must stay paired. The credenciamento
    ''' branch selects CI.MARCA, and the CI alias can only come from the SQL returned by
    ''' clsCredenciamentoItemOcorrenciaRepository. The other branch selects AIO and CP, which only
    ''' its own joins define.
    ''' </summary>
    Public Shared Function MontaSqlQueryItemPedidoEmpenho_151(numeroEmpenho As Integer,
                                                              anoEmpenho As Short,
                                                              isCredenciamento As Boolean) As String


        With New StringBuilder

            .AppendLine("SELECT II.NUMERO_LOTE,")
            .AppendLine("	   II.DESCRICAO_LOTE,")
            .AppendLine("	   II.NUMERO_ITEM,")
            .AppendLine("	   II.DESCRICAO_ITEM,")
            .AppendLine("	   II.CODIGO_MATERIAL,")
            .AppendLine("	   CAST(P.dsMaterial AS VARCHAR(2000)) AS DESCRICAO_MATERIAL,")
            .AppendLine("	   TE.DESCRICAO AS TIPO_EXECUCAO,")
            .AppendLine("	   UM.sgUnidadeMedida AS SIGLA_UNIDADE_MEDIDA,")
            .AppendLine("	   UM.dsUnidadeMedida AS DESCRICAO_UNIDADE_MEDIDA,")

            If isCredenciamento Then

                .AppendLine("	   CI.MARCA AS MARCA_ITEM,")

            Else

                ' Uses the brand recorded on an added-item occurrence when one joined. When none
                ' joined, AIO.ID is null and the supplier's proposal brand is used.
                .AppendLine("	   CASE WHEN AIO.ID IS NULL THEN cp.MarcaItemProposta ELSE AIO.MARCA_ITEM END AS MARCA_ITEM,")

            End If

            .AppendLine("	   EI.QUANTIDADE AS QUANTIDADE_ITEM,")
            .AppendLine("	   EI.VALOR_UNITARIO AS VALOR_UNITARIO_ITEM,")
            ' Unlike the table query below, this total is not rounded: 3 units at 1.337 give 4.011
            ' here.
            .AppendLine("	   EI.QUANTIDADE * EI.VALOR_UNITARIO AS VALOR_TOTAL_ITEM,")
            ' The PEAI alias comes from the join added by
            ' clsPEAnulacaoItemRepository.MontaSQLJoin. COALESCE turns missing annulment data into
            ' 0, so an item that was never annulled reads 0 in all four columns.
            .AppendLine("     COALESCE(PEAI.qtdeAnulada, 0) AS QUANTIDADE_ANULADA_ITEM,")
            .AppendLine("     COALESCE(PEAI.vlAnulado, 0) AS VALOR_ANULADO_ITEM,")
            .AppendLine("     COALESCE(PEAI.qtdeAnuladaDisponivel, 0) AS QUANTIDADE_REUTILIZAR_ITEM,")
            ' This is the last column in the select list, so it has no trailing comma, and a
            ' column added after it needs one here.
            .AppendLine("     COALESCE(PEAI.vlAnuladoDisponivel, 0) AS VALOR_REUTILIZAR_ITEM")

            .AppendLine("FROM PEDIDO_EMPENHO_ITEM EI ")
            .AppendLine("INNER JOIN PEDIDO_EMPENHO_DESPESA ED ON ED.ID = EI.ID_PEDIDO_EMPENHO_DESPESA")
            .AppendLine("INNER JOIN PEDIDO_EMPENHO E ON E.ID = ED.ID_PEDIDO_EMPENHO")
            .AppendLine("INNER JOIN TIPO_EXECUCAO TE ON TE.ID = EI.ID_TIPO_EXECUCAO")
            .AppendLine("INNER JOIN INSCON_ITEM II ON II.ID = EI.ID_INSCON_ITEM")
            .AppendLine("INNER JOIN Produto P ON P.cdMaterial = II.CODIGO_MATERIAL")
            .AppendLine("INNER JOIN UnidadeMedida UM ON UM.cdUnidadeMedida = P.cdUnidadeMedida")
            ' Outer joins keep items that have no occurrence. An item with several matching
            ' occurrence rows appears once for each of them.
            .AppendLine(" LEFT JOIN INSCON_ITEM_OCORRENCIA IIO ON IIO.ID_INSCON_ITEM = II.ID")
            .AppendLine(" LEFT JOIN INSCON_OCORRENCIA IO ON IO.ID = IIO.ID_INSCON_OCORRENCIA")

            If isCredenciamento Then

                ' The helper receives column expressions rather than values (the pedido's date and
                ' supplier columns and the II alias), so its join is evaluated row by row against
                ' this pedido.
                .AppendLine(clsCredenciamentoItemOcorrenciaRepository.RetornaSqlUltimoStatusCredenciamentoItemPorData("E.DATA", "E.CD_FORNECEDOR", "II"))

            Else

                .AppendLine(" LEFT JOIN INSCON_ADICAO_ITEM_OCORRENCIA AIO ON AIO.ID_INSCON_ITEM_OCORRENCIA = IIO.ID")

                ' The proposal is matched on process, supplier, lot and item together, so
                ' MarcaItemProposta is the brand this supplier offered for this exact item.
                .AppendLine(" LEFT JOIN PROPOSTA CP")
                .AppendLine("   ON CP.FK_PROCESSO_LICITATORIO = E.ID_PROCESSOLICITATORIO")
                .AppendLine("  AND CP.cdFornecedor = E.CD_FORNECEDOR")
                .AppendLine("  AND CP.Lote = II.NUMERO_LOTE")
                .AppendLine("  AND CP.nrItemProposta = II.NUMERO_ITEM")

            End If

            ' Adds the PEAI join used by the four annulment columns. It receives the
            ' execution-type code and pedido-item ID column names.
            .AppendLine(clsPEAnulacaoItemRepository.MontaSQLJoin("TE.CODIGO",
                                                                 "EI.ID",
                                                                 True, True))

            ' Year and number together select the pedido. Both are numeric, so they are appended
            ' without quotes.
            .AppendLine("WHERE E.ANO = " & anoEmpenho)
            .AppendLine("  AND E.NUMERO = " & numeroEmpenho)

            Return .ToString

        End With

    End Function

    ''' <summary>
    ''' Table-price counterpart of the item query, returned without being run. Each row's total is
    ''' rounded to two decimals, so 3 at 1.337 gives 4.011, stored as 4.01. Only the annulled
    ''' quantity and value are read from PEAI, which clsPEAnulacaoTabelaRepository.MontaSQLJoin
    ''' builds from PET.ID.
    ''' </summary>
    Public Shared Function MontaSqlQueryTabelaPedidoEmpenho_153(numeroEmpenho As Integer, anoEmpenho As Short) As String


        With New StringBuilder

            .AppendLine("SELECT PET.LOTE")
            .AppendLine("     , TPP.NM_LOTE")
            .AppendLine("     , TP.CD_TABELA")
            .AppendLine("     , TP.DS_TABELA")
            .AppendLine("     , TPI.CD_PRODUTO AS CODIGO_MATERIAL")
            .AppendLine("     , CAST(P.dsMaterial AS VARCHAR(2000)) AS DESCRICAO_MATERIAL")
            .AppendLine("     , UM.sgUnidadeMedida AS SIGLA_UNIDADE_MEDIDA")
            .AppendLine("     , UM.dsUnidadeMedida AS DESCRICAO_UNIDADE_MEDIDA")
            .AppendLine("     , PET.QUANTIDADE")
            .AppendLine("     , PET.VALOR_UNITARIO")
            .AppendLine("     , ROUND(PET.QUANTIDADE * PET.VALOR_UNITARIO, 2) AS VALOR_TOTAL")
            .AppendLine("     , COALESCE(PEAI.qtdeAnulada, 0) AS QUANTIDADE_ANULADA_ITEM")
            .AppendLine("     , COALESCE(PEAI.vlAnulado, 0) AS VALOR_ANULADO_ITEM")

            .AppendLine("  FROM PEDIDO_EMPENHO_TABELA PET")
            .AppendLine(" INNER JOIN PEDIDO_EMPENHO_DESPESA PED")
            .AppendLine("    ON PED.ID = PET.ID_PEDIDO_EMPENHO_DESPESA")
            .AppendLine(" INNER JOIN PEDIDO_EMPENHO PE")
            .AppendLine("    ON PE.ID = PED.ID_PEDIDO_EMPENHO")
            .AppendLine(" INNER JOIN TABELA_PRECO_PROCESSO TPP")
            .AppendLine("    ON TPP.PKID = PET.ID_TABELA_PRECO_PROCESSO")
            .AppendLine(" INNER JOIN TABELA_PRECO TP")
            .AppendLine("    ON TP.PKID = TPP.FK_TABELA_PRECO")
            .AppendLine(" INNER JOIN TABELA_PRECO_ITEM TPI")
            .AppendLine("    ON TPI.PKID = PET.ID_TABELA_PRECO_ITEM")
            .AppendLine(" INNER JOIN PRODUTO P")
            .AppendLine("    ON P.cdMaterial = TPI.CD_PRODUTO")
            .AppendLine(" INNER JOIN UnidadeMedida UM")
            .AppendLine("    ON UM.cdUnidadeMedida = P.cdUnidadeMedida")
            .AppendLine(clsPEAnulacaoTabelaRepository.MontaSQLJoin("PET.ID", True))

            .AppendLine($" WHERE PE.ANO = {anoEmpenho}")
            .AppendLine($"   AND PE.NUMERO = {numeroEmpenho}")

            Return .ToString

        End With

    End Function

    ''' <summary>
    ''' Shared by RetornaNumeroReservaCP and RetornaNumeroSolicitacao. pCampo is written verbatim
    ''' after SELECT, so it must be a column valid in these joins. A reservation is joined only
    ''' through its occurrence with the highest ID. The final filter then compares that one
    ''' occurrence's code against enuTipoOcorrenciaInsumo.Anulacao, and earlier occurrences play no
    ''' part.
    ''' </summary>
    Private Shared Function _montaSqlRetornoNumeroSolicitacaoReserva(pCampo As String,
                                                                     pIdPedidoEmpenhoDespesa As Integer) As String

        With New StringBuilder

            .AppendLine("  SELECT " & pCampo)
            .AppendLine("  FROM INSCON_RESERVA R ")
            .AppendLine("  INNER JOIN INSCON_RESERVA_PED_EMP_DESPESA RPD ON RPD.ID_INSCON_RESERVA = R.ID")
            .AppendLine("  INNER JOIN INSCON_RESERVA_OCORRENCIA IRO ON IRO.ID_INSCON_RESERVA = R.ID	")
            ' A correlated subquery picks, for each reservation, the single occurrence with the
            ' largest ID, so older occurrences never produce rows.
            .AppendLine("   AND IRO.ID = ( SELECT TOP 1 IR2.ID ")
            .AppendLine("					FROM INSCON_RESERVA_OCORRENCIA IR2 ")
            .AppendLine("				   WHERE IR2.ID_INSCON_RESERVA = IRO.ID_INSCON_RESERVA")
            .AppendLine("				   ORDER BY IR2.ID DESC )")
            .AppendLine("  INNER JOIN INSCON_OCORRENCIA IC ON IC.ID = IRO.ID_INSCON_OCORRENCIA")
            .AppendLine("  INNER JOIN PEDIDO_EMPENHO_DESPESA PD ON PD.ID = RPD.ID_PEDIDO_EMPENHO_DESPESA")
            .AppendLine($" WHERE PD.ID = {pIdPedidoEmpenhoDespesa}")
            .AppendLine($"   AND IC.CODIGO <> {enuTipoOcorrenciaInsumo.Anulacao} ")

            Return .ToString

        End With

    End Function

    ''' <summary>
    ''' Runs the same query as RetornaNumeroReservaCP but reads NUMERO_SOLICITACAO.
    ''' </summary>
    Public Shared Function RetornaNumeroSolicitacao(pIdPedidoEmpenhoDespesa As Integer) As Integer

        Return Global.[AS].Comum.clsSQL.LerValorAsInteger(
            _montaSqlRetornoNumeroSolicitacaoReserva("NUMERO_SOLICITACAO",
                                                     pIdPedidoEmpenhoDespesa))

    End Function

    ''' <summary>
    ''' Retorna os dados do empenho cp
    ''' </summary>
    Public Shared Function RetornaDadosEmpenhoCP(ano As Short,
                                                 numero As Integer,
                                                 integradoCP As Boolean) As clsDadosEmpenhoCP

        ' Returns Nothing without querying when not integrated. Callers therefore get Nothing both
        ' here and when no integration record exists.
        If Not integradoCP Then : Return Nothing : End If

        Using sql As New Global.[AS].Comum.clsQuery("")

            sql.Append("SELECT dtAnoEmpenho, nrEmpenho, DATA_EMISSAO_EMPENHO ")
            sql.Append("  FROM MOVIMENTOINTEGRACAOPEDIDOLCCP")
            ' The year is matched against the year of dtMovimento, not against dtAnoEmpenho. A
            ' movement dated in a different year from the ano passed is not found. Only rows with
            ' launch type 1 and update flag 1 are considered.
            sql.Append($" WHERE year(dtMovimento) = {ano}")
            sql.Append($"   AND nrPedidoEmpenho = {numero}")
            sql.Append("    AND idTipoLancamento = 1")
            sql.Append("    AND idAtualizacao = 1")
            sql.Open()

            If sql.HasRecords Then

                ' Only the first returned record is used. Numero is built as the empenho number, a
                ' slash and the empenho year, so nrEmpenho 15 with dtAnoEmpenho 2023 gives
                ' "15/2023".
                Return New clsDadosEmpenhoCP($"{sql.Field("nrEmpenho").AsString}/{sql.Field("dtAnoEmpenho").AsString}",
                                             sql.Field("DATA_EMISSAO_EMPENHO").AsDate)

            Else

                Return Nothing

            End If

        End Using

    End Function

    ''' <summary>
    ''' Result holder for RetornaDadosEmpenhoCP. The constructor fills both properties, and both
    ''' remain publicly settable.
    ''' </summary>
    Public Class clsDadosEmpenhoCP

        Public Sub New(numero As String, dataEmissao As Date)

            Me.Numero = numero
            Me.DataEmissao = dataEmissao

        End Sub

        Public Property Numero As String

        Public Property DataEmissao As Date

    End Class
    ''' <summary>
    ''' Lists as "NUMERO/ANO" the pedidos of a process whose type is Empenho or EmpenhoAdesao and
    ''' which are not fully annulled. The query sums each pedido's rows, with every row rounded to
    ''' two decimals. For each pedido a separate call then fetches its annulled total, and the
    ''' pedido is kept unless clsMath.IsIgual finds the two equal. For example, pedido 12/2024
    ''' totalling 100.00 is dropped when 100.00 is annulled and kept when 40.00 is. The list follows
    ''' ANO then NUMERO, and it is empty when no row matches.
    ''' </summary>
    Public Shared Function RetornaListaNumeroPedidosEmpenhoNaoAnulados(idProcesso As Integer,
                                                                       isMaiorDescontoTabela As Boolean) As List(Of String)

        Dim retornoLista As New List(Of String)

        Using sql = Global.[AS].Comum.clsQuery.NewRaw("")

            sql.Append("SELECT PE.ID")
            sql.Append("     , PE.ANO")
            sql.Append("     , PE.NUMERO")
            sql.Append("     , SUM(ROUND(PEI.QUANTIDADE * PEI.VALOR_UNITARIO, 2)) AS VALOREMPENHO")
            sql.Append("  FROM PEDIDO_EMPENHO PE")
            sql.Append(" INNER JOIN PEDIDO_EMPENHO_DESPESA PED")
            sql.Append("    ON PED.ID_PEDIDO_EMPENHO = PE.ID")

            ' Both tables are aliased PEI so that the ON clause and the SUM serve either one. Each
            ' must therefore have ID_PEDIDO_EMPENHO_DESPESA, QUANTIDADE and VALOR_UNITARIO.
            If isMaiorDescontoTabela Then

                sql.Append(" INNER JOIN PEDIDO_EMPENHO_TABELA PEI")

            Else

                sql.Append(" INNER JOIN PEDIDO_EMPENHO_ITEM PEI")

            End If

            sql.Append("    ON PEI.ID_PEDIDO_EMPENHO_DESPESA = PED.ID")
            sql.Append(" INNER JOIN PEDIDO_EMPENHO_TIPO PETI")
            sql.Append("    ON PETI.ID = PE.ID_PEDIDO_EMPENHO_TIPO")
            sql.Append($" WHERE PETI.CODIGO IN ({enuTipoPedidoEmpenho.Empenho}, {enuTipoPedidoEmpenho.EmpenhoAdesao})")
            sql.Append($"   AND PE.ID_PROCESSOLICITATORIO = {idProcesso}")
            sql.Append(" GROUP BY PE.ID, PE.ANO, PE.NUMERO")
            sql.Append(" ORDER BY PE.ANO, PE.NUMERO")
            sql.Open()

            If sql.HasRecords Then

                sql.Iterate(Sub()

                                Dim valorEmpenho = sql.Field("VALOREMPENHO").AsDecimal
                                ' Runs once for each returned pedido, so every pedido costs one
                                ' further lookup.
                                Dim valorAnulado = clsPEAnulacaoRepository.RetornaValorTotalAnuladoPedido(sql.Field("ID").AsInteger)

                                If Not Global.[AS].Comum.clsMath.IsIgual(valorAnulado, valorEmpenho) Then

                                    retornoLista.Add($"{sql.Field("NUMERO").AsInteger}/{sql.Field("ANO").AsInteger}")

                                End If

                            End Sub)

            End If

        End Using

        Return retornoLista

    End Function
    ''' <summary>
    ''' Returns True when any Requisicao-type row exists for the same process, lot and item dated on
    ''' or after data. Because the test is &gt;=, a requisition on the same day counts.
    ''' maiorDescontoTabelaPreco chooses the table view or the item view, whose lot columns are
    ''' named LOTE and NUMERO_LOTE respectively.
    ''' </summary>
    Public Shared Function ExisteRequisicaoParaPedidoEmpenhoComDataPosterior(idProcessoLicitatorio As Integer,
                                                                             maiorDescontoTabelaPreco As Boolean,
                                                                             data As Date,
                                                                             numeroLote As Integer,
                                                                             numeroItem As Integer) As Boolean

        If maiorDescontoTabelaPreco Then

            Return Global.[AS].Comum.clsSQL.ConsultaTemRegistros($" SELECT TOP 1 VW.ID
                                                  FROM VW_PEDIDO_EMPENHO_DESPESA_TABELA VW
                                                  WHERE VW.ID_PROCESSOLICITATORIO = {idProcessoLicitatorio}
                                                    AND VW.DATA >= {Global.[AS].Comum.clsSQL.DataToSQL(data)} 
                                                    AND VW.LOTE = {numeroLote} 
                                                    AND VW.NUMERO_ITEM = {numeroItem} 
                                                    AND VW.CODIGO_TIPO_PEDIDO_EMPENHO = {enuTipoPedidoEmpenho.Requisicao} ")


        Else

            Return Global.[AS].Comum.clsSQL.ConsultaTemRegistros($" SELECT TOP 1 VW.ID
                                                  FROM VW_PEDIDO_EMPENHO_DESPESA_ITEM VW
                                                  WHERE VW.ID_PROCESSOLICITATORIO = {idProcessoLicitatorio}
                                                    AND VW.DATA >= {Global.[AS].Comum.clsSQL.DataToSQL(data)} 
                                                    AND VW.NUMERO_LOTE = {numeroLote} 
                                                    AND VW.NUMERO_ITEM = {numeroItem} 
                                                    AND VW.CODIGO_TIPO_PEDIDO_EMPENHO = {enuTipoPedidoEmpenho.Requisicao} ")

        End If

    End Function
    ''' <summary>
    ''' Overload by supplier that returns True when the process has any pedido of any type for that
    ''' supplier.
    ''' </summary>
    Public Shared Function ExistePedidoEmpenho(idProcessoLicitatorio As Integer,
                                               codigoFornecedor As Integer) As Boolean

        Return Global.[AS].Comum.clsSQL.ConsultaTemRegistros($" SELECT TOP 1 PE.NUMERO
                                              FROM PEDIDO_EMPENHO PE
                                              WHERE PE.ID_PROCESSOLICITATORIO = {idProcessoLicitatorio}
                                                AND PE.CD_FORNECEDOR = {codigoFornecedor} ")

    End Function
    ''' <summary>
    ''' Overload by lot and item. Unlike the requisition check above, it applies no type or date
    ''' filter, so a pedido of any type on the item counts.
    ''' </summary>
    Public Shared Function ExistePedidoEmpenho(idProcessoLicitatorio As Integer,
                                               maiorDescontoTabelaPreco As Boolean,
                                               numeroLote As Integer,
                                               numeroItem As Integer) As Boolean

        If maiorDescontoTabelaPreco Then

            Return Global.[AS].Comum.clsSQL.ConsultaTemRegistros($" SELECT TOP 1 VW.ID
                                                  FROM VW_PEDIDO_EMPENHO_DESPESA_TABELA VW
                                                  WHERE VW.ID_PROCESSOLICITATORIO = {idProcessoLicitatorio}
                                                    AND VW.LOTE = {numeroLote} 
                                                    AND VW.NUMERO_ITEM = {numeroItem} ")


        Else

            Return Global.[AS].Comum.clsSQL.ConsultaTemRegistros($" SELECT TOP 1 VW.ID
                                                  FROM VW_PEDIDO_EMPENHO_DESPESA_ITEM VW
                                                  WHERE VW.ID_PROCESSOLICITATORIO = {idProcessoLicitatorio}
                                                    AND VW.NUMERO_LOTE = {numeroLote} 
                                                    AND VW.NUMERO_ITEM = {numeroItem}  ")

        End If

    End Function
    ''' <summary>
    ''' Looks in the integration table for an empenho already issued for this process and supplier.
    ''' Rows with cdTipoProcesso 99 are ignored. nrEmpenho must not be NULL, empty or only spaces,
    ''' so a value of "   " trims to length 0 and does not count.
    ''' </summary>
    Public Shared Function ExistePedidoEmpenhoEmitidoCp(anoProcesso As Integer,
                                                        numeroProcesso As Integer,
                                                        codigoFornecedor As Integer) As Boolean

        Return Global.[AS].Comum.clsSQL.ConsultaTemRegistros($" SELECT TOP 1 M.ID
                                              FROM MOVIMENTOINTEGRACAOPEDIDOLCCP M
                                              WHERE M.dtAnoProcesso = {anoProcesso}
                                                AND M.cdTipoProcesso <> 99 
                                                AND M.nrProcesso = {numeroProcesso} 
                                                AND M.cdFornecedor = {codigoFornecedor} 
                                                AND M.nrEmpenho IS NOT NULL
                                                AND LEN(TRIM(M.nrEmpenho)) > 0 ")

    End Function

End Class
