' Builds the SQL for a view of PEDIDO_EMPENHO item rows, taken from both item and table detail
' lines. Each row is joined to its PROCESSOLICITATORIO, to committed and annulled totals summed
' from MOVIMENTOINTEGRACAOPEDIDOLCCP, to an AJUSTEAUDESP adjustment and to a matching contract.
' AdicionaSQL writes the whole statement into the clsQuery it receives. The emitted text depends
' on VersaoBanco, which switches columns and a join at two thresholds, and on the result of
' fugExisteCampo for DATA_EMISSAO_EMPENHO. Contract columns come from one of two contract joins,
' chosen by the process's ehRegistroPreco flag.
Imports [AS].Comum

Public Class clsView_DATAVIEW_PEDIDOEMPENHO
    Inherits clsViewBase

    ''' <summary>
    ''' Returned through the Versao override; nothing in this class changes it.
    ''' </summary>
    Private _Versao As Int16 = 19
    Protected Overrides ReadOnly Property Versao() As Int16
        Get
            Return _Versao
        End Get
    End Property

    Protected Overrides Sub AdicionaSQL(ByVal query As clsQuery)

        ' Checked once and used in both the select list and the GROUP BY of subquery M, which must
        ' agree. When it is False, the column is replaced by a constant and left out of the
        ' grouping.
        Dim existeCampo As Boolean = fugExisteCampo("MOVIMENTOINTEGRACAOPEDIDOLCCP", "DATA_EMISSAO_EMPENHO", Nothing)


        ' E.* carries the item columns built in derived table E. vlEmpenhado is committed minus
        ' annulled, with both sides defaulted to 0: committed 1000 with no annulment gives 1000,
        ' and committed 1000 with 250 annulled gives 750.
        query.Append(" SELECT E.*,")
        query.Append("        P.PKID as ID_ProcessoLicitatorio,")
        query.Append("        M.nrReservaSaldoCP,")
        query.Append("        M.dtAnoEmpenho AS dtAnoEmpenhoCP,")
        query.Append("        M.nrEmpenho AS nrEmpenhoCP,")
        query.Append("        M.DATA_EMISSAO_EMPENHO,")
        query.Append("        COALESCE(M.vlTotalEmpenhado, 0) AS vlTotalEmpenhado,")
        query.Append("        COALESCE(MA.vlTotalAnulado, 0) AS vlTotalAnulado,")
        query.Append("        (COALESCE(M.vlTotalEmpenhado, 0) - COALESCE(MA.vlTotalAnulado, 0)) AS vlEmpenhado,")
        query.Append("        P.cdUnidadeGestora,")
        query.Append("        P.IdConcessao as EhConcessao,")

        'Rotina necessário para controlar o retorno do TC quando busca por pessoa (Tabela Txt)
        If VersaoBanco >= 5160200 Then
            ' These columns come from the AJUSTEAUDESP join, which is added at every version;
            ' below this version only the select list omits them. Each ends with a comma because
            ' the CASE columns follow.
            query.Append("     A.CD_ORDENADOR,")
            query.Append("     A.FL_ORDENADOR_ASSINOU,")
            query.Append("     A.NR_DOCUMENTO_REPRESENTANTE,")
            query.Append("     A.FL_REPRESENTANTE_ASSINOU,")
        End If

        'Pega Contrato/Parceria
        query.Append("  (CASE ")
        ' Each contract column comes from CONTRATO when ehregistropreco is 0 and from CONTRATORP
        ' when it is -1; any other value, including NULL, yields NULL. The same flag also gates
        ' each join below, so only one of the two can supply a row.
        query.Append("        WHEN ehregistropreco = 0 ")
        query.Append("           THEN CONTRATO.DTANOINSTRUMENTOCONTRATUAL ")
        query.Append("        WHEN ehregistropreco = - 1 ")
        query.Append("           THEN CONTRATORP.DTANOINSTRUMENTOCONTRATUAL ")
        query.Append("        END ")
        query.Append("     ) AS DTANOINSTRUMENTOCONTRATUAL ")
        query.Append("  ,(CASE  ")
        query.Append("        WHEN ehregistropreco = 0 ")
        query.Append("           THEN CONTRATO.NRINSTRUMENTOCONTRATUAL ")
        query.Append("        WHEN ehregistropreco = - 1 ")
        query.Append("           THEN CONTRATORP.NRINSTRUMENTOCONTRATUAL ")
        query.Append("        END ")
        query.Append("     ) AS NRINSTRUMENTOCONTRATUAL ")
        query.Append("  ,(CASE  ")
        query.Append("        WHEN ehregistropreco = 0 ")
        query.Append("           THEN CONTRATO.dtAssinaturaContratada ")
        query.Append("        WHEN ehregistropreco = - 1 ")
        query.Append("           THEN CONTRATORP.dtAssinaturaContratada ")
        query.Append("        END ")
        query.Append("     ) AS dtAssinaturaContratada ")

        'Planilha FY 0260 - Contrato/Parceria
        query.Append("  ,(CASE  ")
        query.Append("        WHEN ehregistropreco = 0 ")
        query.Append("           THEN CONTRATO.PKID ")
        query.Append("        WHEN ehregistropreco = - 1 ")
        query.Append("           THEN CONTRATORP.PKID ")
        query.Append("        END ")
        query.Append("     ) AS PK_CONTRATO ")

        ' Derived table E joins each request to its expense lines, process, type and despesa, plus
        ' optional fonte and aplicação codes. The UNION requires both branches to keep the same
        ' column list and order: the first reads PEDIDO_EMPENHO_ITEM, the second
        ' PEDIDO_EMPENHO_TABELA.
        query.Append("   FROM (SELECT PL.inRegistroPreco AS EhRegistroPreco,")
        query.Append("                PL.dtAnoProcesso AS dtAnoProcesso,")
        query.Append("                PL.cdTipoProcesso AS cdTipoProcesso,")
        query.Append("                PL.nrProcesso AS nrProcesso,")
        query.Append("                PE.CD_FORNECEDOR AS cdFornecedor,")
        query.Append("                PE.ANO AS dtAnoEmpenho,")
        query.Append("                PE.NUMERO AS nrEmpenho,")

        ' Lote and nrItem come from ITEMOBJETO below this version and from INSCON_ITEM from this
        ' version on. The join chosen further down uses the same test, so the aliases IO and IC_I
        ' appear only when their table is joined.
        If VersaoBanco < 5190200 Then
            query.Append("                IO.Lote,")
            query.Append("                IO.nrItem,")
        Else
            query.Append("                IC_I.NUMERO_LOTE AS Lote,")
            query.Append("                IC_I.NUMERO_ITEM AS nrItem,")
        End If

        query.Append("                DE.CDDESPESA AS cdDespesa,")
        query.Append("                FR.CDFONTERECURSO AS cdFonteRecurso,")
        query.Append("                CA.CDAPLICACAO AS cdAplicacao,")
        query.Append("                PED.CODIGO_UG AS cdUG,")
        query.Append("                PED.CODIGO_CONTA AS cdConta,")
        query.Append("                PE.ORDEM AS nrOrdem,")
        query.Append("                PE.DATA AS dtEmpenho,")
        query.Append("                PET.CODIGO AS idTipoEmpenho,")
        query.Append("                PEI.QUANTIDADE AS qtdeItem,")
        query.Append("                PEI.VALOR_UNITARIO AS vlCotacaoProposta,")
        ' Only requests whose type code is 2 carry the unit value here, and type 1 rows get 0; a
        ' type 2 item at 12.50 reports vlComplementar 12.50.
        query.Append("                CASE PET.CODIGO WHEN " & 2 & " THEN PEI.VALOR_UNITARIO ELSE 0 END AS vlComplementar,")
        ' Rounded to two places per item, so 2.5 units at 10.333 give 25.8325 and report 25.83.
        query.Append("                ROUND(PEI.QUANTIDADE * PEI.VALOR_UNITARIO, 2) AS vlTotalItem,")
        query.Append("                DE.cdUnidadeGestora AS cdUnidadeGestoraDespesa,")
        query.Append("                DE.cdOrgaoReduzido AS cdOrgaoReduzido")
        query.Append("         FROM PEDIDO_EMPENHO PE")
        query.Append("         INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON(PED.ID_PEDIDO_EMPENHO = PE.ID)")
        query.Append("         INNER JOIN PEDIDO_EMPENHO_ITEM PEI ON(PEI.ID_PEDIDO_EMPENHO_DESPESA = PED.ID)")
        query.Append("         INNER JOIN PEDIDO_EMPENHO_TIPO PET ON(PET.ID = PE.ID_PEDIDO_EMPENHO_TIPO)")
        query.Append("         INNER JOIN PROCESSOLICITATORIO PL ON(PL.PKID = PE.ID_PROCESSOLICITATORIO)")

        If VersaoBanco < 5190200 Then
            query.Append("         INNER Join ITEMOBJETO IO ON (IO.ID = PEI.ID_ITEM_OBJETO)")
        Else
            query.Append("         INNER Join INSCON_ITEM IC_I ON (IC_I.ID = PEI.ID_INSCON_ITEM)")
        End If


        query.Append("         INNER JOIN DESPESA DE ON(DE.ID = PED.ID_DESPESA)")
        query.Append("         LEFT JOIN FONTERECURSO FR ON(FR.ID = PED.ID_FONTERECURSO)")
        query.Append("         LEFT JOIN CODIGOAPLICACAO CA ON(CA.ID = PED.ID_CODIGOAPLICACAO)")
        ' Only type codes 1 and 2 enter E; requests of any other type never reach the view.
        query.Append("         WHERE PET.CODIGO IN(" & 1 & "," & 2 & ")")
        ' UNION rather than UNION ALL removes rows that are identical in every column, within or
        ' across the branches, so two equal item lines collapse into one.
        query.Append("         UNION")
        query.Append("         SELECT PL.inRegistroPreco AS EhRegistroPreco,")
        query.Append("                PL.dtAnoProcesso AS dtAnoProcesso,")
        query.Append("                PL.cdTipoProcesso AS cdTipoProcesso,")
        query.Append("                PL.nrProcesso AS nrProcesso,")
        query.Append("                PE.CD_FORNECEDOR AS cdFornecedor,")
        query.Append("                PE.ANO AS dtAnoEmpenho,")
        query.Append("                PE.NUMERO AS nrEmpenho,")
        ' The table-based branch reads lot and item numbers straight from PEDIDO_EMPENHO_TABELA,
        ' so it needs no version switch.
        query.Append("                PEI.LOTE AS Lote,")
        query.Append("                PEI.NUMERO_ITEM AS nrItem,")
        query.Append("                DE.CDDESPESA AS cdDespesa,")
        query.Append("                FR.CDFONTERECURSO AS cdFonteRecurso,")
        query.Append("                CA.CDAPLICACAO AS cdAplicacao,")
        query.Append("                PED.CODIGO_UG AS cdUG,")
        query.Append("                PED.CODIGO_CONTA AS cdConta,")
        query.Append("                PE.ORDEM AS nrOrdem,")
        query.Append("                PE.DATA AS dtEmpenho,")
        query.Append("                PET.CODIGO AS idTipoEmpenho,")
        query.Append("                PEI.QUANTIDADE AS qtdeItem,")
        query.Append("                PEI.VALOR_UNITARIO AS vlCotacaoProposta,")
        query.Append("                CASE PET.CODIGO WHEN " & 2 & " THEN PEI.VALOR_UNITARIO ELSE 0 END AS vlComplementar,")
        query.Append("                ROUND(PEI.QUANTIDADE * PEI.VALOR_UNITARIO, 2) AS vlTotalItem,")
        query.Append("                DE.cdUnidadeGestora AS cdUnidadeGestoraDespesa,")
        query.Append("                DE.cdOrgaoReduzido AS cdOrgaoReduzido")
        query.Append("         FROM PEDIDO_EMPENHO PE")
        query.Append("         INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON(PED.ID_PEDIDO_EMPENHO = PE.ID)")
        query.Append("         INNER JOIN PEDIDO_EMPENHO_TABELA PEI ON(PEI.ID_PEDIDO_EMPENHO_DESPESA = PED.ID)")
        query.Append("         INNER JOIN PEDIDO_EMPENHO_TIPO PET ON(PET.ID = PE.ID_PEDIDO_EMPENHO_TIPO)")
        query.Append("         INNER JOIN PROCESSOLICITATORIO PL ON(PL.PKID = PE.ID_PROCESSOLICITATORIO)")
        query.Append("         INNER JOIN DESPESA DE ON(DE.ID = PED.ID_DESPESA)")
        query.Append("         LEFT JOIN FONTERECURSO FR ON(FR.ID = PED.ID_FONTERECURSO)")
        query.Append("         LEFT JOIN CODIGOAPLICACAO CA ON(CA.ID = PED.ID_CODIGOAPLICACAO)")
        query.Append("         WHERE PET.CODIGO IN(" & 1 & "," & 2 & ")")
        query.Append("         ) AS E")
        ' This is an inner join, so E rows whose process year, type and number find no
        ' PROCESSOLICITATORIO row are dropped. P provides PKID, cdUnidadeGestora and IdConcessao
        ' to the select list, plus the keys used by the AJUSTEAUDESP join.
        query.Append("  INNER JOIN PROCESSOLICITATORIO P")
        query.Append("     ON P.dtAnoProcesso = E.dtAnoProcesso")
        query.Append("    AND P.cdTipoProcesso = E.cdTipoProcesso")
        query.Append("    AND P.nrProcesso = E.nrProcesso")
        ' M sums vlMovimento for idTipoLancamento 1, grouped by process, supplier, movement year,
        ' request number and the reserve and empenho identifiers stored with the movement. Because
        ' those last columns are part of the grouping, an E row matches one M row for each
        ' distinct combination of them.
        query.Append("   LEFT JOIN (SELECT dtAnoProcesso,")
        query.Append("                     nrProcesso,")
        query.Append("                     cdFornecedor,")
        query.Append("                     YEAR(dtMovimento) AS dtAnoPedidoEmpenho,")
        query.Append("                     nrPedidoEmpenho,")
        query.Append("                     nrReservaSaldoCP,")
        query.Append("                     dtAnoEmpenho,")
        query.Append("                     nrEmpenho,")
        If existeCampo Then
            query.Append("                     DATA_EMISSAO_EMPENHO,")
        Else
            ' The constant 0 keeps the alias present, so M.DATA_EMISSAO_EMPENHO in the outer
            ' select still resolves when the column is not reported.
            query.Append("                     0 AS DATA_EMISSAO_EMPENHO,")
        End If
        query.Append("                     COALESCE(SUM(vlMovimento), 0) AS vlTotalEmpenhado")
        query.Append("                FROM MOVIMENTOINTEGRACAOPEDIDOLCCP")
        query.Append("               WHERE idTipoLancamento = 1")
        query.Append("               GROUP BY dtAnoProcesso,")
        query.Append("                        nrProcesso,")
        query.Append("                        cdFornecedor,")
        query.Append("                        YEAR(dtMovimento),")
        query.Append("                        nrPedidoEmpenho,")
        query.Append("                        nrReservaSaldoCP,")
        query.Append("                        dtAnoEmpenho,")
        If existeCampo Then
            ' Grouped only when selected as a real column; the constant needs no GROUP BY entry.
            query.Append("                        DATA_EMISSAO_EMPENHO,")
        End If
        query.Append("                        nrEmpenho) AS M")
        ' Movements link by the year of dtMovimento against the request's year and by
        ' nrPedidoEmpenho against the request number. A request with no idTipoLancamento 1
        ' movement keeps its row with NULLs here, which the outer COALESCE turns into 0.
        query.Append("     ON M.dtAnoProcesso = E.dtAnoProcesso")
        query.Append("    AND M.nrProcesso = E.nrProcesso")
        query.Append("    AND M.cdFornecedor = E.cdFornecedor")
        query.Append("    AND M.dtAnoPedidoEmpenho = E.dtAnoEmpenho")
        query.Append("    AND M.nrPedidoEmpenho = E.nrEmpenho")
        ' MA mirrors M for idTipoLancamento 2, with the same grouping and join keys. Its SUM is
        ' not defaulted here, so the outer select applies COALESCE to vlTotalAnulado.
        query.Append("   LEFT JOIN (SELECT dtAnoProcesso,")
        query.Append("                     nrProcesso,")
        query.Append("                     cdFornecedor,")
        query.Append("                     YEAR(dtMovimento) AS dtAnoPedidoEmpenho,")
        query.Append("                     nrPedidoEmpenho,")
        query.Append("                     nrReservaSaldoCP,")
        query.Append("                     dtAnoEmpenho,")
        query.Append("                     nrEmpenho,")
        query.Append("                     SUM(vlMovimento) AS vlTotalAnulado")
        query.Append("                FROM MOVIMENTOINTEGRACAOPEDIDOLCCP")
        query.Append("               WHERE idTipoLancamento = 2")
        query.Append("               GROUP BY dtAnoProcesso,")
        query.Append("                        nrProcesso,")
        query.Append("                        cdFornecedor,")
        query.Append("                        YEAR(dtMovimento),")
        query.Append("                        nrPedidoEmpenho,")
        query.Append("                        nrReservaSaldoCP,")
        query.Append("                        dtAnoEmpenho,")
        query.Append("                        nrEmpenho) AS MA")
        query.Append("     ON MA.dtAnoProcesso = E.dtAnoProcesso")
        query.Append("    AND MA.nrProcesso = E.nrProcesso")
        query.Append("    AND MA.cdFornecedor = E.cdFornecedor")
        query.Append("    AND MA.dtAnoPedidoEmpenho = E.dtAnoEmpenho")
        query.Append("    AND MA.nrPedidoEmpenho = E.nrEmpenho")
        ' Matches adjustment rows of type 3 by gestor unit, process and modality from P and by
        ' empenho year and number from E, keeping only those with no contract instrument or
        ' additive term.
        query.Append("   LEFT JOIN AJUSTEAUDESP A")
        query.Append("     ON A.CD_TP_AJUSTE = " & 3)
        query.Append("    AND A.CD_UNIDADE_GESTORA = P.cdUnidadeGestora")
        query.Append("    AND A.DT_ANO_PROCESSO = P.dtAnoProcesso")
        query.Append("    AND A.NR_PROCESSO = P.nrProcesso")
        query.Append("    AND A.CD_TIPO_PROCESSO = P.cdTipoProcesso")
        query.Append("    AND A.CD_TIPO_MODALIDADE = P.cdTipoModalidade")
        query.Append("    AND A.DT_ANO_INSTRUMENTO_CONTRATUAL IS NULL")
        query.Append("    AND A.NR_INSTRUMENTO_CONTRATUAL IS NULL")
        query.Append("    AND A.NR_TERMO_ADITIVO IS NULL")
        query.Append("    AND A.DT_ANO_EMPENHO = E.dtAnoEmpenho")
        query.Append("    AND A.NR_EMPENHO = E.nrEmpenho")

        'Pega Contrato
        query.Append("  LEFT JOIN ( ")
        ' CONTRATO lists instruments of type 1 with their contract signature date and item lines.
        ' It is matched to E on process, supplier, lot, item, despesa, fonte and aplicação.
        query.Append("     SELECT IC.dtAnoProcesso ")
        query.Append("        ,IC.cdTipoProcesso ")
        query.Append("        ,IC.NRPROCESSO ")
        query.Append("        ,IC.cdfornecedor ")
        query.Append("        ,CT.dtassinaturacontratada ")
        query.Append("        ,IC.DTANOINSTRUMENTOCONTRATUAL ")
        query.Append("        ,IC.nrInstrumentoContratual ")
        query.Append("        ,CI.nr_lote ")
        query.Append("        ,CI.nr_item ")
        query.Append("        ,CI.cd_despesa ")
        query.Append("        ,CI.CD_APLICACAO")
        query.Append("        ,CI.CD_FONTE_RECURSO")
        query.Append("        ,CT.PKID ")
        query.Append("     FROM INSTRUMENTOCONTRATUAL IC ")
        query.Append("     LEFT JOIN contrato CT ON CT.nrinstrumentocontratual = IC.nrInstrumentoContratual ")
        query.Append("        AND CT.dtAnoInstrumentoContratual = IC.dtAnoInstrumentoContratual ")
        query.Append("        AND CT.cdUnidadeGestora = IC.cdUnidadeGestora")
        query.Append("     LEFT JOIN contrato_item CI ON CI.nr_instrumento_contratual = IC.nrInstrumentoContratual ")
        query.Append("        AND CI.dt_Ano_Instrumento_Contratual = IC.dtAnoInstrumentoContratual ")
        query.Append("        AND CI.tp_Instrumento_Contratual = IC.tpInstrumentoContratual ")
        query.Append("        AND CI.CD_UG = IC.cdUnidadeGestora")
        query.Append("     WHERE IC.tpInstrumentoContratual = 1 ")
        query.Append("     ) AS CONTRATO ON CONTRATO.dtAnoProcesso = E.dtAnoProcesso ")
        query.Append("     AND CONTRATO.cdTipoProcesso = E.cdTipoProcesso ")
        query.Append("     AND CONTRATO.NRPROCESSO = E.NRPROCESSO ")
        query.Append("     AND CONTRATO.cdfornecedor = E.cdfornecedor ")
        query.Append("     AND CONTRATO.nr_lote = E.lote ")
        query.Append("     AND CONTRATO.nr_Item = E.nritem ")
        query.Append("     AND CONTRATO.cd_despesa = E.cddespesa ")
        query.Append("     AND CONTRATO.cd_fonte_recurso = E.cdfonterecurso")
        query.Append("     AND CONTRATO.cd_aplicacao = E.cdaplicacao")
        ' Of the matching instruments, only those signed on the earliest date are kept; the MIN
        ' subquery filters on lot, item and despesa but not on fonte or aplicação. If no date
        ' exists, MIN is NULL, the equality fails and the contract columns stay NULL. Instruments
        ' that share the earliest date each produce a row.
        query.Append("     AND CONTRATO.dtassinaturacontratada = ( ")
        query.Append("        SELECT MIN(dtassinaturacontratada) ")
        query.Append("        FROM INSTRUMENTOCONTRATUAL IC ")
        query.Append("        LEFT JOIN contrato CT ON CT.nrinstrumentocontratual = IC.nrInstrumentoContratual ")
        query.Append("           AND CT.dtAnoInstrumentoContratual = IC.dtAnoInstrumentoContratual ")
        query.Append("           AND CT.cdUnidadeGestora = IC.cdUnidadeGestora")
        query.Append("        LEFT JOIN contrato_item CI ON CI.nr_instrumento_contratual = IC.nrInstrumentoContratual ")
        query.Append("           AND CI.dt_Ano_Instrumento_Contratual = IC.dtAnoInstrumentoContratual ")
        query.Append("           AND CI.tp_Instrumento_Contratual = IC.tpInstrumentoContratual ")
        query.Append("        AND CI.CD_UG = IC.cdUnidadeGestora")
        query.Append("        WHERE IC.dtAnoProcesso = E.dtAnoProcesso ")
        query.Append("           AND IC.cdTipoProcesso = E.cdTipoProcesso ")
        query.Append("           AND IC.NRPROCESSO = E.NRPROCESSO ")
        query.Append("           AND IC.cdfornecedor = E.cdfornecedor ")
        query.Append("           AND CI.nr_lote = E.lote ")
        query.Append("           AND CI.nr_Item = E.nritem ")
        query.Append("           AND CI.cd_despesa = E.cddespesa ")
        query.Append("        ) ")
        ' Placed in the ON clause, so requests with any other ehRegistroPreco keep their row and
        ' simply get NULL from CONTRATO.
        query.Append("     AND E.ehRegistroPreco=0 ")

        'Pega Parceria
        query.Append("  LEFT JOIN ( ")
        ' CONTRATORP repeats CONTRATO but also carries the item's DT_ANO_EMPENHO_RP and
        ' NR_EMPENHO_RP and matches them to the request's empenho year and number.
        query.Append("     SELECT IC.dtAnoProcesso ")
        query.Append("        ,IC.cdTipoProcesso ")
        query.Append("        ,IC.NRPROCESSO ")
        query.Append("        ,IC.cdfornecedor ")
        query.Append("        ,CT.dtassinaturacontratada ")
        query.Append("        ,IC.DTANOINSTRUMENTOCONTRATUAL ")
        query.Append("        ,IC.nrInstrumentoContratual ")
        query.Append("        ,CI.DT_ANO_EMPENHO_RP ")
        query.Append("        ,CI.NR_EMPENHO_RP ")
        query.Append("        ,CI.nr_lote ")
        query.Append("        ,CI.nr_item ")
        query.Append("        ,CI.cd_despesa ")
        query.Append("        ,CI.CD_APLICACAO")
        query.Append("        ,CI.CD_FONTE_RECURSO")
        query.Append("        ,CT.PKID ")
        query.Append("     FROM INSTRUMENTOCONTRATUAL IC ")
        query.Append("     LEFT JOIN contrato CT ON CT.nrinstrumentocontratual = IC.nrInstrumentoContratual ")
        query.Append("        AND CT.dtAnoInstrumentoContratual = IC.dtAnoInstrumentoContratual ")
        query.Append("        AND CT.cdunidadegestora = IC.cdunidadegestora")
        query.Append("     LEFT JOIN contrato_item CI ON CI.nr_instrumento_contratual = IC.nrInstrumentoContratual ")
        query.Append("        AND CI.dt_Ano_Instrumento_Contratual = IC.dtAnoInstrumentoContratual ")
        query.Append("        AND CI.tp_Instrumento_Contratual = IC.tpInstrumentoContratual ")
        query.Append("        AND CI.CD_UG = IC.cdUnidadeGestora")
        query.Append("     WHERE IC.tpInstrumentoContratual = 1 ")
        query.Append("     ) AS CONTRATORP ON CONTRATORP.dtAnoProcesso = E.dtAnoProcesso ")
        query.Append("     AND CONTRATORP.cdTipoProcesso = E.cdTipoProcesso ")
        query.Append("     AND CONTRATORP.NRPROCESSO = E.NRPROCESSO ")
        query.Append("     AND CONTRATORP.cdfornecedor = E.cdfornecedor ")
        query.Append("     AND CONTRATORP.DT_ANO_EMPENHO_RP = E.DTANOEMPENHO ")
        query.Append("     AND CONTRATORP.NR_EMPENHO_RP = E.NREMPENHO ")
        query.Append("     AND CONTRATORP.nr_lote = E.lote ")
        query.Append("     AND CONTRATORP.nr_Item = E.nritem ")
        query.Append("     AND CONTRATORP.cd_despesa = E.cddespesa ")
        query.Append("     AND CONTRATORP.cd_fonte_recurso = E.cdfonterecurso")
        query.Append("     AND CONTRATORP.cd_aplicacao = E.cdaplicacao")
        ' The earliest-signature subquery here also requires the instrument year to equal the
        ' request's empenho year and compares the outer CONTRATORP row's RP empenho with E. It
        ' does not filter on lot, item or despesa.
        query.Append("     AND CONTRATORP.dtassinaturacontratada = ( ")
        query.Append("        SELECT MIN(dtassinaturacontratada) ")
        query.Append("        FROM INSTRUMENTOCONTRATUAL IC ")
        query.Append("        LEFT JOIN contrato CT ON CT.nrinstrumentocontratual = IC.nrInstrumentoContratual ")
        query.Append("           AND CT.dtAnoInstrumentoContratual = IC.dtAnoInstrumentoContratual ")
        query.Append("        AND CT.cdUnidadeGestora = IC.cdUnidadeGestora")
        query.Append("        LEFT JOIN contrato_item CI ON CI.nr_instrumento_contratual = IC.nrInstrumentoContratual ")
        query.Append("           AND CI.dt_Ano_Instrumento_Contratual = IC.dtAnoInstrumentoContratual ")
        query.Append("           AND CI.tp_Instrumento_Contratual = IC.tpInstrumentoContratual ")
        query.Append("        AND CI.CD_UG = IC.cdUnidadeGestora")
        query.Append("        WHERE IC.dtAnoProcesso = E.dtAnoProcesso ")
        query.Append("           AND IC.cdTipoProcesso = E.cdTipoProcesso ")
        query.Append("           AND IC.NRPROCESSO = E.NRPROCESSO ")
        query.Append("           AND IC.cdfornecedor = E.cdfornecedor ")
        query.Append("            AND IC.dtAnoInstrumentoContratual = E.DTANOEMPENHO ")
        query.Append("           AND CONTRATORP.DT_ANO_EMPENHO_RP = E.DTANOEMPENHO ")
        query.Append("           AND CONTRATORP.NR_EMPENHO_RP = E.NREMPENHO ")
        query.Append("        ) ")
        ' As with CONTRATO, the flag in the ON clause only limits matching to requests with
        ' ehRegistroPreco -1; other rows still pass through with NULL contract columns.
        query.Append("     AND E.ehRegistroPreco=-1 ")

    End Sub

End Class
