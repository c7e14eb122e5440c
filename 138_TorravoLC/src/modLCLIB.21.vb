' Builds and installs the SQL Server view DATAVIEW_PEDIDOEMPENHO, which joins each line of a
' commitment request with its integration totals, audit adjustment data and the matching contract.
' sugCriaDATAVIEW_PEDIDOEMPENHO drives the work. It asks funPrecisaCriarView whether the stored
' view is current, makes sure the movement tables have the NrReservaSaldoCP column, then assembles
' one CREATE VIEW statement in a StringBuilder. The helper functions supply text fragments for
' that statement: VerificaIntegracaoExercicio decides the integration flag, MontaFiltrosIntegracao
' turns that flag into select and group-by fragments, and MontaFiltroConsultasCP adds adjustment
' columns depending on modCPLIBINT.glbConsultasCP. The view stores the literal version 19, and
' funPrecisaCriarView compares against that same number, so both must change together.
Imports VBLibrary
Imports [AS].Comum.clsSQL
Imports [AS].Comum.modXLIB
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL


Partial Public Module modLCLIB


    ''' <summary>
    ''' Recreates the view only when it is missing, has a different version, or parForcarCriacao is
    ''' True. parExercicio only affects whether DATA_EMISSAO_EMPENHO comes from real data or is a
    ''' constant zero.
    ''' </summary>
    Public Sub sugCriaDATAVIEW_PEDIDOEMPENHO(Optional ByVal parForcarCriacao As Boolean = False, _
                                  Optional ByVal parExercicio As Short = 0)

        ' One builder is reused for every statement in turn. Each reuse starts with Clear so that
        ' a query or ALTER that ran earlier does not leak into the next one.
        Dim locSB As New Text.StringBuilder
        Dim locIntegrado As String
        Dim locCamposSQL(2) As String

        ' Evaluated before the early exit, so funCPintegrado is queried even when the view turns
        ' out to be current.
        locIntegrado = VerificaIntegracaoExercicio(parExercicio)
        If parForcarCriacao = False Then
            ' The 19 here must match the "19 AS nrVersao" literal written into the view. If the
            ' two differ, every call drops and rebuilds the view.
            If funPrecisaCriarView("DATAVIEW_PEDIDOEMPENHO", 19) = False Then
                Exit Sub
            End If
        Else
            ' The forced path drops the view without looking at its version. A later CREATE VIEW
            ' would fail if the old view were still there.
            If fugExisteView("DATAVIEW_PEDIDOEMPENHO", Nothing) = True Then
                locSB.AppendLine("DROP VIEW DATAVIEW_PEDIDOEMPENHO")
                Call Executa(locSB.ToString, 0)
            End If
        End If
        Call modCPLIBINT.sugConfiguraPadraoConsulta()

        locSB.Clear()
        ' Counts catalog rows for the column on that table: 0 means the column is missing, 1 means
        ' it exists. This makes the ALTER that follows idempotent across repeated calls.
        locSB.AppendLine("SELECT count(SysColumns.Id) as QtRegistros  ")
        locSB.AppendLine("  FROM SysColumns  ")
        locSB.AppendLine(" WHERE SysColumns.Id = (SELECT SysObjects.Id FROM SysObjects WHERE SysObjects.Name = 'MovimentoIntegracaoLCCP') ")
        locSB.AppendLine("   AND SysColumns.Name = 'NrReservaSaldoCP'")
        ' The column is added as a nullable Int, so existing rows get NULL.
        If RetornaValorSqlInteiro(locSB.ToString, "QtRegistros") = 0 Then
            locSB.Clear()
            locSB.AppendLine("ALTER TABLE MovimentoIntegracaoLCCP ADD NrReservaSaldoCP Int")
            Call Executa(locSB.ToString, 0)
        End If

        locSB.Clear()
        locSB.AppendLine("SELECT count(SysColumns.Id) as QtRegistros ")
        locSB.AppendLine("  FROM SysColumns ")
        locSB.AppendLine(" WHERE SysColumns.Id = (SELECT SysObjects.Id FROM SysObjects WHERE SysObjects.Name = 'MovimentoIntegracaoPedidoLCCP') ")
        locSB.AppendLine("   AND SysColumns.Name = 'NrReservaSaldoCP'")
        ' The view reads nrReservaSaldoCP from MOVIMENTOINTEGRACAOPEDIDOLCCP in both the M and MA
        ' subqueries. Without this column, CREATE VIEW at the end would fail.
        If RetornaValorSqlInteiro(locSB.ToString, "QtRegistros") = 0 Then
            locSB.Clear()
            locSB.AppendLine("ALTER TABLE MovimentoIntegracaoPedidoLCCP ADD NrReservaSaldoCP Int")
            Call Executa(locSB.ToString, 0)
        End If

        locCamposSQL = MontaFiltrosIntegracao(locIntegrado)

        locSB.Clear()
        locSB.AppendLine("CREATE VIEW DATAVIEW_PEDIDOEMPENHO AS")
        locSB.AppendLine(" SELECT E.*,")
        locSB.AppendLine("        P.PKID as ID_ProcessoLicitatorio,")
        locSB.AppendLine("        M.nrReservaSaldoCP,")
        locSB.AppendLine("        M.dtAnoEmpenho AS dtAnoEmpenhoCP,")
        locSB.AppendLine("        M.nrEmpenho AS nrEmpenhoCP,")
        locSB.AppendLine("        M.DATA_EMISSAO_EMPENHO,")
        locSB.AppendLine("        COALESCE(M.vlTotalEmpenhado, 0) AS vlTotalEmpenhado,")
        locSB.AppendLine("        COALESCE(MA.vlTotalAnulado, 0) AS vlTotalAnulado,")
        ' The net committed value is the total issued minus the total annulled, with 0 standing in
        ' when either side has no movements. For example, 1000.00 issued and 250.00 annulled gives
        ' 750.00, and a request with no movements at all gives 0.
        locSB.AppendLine("        (COALESCE(M.vlTotalEmpenhado, 0) - COALESCE(MA.vlTotalAnulado, 0)) AS vlEmpenhado,")
        locSB.AppendLine("        P.cdUnidadeGestora,")
        locSB.AppendLine("        P.IdConcessao as EhConcessao,")
        ' Returns either an empty string or four A.* columns, each ending in a comma. In both
        ' cases the next select item can follow directly, because the previous line also ends with
        ' a comma.
        locSB.AppendLine(MontaFiltroConsultasCP)
        ' Each of these four CASE expressions picks the joined contract by ehregistropreco: 0
        ' takes CONTRATO and -1 takes CONTRATORP. Any other value yields NULL, as does a contract
        ' join that found no match.
        locSB.AppendLine("  (CASE ")
        locSB.AppendLine("        WHEN ehregistropreco = 0 ")
        locSB.AppendLine("           THEN CONTRATO.DTANOINSTRUMENTOCONTRATUAL ")
        locSB.AppendLine("        WHEN ehregistropreco = - 1 ")
        locSB.AppendLine("           THEN CONTRATORP.DTANOINSTRUMENTOCONTRATUAL ")
        locSB.AppendLine("        END ")
        locSB.AppendLine("     ) AS DTANOINSTRUMENTOCONTRATUAL ")
        locSB.AppendLine("  ,(CASE  ")
        locSB.AppendLine("        WHEN ehregistropreco = 0 ")
        locSB.AppendLine("           THEN CONTRATO.NRINSTRUMENTOCONTRATUAL ")
        locSB.AppendLine("        WHEN ehregistropreco = - 1 ")
        locSB.AppendLine("           THEN CONTRATORP.NRINSTRUMENTOCONTRATUAL ")
        locSB.AppendLine("        END ")
        locSB.AppendLine("     ) AS NRINSTRUMENTOCONTRATUAL ")
        locSB.AppendLine("  ,(CASE  ")
        locSB.AppendLine("        WHEN ehregistropreco = 0 ")
        locSB.AppendLine("           THEN CONTRATO.dtAssinaturaContratada ")
        locSB.AppendLine("        WHEN ehregistropreco = - 1 ")
        locSB.AppendLine("           THEN CONTRATORP.dtAssinaturaContratada ")
        locSB.AppendLine("        END ")
        locSB.AppendLine("     ) AS dtAssinaturaContratada ")
        locSB.AppendLine("  ,(CASE  ")
        locSB.AppendLine("        WHEN ehregistropreco = 0 ")
        locSB.AppendLine("           THEN CONTRATO.PKID ")
        locSB.AppendLine("        WHEN ehregistropreco = - 1 ")
        locSB.AppendLine("           THEN CONTRATORP.PKID ")
        locSB.AppendLine("        END ")
        locSB.AppendLine("     ) AS PK_CONTRATO, ")
        ' Written as a constant into every row. funPrecisaCriarView reads it back to decide
        ' whether the installed view is current.
        locSB.AppendLine("19 AS nrVersao")
        ' E is the UNION of two request sources: item-based lines from PEDIDO_EMPENHO_ITEM and
        ' table-based lines from PEDIDO_EMPENHO_TABELA. Both keep only type codes 1 and 2. UNION,
        ' rather than UNION ALL, also removes rows that are identical across or within the
        ' branches.
        locSB.AppendLine("   FROM (SELECT PL.inRegistroPreco AS EhRegistroPreco,")
        locSB.AppendLine("                PL.dtAnoProcesso AS dtAnoProcesso,")
        locSB.AppendLine("                PL.cdTipoProcesso AS cdTipoProcesso,")
        locSB.AppendLine("                PL.nrProcesso AS nrProcesso,")
        locSB.AppendLine("                PE.CD_FORNECEDOR AS cdFornecedor,")
        locSB.AppendLine("                PE.ANO AS dtAnoEmpenho,")
        locSB.AppendLine("                PE.NUMERO AS nrEmpenho,")

        If supRetornaVersao() < 5190200 Then

            locSB.AppendLine("                IO.Lote,")
            locSB.AppendLine("                IO.nrItem,")

        Else

            locSB.AppendLine("                IC_I.NUMERO_LOTE AS Lote,")
            locSB.AppendLine("                IC_I.NUMERO_ITEM AS nrItem,")

        End If

        locSB.AppendLine("                DE.CDDESPESA AS cdDespesa,")
        locSB.AppendLine("                FR.CDFONTERECURSO AS cdFonteRecurso,")
        locSB.AppendLine("                CA.CDAPLICACAO AS cdAplicacao,")
        locSB.AppendLine("                PED.CODIGO_UG AS cdUG,")
        locSB.AppendLine("                PED.CODIGO_CONTA AS cdConta,")
        locSB.AppendLine("                PE.ORDEM AS nrOrdem,")
        locSB.AppendLine("                PE.DATA AS dtEmpenho,")
        locSB.AppendLine("                PET.CODIGO AS idTipoEmpenho,")
        locSB.AppendLine("                PEI.QUANTIDADE AS qtdeItem,")
        locSB.AppendLine("                PEI.VALOR_UNITARIO AS vlCotacaoProposta,")
        ' Only type 2 carries a complementary value. For example, a type 2 line with unit value
        ' 15.50 gives 15.50, while a type 1 line gives 0.
        locSB.AppendLine("                CASE PET.CODIGO WHEN 2 THEN PEI.VALOR_UNITARIO ELSE 0 END AS vlComplementar,")
        ' Rounded to two decimals per line. For example, quantity 3 at 10.333 gives 30.999, which
        ' rounds to 31.00.
        locSB.AppendLine("                ROUND(PEI.QUANTIDADE * PEI.VALOR_UNITARIO, 2) AS vlTotalItem,")
        locSB.AppendLine("                DE.cdUnidadeGestora AS cdUnidadeGestoraDespesa,")
        locSB.AppendLine("                DE.cdOrgaoReduzido AS cdOrgaoReduzido")
        locSB.AppendLine("         FROM PEDIDO_EMPENHO PE")
        locSB.AppendLine("         INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON(PED.ID_PEDIDO_EMPENHO = PE.ID)")
        locSB.AppendLine("         INNER JOIN PEDIDO_EMPENHO_ITEM PEI ON(PEI.ID_PEDIDO_EMPENHO_DESPESA = PED.ID)")
        locSB.AppendLine("         INNER JOIN PEDIDO_EMPENHO_TIPO PET ON(PET.ID = PE.ID_PEDIDO_EMPENHO_TIPO)")
        locSB.AppendLine("         INNER JOIN PROCESSOLICITATORIO PL ON(PL.PKID = PE.ID_PROCESSOLICITATORIO)")

        If supRetornaVersao() < 5190200 Then

            locSB.AppendLine("         INNER Join ITEMOBJETO IO ON (IO.ID = PEI.ID_ITEM_OBJETO)")

        Else

            locSB.AppendLine("         INNER Join INSCON_ITEM IC_I ON (IC_I.ID = PEI.ID_INSCON_ITEM)")

        End If

        locSB.AppendLine("         INNER JOIN DESPESA DE ON(DE.ID = PED.ID_DESPESA)")
        locSB.AppendLine("         LEFT JOIN FONTERECURSO FR ON(FR.ID = PED.ID_FONTERECURSO)")
        locSB.AppendLine("         LEFT JOIN CODIGOAPLICACAO CA ON(CA.ID = PED.ID_CODIGOAPLICACAO)")
        locSB.AppendLine("         WHERE PET.CODIGO IN(1,2)")
        ' The table-based branch reads lot and item straight from PEDIDO_EMPENHO_TABELA, so it
        ' needs no version switch. Its column list and order must stay aligned with the first
        ' branch for the UNION to work.
        locSB.AppendLine("         UNION")
        locSB.AppendLine("         SELECT PL.inRegistroPreco AS EhRegistroPreco,")
        locSB.AppendLine("                PL.dtAnoProcesso AS dtAnoProcesso,")
        locSB.AppendLine("                PL.cdTipoProcesso AS cdTipoProcesso,")
        locSB.AppendLine("                PL.nrProcesso AS nrProcesso,")
        locSB.AppendLine("                PE.CD_FORNECEDOR AS cdFornecedor,")
        locSB.AppendLine("                PE.ANO AS dtAnoEmpenho,")
        locSB.AppendLine("                PE.NUMERO AS nrEmpenho,")
        locSB.AppendLine("                PEI.LOTE AS Lote,")
        locSB.AppendLine("                PEI.NUMERO_ITEM AS nrItem,")
        locSB.AppendLine("                DE.CDDESPESA AS cdDespesa,")
        locSB.AppendLine("                FR.CDFONTERECURSO AS cdFonteRecurso,")
        locSB.AppendLine("                CA.CDAPLICACAO AS cdAplicacao,")
        locSB.AppendLine("                PED.CODIGO_UG AS cdUG,")
        locSB.AppendLine("                PED.CODIGO_CONTA AS cdConta,")
        locSB.AppendLine("                PE.ORDEM AS nrOrdem,")
        locSB.AppendLine("                PE.DATA AS dtEmpenho,")
        locSB.AppendLine("                PET.CODIGO AS idTipoEmpenho,")
        locSB.AppendLine("                PEI.QUANTIDADE AS qtdeItem,")
        locSB.AppendLine("                PEI.VALOR_UNITARIO AS vlCotacaoProposta,")
        locSB.AppendLine("                CASE PET.CODIGO WHEN 2 THEN PEI.VALOR_UNITARIO ELSE 0 END AS vlComplementar,")
        locSB.AppendLine("                ROUND(PEI.QUANTIDADE * PEI.VALOR_UNITARIO, 2) AS vlTotalItem,")
        locSB.AppendLine("                DE.cdUnidadeGestora AS cdUnidadeGestoraDespesa,")
        locSB.AppendLine("                DE.cdOrgaoReduzido AS cdOrgaoReduzido")
        locSB.AppendLine("         FROM PEDIDO_EMPENHO PE")
        locSB.AppendLine("         INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON(PED.ID_PEDIDO_EMPENHO = PE.ID)")
        locSB.AppendLine("         INNER JOIN PEDIDO_EMPENHO_TABELA PEI ON(PEI.ID_PEDIDO_EMPENHO_DESPESA = PED.ID)")
        locSB.AppendLine("         INNER JOIN PEDIDO_EMPENHO_TIPO PET ON(PET.ID = PE.ID_PEDIDO_EMPENHO_TIPO)")
        locSB.AppendLine("         INNER JOIN PROCESSOLICITATORIO PL ON(PL.PKID = PE.ID_PROCESSOLICITATORIO)")
        locSB.AppendLine("         INNER JOIN DESPESA DE ON(DE.ID = PED.ID_DESPESA)")
        locSB.AppendLine("         LEFT JOIN FONTERECURSO FR ON(FR.ID = PED.ID_FONTERECURSO)")
        locSB.AppendLine("         LEFT JOIN CODIGOAPLICACAO CA ON(CA.ID = PED.ID_CODIGOAPLICACAO)")
        locSB.AppendLine("         WHERE PET.CODIGO IN(1,2)")
        locSB.AppendLine("         ) AS E")
        ' E is joined back to PROCESSOLICITATORIO on year, type and number. This supplies PKID,
        ' cdUnidadeGestora, IdConcessao and cdTipoModalidade, which are used by the output and by
        ' the adjustment join.
        locSB.AppendLine("  INNER JOIN PROCESSOLICITATORIO P")
        locSB.AppendLine("     ON P.dtAnoProcesso = E.dtAnoProcesso")
        locSB.AppendLine("    AND P.cdTipoProcesso = E.cdTipoProcesso")
        locSB.AppendLine("    AND P.nrProcesso = E.nrProcesso")
        ' M sums the type 1 movements per process, supplier, movement year and request number. It
        ' matches E when the movement year equals the request year and nrPedidoEmpenho equals the
        ' request number. It is a LEFT JOIN, so requests without movements are kept, with NULL M
        ' columns.
        locSB.AppendLine("   LEFT JOIN (SELECT dtAnoProcesso,")
        locSB.AppendLine("                     nrProcesso,")
        locSB.AppendLine("                     cdFornecedor,")
        locSB.AppendLine("                     YEAR(dtMovimento) AS dtAnoPedidoEmpenho,")
        locSB.AppendLine("                     nrPedidoEmpenho,")
        locSB.AppendLine("                     nrReservaSaldoCP,")
        locSB.AppendLine("                     dtAnoEmpenho,")
        locSB.AppendLine("                     nrEmpenho,")
        ' When the exercise is integrated, this fragment selects the real DATA_EMISSAO_EMPENHO;
        ' otherwise it selects a constant 0 under that name.
        locSB.AppendLine(locCamposSQL(0))
        locSB.AppendLine("                     COALESCE(SUM(vlMovimento), 0) AS vlTotalEmpenhado")
        locSB.AppendLine("                FROM MOVIMENTOINTEGRACAOPEDIDOLCCP")
        locSB.AppendLine("               WHERE idTipoLancamento = 1")
        locSB.AppendLine("               GROUP BY dtAnoProcesso,")
        locSB.AppendLine("                        nrProcesso,")
        locSB.AppendLine("                        cdFornecedor,")
        locSB.AppendLine("                        YEAR(dtMovimento),")
        locSB.AppendLine("                        nrPedidoEmpenho,")
        locSB.AppendLine("                        nrReservaSaldoCP,")
        locSB.AppendLine("                        dtAnoEmpenho,")
        ' The real column must also be grouped when selected, so the fragment is present only when
        ' integrated. It is an empty line otherwise.
        locSB.AppendLine(locCamposSQL(1))
        locSB.AppendLine("                        nrEmpenho) AS M")
        locSB.AppendLine("     ON M.dtAnoProcesso = E.dtAnoProcesso")
        locSB.AppendLine("    AND M.nrProcesso = E.nrProcesso")
        locSB.AppendLine("    AND M.cdFornecedor = E.cdFornecedor")
        locSB.AppendLine("    AND M.dtAnoPedidoEmpenho = E.dtAnoEmpenho")
        locSB.AppendLine("    AND M.nrPedidoEmpenho = E.nrEmpenho")
        locSB.AppendLine("   LEFT JOIN (SELECT dtAnoProcesso,")
        locSB.AppendLine("                     nrProcesso,")
        locSB.AppendLine("                     cdFornecedor,")
        locSB.AppendLine("                     YEAR(dtMovimento) AS dtAnoPedidoEmpenho,")
        locSB.AppendLine("                     nrPedidoEmpenho,")
        locSB.AppendLine("                     nrReservaSaldoCP,")
        locSB.AppendLine("                     dtAnoEmpenho,")
        locSB.AppendLine("                     nrEmpenho,")
        locSB.AppendLine("                     SUM(vlMovimento) AS vlTotalAnulado")
        locSB.AppendLine("                FROM MOVIMENTOINTEGRACAOPEDIDOLCCP")
        locSB.AppendLine("               WHERE idTipoLancamento = 2")
        locSB.AppendLine("               GROUP BY dtAnoProcesso,")
        locSB.AppendLine("                        nrProcesso,")
        locSB.AppendLine("                        cdFornecedor,")
        locSB.AppendLine("                        YEAR(dtMovimento),")
        locSB.AppendLine("                        nrPedidoEmpenho,")
        locSB.AppendLine("                        nrReservaSaldoCP,")
        locSB.AppendLine("                        dtAnoEmpenho,")
        locSB.AppendLine("                        nrEmpenho) AS MA")
        locSB.AppendLine("     ON MA.dtAnoProcesso = E.dtAnoProcesso")
        locSB.AppendLine("    AND MA.nrProcesso = E.nrProcesso")
        locSB.AppendLine("    AND MA.cdFornecedor = E.cdFornecedor")
        locSB.AppendLine("    AND MA.dtAnoPedidoEmpenho = E.dtAnoEmpenho")
        locSB.AppendLine("    AND MA.nrPedidoEmpenho = E.nrEmpenho")
        locSB.AppendLine("   LEFT JOIN AJUSTEAUDESP A")
        locSB.AppendLine("     ON A.CD_TP_AJUSTE = 3")
        locSB.AppendLine("    AND A.CD_UNIDADE_GESTORA = P.cdUnidadeGestora")
        locSB.AppendLine("    AND A.DT_ANO_PROCESSO = P.dtAnoProcesso")
        locSB.AppendLine("    AND A.NR_PROCESSO = P.nrProcesso")
        locSB.AppendLine("    AND A.CD_TIPO_PROCESSO = P.cdTipoProcesso")
        locSB.AppendLine("    AND A.CD_TIPO_MODALIDADE = P.cdTipoModalidade")
        locSB.AppendLine("    AND A.DT_ANO_INSTRUMENTO_CONTRATUAL IS NULL")
        locSB.AppendLine("    AND A.NR_INSTRUMENTO_CONTRATUAL IS NULL")
        locSB.AppendLine("    AND A.NR_TERMO_ADITIVO IS NULL")
        locSB.AppendLine("    AND A.DT_ANO_EMPENHO = E.dtAnoEmpenho")
        locSB.AppendLine("    AND A.NR_EMPENHO = E.nrEmpenho")
        ' CONTRATO covers non-registry requests (ehRegistroPreco=0). It finds a type 1 instrument
        ' for the same process and supplier whose contract item matches the line's lot, item,
        ' expense, resource source and application code.
        locSB.AppendLine("  LEFT JOIN ( ")
        locSB.AppendLine("     SELECT IC.dtAnoProcesso ")
        locSB.AppendLine("        ,IC.cdTipoProcesso ")
        locSB.AppendLine("        ,IC.NRPROCESSO ")
        locSB.AppendLine("        ,IC.cdfornecedor ")
        locSB.AppendLine("        ,CT.dtassinaturacontratada ")
        locSB.AppendLine("        ,IC.DTANOINSTRUMENTOCONTRATUAL ")
        locSB.AppendLine("        ,IC.nrInstrumentoContratual ")
        locSB.AppendLine("        ,CI.nr_lote ")
        locSB.AppendLine("        ,CI.nr_item ")
        locSB.AppendLine("        ,CI.cd_despesa ")
        locSB.AppendLine("        ,CI.CD_APLICACAO")
        locSB.AppendLine("        ,CI.CD_FONTE_RECURSO")
        locSB.AppendLine("        ,CT.PKID ")
        locSB.AppendLine("     FROM INSTRUMENTOCONTRATUAL IC ")
        locSB.AppendLine("     LEFT JOIN contrato CT ON CT.nrinstrumentocontratual = IC.nrInstrumentoContratual ")
        locSB.AppendLine("        AND CT.dtAnoInstrumentoContratual = IC.dtAnoInstrumentoContratual ")
        locSB.AppendLine("        AND CT.cdUnidadeGestora = IC.cdUnidadeGestora")
        locSB.AppendLine("     LEFT JOIN contrato_item CI ON CI.nr_instrumento_contratual = IC.nrInstrumentoContratual ")
        locSB.AppendLine("        AND CI.dt_Ano_Instrumento_Contratual = IC.dtAnoInstrumentoContratual ")
        locSB.AppendLine("        AND CI.tp_Instrumento_Contratual = IC.tpInstrumentoContratual ")
        locSB.AppendLine("        AND CI.CD_UG = IC.cdUnidadeGestora")
        locSB.AppendLine("     WHERE IC.tpInstrumentoContratual = 1 ")
        locSB.AppendLine("     ) AS CONTRATO ON CONTRATO.dtAnoProcesso = E.dtAnoProcesso ")
        locSB.AppendLine("     AND CONTRATO.cdTipoProcesso = E.cdTipoProcesso ")
        locSB.AppendLine("     AND CONTRATO.NRPROCESSO = E.NRPROCESSO ")
        locSB.AppendLine("     AND CONTRATO.cdfornecedor = E.cdfornecedor ")
        locSB.AppendLine("     AND CONTRATO.nr_lote = E.lote ")
        locSB.AppendLine("     AND CONTRATO.nr_Item = E.nritem ")
        locSB.AppendLine("     AND CONTRATO.cd_despesa = E.cddespesa ")
        locSB.AppendLine("     AND CONTRATO.cd_fonte_recurso = E.cdfonterecurso")
        locSB.AppendLine("     AND CONTRATO.cd_aplicacao = E.cdaplicacao")
        ' Among the candidate contracts, only the one with the earliest signing date is kept,
        ' found through the correlated MIN. When the MIN is NULL the equality is never true, so
        ' the contract columns stay NULL.
        locSB.AppendLine("     AND CONTRATO.dtassinaturacontratada = ( ")
        locSB.AppendLine("        SELECT MIN(dtassinaturacontratada) ")
        locSB.AppendLine("        FROM INSTRUMENTOCONTRATUAL IC ")
        locSB.AppendLine("        LEFT JOIN contrato CT ON CT.nrinstrumentocontratual = IC.nrInstrumentoContratual ")
        locSB.AppendLine("           AND CT.dtAnoInstrumentoContratual = IC.dtAnoInstrumentoContratual ")
        locSB.AppendLine("           AND CT.cdUnidadeGestora = IC.cdUnidadeGestora")
        locSB.AppendLine("        LEFT JOIN contrato_item CI ON CI.nr_instrumento_contratual = IC.nrInstrumentoContratual ")
        locSB.AppendLine("           AND CI.dt_Ano_Instrumento_Contratual = IC.dtAnoInstrumentoContratual ")
        locSB.AppendLine("           AND CI.tp_Instrumento_Contratual = IC.tpInstrumentoContratual ")
        locSB.AppendLine("        AND CI.CD_UG = IC.cdUnidadeGestora")
        locSB.AppendLine("        WHERE IC.dtAnoProcesso = E.dtAnoProcesso ")
        locSB.AppendLine("           AND IC.cdTipoProcesso = E.cdTipoProcesso ")
        locSB.AppendLine("           AND IC.NRPROCESSO = E.NRPROCESSO ")
        locSB.AppendLine("           AND IC.cdfornecedor = E.cdfornecedor ")
        locSB.AppendLine("           AND CI.nr_lote = E.lote ")
        locSB.AppendLine("           AND CI.nr_Item = E.nritem ")
        locSB.AppendLine("           AND CI.cd_despesa = E.cddespesa ")
        locSB.AppendLine("        ) ")
        locSB.AppendLine("     AND E.ehRegistroPreco=0 ")
        ' CONTRATORP covers price-registry requests (ehRegistroPreco=-1). It uses the same item
        ' matching as CONTRATO, and additionally requires the contract item's DT_ANO_EMPENHO_RP
        ' and NR_EMPENHO_RP to equal the request's year and number.
        locSB.AppendLine("  LEFT JOIN ( ")
        locSB.AppendLine("     SELECT IC.dtAnoProcesso ")
        locSB.AppendLine("        ,IC.cdTipoProcesso ")
        locSB.AppendLine("        ,IC.NRPROCESSO ")
        locSB.AppendLine("        ,IC.cdfornecedor ")
        locSB.AppendLine("        ,CT.dtassinaturacontratada ")
        locSB.AppendLine("        ,IC.DTANOINSTRUMENTOCONTRATUAL ")
        locSB.AppendLine("        ,IC.nrInstrumentoContratual ")
        locSB.AppendLine("        ,CI.DT_ANO_EMPENHO_RP ")
        locSB.AppendLine("        ,CI.NR_EMPENHO_RP ")
        locSB.AppendLine("        ,CI.nr_lote ")
        locSB.AppendLine("        ,CI.nr_item ")
        locSB.AppendLine("        ,CI.cd_despesa ")
        locSB.AppendLine("        ,CI.CD_APLICACAO")
        locSB.AppendLine("        ,CI.CD_FONTE_RECURSO")
        locSB.AppendLine("        ,CT.PKID ")
        locSB.AppendLine("     FROM INSTRUMENTOCONTRATUAL IC ")
        locSB.AppendLine("     LEFT JOIN contrato CT ON CT.nrinstrumentocontratual = IC.nrInstrumentoContratual ")
        locSB.AppendLine("        AND CT.dtAnoInstrumentoContratual = IC.dtAnoInstrumentoContratual ")
        locSB.AppendLine("        AND CT.cdunidadegestora = IC.cdunidadegestora")
        locSB.AppendLine("     LEFT JOIN contrato_item CI ON CI.nr_instrumento_contratual = IC.nrInstrumentoContratual ")
        locSB.AppendLine("        AND CI.dt_Ano_Instrumento_Contratual = IC.dtAnoInstrumentoContratual ")
        locSB.AppendLine("        AND CI.tp_Instrumento_Contratual = IC.tpInstrumentoContratual ")
        locSB.AppendLine("        AND CI.CD_UG = IC.cdUnidadeGestora")
        locSB.AppendLine("     WHERE IC.tpInstrumentoContratual = 1 ")
        locSB.AppendLine("     ) AS CONTRATORP ON CONTRATORP.dtAnoProcesso = E.dtAnoProcesso ")
        locSB.AppendLine("     AND CONTRATORP.cdTipoProcesso = E.cdTipoProcesso ")
        locSB.AppendLine("     AND CONTRATORP.NRPROCESSO = E.NRPROCESSO ")
        locSB.AppendLine("     AND CONTRATORP.cdfornecedor = E.cdfornecedor ")
        locSB.AppendLine("     AND CONTRATORP.DT_ANO_EMPENHO_RP = E.DTANOEMPENHO ")
        locSB.AppendLine("     AND CONTRATORP.NR_EMPENHO_RP = E.NREMPENHO ")
        locSB.AppendLine("     AND CONTRATORP.nr_lote = E.lote ")
        locSB.AppendLine("     AND CONTRATORP.nr_Item = E.nritem ")
        locSB.AppendLine("     AND CONTRATORP.cd_despesa = E.cddespesa ")
        locSB.AppendLine("     AND CONTRATORP.cd_fonte_recurso = E.cdfonterecurso")
        locSB.AppendLine("     AND CONTRATORP.cd_aplicacao = E.cdaplicacao")
        ' The earliest signing date is chosen the same way as for CONTRATO. Here the inner query
        ' also requires the instrument year to equal the request year.
        locSB.AppendLine("     AND CONTRATORP.dtassinaturacontratada = ( ")
        locSB.AppendLine("        SELECT MIN(dtassinaturacontratada) ")
        locSB.AppendLine("        FROM INSTRUMENTOCONTRATUAL IC ")
        locSB.AppendLine("        LEFT JOIN contrato CT ON CT.nrinstrumentocontratual = IC.nrInstrumentoContratual ")
        locSB.AppendLine("           AND CT.dtAnoInstrumentoContratual = IC.dtAnoInstrumentoContratual ")
        locSB.AppendLine("        LEFT JOIN contrato_item CI ON CI.nr_instrumento_contratual = IC.nrInstrumentoContratual ")
        locSB.AppendLine("           AND CI.dt_Ano_Instrumento_Contratual = IC.dtAnoInstrumentoContratual ")
        locSB.AppendLine("           AND CI.tp_Instrumento_Contratual = IC.tpInstrumentoContratual ")
        locSB.AppendLine("        AND CI.CD_UG = IC.cdUnidadeGestora")
        locSB.AppendLine("        WHERE IC.dtAnoProcesso = E.dtAnoProcesso ")
        locSB.AppendLine("           AND IC.cdTipoProcesso = E.cdTipoProcesso ")
        locSB.AppendLine("           AND IC.NRPROCESSO = E.NRPROCESSO ")
        locSB.AppendLine("           AND IC.cdfornecedor = E.cdfornecedor ")
        locSB.AppendLine("            AND IC.dtAnoInstrumentoContratual = E.DTANOEMPENHO ")
        locSB.AppendLine("           AND CONTRATORP.DT_ANO_EMPENHO_RP = E.DTANOEMPENHO ")
        locSB.AppendLine("           AND CONTRATORP.NR_EMPENHO_RP = E.NREMPENHO ")
        locSB.AppendLine("        ) ")
        locSB.AppendLine("     AND E.ehRegistroPreco=-1 ")
        ' Runs the assembled CREATE VIEW. Errors are left to Executa, and no result is returned to
        ' the caller.
        Call Executa(locSB.ToString, 0)

    End Sub

    ''' <summary>
    ''' Returns a three-slot array in which only indexes 0 and 1 are filled. Index 0 is a
    ''' select-list fragment and index 1 is a GROUP BY fragment.
    ''' </summary>
    Private Function MontaFiltrosIntegracao(ByVal locIntegrado As String) As String()
        Dim locCamposSQL(2) As String
        'O campo Data de Emissão só tem que ser selecionado se estiver sendo gerada a Integração Completa.
        'E para as consultas, tem que existir como zerado, para não ter que alterar nenhum código das consultas
        'que pode estar montado já
        locCamposSQL(0) = "                    "
        ' For example, with "S" slot 0 becomes the padding plus " DATA_EMISSAO_EMPENHO,". With "N"
        ' it becomes the padding plus "0 As  DATA_EMISSAO_EMPENHO,", a constant column with the
        ' same name.
        If locIntegrado <> "S" Then
            locCamposSQL(0) &= "0 As "
        End If
        locCamposSQL(0) &= " DATA_EMISSAO_EMPENHO,"

        locCamposSQL(1) = ""
        ' The GROUP BY fragment exists only when the real column is selected, because grouping by
        ' the constant form is not needed.
        If locIntegrado = "S" Then
            locCamposSQL(1) &= "                        DATA_EMISSAO_EMPENHO,"
        End If

        Return locCamposSQL
    End Function

    ''' <summary>
    ''' The extra ordering-officer and representative columns come from the AJUSTEAUDESP join,
    ''' aliased A. They are emitted only in the enuConsultaGeracao mode. Any other mode leaves the
    ''' select list without them, so the view's column set depends on this global at build time.
    ''' </summary>
    Private Function MontaFiltroConsultasCP() As String
        Dim locSQL As String = ""
        If modCPLIBINT.glbConsultasCP = enuConsultasCP.enuConsultaGeracao Then
            'Carrega a Tabela de Ajustes
            locSQL = "     A.CD_ORDENADOR,"
            locSQL &= "     A.FL_ORDENADOR_ASSINOU,"
            locSQL &= "     A.NR_DOCUMENTO_REPRESENTANTE,"
            locSQL &= "     A.FL_REPRESENTANTE_ASSINOU,"
        End If
        Return locSQL
    End Function

    ''' <summary>
    ''' Returns the "S"/"N" flag from funCPintegrado. When parExercicio is 0 or the current year,
    ''' only the current year is checked.
    ''' </summary>
    Private Function VerificaIntegracaoExercicio(ByVal parExercicio As Short) As String
        Dim locRetorno As String

        If parExercicio = 0 Or parExercicio = Year(Now) Then
            locRetorno = funCPintegrado(CShort(Year(Now)))
        Else
            ' For any other exercise, the result is "S" when either the current year or
            ' glbExercicio is integrated. VB's Or evaluates both calls.
            If funCPintegrado(CShort(Year(Now))) = "S" Or funCPintegrado(glbExercicio) = "S" Then
                locRetorno = "S"
            Else
                locRetorno = "N"
            End If
        End If

        Return locRetorno
    End Function


    ''' <summary>
    ''' Returns True when the caller must create the view, and False only when the installed view
    ''' already carries parVersaoView.
    ''' </summary>
    Private Function funPrecisaCriarView(ByVal parNomeView As String, _
                                         ByVal parVersaoView As Short) As Boolean
        Dim locRetorno As Boolean
        Dim locRst As DAORecordset = Nothing

        Try
            ' Defaults to True, so a missing view, a view without nrVersao, an empty view, a
            ' failed query or an exception all lead to recreation.
            locRetorno = True
            If fugExisteView(parNomeView, Nothing) Then
                If fugExisteCampo(parNomeView, "nrVersao", Nothing) Then
                    ' One row is enough because every row of the view carries the same literal
                    ' version.
                    If supConsultaSQL("SELECT TOP 1 nrVersao FROM " & parNomeView, 0, glbDataBaseODBC, locRst) Then
                        If Not locRst.EOF Then
                            ' For example, a stored 19 compared with a requested 19 makes the
                            ' result False and skips the DROP. A stored 18 falls through to the
                            ' DROP and the result stays True.
                            If locRst("nrVersao").Value = parVersaoView Then
                                locRst.Close()
                                locRetorno = False
                                Exit Try
                            End If
                        End If
                        locRst.Close()
                    End If
                End If
                ' Reached for an existing view in every case except a version match. The view is
                ' dropped here so the caller's CREATE VIEW does not collide with it.
                supExecutaSQL("DROP VIEW " & parNomeView, 0, glbDataBaseODBC)
            End If
        Catch ex As Exception
            ' The error is only shown, not rethrown. The result is still True at this point, so
            ' the caller goes on to build the view.
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
        Return locRetorno
    End Function


End Module
