''' <summary>
''' Builds a SELECT that returns licitation processes from PROCESSOLICITATORIO together with
''' complement data, the prefecture's country and state, and TCE codes for modality, purpose,
''' current phase, licitation type and legal basis. AdicionaSQL appends the whole statement piece by
''' piece to the clsQuery it receives, and Versao returns the fixed value 9 held in _Versao. The
''' current TCE phase is chosen inside the FASE_TCE join, and the same process grouping is repeated
''' in the select list to build the list of earlier phases, so the two expressions must be changed
''' together.
''' </summary>
Public Class clsView_DATAVIEW_PROCESSOLICITATORIO_RS
    Inherits Global.[AS].Comum.clsViewBase

    Private _Versao As Short = 9
    Protected Overrides ReadOnly Property Versao As Short
        Get
            Return _Versao
        End Get
    End Property

    ''' <summary>
    ''' Each Append adds raw text with its own leading spaces, so every fragment needs a separating
    ''' space, and every column except the last needs a trailing comma.
    ''' </summary>
    Protected Overrides Sub AdicionaSQL(ByVal query As Global.[AS].Comum.clsQuery)
        With query
            .Append(" SELECT P.PKID AS ID_PROCESSOLICITATORIO,")
            .Append("        P.dtAnoProcesso,")
            .Append("        P.cdTipoProcesso,")
            .Append("        P.nrProcesso,")
            .Append("        P.nrModalidade,")
            .Append("        P.cdTipoModalidade,")
            .Append("        P.cdUnidadeGestora,")
            .Append("        P.inRegistroPreco,")
            .Append("        P.inPregaoEletronico,")
            .Append("        P.inMaiorDescontoTabela,")
            .Append("        P.dtJulgamentoProposta,")
            .Append("        P.idConcessao,")
            .Append("        P.inCredenciamento,")
            .Append("        P.ID_LEI_LICITACAO,")
            .Append("        P.dtExpedicao,")
            .Append("        P.dtHomologacao,")
            .Append("        P.IN_LICITACAO_CONSORCIO_PUBLICO,")
            ' NR_LICITACAO takes PC.NR_ADESAO only when cdTipoProcesso is 3 and inCredenciamento
            ' is 4. For example, type 3 with inCredenciamento 0 still gets P.nrProcesso, and
            ' without a complement row the 3/4 case yields NULL.
            .Append("        CASE WHEN P.cdTipoProcesso = 3 AND P.inCredenciamento = 4 THEN")
            .Append("             PC.NR_ADESAO")
            .Append("        ELSE")
            .Append("             P.nrProcesso")
            .Append("        END AS NR_LICITACAO,")
            .Append("        P.dtAnoProcesso AS ANO_LICITACAO,")
            .Append("        PC.NR_ADESAO,")
            .Append("        M.FK_MODALIDADE_TCE,")
            .Append("        MT.CD_MODALIDADE_TCE AS CD_TIPO_MODALIDADE,")
            .Append("        FP.FK_FINALIDADE_PROCESSO_TCE,")
            .Append("        FPT.CD_FINALIDADE_PROCESSO_TCE AS TP_OBJETO,")
            ' FT is the single FASE_TCE row picked by the phase code computed in the join below,
            ' so these two columns report the current phase.
            .Append("        FT.PKID AS FK_FASE_TCE,")
            .Append("        FT.CD_FASE_TCE AS CD_TIPO_FASE_ATUAL,")
            ' The numbers are concatenated into the SQL text, so the server sees literal
            ' conditions such as P.cdTipoProcesso = 1. The first group is type 1 with
            ' IN_ELETRONICA 0, type 2, or type 3 with inCredenciamento 0 or 4.
            .Append("        CASE WHEN (P.cdTipoProcesso = " & 1 & " AND PC.IN_ELETRONICA = 0) OR")
            .Append("                  P.cdTipoProcesso = " & 2 & " OR")
            .Append("                  (P.cdTipoProcesso = " & 3 & " AND (P.inCredenciamento = " & 0 & " OR P.inCredenciamento = " & 4 & ")) THEN ")
            ' In the first group the earlier-phase list is ',PUB,INT,' when the current phase is
            ' PUB and ',INT,' otherwise. Every list starts and ends with a comma, so each code
            ' appears as ',CODE,'.
            .Append("                  CASE WHEN FT.CD_FASE_TCE = 'PUB' THEN")
            .Append("                            ',PUB,INT,'")
            .Append("                  ELSE")
            .Append("                            ',INT,'")
            .Append("                  END")
            .Append("        ELSE")
            ' For the other processes the list holds the current phase and the phases after it in
            ' the order ADH, HAP, EPU, INT. For example, current HAP gives ',HAP,EPU,INT,', and
            ' INT or any other code gives ',INT,'.
            .Append("                  CASE WHEN FT.CD_FASE_TCE = 'ADH' THEN")
            .Append("                            ',ADH,HAP,EPU,INT,'")
            .Append("                       WHEN FT.CD_FASE_TCE = 'HAP' THEN")
            .Append("                            ',HAP,EPU,INT,'")
            .Append("                       WHEN FT.CD_FASE_TCE = 'EPU' THEN")
            .Append("                            ',EPU,INT,'")
            .Append("                  ELSE")
            .Append("                            ',INT,'")
            .Append("                  END")
            .Append("        END AS CD_TIPO_FASE_ANTERIORES,")
            .Append("        PF.cdPais,")
            .Append("        PF.cdUF,")
            ' Maps the numeric TCE licitation type to a three-letter code; for example, 4 gives
            ' 'MOO'. A number outside 1 to 16, or a NULL left by the LEFT JOINs, falls to the ELSE
            ' and gives an empty string.
            .Append("        CASE WHEN TLTCE.cdTipoLicitacaoTCE = 1 THEN 'MCA' ")
            .Append("             WHEN TLTCE.cdTipoLicitacaoTCE = 2 THEN 'MDE' ")
            .Append("             WHEN TLTCE.cdTipoLicitacaoTCE = 3 THEN 'MLO' ")
            .Append("             WHEN TLTCE.cdTipoLicitacaoTCE = 4 THEN 'MOO' ")
            .Append("             WHEN TLTCE.cdTipoLicitacaoTCE = 5 THEN 'MOP' ")
            .Append("             WHEN TLTCE.cdTipoLicitacaoTCE = 6 THEN 'MOQ' ")
            .Append("             WHEN TLTCE.cdTipoLicitacaoTCE = 7 THEN 'MOT' ")
            .Append("             WHEN TLTCE.cdTipoLicitacaoTCE = 8 THEN 'MPP' ")
            .Append("             WHEN TLTCE.cdTipoLicitacaoTCE = 9 THEN 'MPR' ")
            .Append("             WHEN TLTCE.cdTipoLicitacaoTCE = 10 THEN 'MRE' ")
            .Append("             WHEN TLTCE.cdTipoLicitacaoTCE = 11 THEN 'MTC' ")
            .Append("             WHEN TLTCE.cdTipoLicitacaoTCE = 12 THEN 'MTO' ")
            .Append("             WHEN TLTCE.cdTipoLicitacaoTCE = 13 THEN 'MTT' ")
            .Append("             WHEN TLTCE.cdTipoLicitacaoTCE = 14 THEN 'MVT' ")
            .Append("             WHEN TLTCE.cdTipoLicitacaoTCE = 15 THEN 'NSA' ")
            .Append("             WHEN TLTCE.cdTipoLicitacaoTCE = 16 THEN 'TPR' ")
            .Append("        ELSE")
            .Append("             ''")
            .Append("        END AS TP_LICITACAO, ")
            .Append("        PC.TP_NIVEL_JULGAMENTO, ")
            .Append("        P.IDFORMA, ")
            .Append("        PC.CD_CONSORCIO_PUBLICO, ")
            .Append("        P.DSOBJETO, ")
            .Append("        PC.NR_PROCESSO_ORIGEM_CONSORCIO, ")
            .Append("        PC.DT_ANO_PROCESSO_ORIGEM_CONSORCIO, ")
            .Append("        PC.CD_TIPO_MODALIDADE_ORIGEM_CONSORCIO, ")
            ' COALESCE turns a missing legal basis (no complement row, no foreign key, or no
            ' matching TIPO_FUNDAMENTACAO row) into empty strings instead of NULL.
            .Append("        COALESCE(TIPO_FUNDAMENTACAO.CD_FUNDAMENTACAO, '') AS CD_FUNDAMENTACAO, ")
            .Append("        COALESCE(TIPO_FUNDAMENTACAO.DS_FUNDAMENTACAO, '') AS DS_FUNDAMENTACAO, ")

            ' These two complement columns are included only when VersaoBanco is at least 5160202.
            ' Each keeps its trailing comma because IN_ELETRONICA always follows.
            If VersaoBanco >= 5160202 Then
                .Append("     PC.BL_GERA_DESPESA, ")
                .Append("     PC.DS_OBSERVACAO, ")
            End If
            ' This is the last column, so it has no trailing comma; any column added after it must
            ' add one.
            .Append("        PC.IN_ELETRONICA")
            .Append("   FROM PROCESSOLICITATORIO P")
            ' The LEFT JOIN keeps processes without a complement row, matched on year, type and
            ' number; all PC columns are then NULL.
            .Append("   LEFT JOIN PROCESSOLICITATORIO_COMPLEMENTO PC")
            .Append("     ON PC.DT_ANO_PROCESSO = P.dtAnoProcesso")
            .Append("    AND PC.CD_TIPO_PROCESSO = P.cdTipoProcesso")
            .Append("    AND PC.NR_PROCESSO = P.nrProcesso")
            ' No key links PREFEITURA to the process. Every PREFEITURA row with a non-null cdPais
            ' pairs with every process, so each process appears once per such row. That row's
            ' cdPais and cdUF drive the FP, FT and TLTCE joins.
            .Append("  INNER JOIN PREFEITURA PF")
            .Append("     ON NOT PF.cdPais IS NULL")
            ' These INNER JOINs drop any process whose tpCompra has no purpose row for the
            ' prefecture's country and state, or whose purpose has no TCE row.
            .Append("  INNER JOIN FINALIDADE_PROCESSO FP")
            .Append("     ON FP.CD_PAIS = PF.cdPais")
            .Append("    AND FP.CD_UF = PF.cdUF")
            .Append("    AND FP.CD_FINALIDADE_PROCESSO = P.tpCompra ")
            .Append("  INNER JOIN FINALIDADE_PROCESSO_TCE FPT")
            .Append("     ON FPT.PKID = FP.FK_FINALIDADE_PROCESSO_TCE")
            ' The modality must match on every listed flag and on the law ID; a process with no
            ' exactly matching MODALIDADE row is left out.
            .Append("  INNER JOIN MODALIDADE M ON M.CD_TIPO_PROCESSO = P.cdTipoProcesso ")
            .Append("                         AND M.CD_TIPO_MODALIDADE = P.cdTipoModalidade ")
            .Append("                         AND M.FL_CREDENCIAMENTO = P.inCredenciamento ")
            .Append("                         AND M.FL_REGISTRO_PRECO = P.inRegistroPreco ")
            .Append("                         AND M.FL_PREGAO_ELETRONICO = P.inPregaoEletronico ")
            .Append("                         AND M.FL_CONCESSAO = P.idConcessao ")
            ' COALESCE lets a process without a complement row match a modality whose
            ' FL_ELETRONICA is 0.
            .Append("                         AND M.FL_ELETRONICA = COALESCE(PC.IN_ELETRONICA,0) ")
            .Append("                         AND M.ID_LEI_LICITACAO = P.ID_LEI_LICITACAO ")
            .Append("  INNER JOIN MODALIDADE_TCE MT ON MT.PKID = M.FK_MODALIDADE_TCE ")
            ' FT is found by the phase code computed below, within the prefecture's country and
            ' state. If that code has no FASE_TCE row there, the process drops out.
            .Append("  INNER JOIN FASE_TCE FT")
            .Append("     ON FT.CD_PAIS = PF.cdPais")
            .Append("    AND FT.CD_UF = PF.cdUF")
            ' AND binds before OR, so this matches the grouping in the select list. With no
            ' complement row, IN_ELETRONICA is NULL, the comparison is not true, and a type 1
            ' process takes the ELSE branch.
            .Append("    AND FT.CD_FASE_TCE = CASE WHEN (P.cdTipoProcesso = " & 1 & ") AND PC.IN_ELETRONICA = 0 OR")
            .Append("                                   P.cdTipoProcesso = " & 2 & " OR")
            .Append("                                   (P.cdTipoProcesso = " & 3 & " AND (P.inCredenciamento = " & 0 & " OR P.inCredenciamento = " & 4 & ")) THEN ")
            ' In the first group the phase is PUB if any FASEPROCESSO row with the same year, type
            ' and number has cdFaseProcesso 21, and INT otherwise.
            .Append("                              CASE WHEN EXISTS(SELECT TOP 1 F.dtAnoProcesso ")
            .Append("                                               FROM FASEPROCESSO F ")
            .Append("                                               WHERE F.dtAnoProcesso = P.dtAnoProcesso")
            .Append("                                                 AND F.cdTipoProcesso = P.cdTIpoProcesso")
            .Append("                                                 AND F.nrProcesso = P.nrProcesso")
            .Append("                                                AND F.cdFaseProcesso = " & CShort(21) & ") THEN")
            .Append("                                        'PUB'")
            .Append("                              ELSE")
            .Append("                                        'INT'")
            .Append("                              END")
            .Append("                         ELSE")
            ' The WHEN branches are tested in order and the first true one wins: ADH if phase 46
            ' or 14 exists, then HAP, then EPU, then INT. For example, a process with a proposal
            ' and phase 21 gets HAP, not EPU.
            .Append("                              CASE WHEN EXISTS(SELECT TOP 1 F.dtAnoProcesso ")
            .Append("                                               FROM FASEPROCESSO F ")
            .Append("                                               WHERE F.dtAnoProcesso = P.dtAnoProcesso")
            .Append("                                                 AND F.cdTipoProcesso = P.cdTIpoProcesso")
            .Append("                                                 AND F.nrProcesso = P.nrProcesso")
            .Append("                                                 AND F.cdFaseProcesso IN (" & 46 & ", " & 14 & ")) THEN")
            .Append("                                        'ADH'")
            .Append("                                   WHEN EXISTS(SELECT TOP 1 F.dtAnoProcesso ")
            .Append("                                               FROM FASEPROCESSO F ")
            .Append("                                               WHERE F.dtAnoProcesso = P.dtAnoProcesso")
            .Append("                                                 AND F.cdTipoProcesso = P.cdTIpoProcesso")
            .Append("                                                 AND F.nrProcesso = P.nrProcesso")
            .Append("                                                 AND F.cdFaseProcesso IN(" & 42 & ", " & 110 & "))")
            ' HAP also holds without phase 42 or 110 when the process has any DESERTA row or any
            ' Proposta row.
            .Append("                                     OR EXISTS (SELECT TOP 1 D.dtAnoProcesso")
            .Append("                                                FROM DESERTA D")
            .Append("                                                Where D.dtAnoProcesso = P.dtAnoProcesso")
            .Append("                                                  AND D.cdTipoProcesso = P.cdTIpoProcesso")
            .Append("                                                  AND D.nrProcesso = P.nrProcesso)")
            .Append("                                     OR EXISTS(SELECT TOP 1 PP.dtAnoProcesso ")
            .Append("                                               FROM Proposta PP")
            .Append("                                               WHERE PP.dtAnoProcesso = P.dtAnoProcesso")
            .Append("                                                 AND PP.cdTipoProcesso = P.cdTIpoProcesso")
            .Append("                                                 AND PP.nrProcesso = P.nrProcesso)")
            ' This HAP test matches on P.PKID against VW_CREDENCIAMENTO_ITEM_ATUAL instead of the
            ' year, type and number key used by the other tests.
            .Append("                                     OR EXISTS(SELECT TOP 1 CI.ID_PROCESSOLICITATORIO ")
            .Append("                                               FROM VW_CREDENCIAMENTO_ITEM_ATUAL CI")
            .Append("                                               WHERE CI.ID_PROCESSOLICITATORIO = P.PKID) THEN")
            .Append("                                        'HAP'")
            ' This is the same phase 21 test that gives PUB in the first group. Here it is reached
            ' only when no ADH or HAP test held.
            .Append("                                   WHEN EXISTS(SELECT TOP 1 F.dtAnoProcesso ")
            .Append("                                               FROM FASEPROCESSO F ")
            .Append("                                               WHERE F.dtAnoProcesso = P.dtAnoProcesso")
            .Append("                                                 AND F.cdTipoProcesso = P.cdTipoProcesso")
            .Append("                                                 AND F.nrProcesso = P.nrProcesso")
            .Append("                                                 AND F.cdFaseProcesso = " & 21 & ") THEN")
            .Append("                                        'EPU'")
            .Append("                                   ELSE ")
            .Append("                                        'INT'")
            .Append("                                   END")
            .Append("                         END")
            ' Both LEFT JOINs keep the process when it has no licitation type, or no TCE type for
            ' the prefecture's country and state. In that case the TLTCE columns are NULL and
            ' TP_LICITACAO becomes an empty string.
            .Append("  LEFT JOIN TIPOLICITACAO TL ON(TL.cdTipoLicitacao = P.cdTipoLicitacao)")
            .Append("  LEFT JOIN TIPOLICITACAOTCE TLTCE ON(TLTCE.cdTipoLicitacaoTCE = TL.cdTipoLicitacaoTCE")
            .Append("                                  AND TLTCE.cdPais = PF.cdPais")
            .Append("                                  AND TLTCE.cdUf = PF.cdUF)")
            ' This join goes through PC.FK_TIPO_FUNDAMENTACAO, so a process without a complement
            ' row also gets no legal basis.
            .Append("  LEFT JOIN TIPO_FUNDAMENTACAO ON TIPO_FUNDAMENTACAO.PKID = PC.FK_TIPO_FUNDAMENTACAO")
        End With
    End Sub
End Class
