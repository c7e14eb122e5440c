''' <summary>
''' Lists the winning suppliers' pedidos (PEDIDO_EMPENHO_TIPO code 1) for a process year where the
''' empenhada quantity still exceeds what contractual instruments of types 3 and 4 have authorised.
''' The query starts from the items of each process and ties each item to the supplier that won it
''' and to the pedido items that consumed it. It then groups per process, supplier and pedido. The
''' HAVING clause repeats the authorised-quantity subquery from the SELECT, so only groups with a
''' remaining balance are kept.
''' </summary>
Public Class clsRelViradaPESaldoACOS
    Inherits clsRelViradaGrupoPE

    Protected Overrides ReadOnly Property NOME_CONTAINER As String = "PROC_SALDO_AC_OS"
    Public Overrides ReadOnly Property ID_RELATORIO As Short = 12
    Public Overrides ReadOnly Property DS_RELATORIO As String = "Processos com Saldo para emissão de Autorização de Compra/Ordem de Execução de Serviço"

    Protected Overrides Function MontaSQL() As String
        ' Starting from Nothing works because &= treats Nothing as an empty string.
        Dim sql As String = Nothing

        sql &= " SELECT PL.dtAnoProcesso AS ANO_PROCESSO, "
        sql &= "        PL.nrProcesso AS NR_PROCESSO, "
        sql &= "        TP.dsTpProcesso AS DS_MODALIDADE, "
        sql &= "        PL.nrModalidade AS NR_MODALIDADE, "
        sql &= "        PL.dsObjeto AS DS_OBJETO, "
        sql &= "        PR.cdFornecedor AS CD_FORNECEDOR, "
        sql &= "        FO.nmFornecedor AS NM_FORNECEDOR, "
        sql &= "        MO.nrEmpenho AS NR_EMPENHO_CP, "
        sql &= "        ER.Ano    AS ANO_EMPENHO, "
        sql &= "        ER.Numero AS NR_PEDIDO_EMPENHO, "
        ' PER comes from a LEFT JOIN, so a pedido with no referenced pedido gets blank text here
        ' instead of NULL; otherwise that pedido's number is cast to text.
        sql &= "        Case When PER.Numero IS NULL THEN '' Else Cast(PER.Numero as Varchar) End As NR_REQUISICAO_RP, "
        ' Each item contributes its latest ocorrência quantity. An item with no ocorrência
        ' contributes NULL, and a group where all of them are NULL yields 0.
        sql &= "        COALESCE(SUM(OC.Quantidade), 0) AS QT_ITEM_LICITADO,"
        sql &= "        COALESCE(SUM(PEI.Quantidade), 0) AS QT_ITEM_EMPENHADO, "
        ' QT_ITEM_AUTORIZADO totals the item quantities on this process's instruments of types 3
        ' and 4 that are linked to this pedido's year and number. It is 0 when none exist.
        sql &= "        (SELECT COALESCE(SUM(IIC.qtItem), 0) "
        sql &= "        FROM INSTRUMENTOCONTRATUAL IC "
        sql &= "        INNER JOIN INSTRUMENTO_CONTRATUAL_EMPENHO ICE ON ICE.DT_ANO_INSTRUMENTO_CONTRATUAL = IC.dtAnoInstrumentoContratual "
        sql &= "                                                     AND ICE.TP_INSTRUMENTO_CONTRATUAL = IC.tpInstrumentoContratual "
        sql &= "                                                     AND ICE.NR_INSTRUMENTO_CONTRATUAL = IC.nrInstrumentoContratual "
        sql &= "                                                     AND ICE.CD_UG = IC.cdUnidadeGestora "
        sql &= "                                                     AND ICE.DT_ANO_EMPENHO = ER.Ano "
        sql &= "                                                     AND ICE.NR_EMPENHO = ER.Numero "
        sql &= "        INNER JOIN ITEMINSTRUMENTOCONTRATUAL IIC ON IIC.dtAnoInstrumentoContratual = ICE.DT_ANO_INSTRUMENTO_CONTRATUAL "
        sql &= "                                                AND IIC.tpInstrumentoContratual = ICE.TP_INSTRUMENTO_CONTRATUAL "
        sql &= "                                                AND IIC.nrInstrumentoContratual = ICE.NR_INSTRUMENTO_CONTRATUAL "
        sql &= "                                                AND IIC.cdUnidadeGestora = ICE.CD_UG "
        sql &= "                                                AND IIC.FK_INSTRUMENTO_CONTRATUAL_EMPENHO = ICE.PKID "
        sql &= "        WHERE IC.dtAnoProcesso = PL.dtAnoProcesso "
        sql &= "          AND IC.cdTipoProcesso = PL.cdTipoProcesso "
        sql &= "          AND IC.nrProcesso = PL.nrProcesso "
        sql &= "          AND IC.tpInstrumentoContratual IN(3, 4)) AS QT_ITEM_AUTORIZADO "
        sql &= " FROM INSCON_ITEM IT "
        ' OUTER APPLY keeps items that have no ocorrência, leaving the OC columns NULL. For each
        ' item it takes the newest row by Data, and a tie on Data goes to the highest ID.
        sql &= " outer apply (select TOP 1 Quantidade from InsCon_Item_Ocorrencia _OC where _OC.ID_InsCon_Item = IT.ID order by Data DESC, ID DESC) as OC "
        ' PR yields the winning supplier per process, lot and item. Processes whose type and
        ' modality pair equals the values formatted from 3 and 1 read from
        ' VW_Credenciamento_Item_Prop. Every other process reads the Proposta rows flagged
        ' inVencedor = 'S'. The two branches use opposite conditions, so a process takes its rows
        ' from one source only.
        sql &= String.Format(" inner join (" & vbCrLf &
            vbCrLf &
            "            select Prop.FK_Processo_Licitatorio as idProcesso, Prop.cdFornecedor, Prop.Lote, Prop.nrItemProposta as nrItem" & vbCrLf &
            "            from Proposta Prop" & vbCrLf &
            "            inner join ProcessoLicitatorio PL on PL.PKID = Prop.FK_Processo_Licitatorio" & vbCrLf &
            "            where not (PL.cdTipoProcesso = {0} and PL.cdTipoModalidade = {1})" & vbCrLf &
            "              and Prop.inVencedor = 'S'" & vbCrLf &
            vbCrLf &
            "            UNION ALL" & vbCrLf &
            vbCrLf &
            "            select Cham.ID_ProcessoLicitatorio as idProcesso, Cham.cdFornecedor, Cham.Lote, Cham.nrItem" & vbCrLf &
            "            from VW_Credenciamento_Item_Prop Cham" & vbCrLf &
            "            inner join ProcessoLicitatorio PL on PL.PKID = Cham.ID_ProcessoLicitatorio" & vbCrLf &
            "              and (PL.cdTipoProcesso = {2} and PL.cdTipoModalidade = {3})" & vbCrLf &
            vbCrLf &
            "        ) as PR on" & vbCrLf &
            "                PR.idProcesso = IT.ID_ProcessoLicitatorio" & vbCrLf &
            "            and PR.Lote = IT.Numero_Lote" & vbCrLf &
            "            and PR.nrItem = IT.Numero_Item" & vbCrLf &
            "        ", 3, 1, 3, 1)

        sql &= " INNER JOIN FORNECEDOR FO ON FO.cdFornecedor = PR.cdFornecedor "
        sql &= " INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = IT.ID_ProcessoLicitatorio "
        sql &= " INNER JOIN TIPOPROCESSO TP ON TP.cdTpProcesso = PL.cdTipoProcesso "
        sql &= "                           AND TP.cdTpModalidade = PL.cdTipoModalidade "
        ' Only pedidos whose type row has CODIGO 1 are kept.
        sql &= " INNER JOIN PEDIDO_EMPENHO ER "
        sql &= "   ON ER.ID_PROCESSOLICITATORIO = PL.PKID "
        sql &= " INNER JOIN PEDIDO_EMPENHO_TIPO PET "
        sql &= "   ON PET.ID = ER.ID_PEDIDO_EMPENHO_TIPO "
        sql &= "  AND PET.CODIGO = 1 "
        sql &= " INNER JOIN PEDIDO_EMPENHO_DESPESA PED "
        sql &= "   ON PED.ID_PEDIDO_EMPENHO = ER.ID "
        ' PEI links the pedido to this exact item through its expense line. An item therefore
        ' yields one row for each pedido item that consumed it.
        sql &= " INNER JOIN PEDIDO_EMPENHO_ITEM PEI "
        sql &= "   ON PEI.ID_PEDIDO_EMPENHO_DESPESA = PED.ID "
        sql &= "  AND PEI.ID_InsCon_Item = IT.ID "
        sql &= " inner join Despesa Desp on Desp.ID = PED.ID_Despesa "
        ' MO supplies the empenho number. It must match the process year and number (type 99
        ' excluded), the pedido's year through the movement date, the pedido number and supplier,
        ' and launch type 1. A pedido without such a movement drops out entirely.
        sql &= " INNER JOIN MOVIMENTOINTEGRACAOPEDIDOLCCP MO ON MO.dtAnoProcesso = PL.dtAnoProcesso "
        sql &= "                                            AND MO.cdTipoProcesso <> 99 "
        sql &= "                                            AND MO.nrProcesso = PL.nrProcesso "
        sql &= "                                            AND YEAR(MO.dtMovimento) = ER.Ano "
        sql &= "                                            AND MO.nrPedidoEmpenho = ER.Numero "
        sql &= "                                            AND MO.cdFornecedor = ER.cd_Fornecedor "
        sql &= "                                            AND MO.idTipoLancamento = 1 "
        ' This self-join fetches the number of the pedido referenced by ER.ID_Pedido_Empenho. It
        ' is a LEFT JOIN so that pedidos without a reference remain.
        sql &= " LEFT JOIN (Select PE.ID,PE.Numero From Pedido_Empenho PE) as PER "
        sql &= "   ON PER.ID = ER.ID_Pedido_Empenho "
        ' The year and UG filters act on the process itself, while the organ filter acts on the
        ' organ of the pedido's expense.
        sql &= " WHERE PL.dtAnoProcesso = " & Filtros.AnoProcesso
        sql &= "   AND PL.inMaiorDescontoTabela = 0 "

        If Filtros.CdUG IsNot Nothing Then
            sql &= " AND PL.cdUnidadeGestora = " & Filtros.CdUG
        End If
        If Filtros.CdOrgaoReduzido IsNot Nothing Then
            sql &= " AND Desp.cdOrgaoReduzido = " & Filtros.CdOrgaoReduzido
        End If

        If Not Filtros.tipoProcesso.IsTodos() Then
            sql &= " AND PL.cdTipoProcesso = " & Filtros.tipoProcesso.CodigoTipoProcesso
            sql &= " AND PL.cdTipoModalidade = " & Filtros.tipoProcesso.CodigoTipoModalidade
        End If

        ' Every PL and ER column used by the correlated subqueries in SELECT and HAVING must be
        ' grouped, which is why PL.cdTipoProcesso appears here although it is not selected.
        sql &= " GROUP BY "
        sql &= " PL.dtAnoProcesso, "
        sql &= " PL.nrProcesso, "
        sql &= " TP.dsTpProcesso, "
        sql &= " PL.nrModalidade, "
        sql &= " PL.dsObjeto, "
        sql &= " PR.cdFornecedor,"
        sql &= " FO.nmFornecedor, "
        sql &= " MO.nrEmpenho, "
        sql &= " PL.cdTipoProcesso, "
        sql &= " ER.ANO, "
        sql &= " ER.Numero, "
        sql &= " PER.Numero "

        ' A group is kept only while the empenhada quantity exceeds the authorised quantity. For
        ' example, 100 empenhada against 60 authorised keeps the row with a balance of 40, while
        ' 100 against 100 drops it. No matching instruments counts as 0 authorised.
        sql &= " HAVING SUM(PEI.QUANTIDADE) > COALESCE((SELECT SUM(IIC.qtItem) "
        sql &= "                                     FROM INSTRUMENTOCONTRATUAL IC "
        sql &= "                                     INNER JOIN INSTRUMENTO_CONTRATUAL_EMPENHO ICE ON ICE.DT_ANO_INSTRUMENTO_CONTRATUAL = IC.dtAnoInstrumentoContratual "
        sql &= "                                                                                  AND ICE.TP_INSTRUMENTO_CONTRATUAL = IC.tpInstrumentoContratual "
        sql &= "                                                                                  AND ICE.NR_INSTRUMENTO_CONTRATUAL = IC.nrInstrumentoContratual "
        sql &= "                                                                                  AND ICE.CD_UG = IC.cdUnidadeGestora "
        sql &= "                                                                                  AND ICE.DT_ANO_EMPENHO = ER.Ano "
        sql &= "                                                                                  AND ICE.NR_EMPENHO = ER.Numero "
        sql &= "                                     INNER JOIN ITEMINSTRUMENTOCONTRATUAL IIC ON IIC.dtAnoInstrumentoContratual = ICE.DT_ANO_INSTRUMENTO_CONTRATUAL "
        sql &= "                                                                             AND IIC.tpInstrumentoContratual = ICE.TP_INSTRUMENTO_CONTRATUAL "
        sql &= "                                                                             AND IIC.nrInstrumentoContratual = ICE.NR_INSTRUMENTO_CONTRATUAL "
        sql &= "                                                                             AND IIC.cdUnidadeGestora = ICE.CD_UG "
        sql &= "                                                                             AND IIC.FK_INSTRUMENTO_CONTRATUAL_EMPENHO = ICE.PKID "
        sql &= "                                     WHERE IC.dtAnoProcesso = PL.dtAnoProcesso "
        sql &= "                                       AND IC.cdTipoProcesso = PL.cdTipoProcesso "
        sql &= "                                       AND IC.nrProcesso = PL.nrProcesso "
        sql &= "                                       AND IC.tpInstrumentoContratual IN(3, 4)), 0) "

        If Filtros.Ordena Then
            ' The ordinal 10 sorts by the tenth selected column, NR_PEDIDO_EMPENHO. Inserting a
            ' column before it in the SELECT would change what this sorts by.
            sql &= " ORDER BY PL.dtAnoProcesso, PL.nrProcesso, 10 "
        End If

        Return sql

    End Function

End Class
