' Builds SQL text for report snapshots of a purchasing process, with the year, process number and
' ata number put straight into the string. The first function returns its query as the function
' value. The second writes its query into the shared glbSQL and returns it from there. On an
' exception, both show the translated error and return Nothing.
Imports SULibrary.modSULIB
Imports LC.Resources

Partial Public Module modLCWORD

    ''' <summary>
    ''' The query totals each first-classified winning proposal line tied to the given ata, rounding
    ''' each line before summing, e.g. quantity 3 at 2.333 adds 7.00.
    ''' </summary>
    Public Function funSnapshot_AtaRPValorTotalVencedor(pdtAnoProcesso As Short, pNrProcesso As Integer, pNrAta As Integer) As String

        Try
            ' Several pieces end without a trailing space, so the leading vbCr is what keeps
            ' keywords such as FROM and INNER JOIN apart.
            funSnapshot_AtaRPValorTotalVencedor = "" _
            & vbCr & "SELECT " _
            & vbCr & "   SUM(ROUND(PROPOSTA.QTITEMADJUDICADO * CLASSIFICACAOPROPOSTA.VLCOTACAOPROPOSTA,2)) AS ValorTotalAtaRP " _
            & vbCr & "FROM CLASSIFICACAOPROPOSTA" _
            & vbCr & "INNER JOIN ATA ON ATA.CDTIPOPROCESSO = CLASSIFICACAOPROPOSTA.CDTIPOPROCESSO" _
            & vbCr & "   AND ATA.DTANOPROCESSO = CLASSIFICACAOPROPOSTA.DTANOPROCESSO" _
            & vbCr & "   AND ATA.NRPROCESSO = CLASSIFICACAOPROPOSTA.NRPROCESSO" _
            & vbCr & "   AND ATA.LOTE = CLASSIFICACAOPROPOSTA.LOTE" _
            & vbCr & "   AND ATA.NRITEM = CLASSIFICACAOPROPOSTA.NRITEM" _
            & vbCr & "INNER JOIN PROPOSTA ON PROPOSTA.NRPROCESSO = CLASSIFICACAOPROPOSTA.NRPROCESSO" _
            & vbCr & "   AND PROPOSTA.DTANOPROCESSO = CLASSIFICACAOPROPOSTA.DTANOPROCESSO" _
            & vbCr & "   AND PROPOSTA.CDTIPOPROCESSO = CLASSIFICACAOPROPOSTA.CDTIPOPROCESSO" _
            & vbCr & "   AND PROPOSTA.CDFORNECEDOR = CLASSIFICACAOPROPOSTA.CDFORNECEDOR" _
            & vbCr & "   AND PROPOSTA.NRCLASSIFICACAO = CLASSIFICACAOPROPOSTA.NRCLASSIFICACAO" _
            & vbCr & "   AND PROPOSTA.LOTE = CLASSIFICACAOPROPOSTA.LOTE" _
            & vbCr & "   AND PROPOSTA.NRITEMPROPOSTA = CLASSIFICACAOPROPOSTA.NRITEM" _
            & vbCr & "INNER JOIN PRODUTO ON PRODUTO.CDMATERIAL = CLASSIFICACAOPROPOSTA.CDMATERIAL" _
            & vbCr & "INNER JOIN FORNECEDOR ON FORNECEDOR.CDFORNECEDOR = CLASSIFICACAOPROPOSTA.CDFORNECEDOR" _
            & vbCr & "JOIN UNIDADEMEDIDA ON UNIDADEMEDIDA.CDUNIDADEMEDIDA = PRODUTO.CDUNIDADEMEDIDA" _
            & vbCr & "WHERE CLASSIFICACAOPROPOSTA.DTANOPROCESSO =" & pdtAnoProcesso _
            & vbCr & "   AND CLASSIFICACAOPROPOSTA.NRPROCESSO =" & pNrProcesso _
            & vbCr & "   AND CLASSIFICACAOPROPOSTA.NRCLASSIFICACAO = 1" _
            & vbCr & "   AND PROPOSTA.INVENCEDOR = 'S'" _
            & vbCr & "   AND ATA.NRATA =" & pNrAta
        Catch ex As Exception
            ' The result was never assigned here, so the caller gets Nothing.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    Public Function funSnapshot_ValoresTotaisCotacaoLote(pdtAnoProcesso As Short, pNrProcesso As Integer) As String

        Try
            ' The totals per lot come from ITEMOBJETO unless the process uses a discount over a
            ' price table, in which case they come from TABELA_PRECO_PROCESSO.
            If Not funVerificaProcessoUtilizaDescontoSobreTabela(pdtAnoProcesso, pNrProcesso, 0) Then

                glbSQL = "SELECT      Lote"
                glbSQL = glbSQL & " , nmLote"
                ' Each item is rounded before the lot sum, e.g. 4 × 2.125 gives 8.50.
                glbSQL = glbSQL & " , SUM(ROUND(qtItemObjeto*vlCotacaoItem,2)) AS vlTotalLote "
                ' LOTE_EXCLUSIVO_ME_EPP is also in GROUP BY, so a lot whose items disagree on this
                ' flag yields two rows.
                glbSQL = glbSQL & " , case when LOTE_EXCLUSIVO_ME_EPP = 'S' then 'Sim' else 'Não' end as LOTE_EXCLUSIVO_ME_EPP "
                glbSQL = glbSQL & " FROM ITEMOBJETO "
                glbSQL = glbSQL & " WHERE dtAnoProcesso = " & pdtAnoProcesso
                glbSQL = glbSQL & "   AND nrProcesso = " & pNrProcesso
                glbSQL = glbSQL & " GROUP BY Lote"
                glbSQL = glbSQL & "        , nmLote "
                glbSQL = glbSQL & "        , LOTE_EXCLUSIVO_ME_EPP "
                glbSQL = glbSQL & " ORDER BY Lote"
            Else
                'TABELA DE PREÇO POR PROCESSO
                glbSQL = "SELECT      NR_LOTE AS Lote "
                ' Aliases match the first branch so callers read the same column names, with the
                ' exclusive flag fixed at 'Não'.
                glbSQL = glbSQL & " , NM_LOTE AS nmLote "
                ' Estimated values are summed as stored, without per-row rounding.
                glbSQL = glbSQL & " , SUM(VL_ESTIMADO) AS vlTotalLote "
                glbSQL = glbSQL & " ,'Não' as LOTE_EXCLUSIVO_ME_EPP"
                glbSQL = glbSQL & "  FROM TABELA_PRECO_PROCESSO "
                glbSQL = glbSQL & " WHERE DT_ANO_PROCESSO = " & pdtAnoProcesso
                glbSQL = glbSQL & "   AND NR_PROCESSO = " & pNrProcesso
                glbSQL = glbSQL & " GROUP BY NR_LOTE "
                glbSQL = glbSQL & "        , NM_LOTE "
                glbSQL = glbSQL & " ORDER BY NR_LOTE "
            End If

            ' glbSQL keeps this text after the return until something else overwrites it.
            Return glbSQL

        Catch ex As Exception
            ' The caller gets Nothing.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

End Module
