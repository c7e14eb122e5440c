' Rebuilds two database views over empenho records in the movement database, each by dropping the
' old view and then sending a CREATE VIEW through supCreateRecordset. The first function assembles
' one wide SELECT in the shared global glbSQL. It joins Empenho to unit, supplier, expense,
' resource-source, value, item, retention and message sources, and adds two columns only when
' fugExisteCampoTabela finds them. The second view reads the first and keeps rows whose emission
' year is at or after the year of ParametrosMovimento.dtMovimento, so DATAVIEW_EMPENHO_COMPLETO
' must be created before it. Both functions return True only from the check on their CREATE call.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.modGeral
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Aplicacao.TabelasAplicationService
Imports SULibrary

Partial Public Module modQuery

    ''' <summary>
    ''' Drops and recreates DATAVIEW_EMPENHO_COMPLETO, one row per Empenho row for each match of its
    ''' left joins, with blanks or zeros substituted where a lookup finds nothing.
    ''' </summary>
    Private Function fun_DATAVIEW_Empenho_Completo() As Boolean

        Dim funRet As Boolean = False

        ' The DROP result is not checked, so when the view does not yet exist the function still
        ' goes on to the CREATE below.
        glbSQL = "DROP VIEW DATAVIEW_EMPENHO_COMPLETO"
        supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "CREATE VIEW DATAVIEW_EMPENHO_COMPLETO AS"
        glbSQL = glbSQL & " SELECT E.cdUnidadeGestora,          UG.dsUnidadeGestora,         E.dtAnoEmissao,              E.nrEmpenho,"
        glbSQL = glbSQL & "        E.dtEmissaoEmpenho,          E.idRecurso,                 E.nrLicitacao,               E.nrSolicitacao,"
        glbSQL = glbSQL & "        E.nrProcessoCompra,          E.idIncorporacaoPatrimonial, E.cdRestosProcessados,"
        ' When the unit's idFormaContabilizacao is 1, the creditor unit is taken from a scalar
        ' subquery over UnidadeGestora (form 1, institution type 1, code below 9000); SQL Server
        ' requires that subquery to yield at most one row, and it gives NULL when none match.
        glbSQL = glbSQL & "        CASE"
        glbSQL = glbSQL & "          WHEN UG.idFormaContabilizacao = 1 THEN"
        glbSQL = glbSQL & "            (SELECT UG2.cdUnidadeGestora "
        glbSQL = glbSQL & "             FROM UnidadeGestora UG2"
        glbSQL = glbSQL & "             WHERE UG2.idFormaContabilizacao = 1 "
        glbSQL = glbSQL & "               AND UG2.idTipoInstituicao = 1 "
        glbSQL = glbSQL & "               AND UG2.cdUnidadeGestora < 9000)"
        glbSQL = glbSQL & "          ELSE"
        glbSQL = glbSQL & "            UG.cdUnidadeGestora"
        glbSQL = glbSQL & "        END AS cdUnidadeGestoraCredor,"
        glbSQL = glbSQL & "        E.cdFornecedor AS cdCredor,"
        ' COALESCE turns a missing lookup into a single space for text or 0 for codes, so
        ' consumers of the view see blanks instead of NULLs for these columns.
        glbSQL = glbSQL & "        COALESCE(F.nmFornecedor, ' ') AS nmCredor,"
        glbSQL = glbSQL & "        E.cdUnidadeFinanceira,"
        glbSQL = glbSQL & "        COALESCE(UF.nmUnidadeFinanceira, ' ') AS nmUnidadeFinanceira,"
        glbSQL = glbSQL & "        COALESCE(CCE.cdCentroCusto, 0) AS cdCentroCusto,"
        glbSQL = glbSQL & "        COALESCE(CCE.daCentroCusto, ' ') AS daCentroCusto,"
        glbSQL = glbSQL & "        COALESCE(CCE.idCentroCusto, ' ') AS idCentroCusto,"
        glbSQL = glbSQL & "        E.cdObjetoDespesa,"
        glbSQL = glbSQL & "        COALESCE(OD.dsObjetoDespesa, ' ') AS dsObjetoDespesa,"
        glbSQL = glbSQL & "        DE.cdDespesa,                DE.dsDespesa,                DE.cdDespesaPrin,            DE.dsDespesaPrin,"
        glbSQL = glbSQL & "        DE.idTipoDotacao,            DE.cdFuncao,                 DE.cdFonteRecurso, DE.cdNaturezaDespesa,"
        glbSQL = glbSQL & "        COALESCE(FRD.dsFonteRecurso, ' ') AS dsFonteRecurso,"
        ' idTipoVinculoFonteRecurso is filled only for prefecture state 'PR' and emission year
        ' 2004; every other row gets 0 even when FRD has a value.
        glbSQL = glbSQL & "        CASE WHEN (P.sgUFPrefeitura = 'PR') AND (Year(E.dtEmissaoEmpenho) = 2004) THEN COALESCE(FRD.idTipoVinculo, 0) ELSE 0 END AS idTipoVinculoFonteRecurso,"
        glbSQL = glbSQL & "        DE.cdContraFonteRecurso,"
        glbSQL = glbSQL & "        COALESCE(CFRD.dsFonteRecurso, ' ') AS dsContraFonteRecurso,"
        ' With no dtVencimento, the emission date is returned instead, converted to VARCHAR.
        glbSQL = glbSQL & "        COALESCE(E.dtVencimento, CONVERT(VARCHAR, E.dtEmissaoEmpenho)) AS dtVencimento,              "
        glbSQL = glbSQL & "        E.cdTipoEmpenho,             TE.dsTipoEmpenho,            TR.cdTipoRecurso,            TR.dsTipoRecurso,"
        glbSQL = glbSQL & "        E.cdContaExercicioAPagar,    "
        glbSQL = glbSQL & "        COALESCE(CEAP.dsConta, ' ') AS dsContaExercicioAPagar,"
        glbSQL = glbSQL & "        ME.cdTipoMeta,               ME.dsTipoMeta,               ME.nrMeta,                  ME.nrTipoMeta,"
        glbSQL = glbSQL & "        ME.cdContabil,               ME.cdReduzido,               ME.dsConta,"
        glbSQL = glbSQL & "        COALESCE(LT.cdTipoLicitacao, 0) AS cdTipoLicitacao, "
        glbSQL = glbSQL & "        COALESCE(LT.dsTipoLicitacao, ' ') AS dsTipoLicitacao,"
        ' The TCE expense code and text are exposed only when the prefecture state is 'MG';
        ' elsewhere they are 0 and a space.
        glbSQL = glbSQL & "        CASE WHEN (P.sgUFPrefeitura = 'MG') THEN COALESCE(TG.cdGastosTCE, 0) ELSE 0 END AS cdGastosTCE,"
        glbSQL = glbSQL & "        CASE WHEN (P.sgUFPrefeitura = 'MG') THEN COALESCE(TG.dsGastosTCE, ' ') ELSE ' ' END AS dsGastosTCE,"
        ' Both dispensation columns read the same IEMD item row: for 'ES' with cdTipoLicitacao up
        ' to 4 the item quantity is used as a code (and its description looked up through MD),
        ' while outside 'ES' with type 3 or 4 the item's text is returned instead.
        glbSQL = glbSQL & "        CASE WHEN (P.sgUFPrefeitura = 'ES') AND (E.cdTipoLicitacao <= 4) THEN COALESCE(CONVERT(INTEGER, IEMD.qtItem), 0) ELSE 0 END AS cdMotivoDispensa, "
        glbSQL = glbSQL & "        CASE WHEN (P.sgUFPrefeitura = 'ES') AND (E.cdTipoLicitacao <= 4) THEN COALESCE(MD.dsMotivoDispensa, ' ') ELSE ' ' END AS dsMotivoDispensa, "
        glbSQL = glbSQL & "        CASE WHEN (P.sgUFPrefeitura <> 'ES') AND (E.cdTipoLicitacao IN (3, 4)) THEN COALESCE(IEMD.dsItem, ' ') ELSE ' ' END AS txtMotivoDispensa,"
        glbSQL = glbSQL & "        E.cdContaRecurso AS cdContaVinculada,"
        glbSQL = glbSQL & "        COALESCE(CV.dsConta, ' ') AS dsContaVinculada,"
        glbSQL = glbSQL & "        E.cdCatEmpenho, "
        glbSQL = glbSQL & "        CE.dsCatEmpenho,             "
        glbSQL = glbSQL & "        CE.dtAnoCriacao AS dtAnoCriacaoCatEmpenho,"
        ' The covenant code is replaced by FRC's covenant only when every condition holds.
        ' Example: state 'PR', emitted after 2006, institution type 2, form 2, E.cdConvenio 0 and
        ' FRC.cdConvenio '15' gives cdConvenio 15, while cdConvenioNaEmissao keeps 0.
        glbSQL = glbSQL & "        CASE"
        glbSQL = glbSQL & "          WHEN (P.sgUFPrefeitura = 'PR') "
        glbSQL = glbSQL & "           AND (Year(E.dtEmissaoEmpenho) > 2006) "
        glbSQL = glbSQL & "           AND ((E.cdConvenio > 0) OR ((UG.idTipoInstituicao <> 1) AND (E.cdConvenio = 0))) "
        glbSQL = glbSQL & "           AND (FRC.cdConvenio IS NOT NULL) "
        glbSQL = glbSQL & "           AND (CONVERT(INTEGER, FRC.cdConvenio) > 0) "
        glbSQL = glbSQL & "           AND (UG.idTipoInstituicao <> 1) "
        glbSQL = glbSQL & "           AND (UG.idFormaContabilizacao = 2) THEN CONVERT(INTEGER, FRC.cdConvenio)"
        glbSQL = glbSQL & "          ELSE E.cdConvenio"
        glbSQL = glbSQL & "        END AS cdConvenio,"
        glbSQL = glbSQL & "        E.cdConvenio AS cdConvenioNaEmissao,"
        glbSQL = glbSQL & "        E.dtConvenio,                E.nrContrato,                E.nrContratoSuperior,        E.dtAnoContrato,"
        glbSQL = glbSQL & "        E.cdAplicacao,"
        glbSQL = glbSQL & "        COALESCE(A.nmAplicacao, ' ') AS nmAplicacao,              "
        glbSQL = glbSQL & "        COALESCE(DE.cdAplicacao, 0) AS cdAplicacaoDespesa,"
        glbSQL = glbSQL & "        E.nrMatricObraINSS,          "
        glbSQL = glbSQL & "        E.cdServicoMANAD, "
        glbSQL = glbSQL & "        COALESCE(E.cdTCE, 0) AS cdCaractPeculiar, "
        glbSQL = glbSQL & "        COALESCE(CP.dsCaractPeculiar, ' ') AS dsCaractPeculiar,"
        glbSQL = glbSQL & "        VE.vlEmpenhado,              VE.vlLiquidado,              VE.vlAnulado,                VE.vlPago,"
        glbSQL = glbSQL & "        VE.vlDesconto,               VE.vlSaldoDotacao,"
        ' vlLiquidadoSubemp and vlPagoSubemp sum only sub-empenho rows (sequence above 0), whereas
        ' VE supplies the row with sequence 0; with no sub-empenhos each sum is 0 rather than
        ' NULL.
        glbSQL = glbSQL & "        (SELECT COALESCE(SUM(vlLiquidado), 0)"
        glbSQL = glbSQL & "         FROM ValoresEmpenho VEL "
        glbSQL = glbSQL & "         WHERE (E.cdUnidadeGestora = VEL.cdUnidadeGestora)"
        glbSQL = glbSQL & "           AND (E.dtAnoEmissao = VEL.dtAnoEmissao)"
        glbSQL = glbSQL & "           AND (E.nrEmpenho = VEL.nrEmpenho)"
        glbSQL = glbSQL & "           AND (VEL.NrSequenciaSubempenho > 0)"
        glbSQL = glbSQL & "        ) AS vlLiquidadoSubemp,"
        glbSQL = glbSQL & "        (SELECT COALESCE(SUM(vlPago), 0)"
        glbSQL = glbSQL & "         FROM ValoresEmpenho VEL "
        glbSQL = glbSQL & "         WHERE (E.cdUnidadeGestora = VEL.cdUnidadeGestora)"
        glbSQL = glbSQL & "           AND (E.dtAnoEmissao = VEL.dtAnoEmissao)"
        glbSQL = glbSQL & "           AND (E.nrEmpenho = VEL.nrEmpenho)"
        glbSQL = glbSQL & "           AND (VEL.NrSequenciaSubempenho > 0)"
        glbSQL = glbSQL & "        ) AS vlPagoSubemp,"
        ' vlRetencao comes from the pre-aggregated RE derived table, so it is 0 when the empenho
        ' has no retentions.
        glbSQL = glbSQL & "        COALESCE(RE.vlRetencao, 0) AS vlRetencao,"
        glbSQL = glbSQL & "        VE.dtPrestacaoContas,        "
        glbSQL = glbSQL & "        VE.nrProcessoRecursosAntecipados,"
        ' 'S' requires ParametrosMovimento.idPlanoContasAudesp = 2, emission in 2010 or later, a
        ' contract year and a non-blank contract number, plus at least one Movimento of type 443
        ' or 440 with idEmpenho 1 for this empenho; anything else gives 'N'.
        glbSQL = glbSQL & "        CASE "
        glbSQL = glbSQL & "          WHEN EXISTS(SELECT *"
        glbSQL = glbSQL & "                      FROM Movimento M"
        glbSQL = glbSQL & "                      WHERE (PM.idPlanoContasAudesp = 2)"
        glbSQL = glbSQL & "                        AND (Year(E.dtEmissaoEmpenho) >= 2010)"
        glbSQL = glbSQL & "                        AND (E.dtAnoContrato IS NOT NULL)"
        glbSQL = glbSQL & "                        AND (E.nrContrato <> ' ')"
        glbSQL = glbSQL & "                        AND (E.cdUnidadeGestora = M.cdUnidadeGestora)"
        glbSQL = glbSQL & "                        AND (E.dtAnoEmissao = M.dtAnoEmissao)"
        glbSQL = glbSQL & "                        AND (E.nrEmpenho = M.nrEmpenho)"
        glbSQL = glbSQL & "                        AND (M.idEmpenho = 1)"
        glbSQL = glbSQL & "                        AND (M.cdTipoMovimento IN (443,440))"
        glbSQL = glbSQL & "                      ) "
        glbSQL = glbSQL & "          THEN 'S'"
        glbSQL = glbSQL & "          ELSE 'N'"
        glbSQL = glbSQL & "        END idContratoContabilizado,"
        ' 'S' when MovimentoIntegracaoPedidoLC holds at least one row for this empenho with
        ' idAtualizacao 1 and idTipoLancamento 1.
        glbSQL = glbSQL & "        CASE WHEN EXISTS(SELECT * "
        glbSQL = glbSQL & "                         FROM MovimentoIntegracaoPedidoLC MLC"
        glbSQL = glbSQL & "                         WHERE (E.cdUnidadeGestora = MLC.cdUnidadeGestora)"
        glbSQL = glbSQL & "                           AND (E.dtAnoEmissao = MLC.dtAnoEmpenho)"
        glbSQL = glbSQL & "                           AND (E.nrEmpenho = MLC.nrEmpenho)"
        glbSQL = glbSQL & "                           AND (MLC.idAtualizacao = 1)"
        glbSQL = glbSQL & "                           AND (MLC.idTipoLancamento = 1))"
        glbSQL = glbSQL & "          THEN 'S'"
        glbSQL = glbSQL & "          ELSE 'N'"
        glbSQL = glbSQL & "        END AS idIntegracaoLC,"
        glbSQL = glbSQL & "        E.cdTipoDespesaFUNDEB,"
        glbSQL = glbSQL & "        COALESCE(TDF.idxTipoDespesaFUNDEB, 0) AS idxTipoDespesaFUNDEB,"
        glbSQL = glbSQL & "        COALESCE(TDF.dsTipoDespesaFUNDEB, ' ') AS dsTipoDespesaFUNDEB,"
        glbSQL = glbSQL & "        E.dtMesCompetenciaDespesa,   E.dtAnoCompetenciaDespesa,   E.idIntervencaoObra,         E.idRateioAdiantamento,      "
        glbSQL = glbSQL & "        E.cdBemObrigacao,            E.idRestabelecimento,        E.nrSubvencaoSocial,         E.dtAnoSubvencaoSocial,      "
        glbSQL = glbSQL & "        COALESCE(LE.dsItem, ' ') AS dsLocalEntrega,"
        glbSQL = glbSQL & "        MEE.nrSequenciaEmissao,      MEE.nrNotaReservaSaldo,      RS.dtReservaSaldo,"
        glbSQL = glbSQL & "        MSGE.dsMensagem1,            MSGE.dsMensagem2,            MSGE.dsMensagem3,            MSGE.dsMensagem4,"
        glbSQL = glbSQL & "        E.nrEmpenhoComplementado,    E.dtHomologacao,"
        glbSQL = glbSQL & "        DE.cdOrgao AS cdOrgaoOrcamentario,"
        glbSQL = glbSQL & "        DE.cdUnidade AS cdUnidadeOrcamentario,"
        glbSQL = glbSQL & "        DE.cdFuncao AS cdFuncaoOrcamentario,"
        glbSQL = glbSQL & "        DE.cdProgramaTrabalho AS cdProgramaTrabalhoOrcamentario,"
        glbSQL = glbSQL & "        DE.cdSubPrograma AS cdSubProgramaOrcamentario,"
        glbSQL = glbSQL & "        DE.cdProjetoAtividade AS cdProjetoAtividadeOrcamentario,"
        glbSQL = glbSQL & "        E.cdOrgaoRestos,             E.cdUnidadeRestos,"
        glbSQL = glbSQL & "        E.cdFuncaoRestos,            E.cdProgramaRestos,          E.cdSubProgramaRestos,       E.cdProjetoAtividadeRestos,"
        glbSQL = glbSQL & "        E.idNaturezaDespesaRestos,         E.idPortaria42Restos,        E.dtAnoLicitacao,            E.cdCatEconomicaAtual,"
        glbSQL = glbSQL & "        E.nrCNDINSS,                 E.nrFGTS,                    E.cdDepartamentoRestos,      "
        glbSQL = glbSQL & "        E.idOperacao,                E.idGastosEducacao,          E.idDispFinanceira,          E.nrConvenioSuperior,"
        glbSQL = glbSQL & "        E.idGastosSaude,             E.idPrecatorio,              E.inOrigemPrecatorio,        E.nrPrecatorio,"
        glbSQL = glbSQL & "        E.nrAcao,                    E.dtAnoProcessoCompra"
        ' The column list before this point ends without a trailing comma, so each optional column
        ' is appended with a leading comma; the view therefore has these columns only in databases
        ' whose Empenho or DESPESA table already has them.
        If fugExisteCampoTabela("idObrigacaoReconhecida", "Empenho", enuBancoFinanceira.Movimento) Then
            glbSQL = glbSQL & ", E.idObrigacaoReconhecida"
        End If
        If fugExisteCampoTabela("ID_COMPLEMENTO_FONTE", "DESPESA", enuBancoFinanceira.Movimento) Then
            glbSQL = glbSQL & ", DE.ID_COMPLEMENTO_FONTE"
        End If
        ' Every source is a LEFT JOIN, so an empenho with no match in any lookup still appears; a
        ' source that matches more than once for one empenho repeats that empenho's row.
        glbSQL = glbSQL & " FROM Empenho E"
        glbSQL = glbSQL & " LEFT JOIN UnidadeGestora UG ON (E.cdUnidadeGestora = UG.cdUnidadeGestora)"
        ' P and PM are joined on 1 = 1, which pairs each empenho with every row of both parameter
        ' tables. If either table held two rows, each empenho would appear twice, and if either
        ' held none, its columns would be NULL.
        glbSQL = glbSQL & " LEFT JOIN " & glbPrefixoSql & "cpc.dbo.Parametros P ON (1 = 1)"
        glbSQL = glbSQL & " LEFT JOIN ParametrosMovimento PM ON (1 = 1)"
        glbSQL = glbSQL & " LEFT JOIN UnidadeFinanceira UF ON (E.cdUnidadeFinanceira = UF.cdUnidadeFinanceira)"
        ' The supplier is matched within the same unit chosen for cdUnidadeGestoraCredor, so
        ' nmCredor is looked up under the creditor unit rather than always under the issuing unit.
        glbSQL = glbSQL & " LEFT JOIN QueryFornecedor F ON (E.cdFornecedor = F.cdFornecedor)"
        glbSQL = glbSQL & "                            AND (F.cdUnidadeGestora = CASE"
        glbSQL = glbSQL & "                                                        WHEN UG.idFormaContabilizacao = 1 THEN"
        glbSQL = glbSQL & "                                                          (SELECT UG2.cdUnidadeGestora "
        glbSQL = glbSQL & "                                                           FROM UnidadeGestora UG2"
        glbSQL = glbSQL & "                                                           WHERE UG2.idFormaContabilizacao = 1 "
        glbSQL = glbSQL & "                                                             AND UG2.idTipoInstituicao = 1"
        glbSQL = glbSQL & "                                                             AND UG2.cdUnidadeGestora < 9000)"
        glbSQL = glbSQL & "                                                        ELSE"
        glbSQL = glbSQL & "                                                          UG.cdUnidadeGestora"
        glbSQL = glbSQL & "                                                      END)"
        ' Only the last three characters of E.cdFonteRecurso are compared; for example a value
        ' 12345 is matched on '345'.
        glbSQL = glbSQL & " LEFT JOIN QueryFonteRecurso FRC ON (RIGHT(E.cdFonteRecurso, 3) = FRC.cdFonteRecurso)"
        glbSQL = glbSQL & " LEFT JOIN QueryTipoEmpenho TE ON (E.cdTipoEmpenho = TE.cdTipoEmpenho)"
        glbSQL = glbSQL & " LEFT JOIN DATAVIEW_TIPO_LICITACAO LT ON (E.cdTipoLicitacao = LT.cdTipoLicitacao)"
        ' A zero cdContaRecurso picks resource type 1 and a positive one picks type 2, so each
        ' empenho matches one TR row; a negative value matches none and leaves TR columns NULL.
        glbSQL = glbSQL & " LEFT JOIN DATAVIEW_TIPO_RECURSO TR ON ((E.cdContaRecurso = 0) AND (TR.cdTipoRecurso = 1))"
        glbSQL = glbSQL & "                               OR ((E.cdContaRecurso > 0) AND (TR.cdTipoRecurso = 2))"
        glbSQL = glbSQL & " LEFT JOIN DATAVIEW_TIPO_GASTO_TCE TG ON (E.idEducacao = TG.cdGastosTCE)"
        ' IEMD is the item row with sequence 200000, sub-empenho 0, idEmpenho 1 and idItem 9 that
        ' feeds the dispensation columns; LE below uses the same filters with sequence 0 for the
        ' delivery place.
        glbSQL = glbSQL & " LEFT JOIN ItensEmpenho IEMD ON (E.cdUnidadeGestora = IEMD.cdUnidadeGestora) "
        glbSQL = glbSQL & "                            AND (E.dtAnoEmissao = IEMD.dtAnoEmissao)"
        glbSQL = glbSQL & "                            AND (E.nrEmpenho = IEMD.nrEmpenho)"
        glbSQL = glbSQL & "                            AND (IEMD.nrSequenciaSubempenho = 0)"
        glbSQL = glbSQL & "                            AND (IEMD.nrSequenciaItens = " & 200000 & ")"
        glbSQL = glbSQL & "                            AND (IEMD.idEmpenho = 1)"
        glbSQL = glbSQL & "                            AND (IEMD.idItem = 9)"
        ' The item quantity is converted to INTEGER to serve as the dispensation code, matching
        ' cdMotivoDispensa in the select list.
        glbSQL = glbSQL & " LEFT JOIN DATAVIEW_MOTIVO_DISPENSA MD ON (CONVERT(INTEGER, IEMD.qtItem) = MD.cdMotivoDispensa)"
        glbSQL = glbSQL & " LEFT JOIN DATAVIEW_CATEGORIA_EMPENHO CE ON (E.cdCatEmpenho = CE.cdCatEmpenho)"
        glbSQL = glbSQL & " LEFT JOIN DATAVIEW_CONTA_CONTABIL CV ON (E.cdContaRecurso = CV.cdContaContabil)"
        glbSQL = glbSQL & " LEFT JOIN DATAVIEW_CONTA_CONTABIL CEAP ON (E.cdUnidadeGestora = CEAP.cdUnidadeGestora)"
        glbSQL = glbSQL & "                                  AND (E.cdContaExercicioAPagar = CEAP.cdContaContabil)"
        glbSQL = glbSQL & " LEFT JOIN DATAVIEW_META_EMPENHO ME ON (E.cdUnidadeGestora = ME.cdUnidadeGestora)"
        glbSQL = glbSQL & "                              AND (E.dtAnoEmissao = ME.dtAnoEmissao)"
        glbSQL = glbSQL & "                              AND (E.nrEmpenho = ME.nrEmpenho)"
        glbSQL = glbSQL & " LEFT JOIN CodigoAplicacao A ON (E.cdAplicacao = A.cdAplicacao)"
        glbSQL = glbSQL & " LEFT JOIN DATAVIEW_CARACT_PECULIAR CP ON (E.cdTCE = CP.cdCaractPeculiar)"
        ' VE is restricted to the empenho's own row (sub-empenho sequence 0); the values of
        ' sub-empenhos are summed separately in the select list.
        glbSQL = glbSQL & " LEFT JOIN ValoresEmpenho VE ON (E.cdUnidadeGestora = VE.cdUnidadeGestora)"
        glbSQL = glbSQL & "                            AND (E.dtAnoEmissao = VE.dtAnoEmissao)"
        glbSQL = glbSQL & "                            AND (E.nrEmpenho = VE.nrEmpenho)"
        glbSQL = glbSQL & "                            AND (VE.NrSequenciaSubempenho = 0)"
        ' Only FUNDEB rows with a non-zero type are joined, and TDF is reached through TDFE's
        ' index, so without such a row both idx and description fall back to 0 and a space.
        glbSQL = glbSQL & " LEFT JOIN DATAVIEW_TIPO_DESPESA_FUNDEB_EMPENHO TDFE ON (E.cdUnidadeGestora = TDFE.cdUnidadeGestora)"
        glbSQL = glbSQL & "                                             AND (E.dtAnoEmissao = TDFE.dtAnoEmissao)"
        glbSQL = glbSQL & "                                             AND (E.nrEmpenho = TDFE.nrEmpenho)"
        glbSQL = glbSQL & "                                             AND (TDFE.cdTipoDespesaFUNDEB <> 0)"
        glbSQL = glbSQL & " LEFT JOIN DATAVIEW_TIPO_DESPESA_FUNDEB TDF ON (TDFE.idxTipoDespesaFUNDEB = TDF.idxTipoDespesaFUNDEB)"
        glbSQL = glbSQL & " LEFT JOIN DATAVIEW_DESPESA_EMPENHO DE ON (E.cdUnidadeGestora = DE.cdUnidadeGestora)"
        glbSQL = glbSQL & "                                 AND (E.dtAnoEmissao = DE.dtAnoEmissao)"
        glbSQL = glbSQL & "                                 AND (E.nrEmpenho = DE.nrEmpenho)"
        ' A zero source or counter-source code is kept from matching any row, so such expenses
        ' show a space as description.
        glbSQL = glbSQL & " LEFT JOIN QueryFonteRecurso FRD ON (DE.cdFonteRecurso <> 0) AND (DE.cdFonteRecurso = FRD.cdFonteRecurso)"
        glbSQL = glbSQL & " LEFT JOIN QueryFonteRecurso CFRD ON (DE.cdContraFonteRecurso <> 0) AND (DE.cdContraFonteRecurso = CFRD.cdFonteRecurso)"
        glbSQL = glbSQL & " LEFT JOIN DATAVIEW_CENTRO_CUSTO_EMPENHO CCE ON (E.cdUnidadeGestora = CCE.cdUnidadeGestora)"
        glbSQL = glbSQL & "                                      AND (E.dtAnoEmissao = CCE.dtAnoEmissao)"
        glbSQL = glbSQL & "                                      AND (E.nrEmpenho = CCE.nrEmpenho)"
        glbSQL = glbSQL & " LEFT JOIN QueryObjetoDespesa OD ON (E.cdObjetoDespesa = OD.cdObjetoDespesa)"
        glbSQL = glbSQL & " LEFT JOIN ItensEmpenho LE ON (E.cdUnidadeGestora = LE.cdUnidadeGestora)"
        glbSQL = glbSQL & "                          AND (E.dtAnoEmissao = LE.dtAnoEmissao)"
        glbSQL = glbSQL & "                          AND (E.nrEmpenho = LE.nrEmpenho)"
        glbSQL = glbSQL & "                          AND (LE.nrSequenciaSubempenho = 0)"
        glbSQL = glbSQL & "                          AND (LE.nrSequenciaItens = 0)"
        glbSQL = glbSQL & "                          AND (LE.idEmpenho = 1)"
        glbSQL = glbSQL & "                          AND (LE.idItem = 9)"
        glbSQL = glbSQL & " LEFT JOIN DATAVIEW_MOVIMENTO_EMISSAO_EMPENHO MEE ON (E.cdUnidadeGestora = MEE.cdUnidadeGestora)"
        glbSQL = glbSQL & "                                           AND (E.dtAnoEmissao = MEE.dtAnoEmissao)"
        glbSQL = glbSQL & "                                           AND (E.nrEmpenho = MEE.nrEmpenho)"
        ' The reserve date is found through MEE's note number, so it is NULL whenever MEE has no
        ' row for the empenho.
        glbSQL = glbSQL & " LEFT JOIN ReservaSaldo RS ON (E.cdUnidadeGestora = RS.cdUnidadeGestora)"
        glbSQL = glbSQL & "                          AND (MEE.nrNotaReservaSaldo = RS.nrNotaReservaSaldo)"
        glbSQL = glbSQL & " LEFT JOIN DATAVIEW_MENSAGEM_EMPENHO MSGE ON (E.cdUnidadeGestora = MSGE.cdUnidadeGestora)"
        glbSQL = glbSQL & "                                    AND (E.dtAnoEmissao = MSGE.dtAnoEmissao)"
        glbSQL = glbSQL & "                                    AND (E.nrEmpenho = MSGE.nrEmpenho)"
        ' Retentions are summed per empenho before joining, which keeps the join at one row per
        ' empenho no matter how many retentions exist.
        glbSQL = glbSQL & " LEFT JOIN (SELECT cdUnidadeGestora, dtAnoEmissao, nrEmpenho, SUM(vlRetencao) AS vlRetencao"
        glbSQL = glbSQL & "            FROM DATAVIEW_RETENCOES_EMPENHO"
        glbSQL = glbSQL & "            GROUP BY cdUnidadeGestora, dtAnoEmissao, nrEmpenho) RE ON (E.cdUnidadeGestora = RE.cdUnidadeGestora)"
        glbSQL = glbSQL & "                                                                  AND (E.dtAnoEmissao = RE.dtAnoEmissao)"
        glbSQL = glbSQL & "                                                                  AND (E.nrEmpenho = RE.nrEmpenho)"

        ' funRet becomes True only when Not applied to the result of this call compares equal to
        ' zero; otherwise the initial False is returned. This call passes 0 where the DROP passed
        ' 128.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snapShot, glbPlataforma)) = 0 Then funRet = True

        Return funRet

    End Function

    ''' <summary>
    ''' Drops and recreates DATAVIEW_EMPENHO_ORCAMENTARIO_COMPLETO as the rows of
    ''' DATAVIEW_EMPENHO_COMPLETO from the movement year onward, so that view must already exist
    ''' when this runs.
    ''' </summary>
    Private Function fun_DATAVIEW_Empenho_Orcamentario_Completo() As Boolean

        Dim funRet As Boolean = False

        ' As in the full view, the DROP result is ignored so that a first build still reaches the
        ' CREATE.
        glbSQL = "DROP VIEW DATAVIEW_EMPENHO_ORCAMENTARIO_COMPLETO"
        supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "CREATE VIEW DATAVIEW_EMPENHO_ORCAMENTARIO_COMPLETO AS"
        ' SQL Server fixes the column list of SELECT * when the view is created, so after the full
        ' view gains or loses columns (such as the optional ones) this view must be recreated too.
        glbSQL = glbSQL & " SELECT E.*"
        glbSQL = glbSQL & " FROM DATAVIEW_EMPENHO_COMPLETO E"
        glbSQL = glbSQL & " LEFT JOIN ParametrosMovimento PM on (1 = 1)"
        ' With a movement date in year Y, only empenhos issued in Y or later remain. An empty
        ' ParametrosMovimento makes Year(PM.dtMovimento) NULL, the comparison is never true, and
        ' the view returns no rows.
        glbSQL = glbSQL & " WHERE (dtAnoEmissao >= Year(PM.dtMovimento))"

        ' Same success check as the full view: True only when Not of the CREATE call's result
        ' equals zero, False otherwise.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snapShot, glbPlataforma)) = 0 Then funRet = True

        Return funRet

    End Function

End Module
