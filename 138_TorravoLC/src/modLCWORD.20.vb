' Builds SQL SELECT text for one process, identified by year, type code and number, and returns it
' as a string for the caller to execute. The functions produce a classification listing, a
' disqualification listing and a roster of participants with their legal representatives. The
' disqualification builder first runs its own query through supCreateRecordset against the global
' database connection to find the highest Ordem. It composes its text in the shared global glbSQL,
' so that global holds the returned query afterwards. Each function catches exceptions, reports
' them through a message routine, and then ends without returning a query.
Imports [AS].Comum
Imports SULibrary

Partial Public Module modLCWORD

    ''' <summary>
    ''' Returns the query for rows of ClassificacaoProposta whose Ordem is 1, with supplier, item,
    ''' product, unit, proposal and price-table details. Parameters go straight into the WHERE
    ''' clause as numbers.
    ''' </summary>
    Public Function funSnapshot_ClassificacaoProposta(ByVal pardtAnoProcesso As Short,
                                                      ByVal parcdTipoProcesso As Short,
                                                      ByVal parNrProcesso As Integer) As String
        Try
            ' AppendLine ends every fragment with a line break, so the fragments need no leading
            ' space to stay apart.
            Dim C As New System.Text.StringBuilder
            C.AppendLine("         SELECT Fornecedor.cdFornecedor, ")
            C.AppendLine("       Fornecedor.nmFornecedor, ")
            C.AppendLine("       Fornecedor.nmFantasia, ")
            C.AppendLine("       ISNULL(ItemObjeto.dsItemObjeto, '') AS dsItemObjeto,") 'SICON-228
            C.AppendLine("       ClassificacaoProposta.Lote,")
            ' Prefers the lot name stored on the process price-table row. When no such row is
            ' joined, it falls back to the item's lot name, and then to an empty string.
            C.AppendLine("       CASE WHEN T.NM_LOTE IS NULL THEN ISNULL(ItemObjeto.nmLote, '') ELSE T.NM_LOTE END AS nmLote,") 'SICON-411
            C.AppendLine("       ISNULL(ItemObjeto.nrItem, 0) AS nrItem,") 'SICON-228
            C.AppendLine("       ISNULL(Produto.cdMaterial, 0) AS cdMaterial,") 'SICON-228
            C.AppendLine("       ISNULL(Produto.dsMaterial, '') AS dsMaterial,") 'SICON-228
            C.AppendLine("       ISNULL(Produto.daMaterial, '') AS daMaterial,") 'SICON-228
            C.AppendLine("       ISNULL(ItemObjeto.daItemObjeto, '') AS daItemObjeto,") 'SICON-228
            C.AppendLine("       ClassificacaoProposta.dtClassificacao,")
            C.AppendLine("       ClassificacaoProposta.vlCotacaoProposta,")
            C.AppendLine("       ISNULL(Produto.dsCaracteristica, '') AS dsCaracteristica,") 'SICON-228
            C.AppendLine("       ClassificacaoProposta.nrClassificacao,")
            C.AppendLine("       PROPOSTA.qtItemProposta,")
            ' Both price-table columns come through two chained LEFT JOINs, so a row without a
            ' table still appears, with code 0 and an empty description.
            C.AppendLine("       ISNULL(TP.CD_TABELA, 0) AS CD_TABELA,")
            C.AppendLine("       ISNULL(TP.DS_TABELA, '') AS DS_TABELA,")
            C.AppendLine("       ClassificacaoProposta.VL_PERCENTUAL_PROPOSTA,")

            'SICON-284
            C.AppendLine("       PROPOSTA.MarcaItemProposta AS DS_MARCA,")
            C.AppendLine("       COALESCE(UM.sgUnidadeMedida,'') AS SG_UNIDADE_MEDIDA,")
            ' This is the last select column, so it has no trailing comma. The unit joins through
            ' Produto, so a missing product also leaves both unit columns empty.
            C.AppendLine("       COALESCE(UM.dsUnidadeMedida,'') AS DS_UNIDADE_MEDIDA")

            C.AppendLine("  FROM ClassificacaoProposta")
            C.AppendLine(" INNER JOIN Fornecedor")
            C.AppendLine("    ON ClassificacaoProposta.cdFornecedor = Fornecedor.cdFornecedor")
            ' The LEFT JOIN keeps classification rows that have no matching item. The ISNULL
            ' defaults above give their item and product columns 0 or ''.
            C.AppendLine("  LEFT JOIN ItemObjeto") 'SICON-228
            C.AppendLine("    ON ClassificacaoProposta.cdMaterial = ItemObjeto.cdMaterial") 'SICON-228
            C.AppendLine("   AND ClassificacaoProposta.nrItem = ItemObjeto.nrItem") 'SICON-228
            C.AppendLine("   AND ClassificacaoProposta.Lote = ItemObjeto.Lote") 'SICON-228
            C.AppendLine("   AND ClassificacaoProposta.nrProcesso = ItemObjeto.nrProcesso") 'SICON-228
            C.AppendLine("   AND ClassificacaoProposta.cdTipoProcesso = ItemObjeto.cdTipoProcesso") 'SICON-228
            C.AppendLine("   AND ClassificacaoProposta.dtAnoProcesso = ItemObjeto.dtAnoProcesso") 'SICON-228
            C.AppendLine("  LEFT JOIN Produto") 'SICON-228
            C.AppendLine("    ON ClassificacaoProposta.cdMaterial = Produto.cdMaterial") 'SICON-228
            C.AppendLine("  LEFT JOIN UnidadeMedida UM ON UM.cdUnidadeMedida = Produto.cdUnidadeMedida")
            ' Unlike the joins around it, this INNER JOIN drops any classification row that lacks
            ' a Proposta matching year, process, type, supplier, lot and item number.
            C.AppendLine(" INNER JOIN Proposta")
            C.AppendLine("    ON ClassificacaoProposta.dtAnoProcesso = Proposta.dtAnoProcesso")
            C.AppendLine("   AND ClassificacaoProposta.nrProcesso = Proposta.nrProcesso")
            C.AppendLine("   AND ClassificacaoProposta.cdTipoProcesso = Proposta.cdTipoProcesso")
            C.AppendLine("   AND ClassificacaoProposta.cdFornecedor = Proposta.cdFornecedor")
            C.AppendLine("   AND ClassificacaoProposta.Lote = Proposta.Lote") 'SICON-263
            C.AppendLine("   AND ClassificacaoProposta.nrItem = Proposta.nrItemProposta")
            C.AppendLine("  LEFT JOIN TABELA_PRECO_PROCESSO T")
            C.AppendLine("    ON ClassificacaoProposta.FK_TABELA_PRECO_PROCESSO = T.PKID")
            C.AppendLine("  LEFT JOIN TABELA_PRECO TP")
            C.AppendLine("    ON T.FK_TABELA_PRECO = TP.PKID")
            C.AppendLine(" WHERE ClassificacaoProposta.dtAnoProcesso = " & pardtAnoProcesso)
            C.AppendLine("   AND ClassificacaoProposta.cdTipoProcesso = " & parcdTipoProcesso)
            C.AppendLine("   AND ClassificacaoProposta.nrProcesso = " & parNrProcesso)
            ' Only rows with Ordem 1 are listed here, while funSnapshot_RegistroDesclassificado
            ' filters on the highest Ordem it finds.
            C.AppendLine("   AND ClassificacaoProposta.Ordem = 1")
            ' Sorting by classification first groups rows by rank, then by lot and item within
            ' each rank.
            C.AppendLine(" ORDER BY ClassificacaoProposta.nrClassificacao,")
            C.AppendLine("          ClassificacaoProposta.Lote,")
            C.AppendLine("          ClassificacaoProposta.nrItem")
            Return C.ToString
        Catch ex As Exception
            ' After the exception is shown, control leaves the function with no Return, so the
            ' caller receives Nothing instead of SQL text.
            Call ExibeException(Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Returns the query for RegistroDesclassificado rows of the process, restricted to one Ordem.
    ''' It runs a lookup query before composing the text.
    ''' </summary>
    Public Function funSnapshot_RegistroDesclassificado(ByVal pardtAnoProcesso As Short,
                                                        ByVal parcdTipoProcesso As Short,
                                                        ByVal parNrProcesso As Integer) As String
        Try
            Dim rdo As VBLibrary.DAORecordset
            Dim inOrdem As Short
            Dim C As New System.Text.StringBuilder
            'localizar última ordem para o order by
            glbSQL = "         SELECT Ordem"
            glbSQL &= "  FROM ClassificacaoProposta"
            glbSQL &= " WHERE dtAnoProcesso = " & pardtAnoProcesso
            glbSQL &= "   AND cdTipoProcesso = " & parcdTipoProcesso
            glbSQL &= "   AND nrProcesso = " & parNrProcesso
            glbSQL &= " ORDER BY Ordem DESC"
            ' If the recordset cannot be created, this block is skipped and inOrdem keeps the
            ' Short default of 0. The final filter then becomes Ordem = 0.
            If supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, rdo) Then
                ' With no ClassificacaoProposta rows for the process, the filter falls back to
                ' Ordem 1.
                If rdo.EOF Then
                    inOrdem = 1
                Else
                    ' Because the lookup sorts by Ordem descending, the first row holds the
                    ' highest value. For Ordem values 1, 2 and 3, this yields 3.
                    inOrdem = rdo("Ordem").Value
                End If
                ' The lookup recordset is closed before the second query is built, since only the
                ' scalar inOrdem is carried forward.
                rdo.Close()
            End If

            glbSQL = "         SELECT Fornecedor.cdFornecedor,"
            glbSQL &= "       Fornecedor.nmFornecedor,"
            glbSQL &= "       Fornecedor.nmFantasia,"
            glbSQL &= "       CASE Fornecedor.inPessoaFisicaJuridica" 'SICON-415
            ' For type '1', the number is left-padded with zeros to 11 digits and cut into 3-3-3-2
            ' groups. For example, 1234567890 becomes 01234567890, which formats as
            ' 012.345.678-90.
            glbSQL &= "       WHEN '1' THEN SUBSTRING(REPLICATE('0', 11 - LEN(CAST(Fornecedor.nrCGCCPF AS BIGINT))) +"
            glbSQL &= "                               CAST(ABS(CAST(Fornecedor.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 1, 3)"
            glbSQL &= "                     + '.' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(Fornecedor.nrCGCCPF AS BIGINT))) +"
            glbSQL &= "                                       CAST (ABS(CAST(Fornecedor.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 4, 3)"
            glbSQL &= "                     + '.' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(Fornecedor.nrCGCCPF AS BIGINT))) +"
            glbSQL &= "                                       CAST(ABS(CAST(Fornecedor.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 7, 3)"
            glbSQL &= "                     + '-' + SUBSTRING(REPLICATE ('0', 11 - LEN(CAST(Fornecedor.nrCGCCPF AS BIGINT))) +"
            glbSQL &= "                                        CAST(ABS(CAST(Fornecedor.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 10, 2)"
            ' For type '2', the number is padded to 14 digits and cut into 2-3-3-4-2 groups. For
            ' example, 12345678000195 formats as 12.345.678/0001-95.
            glbSQL &= "       WHEN '2' THEN SUBSTRING(REPLICATE('0', 14 - LEN(CAST(Fornecedor.nrCGCCPF AS BIGINT))) +"
            glbSQL &= "                               CAST(ABS(CAST(Fornecedor.nrCGCCPF AS BIGINT)) AS VARCHAR (14)), 1, 2)"
            glbSQL &= "                     + '.' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(Fornecedor.nrCGCCPF AS BIGINT))) +"
            glbSQL &= "                                       CAST(ABS(CAST(Fornecedor.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 3, 3)"
            glbSQL &= "                     + '.' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(Fornecedor.nrCGCCPF AS BIGINT))) +"
            glbSQL &= "                                       CAST(ABS(CAST(Fornecedor.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 6, 3)"
            glbSQL &= "                     + '/' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(Fornecedor.nrCGCCPF AS BIGINT))) +"
            glbSQL &= "                                       CAST(ABS(CAST(Fornecedor.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 9, 4)"
            glbSQL &= "                     + '-' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(Fornecedor.nrCGCCPF AS BIGINT))) +"
            glbSQL &= "                                       CAST(ABS(CAST(Fornecedor.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 13, 2)"
            ' Any other person type, including NULL, shows the foreign document field unformatted.
            glbSQL &= "       ELSE Fornecedor.nrDocumentoEstrangeiro"
            glbSQL &= "       END AS numCGCCPF,"
            glbSQL &= "       RegistroDesclassificado.Lote,"
            ' This uses the same lot-name fallback as the classification query: the price-table
            ' lot name first, then the item lot name, then ''.
            glbSQL &= "       CASE WHEN T.NM_LOTE IS NULL THEN ISNULL(ItemObjeto.nmLote, '') ELSE T.NM_LOTE END AS nmLote,"
            glbSQL &= "       ISNULL(ItemObjeto.nrItem, 0) AS nrItem,"
            glbSQL &= "       ISNULL(Produto.cdMaterial, 0) AS cdMaterial,"
            glbSQL &= "       ISNULL(Produto.dsMaterial, '') AS dsMaterial,"
            glbSQL &= "       ISNULL(Produto.daMaterial, '') AS daMaterial,"
            glbSQL &= "       ISNULL(ItemObjeto.dsItemObjeto, '') AS dsItemObjeto,"
            glbSQL &= "       RegistroDesclassificado.dsDesclassificacao,"
            glbSQL &= "       RegistroDesclassificado.dtDesclassificacao, "
            glbSQL &= "       ISNULL(Produto.dsCaracteristica, '') AS dsCaracteristica,"
            glbSQL &= "       ISNULL(TP.CD_TABELA, 0) AS CD_TABELA,"
            glbSQL &= "       ISNULL(TP.DS_TABELA, '') AS DS_TABELA"
            glbSQL &= "  FROM RegistroDesclassificado"
            glbSQL &= " INNER JOIN Fornecedor"
            glbSQL &= "    ON RegistroDesclassificado.cdFornecedor = Fornecedor.cdFornecedor"
            ' The LEFT JOINs keep every disqualification record even without a matching item,
            ' product or price table. The ISNULL defaults fill in the gaps.
            glbSQL &= "  LEFT JOIN ItemObjeto"
            glbSQL &= "    ON RegistroDesclassificado.cdMaterial = ItemObjeto.cdMaterial"
            glbSQL &= "   AND RegistroDesclassificado.nrItem = ItemObjeto.nrItem"
            glbSQL &= "   AND RegistroDesclassificado.Lote = ItemObjeto.Lote"
            glbSQL &= "   AND RegistroDesclassificado.nrProcesso = ItemObjeto.nrProcesso"
            glbSQL &= "   AND RegistroDesclassificado.cdTipoProcesso = ItemObjeto.cdTipoProcesso"
            glbSQL &= "   AND RegistroDesclassificado.dtAnoProcesso = ItemObjeto.dtAnoProcesso"
            glbSQL &= "  LEFT JOIN Produto"
            glbSQL &= "    ON RegistroDesclassificado.cdMaterial = Produto.cdMaterial"
            glbSQL &= "  LEFT JOIN TABELA_PRECO_PROCESSO T"
            glbSQL &= "    ON RegistroDesclassificado.FK_TABELA_PRECO_PROCESSO = T.PKID"
            glbSQL &= "  LEFT JOIN TABELA_PRECO TP"
            glbSQL &= "    ON T.FK_TABELA_PRECO = TP.PKID"
            glbSQL &= " WHERE RegistroDesclassificado.dtAnoProcesso = " & pardtAnoProcesso
            glbSQL &= "   AND RegistroDesclassificado.cdTipoProcesso = " & parcdTipoProcesso
            glbSQL &= "   AND RegistroDesclassificado.nrProcesso = " & parNrProcesso
            ' The Ordem found by the lookup restricts the listing to the disqualifications of a
            ' single round.
            glbSQL &= "   AND RegistroDesclassificado.Ordem = " & inOrdem

            ' The returned text is the same string left in glbSQL.
            Return glbSQL
        Catch ex As Exception
            ' On failure, the translated error is shown in a critical message box, and the
            ' function returns Nothing.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' The parameter order here is year, number, type, which differs from the two functions above.
    ''' The result is assigned to the function name instead of using Return.
    ''' </summary>
    Public Function funSnapshot_AtaCredenciamento(pdtAnoProcesso As Short, pNrProcesso As Integer, pcdTipoProcesso As Integer)
        Try
            ' Person-type labels cover codes 1 to 3, and every other value falls to the ELSE
            ' label, including NULL from an unmatched supplier. Company size prefers the
            ' proponente value over the supplier's, and it yields NULL outside codes 1 to 3.
            ' Credenciado maps 0 to Não and -1 to Sim. The representative dates come only from
            ' fornecedorrepresentante rows with intiporepresentante 0 that match both supplier and
            ' legal representative. Otherwise those dates are NULL.
            funSnapshot_AtaCredenciamento =
                "" & _
                " SELECT p.cdFornecedor " & _
                "  ,f.nmFantasia " & _
                "  ,f.nmFornecedor " & _
                "  ,f.nrCGCCPF as ecvCGCCPF" & _
                " , CASE WHEN f.inPessoaFisicaJuridica = 1 THEN  'FÍSICA'" & _
                "     WHEN f.inPessoaFisicaJuridica = 2 THEN 'JURÍDICA'" & _
                "     WHEN f.inPessoaFisicaJuridica = 3 THEN 'FÍSICA-ESTRANGEIRO'" & _
                "   ELSE 'INTERNACIONAL-EMPRESAS' END " & _
                "   AS tpPessoa " & _
                "  ,( " & _
                "     CASE  " & _
                "        WHEN COALESCE(P.cdPorteEmpresa, F.cdPorteEmpresa) = 1 " & _
                "           THEN 'Não especificado' " & _
                "        WHEN COALESCE(P.cdPorteEmpresa, F.cdPorteEmpresa) = 2 " & _
                "           THEN 'ME (Micro Empresa)' " & _
                "        WHEN COALESCE(P.cdPorteEmpresa, F.cdPorteEmpresa) = 3 " & _
                "           THEN 'EPP (Empresa Pequeno Porte)' " & _
                "        END " & _
                "     ) AS cdPorteEmpresa " & _
                "  ,p.cdreplegal " & _
                "  ,r.nmRepresentante " & _
                "  ,r.nrCNPJCPF as ecvCNPJCPF" & _
                " , CASE WHEN r.inPessoaFisicaJuridica = 1 THEN  'FÍSICA'" & _
                "     WHEN r.inPessoaFisicaJuridica = 2 THEN 'JURÍDICA'" & _
                "     WHEN r.inPessoaFisicaJuridica = 3 THEN 'FÍSICA-ESTRANGEIRO'" & _
                "   ELSE 'INTERNACIONAL-EMPRESAS' END " & _
                "   AS tpPessoaR " & _
                "  ,FR.DTINICIO" & _
                "  ,FR.DTTERMINO" & _
                "  ,( " & _
                "     CASE  " & _
                "        WHEN p.inCredenciado = 0 " & _
                "           THEN 'Não' " & _
                "        WHEN p.inCredenciado = - 1 " & _
                "           THEN 'Sim' " & _
                "        ELSE NULL " & _
                "        END " & _
                "     ) AS inCredenciado " & _
                " FROM proponente p " & _
                " LEFT JOIN fornecedor f ON f.cdFornecedor = p.cdFornecedor " & _
                " LEFT JOIN representante r ON r.cdRepresentante = p.cdReplegal " & _
                " LEFT JOIN fornecedorrepresentante fr ON fr.cdfornecedor = f.cdfornecedor " & _
                "  AND fr.cdRepresentante = r.cdRepresentante " & _
                "  AND fr.cdRepresentante = P.cdRepLegal" & _
                "  AND fr.cdFornecedor = p.cdFornecedor " & _
                "  AND fr.intiporepresentante = 0 " & _
                " LEFT JOIN listapresenca l ON l.dtAnoProcesso = p.dtAnoProcesso " & _
                "  AND l.nrProcesso = p.nrProcesso " & _
                "  AND l.cdFornecedor = p.cdFornecedor " & _
                " WHERE p.dtanoprocesso = " & pdtAnoProcesso & _
                "   AND p.nrprocesso = " & pNrProcesso & _
                "   AND p.cdtipoprocesso = " & pcdTipoProcesso
        Catch ex As Exception
            ' Errors are reported the same way as in funSnapshot_RegistroDesclassificado, and no
            ' query text is produced.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

End Module
