' Builds the quotation records of one supplier in one process. MontaSql assembles a single query
' from InfoArquivo: the process id and supplier code filter the proposals,
' ProcessoIsDescontoTabela and ProcessoIsConcessao pick the item table, and ProcessoInLancePorLote
' keeps only winning proposals. MontaArquivo runs that query and turns each row into a
' clsFENRETEC_ArquivoCotacao, attaching lot, item and supplier data used for validation. The list
' is created before the query, so no rows yields an empty list rather than Nothing.
Imports System.Text
Imports [AS].Comum

Public Class clsFENRETEC_ArquivoCotacaoRepository
    Inherits clsPC_RepositoryBase(Of clsCESC_ListaArquivoCotacao,
                                   clsFENRETEC_InfoArquivoParticipante,
                                   clsFENRETEC_ArquivoCotacaoRepository)

    Public Overrides Function MontaArquivo() As clsCESC_ListaArquivoCotacao
        Dim lista As New clsCESC_ListaArquivoCotacao

        Using query As New clsQuery(MontaSql(), Nothing)
            query.Open("", -1)

            query.Iterate(Sub()
                              ' Quantity is read as decimal and converted to Double, and an empty
                              ' inVencedor is sent as "N". DadosValidacao holds lot, item and
                              ' "code - trade name" taken from the aliased validation columns, not
                              ' quotation values.
                              lista.Add(New clsFENRETEC_ArquivoCotacao With {
                                            .numeroOrdemClassificacao = query.Field("nrClassificacao").AsInteger,
                                            .numeroSequencialItem = query.Field("NR_SEQUENCIA_TCE").AsInteger,
                                            .quantidadeItemCotado = CDbl(query.Field("QTITEMPROPOSTA").AsDecimal),
                                            .valorTotalCotadoItem = query.Field("VLTOTALPROPOSTA").AsDecimal,
                                            .indicativoVencedor = If(String.IsNullOrEmpty(query.Field("inVencedor").AsString), "N", query.Field("inVencedor").AsString),
                                            .DadosValidacao = New clsFENRETEC_ArquivoCotacao.clsDadosValidacao With {
                                                .NumeroLote = query.Field("NUMERO_LOTE").AsInteger,
                                                .NumeroItem = query.Field("NUMERO_ITEM").AsInteger,
                                                .Fornecedor = $"{query.Field("CODIGO_FORNECEDOR").AsInteger} - {query.Field("NOME_FORNECEDOR").AsString}"
                                            }
                                       })
                          End Sub)
        End Using

        Return lista
    End Function
    Protected Overrides Function MontaSql() As String
        Dim strSQL As New StringBuilder

        strSQL.AppendLine("Select DISTINCT ")
        ' The forced quantity of 1 matches the total column below, which for table-discount
        ' processes is not multiplied by any quantity.
        strSQL.AppendLine("CASE  ")
        strSQL.AppendLine(" WHEN PL.INMAIORDESCONTOTABELA  = -1 THEN 1 ") 'Quantidade sempre é 1 em caso de desconto
        strSQL.AppendLine(" ELSE PROPOSTA.QTITEMPROPOSTA ")
        strSQL.AppendLine("END  QTITEMPROPOSTA ")

        ' For discount processes of the ALL_MAIOR_DESCONTO licitation type, the total is the
        ' proposed percentage itself. For other discount processes it is the item value minus that
        ' percentage rounded to two places: 200 at 12.5% gives 200 - 25.00 = 175. Otherwise it is
        ' unit price times quantity, e.g. 10 x 3 = 30.
        strSQL.AppendLine(" ,CASE  ")
        strSQL.AppendLine($" WHEN PL.INMAIORDESCONTOTABELA  = -1 THEN CASE WHEN TL.cdTipoLicitacaoTCE = {CShort(clsESfingeEnumerator.enuTab49TipoLicitacao.ALL_MAIOR_DESCONTO)} THEN PROPOSTA.VL_PERCENTUAL_PROPOSTA ELSE (I.VLCOTACAOITEM  - (round(I.VLCOTACAOITEM * PROPOSTA.VL_PERCENTUAL_PROPOSTA / 100, 2))) END ")
        strSQL.AppendLine(" ELSE (PROPOSTA.VLCOTACAOPROPOSTA * PROPOSTA.QTITEMPROPOSTA)	  ")
        strSQL.AppendLine(" END  VLTOTALPROPOSTA")
        strSQL.AppendLine(", Proposta.inVencedor ")
        strSQL.AppendLine(", ClassificacaoProposta.nrClassificacao ")
        strSQL.AppendLine(", I.NR_SEQUENCIA_TCE ")
        'Informações para validação da inclusão
        strSQL.AppendLine(", Proposta.Lote as NUMERO_LOTE")
        strSQL.AppendLine(", Proposta.nrItemProposta as NUMERO_ITEM")
        strSQL.AppendLine(", Fornecedor.cdFornecedor as CODIGO_FORNECEDOR")
        strSQL.AppendLine(", Fornecedor.nmFantasia as NOME_FORNECEDOR")

        strSQL.AppendLine(" FROM Proposta ")
        ' Only classification rows with Ordem = 1 are joined, matched on the full proposal key
        ' down to lot and item, so nrClassificacao comes from that same proposal item.
        strSQL.AppendLine(" INNER JOIN ClassificacaoProposta On ClassificacaoProposta.dtAnoProcesso = proposta.dtAnoProcesso ")
        strSQL.AppendLine(" " & vbTab & "And ClassificacaoProposta.cdTipoProcesso = proposta.cdTipoProcesso ")
        strSQL.AppendLine(" " & vbTab & "And ClassificacaoProposta.nrProcesso = proposta.nrProcesso ")
        strSQL.AppendLine(" " & vbTab & "And ClassificacaoProposta.cdFornecedor = proposta.cdFornecedor ")
        strSQL.AppendLine(" " & vbTab & "And ClassificacaoProposta.lote = proposta.lote ")
        strSQL.AppendLine(" " & vbTab & "And ClassificacaoProposta.nrItem = proposta.nrItemProposta ")
        strSQL.AppendLine(" " & vbTab & "And CLASSIFICACAOPROPOSTA.Ordem = 1 ")
        strSQL.AppendLine(" INNER JOIN Fornecedor On Fornecedor.cdFornecedor = Proposta.cdFornecedor ")
        strSQL.AppendLine(" INNER JOIN PROCESSOLICITATORIO AS PL ON PL.PKID = PROPOSTA.FK_PROCESSO_LICITATORIO ")
        strSQL.AppendLine(" INNER JOIN TIPOLICITACAO TL ON TL.cdTipoLicitacao = PL.cdTipoLicitacao")
        strSQL.AppendLine(" INNER JOIN ( ")

        ' Table-discount is tested first, so it wins over concession; its columns are renamed to
        ' the shared names, with VL_ESTIMADO serving as the item value.
        If Me.InfoArquivo.ProcessoIsDescontoTabela Then
            strSQL.AppendLine(" " & vbTab & "Select DT_ANO_PROCESSO As dtAnoProcesso ")
            strSQL.AppendLine(" " & vbTab & vbTab & ", CD_TIPO_PROCESSO As cdTipoProcesso ")
            strSQL.AppendLine(" " & vbTab & vbTab & ", NR_PROCESSO As nrProcesso ")
            strSQL.AppendLine(" " & vbTab & vbTab & ", NR_LOTE As Lote ")
            strSQL.AppendLine(" " & vbTab & vbTab & ", NR_SEQUENCIA As nrItem ")
            strSQL.AppendLine(" " & vbTab & vbTab & ", NR_SEQUENCIA_TCE ")
            strSQL.AppendLine(" " & vbTab & vbTab & ",VL_ESTIMADO AS VLCOTACAOITEM")
            strSQL.AppendLine(" " & vbTab & "FROM TABELA_PRECO_PROCESSO ")
        ElseIf Me.InfoArquivo.ProcessoIsConcessao Then
            strSQL.AppendLine(" " & vbTab & "Select dtAnoProcesso ")
            strSQL.AppendLine(" " & vbTab & vbTab & ", cdTipoProcesso ")
            strSQL.AppendLine(" " & vbTab & vbTab & ", nrProcesso ")
            strSQL.AppendLine(" " & vbTab & vbTab & ", Lote ")
            strSQL.AppendLine(" " & vbTab & vbTab & ", nrItem ")
            strSQL.AppendLine(" " & vbTab & vbTab & ", NR_SEQUENCIA_TCE ")
            strSQL.AppendLine(" " & vbTab & vbTab & ",vlCotacaoItem ")
            strSQL.AppendLine(" " & vbTab & "FROM ITEMCONCESSAO ")

        Else
            strSQL.AppendLine(" " & vbTab & "Select dtAnoProcesso ")
            strSQL.AppendLine(" " & vbTab & vbTab & ", cdTipoProcesso ")
            strSQL.AppendLine(" " & vbTab & vbTab & ", nrProcesso ")
            strSQL.AppendLine(" " & vbTab & vbTab & ", Lote ")
            strSQL.AppendLine(" " & vbTab & vbTab & ", nrItem ")
            strSQL.AppendLine(" " & vbTab & vbTab & ", NR_SEQUENCIA_TCE ")
            strSQL.AppendLine(" " & vbTab & vbTab & ",vlCotacaoItem ")
            strSQL.AppendLine(" " & vbTab & "FROM ITEMOBJETO ")
        End If

        strSQL.AppendLine(" " & vbTab & ") I On I.dtAnoProcesso = PROPOSTA.dtAnoProcesso ")
        strSQL.AppendLine(" " & vbTab & vbTab & "And I.nrProcesso = PROPOSTA.nrProcesso ")
        strSQL.AppendLine(" " & vbTab & vbTab & "And I.cdTipoProcesso = PROPOSTA.cdTipoProcesso ")
        strSQL.AppendLine(" " & vbTab & vbTab & "And I.Lote = PROPOSTA.Lote ")
        strSQL.AppendLine(" " & vbTab & vbTab & "And I.nrItem = PROPOSTA.nrItemProposta ")
        strSQL.AppendLine($" WHERE Proposta.FK_PROCESSO_LICITATORIO = {Me.InfoArquivo.IdProcesso}")
        strSQL.AppendLine($"   And Proposta.cdFornecedor = {Me.InfoArquivo.CodigoFornecedor}")

        ' In lot-bid processes, only proposals marked as winners ('S') are exported.
        If Me.InfoArquivo.ProcessoInLancePorLote Then
            strSQL.AppendLine(" And Proposta.inVencedor = 'S'")
        End If

        ' Rows are ordered by the same TCE sequence number that fills numeroSequencialItem.
        strSQL.AppendLine(" ORDER BY NR_SEQUENCIA_TCE ")
        Return strSQL.ToString

    End Function

End Class
