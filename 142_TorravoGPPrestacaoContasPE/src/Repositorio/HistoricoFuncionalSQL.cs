/*
 * Holds SQL Server query templates that list, per employment contract, the functional events of a
 * reporting period: admission, dismissal, retirement, reinstatement, death, secondment, leave and
 * month-to-month changes of grade, salary band, social security regime, work regime and workplace.
 * The templates share numbered placeholders: {0} is placed unquoted as cdEmpresa, {1} is the
 * database name put before .dbo, {2} and {3} sit inside quotes as date literals, and {4} onward
 * carry per-query codes or expressions. Every template joins, per contract and competence, only
 * the payroll header with the highest tpRegistro. The class itself neither quotes nor escapes the
 * values placed into these slots.
 */
namespace Torravo.GP.PrestacaoContas.PE.Repositorio
{
    /// <summary>
    /// A static class of const strings with no state and no methods. Because they are const, their
    /// text is compiled into every assembly that references them, so callers must be rebuilt after
    /// an edit. In each query, TipoVinculo and cdTipoVinculo carry the same mapped bond type and
    /// fall back to -1 when unmapped. The date literals '12/31/2099' and '12/31/2999' are month
    /// first, so they parse only under a month-day-year date setting. BETWEEN includes both ends,
    /// so an event dated exactly {2} or {3} is listed.
    /// </summary>
    public static class HistoricoFuncionalSQL
    {
        /// <summary>
        /// Admission. Every contract that has a payroll header for competence {2} is returned. The
        /// query has no WHERE clause, so it filters on neither dtAdmissao nor the period end, and
        /// {3} does not appear. Bond type, social security regime and work regime come from
        /// VINCULOEMPREGATICIO through the SOLLERIO_* mapping tables. A missing mapping gives -1 for
        /// the bond type and 0 for the regimes. The OUTER APPLY picks one legal act of type 1 per
        /// contract: the latest DtInicioValidade, and on a tie the highest SqMovimento. When the
        /// contract has none, TipoAtoPessoal and TipoMovimentacao come out as 0 and the row is
        /// still returned. HISTORICOCEDENCIA rows with inCedido = 1 are LEFT JOINed, so a contract
        /// with several such rows comes out once per row, and OrigemUG is looked up through the
        /// matching dtInicio in SOLLERIO_HistoricoCedencia. {4} fills TipoMovimento.
        /// </summary>
        public const string SQL_Admitido = @"SELECT {0} AS cdEmpresa,
                                                    P.cdPessoa AS cdPessoa,
                                                    P.nrCPF AS CPFServidor,
                                                    F.cdMatricula AS cdMatricula, 
                                                    F.sqContrato, 
                                                    F.dtAdmissao AS DataAdmissao, 
							                        F.inSituacaoFuncional,
                                                    F.dtAdmissao AS DataMovimentacao,
                                                    FFH.cdCargo AS CodigoCargo, 
                                                    FFH.cdLocalTrabalho AS Lotacao,
                                                    COALESCE(TVGP.cdTipoVinculo, -1) AS TipoVinculo,
                                                    COALESCE(TVGP.cdTipoVinculo, -1) AS cdTipoVinculo,
                                                    COALESCE(TRPGP.cdTipoRegimePrevidencia, 0) AS RegimePrevidenciario,
                                                    COALESCE(TRTGP.cdTipoRegimeTrabalho, 0) AS RegimeTrabalho,
                                                    COALESCE(APGP.cdAtoPessoal, 0) AS TipoAtoPessoal,
                                                    COALESCE(AP.cdTipoMovimentoAto, 0) AS TipoMovimentacao,
                                                    {4} AS TipoMovimento,
                                                    THC.cdUnidadeGestora AS OrigemUG,
                                                    HC.cdMatriculaEntidade,
                                                    HC.sqContratoEntidade,
                                                    FFH.cdEstruturaSalarial,
                                                    FFH.cdGrupoFaixaSalarial,
                                                    FFH.nrSequenciaFaixa,
                                                    FFH.nrNivelCargo

                                               FROM {1}.dbo.FUNCIONARIO F
                                              INNER JOIN {1}.dbo.PESSOA P ON P.cdPessoa = F.cdPessoa
                                              INNER JOIN {1}.dbo.FICHAFINANCEIRAHEADER FFH ON FFH.cdMatricula = F.cdMatricula
                                                                                          AND FFH.sqContrato = F.sqContrato
                                                                                          AND FFH.dtCompetencia = '{2}'
                                                                                          AND FFH.tpRegistro = (SELECT MAX(tpRegistro)
                                                                                                                  FROM {1}.dbo.FICHAFINANCEIRAHEADER FFH1
                                                                                                                 WHERE FFH1.cdMatricula = FFH.cdMatricula
                                                                                                                   AND FFH1.sqContrato = FFH.sqContrato
                                                                                                                   AND FFH1.dtCompetencia = FFH.dtCompetencia) 
                                               LEFT JOIN {1}.dbo.VINCULOEMPREGATICIO VE ON VE.CdvinculoEmpregaticio = FFH.CdvinculoEmpregaticio
                                               LEFT JOIN {1}.dbo.SOLLERIO_TipoVinculoGP TVGP ON TVGP.cdTipoCargoGP = VE.CdvinculoEmpregaticio
                                               LEFT JOIN {1}.dbo.SOLLERIO_TipoRegimePrevidencia_GP TRPGP ON TRPGP.cdTipoRegimePrevidenciaGP = VE.tpINSS
                                               LEFT JOIN {1}.dbo.SOLLERIO_TipoRegimeTrabalho_GP TRTGP ON TRTGP.cdTipoRegimeTrabalhoGP = VE.CdvinculoEmpregaticio
                                              OUTER APPLY ( SELECT TOP 1 MAL.cdAtoPessoal
                                                              FROM {1}.dbo.MOVIMENTOATOLEGAL MAL
                                                             WHERE MAL.cdMatricula = F.cdMatricula
                                                               AND MAL.SqContrato = F.SqContrato
                                                               AND MAL.cdTipoMovimentoAto = 1 --Admissao
                                                             ORDER BY MAL.DtInicioValidade DESC, MAL.SqMovimento DESC) MAL
                                              LEFT JOIN {1}.dbo.SOLLERIO_AtoPessoal_GP APGP ON APGP.cdAtoPessoalGP = MAL.cdAtoPessoal
                                              LEFT JOIN {1}.dbo.SOLLERIO_AtoPessoal AP ON AP.cdAtoPessoal = APGP.cdAtoPessoal
                                              LEFT JOIN {1}.dbo.HISTORICOCEDENCIA HC ON HC.cdMatricula = F.cdMatricula
	                                                                                AND HC.sqContrato = F.SqContrato
                                                                                AND HC.inCedido = 1
                                              LEFT JOIN {1}.dbo.SOLLERIO_HistoricoCedencia THC ON THC.cdMatricula = F.cdMatricula
	                                                                                      AND THC.sqContrato = F.SqContrato
                                                                                          AND THC.dtInicio = HC.dtInicio";

        /// <summary>
        /// Dismissal: lists contracts whose dtRescisao falls in [{2}, {3}], and it becomes
        /// DataMovimentacao. A NULL dtRescisao fails BETWEEN, so the contract is dropped. Retired
        /// contracts (non-NULL dtAposentadoria) are excluded. A person with a death date on or
        /// before {3} is excluded too, while a missing death date counts as '12/31/2099' and
        /// passes. The bond type is mapped straight from the header's CdvinculoEmpregaticio,
        /// without VINCULOEMPREGATICIO, and no regimes or Lotacao are selected. The act is the
        /// latest of type 2, by DtInicioValidade then SqMovimento, and is 0 when there is none. The
        /// header must be for competence {2}.
        /// </summary>
        public const string SQL_Demitido = @"SELECT {0} AS cdEmpresa,
                                                    P.cdPessoa AS cdPessoa,
                                                    P.nrCPF AS CPFServidor,
                                                    F.cdMatricula AS cdMatricula, 
                                                    F.sqContrato, 
                                                    F.dtAdmissao AS DataAdmissao, 
							                        F.inSituacaoFuncional,
                                                    F.dtRescisao AS DataMovimentacao,
                                                    FFH.cdCargo AS CodigoCargo, 
                                                    COALESCE(TVGP.cdTipoVinculo, -1) AS TipoVinculo,
                                                    COALESCE(TVGP.cdTipoVinculo, -1) AS cdTipoVinculo,
                                                    COALESCE(APGP.cdAtoPessoal, 0) AS TipoAtoPessoal,
                                                    COALESCE(AP.cdTipoMovimentoAto, 0) AS TipoMovimentacao,
                                                    {4} AS TipoMovimento,
                                                    FFH.cdEstruturaSalarial,
                                                    FFH.cdGrupoFaixaSalarial,
                                                    FFH.nrSequenciaFaixa,
                                                    FFH.nrNivelCargo

                                               FROM {1}.dbo.FUNCIONARIO F
                                              INNER JOIN {1}.dbo.PESSOA P ON P.cdPessoa = F.cdPessoa
                                              INNER JOIN {1}.dbo.FICHAFINANCEIRAHEADER FFH ON FFH.cdMatricula = F.cdMatricula
                                                                                          AND FFH.sqContrato = F.sqContrato
                                                                                          AND FFH.dtCompetencia = '{2}'
                                                                                          AND FFH.tpRegistro = (SELECT MAX(tpRegistro)
                                                                                                                  FROM {1}.dbo.FICHAFINANCEIRAHEADER FFH1
                                                                                                                 WHERE FFH1.cdMatricula = FFH.cdMatricula
                                                                                                                   AND FFH1.sqContrato = FFH.sqContrato
                                                                                                                   AND FFH1.dtCompetencia = FFH.dtCompetencia) 
                                               LEFT JOIN {1}.dbo.SOLLERIO_TipoVinculoGP TVGP ON TVGP.cdTipoCargoGP = FFH.CdvinculoEmpregaticio
                                              OUTER APPLY ( SELECT TOP 1 MAL.cdAtoPessoal
                                                              FROM {1}.dbo.MOVIMENTOATOLEGAL MAL
                                                             WHERE MAL.cdMatricula = F.cdMatricula
                                                               AND MAL.SqContrato = F.SqContrato
                                                               AND MAL.cdTipoMovimentoAto = 2 --Demissão
                                                             ORDER BY MAL.DtInicioValidade DESC, MAL.SqMovimento DESC) MAL
                                              LEFT JOIN {1}.dbo.SOLLERIO_AtoPessoal_GP APGP ON APGP.cdAtoPessoalGP = MAL.cdAtoPessoal
                                              LEFT JOIN {1}.dbo.SOLLERIO_AtoPessoal AP ON AP.cdAtoPessoal = APGP.cdAtoPessoal
                                             WHERE F.dtAposentadoria IS NULL
						                       AND COALESCE(P.dtObito, '12/31/2099') > '{3}'
                                               AND F.dtRescisao BETWEEN '{2}' AND '{3}'";

        /// <summary>
        /// Retirement: contracts whose dtAposentadoria falls in [{2}, {3}]. A NULL date is replaced
        /// by '12/31/2999' so that it stays outside any period ending before that date.
        /// MotivoInativacao maps F.CdTipoaposentadoria through SOLLERIO_TipoInativacao_GP and is 0 when
        /// unmapped. The act is the latest of type 4, and 0 when there is none. Only contracts with
        /// a header for competence {2} are listed.
        /// </summary>
        public const string SQL_Aposentado = @"SELECT {0} AS cdEmpresa, 
                                                      P.cdPessoa AS cdPessoa,
                                                      P.nrCPF AS CPFServidor,
                                                      F.cdMatricula AS cdMatricula, 
                                                      F.sqContrato, 
                                                      F.dtAdmissao AS DataAdmissao, 
							                          F.inSituacaoFuncional,
                                                      F.dtAposentadoria AS DataMovimentacao,
                                                      FFH.cdCargo AS CodigoCargo, 
                                                      FFH.cdLocalTrabalho AS Lotacao,
                                                      COALESCE(TVGP.cdTipoVinculo, -1) AS TipoVinculo,
                                                      COALESCE(TVGP.cdTipoVinculo, -1) AS cdTipoVinculo,
                                                      COALESCE(TIGP.cdTipoInativacao, 0) AS MotivoInativacao,
                                                      COALESCE(APGP.cdAtoPessoal, 0) AS TipoAtoPessoal,
                                                      COALESCE(AP.cdTipoMovimentoAto, 0) AS TipoMovimentacao,
                                                      {4} AS TipoMovimento,
                                                      FFH.cdEstruturaSalarial,
                                                      FFH.cdGrupoFaixaSalarial,
                                                      FFH.nrSequenciaFaixa,
                                                      FFH.nrNivelCargo

                                                 FROM {1}.dbo.FUNCIONARIO F
                                                INNER JOIN {1}.dbo.PESSOA P ON P.cdPessoa = F.cdPessoa
                                                INNER JOIN {1}.dbo.FICHAFINANCEIRAHEADER FFH ON FFH.cdMatricula = F.cdMatricula
                                                                                            AND FFH.sqContrato = F.sqContrato
                                                                                            AND FFH.dtCompetencia = '{2}'
                                                                                            AND FFH.tpRegistro = (SELECT MAX(tpRegistro)
                                                                                                                    FROM {1}.dbo.FICHAFINANCEIRAHEADER FFH1
                                                                                                                   WHERE FFH1.cdMatricula = FFH.cdMatricula
                                                                                                                     AND FFH1.sqContrato = FFH.sqContrato
                                                                                                                     AND FFH1.dtCompetencia = FFH.dtCompetencia) 
                                                 LEFT JOIN {1}.dbo.SOLLERIO_TipoVinculoGP TVGP ON TVGP.cdTipoCargoGP = FFH.CdvinculoEmpregaticio
                                                 LEFT JOIN {1}.dbo.SOLLERIO_TipoInativacao_GP TIGP ON TIGP.cdTipoInativacaoGP = F.CdTipoaposentadoria
                                                OUTER APPLY ( SELECT TOP 1 MAL.cdAtoPessoal
                                                                FROM {1}.dbo.MOVIMENTOATOLEGAL MAL
                                                               WHERE MAL.cdMatricula = F.cdMatricula
                                                                 AND MAL.SqContrato = F.SqContrato
                                                                 AND MAL.cdTipoMovimentoAto = 4 --Aposentadoria
                                                               ORDER BY MAL.DtInicioValidade DESC, MAL.SqMovimento DESC) MAL
                                                LEFT JOIN {1}.dbo.SOLLERIO_AtoPessoal_GP APGP ON APGP.cdAtoPessoalGP = MAL.cdAtoPessoal
                                                LEFT JOIN {1}.dbo.SOLLERIO_AtoPessoal AP ON AP.cdAtoPessoal = APGP.cdAtoPessoal
                                                WHERE COALESCE(F.dtAposentadoria, '12/31/2999') BETWEEN '{2}' AND '{3}'";

        /// <summary>
        /// Selects the same columns and joins as SQL_Aposentado, except that the OUTER APPLY takes
        /// the latest legal act of type 1 rather than type 4. There is no WHERE clause, so every
        /// contract with a header for competence {2} is returned whatever its dtAposentadoria, and
        /// {3} is not referenced. In that case DataMovimentacao is NULL for contracts with no
        /// retirement date. MotivoInativacao comes from F.CdTipoaposentadoria through the
        /// inactivation mapping and is 0 when that mapping is missing. {4} fills TipoMovimento.
        /// </summary>
        public const string SQL_AposentadoAntes2016 = @"SELECT {0} AS cdEmpresa, 
                                                      P.cdPessoa AS cdPessoa,
                                                      P.nrCPF AS CPFServidor,
                                                      F.cdMatricula AS cdMatricula, 
                                                      F.sqContrato, 
                                                      F.dtAdmissao AS DataAdmissao, 
							                          F.inSituacaoFuncional,
                                                      F.dtAposentadoria AS DataMovimentacao,
                                                      FFH.cdCargo AS CodigoCargo, 
                                                      FFH.cdLocalTrabalho AS Lotacao,
                                                      COALESCE(TVGP.cdTipoVinculo, -1) AS TipoVinculo,
                                                      COALESCE(TVGP.cdTipoVinculo, -1) AS cdTipoVinculo,
                                                      COALESCE(TIGP.cdTipoInativacao, 0) AS MotivoInativacao,
                                                      COALESCE(APGP.cdAtoPessoal, 0) AS TipoAtoPessoal,
                                                      COALESCE(AP.cdTipoMovimentoAto, 0) AS TipoMovimentacao,
                                                      {4} AS TipoMovimento,
                                                      FFH.cdEstruturaSalarial,
                                                      FFH.cdGrupoFaixaSalarial,
                                                      FFH.nrSequenciaFaixa,
                                                      FFH.nrNivelCargo

                                                 FROM {1}.dbo.FUNCIONARIO F
                                                INNER JOIN {1}.dbo.PESSOA P ON P.cdPessoa = F.cdPessoa
                                                INNER JOIN {1}.dbo.FICHAFINANCEIRAHEADER FFH ON FFH.cdMatricula = F.cdMatricula
                                                                                            AND FFH.sqContrato = F.sqContrato
                                                                                            AND FFH.dtCompetencia = '{2}'
                                                                                            AND FFH.tpRegistro = (SELECT MAX(tpRegistro)
                                                                                                                    FROM {1}.dbo.FICHAFINANCEIRAHEADER FFH1
                                                                                                                   WHERE FFH1.cdMatricula = FFH.cdMatricula
                                                                                                                     AND FFH1.sqContrato = FFH.sqContrato
                                                                                                                     AND FFH1.dtCompetencia = FFH.dtCompetencia) 
                                                 LEFT JOIN {1}.dbo.SOLLERIO_TipoVinculoGP TVGP ON TVGP.cdTipoCargoGP = FFH.CdvinculoEmpregaticio
                                                 LEFT JOIN {1}.dbo.SOLLERIO_TipoInativacao_GP TIGP ON TIGP.cdTipoInativacaoGP = F.CdTipoaposentadoria
                                                OUTER APPLY ( SELECT TOP 1 MAL.cdAtoPessoal
                                                                FROM {1}.dbo.MOVIMENTOATOLEGAL MAL
                                                               WHERE MAL.cdMatricula = F.cdMatricula
                                                                 AND MAL.SqContrato = F.SqContrato
                                                                 AND MAL.cdTipoMovimentoAto = 1 --Aposentadoria
                                                               ORDER BY MAL.DtInicioValidade DESC, MAL.SqMovimento DESC) MAL
                                                LEFT JOIN {1}.dbo.SOLLERIO_AtoPessoal_GP APGP ON APGP.cdAtoPessoalGP = MAL.cdAtoPessoal
                                                LEFT JOIN {1}.dbo.SOLLERIO_AtoPessoal AP ON AP.cdAtoPessoal = APGP.cdAtoPessoal";

        /// <summary>
        /// Reinstatement: lists contracts whose dtReintegracao falls in [{2}, {3}]. A NULL date
        /// becomes '12/31/2999' and so lies outside any earlier period. No legal act is looked up,
        /// so {4} and {5} fill TipoAtoPessoal and TipoMovimentacao directly, and there is no
        /// TipoMovimento column. Bond type and work regime come from VINCULOEMPREGATICIO, and the
        /// social security regime from its tpINSS, as in SQL_Admitido, with -1 and 0 when unmapped.
        /// The header is the one for competence {2}, so a contract without payroll in that month is
        /// not listed.
        /// </summary>
        public const string SQL_Reintegrado = @"SELECT {0} AS cdEmpresa, 
                                                       P.cdPessoa AS cdPessoa,
                                                       P.nrCPF AS CPFServidor,
                                                       F.cdMatricula AS cdMatricula, 
                                                       F.sqContrato, 
                                                       F.dtAdmissao AS DataAdmissao, 
	                                                   F.inSituacaoFuncional,
                                                       F.dtReintegracao AS DataMovimentacao,
                                                       FFH.cdCargo AS CodigoCargo, 
                                                       FFH.cdLocalTrabalho AS Lotacao,
                                                       COALESCE(TVGP.cdTipoVinculo, -1) AS TipoVinculo,
                                                       COALESCE(TVGP.cdTipoVinculo, -1) AS cdTipoVinculo,
                                                       COALESCE(TRPGP.cdTipoRegimePrevidencia, 0) AS RegimePrevidenciario,
                                                       COALESCE(TRTGP.cdTipoRegimeTrabalho, 0) AS RegimeTrabalho,
                                                       {4} AS TipoAtoPessoal,
                                                       {5} AS TipoMovimentacao,
                                                       FFH.cdEstruturaSalarial,
                                                       FFH.cdGrupoFaixaSalarial,
                                                       FFH.nrSequenciaFaixa,
                                                       FFH.nrNivelCargo

                                                  FROM {1}.dbo.FUNCIONARIO F
                                                 INNER JOIN {1}.dbo.PESSOA P ON P.cdPessoa = F.cdPessoa
                                                 INNER JOIN {1}.dbo.FICHAFINANCEIRAHEADER FFH ON FFH.cdMatricula = F.cdMatricula
                                                                                             AND FFH.sqContrato = F.sqContrato
                                                                                             AND FFH.dtCompetencia = '{2}'
                                                                                             AND FFH.tpRegistro = (SELECT MAX(tpRegistro)
                                                                                                                     FROM {1}.dbo.FICHAFINANCEIRAHEADER FFH1
                                                                                                                    WHERE FFH1.cdMatricula = FFH.cdMatricula
                                                                                                                      AND FFH1.sqContrato = FFH.sqContrato
                                                                                                                      AND FFH1.dtCompetencia = FFH.dtCompetencia) 
                                                  LEFT JOIN {1}.dbo.VINCULOEMPREGATICIO VE ON VE.CdvinculoEmpregaticio = FFH.CdvinculoEmpregaticio
                                                  LEFT JOIN {1}.dbo.SOLLERIO_TipoVinculoGP TVGP ON TVGP.cdTipoCargoGP = VE.CdvinculoEmpregaticio
                                                  LEFT JOIN {1}.dbo.SOLLERIO_TipoRegimePrevidencia_GP TRPGP ON TRPGP.cdTipoRegimePrevidenciaGP = VE.tpINSS
                                                  LEFT JOIN {1}.dbo.SOLLERIO_TipoRegimeTrabalho_GP TRTGP ON TRTGP.cdTipoRegimeTrabalhoGP = VE.CdvinculoEmpregaticio
                                                
                                                 WHERE COALESCE(F.dtReintegracao, '12/31/2999') BETWEEN '{2}' AND '{3}'";

        /// <summary>
        /// Death: lists contracts whose person has a dtObito in [{2}, {3}], and a NULL becomes
        /// '12/31/2999' and is left out. The death date is returned twice, as DataMovimentacao and
        /// as DataObito. The filter is on the person, so someone with several contracts that each
        /// have a header for {2} appears once per contract. {4} and {5} are inserted as the act
        /// type and movement type, since no legal act is read. The bond type is mapped from the
        /// header's CdvinculoEmpregaticio. Lotacao, the regimes and TipoMovimento are not selected.
        /// </summary>
        public const string SQL_Falecido = @"SELECT {0} AS cdEmpresa, 
                                                    P.cdPessoa AS cdPessoa,
                                                    P.nrCPF AS CPFServidor,
                                                    F.cdMatricula AS cdMatricula, 
                                                    F.sqContrato, 
                                                    F.dtAdmissao AS DataAdmissao, 
                                                    F.inSituacaoFuncional,
                                                    P.dtObito AS DataMovimentacao,
                                                    FFH.cdCargo AS CodigoCargo, 
                                                    COALESCE(TVGP.cdTipoVinculo, -1) AS TipoVinculo,
                                                    COALESCE(TVGP.cdTipoVinculo, -1) AS cdTipoVinculo,
                                                    {4} AS TipoAtoPessoal,
                                                    {5} AS TipoMovimentacao,
                                                    P.dtObito AS DataObito,
                                                    FFH.cdEstruturaSalarial,
                                                    FFH.cdGrupoFaixaSalarial,
                                                    FFH.nrSequenciaFaixa,
                                                    FFH.nrNivelCargo

                                               FROM {1}.dbo.FUNCIONARIO F
                                              INNER JOIN {1}.dbo.PESSOA P ON P.cdPessoa = F.cdPessoa
                                              INNER JOIN {1}.dbo.FICHAFINANCEIRAHEADER FFH ON FFH.cdMatricula = F.cdMatricula
                                                                                          AND FFH.sqContrato = F.sqContrato
                                                                                          AND FFH.dtCompetencia = '{2}'
                                                                                          AND FFH.tpRegistro = (SELECT MAX(tpRegistro)
                                                                                                                  FROM {1}.dbo.FICHAFINANCEIRAHEADER FFH1
                                                                                                                 WHERE FFH1.cdMatricula = FFH.cdMatricula
                                                                                                                   AND FFH1.sqContrato = FFH.sqContrato
                                                                                                                   AND FFH1.dtCompetencia = FFH.dtCompetencia) 
                                               LEFT JOIN {1}.dbo.SOLLERIO_TipoVinculoGP TVGP ON TVGP.cdTipoCargoGP = FFH.CdvinculoEmpregaticio

                                              WHERE COALESCE(P.dtObito, '12/31/2999') BETWEEN '{2}' AND '{3}'";

        /// <summary>
        /// Compares each header in [{2}, {3}] with the same contract's header for the previous
        /// month, found with DATEADD(M, -1). Both sides use the highest tpRegistro of their own
        /// month, and only pairs whose tpRegistro differs are kept. For example, tpRegistro 2 now
        /// against 1 before gives {4} and {6}, while 1 now against 2 before gives {5} and {7}. A
        /// contract with no header the month before drops out of the INNER JOIN, so its first month
        /// is never reported. FFH is not tied to competence {2}, so a period of several months can
        /// give one row per month.
        /// </summary>
        public const string SQL_CargoConfianca = @"SELECT {0} AS cdEmpresa,
                                                          P.cdPessoa AS cdPessoa,
                                                          P.nrCPF AS CPFServidor,
                                                          F.cdMatricula AS cdMatricula, 
                                                          F.sqContrato, 
                                                          F.dtAdmissao AS DataAdmissao, 
                                                          F.inSituacaoFuncional,
                                                          FFH.dtCompetencia AS DataMovimentacao,
                                                          FFH.cdCargo AS CodigoCargo, 
                                                          COALESCE(TVGP.cdTipoVinculo, -1) AS TipoVinculo,
                                                          COALESCE(TVGP.cdTipoVinculo, -1) AS cdTipoVinculo,
                                                          CASE
                                                              WHEN FFH.tpRegistro > FFH2.tpRegistro THEN {4}
                                                              ELSE {5}
                                                          END AS TipoAtoPessoal,
                                                          CASE
                                                              WHEN FFH.tpRegistro > FFH2.tpRegistro THEN {6}
                                                              ELSE {7}
                                                          END AS TipoMovimentacao,
                                                          FFH.cdEstruturaSalarial,
                                                          FFH.cdGrupoFaixaSalarial,
                                                          FFH.nrSequenciaFaixa,
                                                          FFH.nrNivelCargo

                                                     FROM {1}.dbo.FUNCIONARIO F
                                                    INNER JOIN {1}.dbo.PESSOA P ON P.cdPessoa = F.cdPessoa
                                                    INNER JOIN {1}.dbo.FICHAFINANCEIRAHEADER FFH ON FFH.cdMatricula = F.cdMatricula
                                                                                                AND FFH.sqContrato = F.sqContrato
                                                                                                AND FFH.tpRegistro = (SELECT MAX(tpRegistro)
                                                                                                                        FROM {1}.dbo.FICHAFINANCEIRAHEADER FFH1
                                                                                                                       WHERE FFH1.cdMatricula = FFH.cdMatricula
                                                                                                                         AND FFH1.sqContrato = FFH.sqContrato
                                                                                                                         AND FFH1.dtCompetencia = FFH.dtCompetencia) 
                                                    INNER JOIN {1}.dbo.FICHAFINANCEIRAHEADER FFH2 ON FFH2.cdMatricula = FFH.cdMatricula
                                                                                                 AND FFH2.sqContrato = FFH.sqContrato
                                                                                                 AND FFH2.dtCompetencia = DATEADD(M, -1, FFH.dtCompetencia)
                                                                                                 AND FFH2.tpRegistro = (SELECT MAX(tpRegistro)
                                                                                                                          FROM {1}.dbo.FICHAFINANCEIRAHEADER FFH1
                                                                                                                         WHERE FFH1.cdMatricula = FFH2.cdMatricula
                                                                                                                           AND FFH1.sqContrato = FFH2.sqContrato
                                                                                                                           AND FFH1.dtCompetencia = FFH2.dtCompetencia) 
                                                     LEFT JOIN {1}.dbo.SOLLERIO_TipoVinculoGP TVGP ON TVGP.cdTipoCargoGP = FFH.CdvinculoEmpregaticio
                                      
                                                    WHERE COALESCE(FFH.dtCompetencia, '12/31/2999') BETWEEN '{2}' AND '{3}'
                                                      AND FFH.tpRegistro <> FFH2.tpRegistro";

        /// <summary>
        /// Secondment: joins every HISTORICOCEDENCIA row with inCedido = 0 for the contract, so a
        /// contract gives one row per such record. {4} must be an SQL date expression, which can
        /// refer to HC. It is used both as DataMovimentacao and in the filter, where NULL becomes
        /// '12/31/2099'. TipoAtoPessoal is {5} when inPagamento is 0 and {6} otherwise. A NULL
        /// inPagamento also falls to {6}, because the CASE test is then unknown. {7} fills
        /// TipoMovimentacao. The header is the one for competence {2}. SQL_Admitido reads the
        /// inCedido = 1 rows of the same table instead.
        /// </summary>
        public const string SQL_Cedido = @"SELECT {0} AS cdEmpresa, 
                                                  P.cdPessoa AS cdPessoa,
                                                  P.nrCPF AS CPFServidor,
                                                  F.cdMatricula AS cdMatricula, 
                                                  F.sqContrato, 
                                                  F.dtAdmissao AS DataAdmissao, 
	                                              F.inSituacaoFuncional,
                                                  {4} AS DataMovimentacao,
                                                  FFH.cdCargo AS CodigoCargo, 
                                                  COALESCE(TVGP.cdTipoVinculo, -1) AS TipoVinculo,
                                                  COALESCE(TVGP.cdTipoVinculo, -1) AS cdTipoVinculo,
						                          CASE 
						                              WHEN HC.inPagamento = 0 THEN {5}
						                              ELSE {6}
                                                  END AS TipoAtoPessoal, 
                                                  {7} AS TipoMovimentacao,
                                                  FFH.cdEstruturaSalarial,
                                                  FFH.cdGrupoFaixaSalarial,
                                                  FFH.nrSequenciaFaixa,
                                                  FFH.nrNivelCargo

                                             FROM {1}.dbo.FUNCIONARIO F
                                            INNER JOIN {1}.dbo.PESSOA P ON P.cdPessoa = F.cdPessoa
                                            INNER JOIN {1}.dbo.FICHAFINANCEIRAHEADER FFH ON FFH.cdMatricula = F.cdMatricula
                                                                                        AND FFH.sqContrato = F.sqContrato
                                                                                        AND FFH.dtCompetencia = '{2}'
                                                                                        AND FFH.tpRegistro = (SELECT MAX(tpRegistro)
                                                                                                                FROM {1}.dbo.FICHAFINANCEIRAHEADER FFH1
                                                                                                               WHERE FFH1.cdMatricula = FFH.cdMatricula
                                                                                                                 AND FFH1.sqContrato = FFH.sqContrato
                                                                                                                 AND FFH1.dtCompetencia = FFH.dtCompetencia) 
                                            INNER JOIN {1}.dbo.HISTORICOCEDENCIA HC ON HC.cdMatricula = F.cdMatricula
	                                                                               AND HC.sqContrato = F.SqContrato
                                                                                   AND HC.inCedido = 0
                                             LEFT JOIN {1}.dbo.SOLLERIO_TipoVinculoGP TVGP ON TVGP.cdTipoCargoGP = FFH.CdvinculoEmpregaticio
                                           
                                            WHERE COALESCE({4}, '12/31/2099') BETWEEN '{2}' AND '{3}'";

        /// <summary>
        /// Leave. As in SQL_Cedido, {4} is an SQL date expression used both as DataMovimentacao and
        /// in the period filter, and it can refer to HA. Every HISTORICOAFASTAMENTO row of the
        /// contract is joined, so there is one output row per leave record whose date falls in
        /// [{2}, {3}]. TipoAtoPessoal is {5} only when the latest act of type 5 has a mapping in
        /// SOLLERIO_AtoPessoal_GP, and 0 when it does not. Here the two act mapping tables are named
        /// without the {1}.dbo. prefix, so they resolve in the connection's current database and
        /// schema. {6} and {7} fill TipoMovimentacao and TipoMovimento. The header is the one for
        /// competence {2}.
        /// </summary>
        public const string SQL_Afastado = @"SELECT {0} AS cdEmpresa, 
                                                    P.cdPessoa AS cdPessoa,
                                                    P.nrCPF AS CPFServidor,
                                                    F.cdMatricula AS cdMatricula, 
                                                    F.sqContrato, 
                                                    F.dtAdmissao AS DataAdmissao, 
	                                                F.inSituacaoFuncional,
                                                    {4} AS DataMovimentacao,
                                                    FFH.cdCargo AS CodigoCargo, 
                                                    COALESCE(TVGP.cdTipoVinculo, -1) AS TipoVinculo,
                                                    COALESCE(TVGP.cdTipoVinculo, -1) AS cdTipoVinculo,
                                                    CASE
							                            WHEN APGP.cdAtoPessoal IS NOT NULL THEN {5}
							                            ELSE 0
                                                    END AS TipoAtoPessoal,
                                                    {6} AS TipoMovimentacao,
                                                    {7} AS TipoMovimento,
                                                    FFH.cdEstruturaSalarial,
                                                    FFH.cdGrupoFaixaSalarial,
                                                    FFH.nrSequenciaFaixa,
                                                    FFH.nrNivelCargo

                                               FROM {1}.dbo.FUNCIONARIO F
                                              INNER JOIN {1}.dbo.PESSOA P ON P.cdPessoa = F.cdPessoa
                                              INNER JOIN {1}.dbo.FICHAFINANCEIRAHEADER FFH ON FFH.cdMatricula = F.cdMatricula
                                                                                          AND FFH.sqContrato = F.sqContrato
                                                                                          AND FFH.dtCompetencia = '{2}'
                                                                                          AND FFH.tpRegistro = (SELECT MAX(tpRegistro)
                                                                                                                  FROM {1}.dbo.FICHAFINANCEIRAHEADER FFH1
                                                                                                                 WHERE FFH1.cdMatricula = FFH.cdMatricula
                                                                                                                   AND FFH1.sqContrato = FFH.sqContrato
                                                                                                                   AND FFH1.dtCompetencia = FFH.dtCompetencia) 
                                              INNER JOIN {1}.dbo.HISTORICOAFASTAMENTO HA ON HA.cdMatricula = F.cdMatricula
	                                                                                     AND HA.sqContrato = F.SqContrato
                                               LEFT JOIN {1}.dbo.SOLLERIO_TipoVinculoGP TVGP ON TVGP.cdTipoCargoGP = FFH.CdvinculoEmpregaticio
                                              OUTER APPLY ( SELECT TOP 1 MAL.cdAtoPessoal
                                                              FROM {1}.dbo.MOVIMENTOATOLEGAL MAL
                                                             WHERE MAL.cdMatricula = F.cdMatricula
                                                               AND MAL.SqContrato = F.SqContrato
                                                               AND MAL.cdTipoMovimentoAto = 5 --Afastamento
                                                             ORDER BY MAL.DtInicioValidade DESC, MAL.SqMovimento DESC) MAL
                                               LEFT JOIN SOLLERIO_AtoPessoal_GP APGP ON APGP.cdAtoPessoalGP = MAL.cdAtoPessoal
                                               LEFT JOIN SOLLERIO_AtoPessoal AP ON AP.cdAtoPessoal = APGP.cdAtoPessoal
                                           
                                              WHERE COALESCE({4}, '12/31/2099') BETWEEN '{2}' AND '{3}'";

        /// <summary>
        /// Promotion: pairs each header in [{2}, {3}] with the previous month's, as
        /// SQL_CargoConfianca does. A row is kept when cdEstruturaSalarial, cdGrupoFaixaSalarial or
        /// nrSequenciaFaixa differ. A change to or from NULL is not caught, because &lt;&gt; with
        /// NULL is unknown. The bond type also has to map to 4, 9 or 14. That test is on the LEFT
        /// JOINed table, so an unmapped bond type fails it and the row is dropped rather than
        /// reported as -1. Unlike the other templates, nrNivelCargo is not selected. {4} and {5}
        /// fill the act and movement types.
        /// </summary>
        public const string SQL_Promocao = @"SELECT {0} AS cdEmpresa, 
                                                    P.cdPessoa AS cdPessoa,
                                                    P.nrCPF AS CPFServidor,
                                                    F.cdMatricula AS cdMatricula, 
                                                    F.sqContrato, 
                                                    F.dtAdmissao AS DataAdmissao, 
                                                    F.inSituacaoFuncional,
                                                    FFH.dtCompetencia AS DataMovimentacao,
                                                    FFH.cdCargo AS CodigoCargo, 
                                                    COALESCE(TVGP.cdTipoVinculo, -1) AS TipoVinculo,
                                                    COALESCE(TVGP.cdTipoVinculo, -1) AS cdTipoVinculo,
                                                    {4} AS TipoAtoPessoal,
                                                    {5} AS TipoMovimentacao,
                                                    FFH.cdEstruturaSalarial,
                                                    FFH.cdGrupoFaixaSalarial,
                                                    FFH.nrSequenciaFaixa

                                               FROM {1}.dbo.FUNCIONARIO F
                                              INNER JOIN {1}.dbo.PESSOA P ON P.cdPessoa = F.cdPessoa
                                              INNER JOIN {1}.dbo.FICHAFINANCEIRAHEADER FFH ON FFH.cdMatricula = F.cdMatricula
                                                                                          AND FFH.sqContrato = F.sqContrato
                                                                                          AND FFH.tpRegistro = (SELECT MAX(tpRegistro)
                                                                                                                  FROM {1}.dbo.FICHAFINANCEIRAHEADER FFH1
                                                                                                                 WHERE FFH1.cdMatricula = FFH.cdMatricula
                                                                                                                   AND FFH1.sqContrato = FFH.sqContrato
                                                                                                                   AND FFH1.dtCompetencia = FFH.dtCompetencia) 
                                              INNER JOIN {1}.dbo.FICHAFINANCEIRAHEADER FFH2 ON FFH2.cdMatricula = FFH.cdMatricula
                                                                                           AND FFH2.sqContrato = FFH.sqContrato
                                                                                           AND FFH2.dtCompetencia = DATEADD(M, -1, FFH.dtCompetencia)
                                                                                           AND FFH2.tpRegistro = (SELECT MAX(tpRegistro)
                                                                                                                    FROM {1}.dbo.FICHAFINANCEIRAHEADER FFH1
                                                                                                                   WHERE FFH1.cdMatricula = FFH2.cdMatricula
                                                                                                                     AND FFH1.sqContrato = FFH2.sqContrato
                                                                                                                     AND FFH1.dtCompetencia = FFH2.dtCompetencia) 
                                               LEFT JOIN {1}.dbo.SOLLERIO_TipoVinculoGP TVGP ON TVGP.cdTipoCargoGP = FFH.CdvinculoEmpregaticio
                                               LEFT JOIN {1}.dbo.SOLLERIO_TipoRegimeTrabalho_GP TRTGP ON TRTGP.cdTipoRegimeTrabalhoGP = FFH.CdvinculoEmpregaticio
                                
                                              WHERE COALESCE(FFH.dtCompetencia, '12/31/2999') BETWEEN '{2}' AND '{3}'
                                                AND ((FFH.cdEstruturaSalarial <> FFH2.cdEstruturaSalarial)
                                                 OR  (FFH.cdGrupoFaixaSalarial <> FFH2.cdGrupoFaixaSalarial)
                                                 OR  (FFH.nrSequenciaFaixa <> FFH2.nrSequenciaFaixa))
                                                 AND TVGP.cdTipoVinculo IN (4,9,14)";

        /// <summary>
        /// Social security regime change: pairs each header in [{2}, {3}] with the previous
        /// month's, reads both bonds from VINCULOEMPREGATICIO, and keeps rows whose tpINSS differs.
        /// If either bond is missing from that table, or either tpINSS is NULL, the comparison is
        /// unknown and the row is dropped. RegimePrevidenciario is the current month's tpINSS after
        /// mapping, 0 when unmapped, and the previous value is not returned. Bond type maps from
        /// the current VINCULOEMPREGATICIO row. {4} and {5} are inserted as the act and movement
        /// types. A contract with no header the month before is not listed.
        /// </summary>
        public const string SQL_AlteracaoRegimePrevidenciario = @"SELECT {0} AS cdEmpresa, 
                                                                         P.cdPessoa AS cdPessoa,
                                                                         P.nrCPF AS CPFServidor,
                                                                         F.cdMatricula AS cdMatricula, 
                                                                         F.sqContrato, 
                                                                         F.dtAdmissao AS DataAdmissao, 
                                                                         F.inSituacaoFuncional,
                                                                         FFH.dtCompetencia AS DataMovimentacao,
                                                                         FFH.cdCargo AS CodigoCargo, 
                                                                         COALESCE(TVGP.cdTipoVinculo, -1) AS TipoVinculo,
                                                                         COALESCE(TVGP.cdTipoVinculo, -1) AS cdTipoVinculo,
                                                                         COALESCE(TRPGP.cdTipoRegimePrevidencia, 0) AS RegimePrevidenciario,
                                                                         {4} AS TipoAtoPessoal,
                                                                         {5} AS TipoMovimentacao,
                                                                         FFH.cdEstruturaSalarial,
                                                                         FFH.cdGrupoFaixaSalarial,
                                                                         FFH.nrSequenciaFaixa,
                                                                         FFH.nrNivelCargo

                                                                    FROM {1}.dbo.FUNCIONARIO F
                                                                   INNER JOIN {1}.dbo.PESSOA P ON P.cdPessoa = F.cdPessoa
                                                                   INNER JOIN {1}.dbo.FICHAFINANCEIRAHEADER FFH ON FFH.cdMatricula = F.cdMatricula
                                                                                                               AND FFH.sqContrato = F.sqContrato
                                                                                                               AND FFH.tpRegistro = (SELECT MAX(tpRegistro)
                                                                                                                                       FROM {1}.dbo.FICHAFINANCEIRAHEADER FFH1
                                                                                                                                      WHERE FFH1.cdMatricula = FFH.cdMatricula
                                                                                                                                        AND FFH1.sqContrato = FFH.sqContrato
                                                                                                                                        AND FFH1.dtCompetencia = FFH.dtCompetencia) 
                                                                   INNER JOIN {1}.dbo.FICHAFINANCEIRAHEADER FFH2 ON FFH2.cdMatricula = FFH.cdMatricula
                                                                                                                AND FFH2.sqContrato = FFH.sqContrato
                                                                                                                AND FFH2.dtCompetencia = DATEADD(M, -1, FFH.dtCompetencia)
                                                                                                                AND FFH2.tpRegistro = (SELECT MAX(tpRegistro)
                                                                                                                                         FROM {1}.dbo.FICHAFINANCEIRAHEADER FFH1
                                                                                                                                        WHERE FFH1.cdMatricula = FFH2.cdMatricula
                                                                                                                                          AND FFH1.sqContrato = FFH2.sqContrato
                                                                                                                                          AND FFH1.dtCompetencia = FFH2.dtCompetencia) 
                                                                    LEFT JOIN {1}.dbo.VINCULOEMPREGATICIO VE ON VE.CdvinculoEmpregaticio = FFH.CdvinculoEmpregaticio
                                                                    LEFT JOIN {1}.dbo.VINCULOEMPREGATICIO VE1 ON VE1.CdvinculoEmpregaticio = FFH2.CdvinculoEmpregaticio
                                                                    LEFT JOIN {1}.dbo.SOLLERIO_TipoVinculoGP TVGP ON TVGP.cdTipoCargoGP = VE.CdvinculoEmpregaticio
                                                                    LEFT JOIN {1}.dbo.SOLLERIO_TipoRegimePrevidencia_GP TRPGP ON TRPGP.cdTipoRegimePrevidenciaGP = VE.tpINSS
                                                
                                                                   WHERE COALESCE(FFH.dtCompetencia, '12/31/2999') BETWEEN '{2}' AND '{3}'
                                                                     AND VE.tpINSS<> VE1.tpINSS";

        /// <summary>
        /// Work regime change: pairs each header in [{2}, {3}] with the previous month's and keeps
        /// rows where CdvinculoEmpregaticio itself differs. Any change of bond therefore counts,
        /// even one that maps to the same work regime. RegimeTrabalho maps the current bond through
        /// the work regime table and is 0 when unmapped. The bond type comes from the same current
        /// code. A NULL bond code in either month makes &lt;&gt; unknown, so the row is dropped.
        /// {4} and {5} fill TipoAtoPessoal and TipoMovimentacao. Contracts without a previous-month
        /// header are not listed.
        /// </summary>
        public const string SQL_AlteracaoRegimeTrabalho = @"SELECT {0} AS cdEmpresa, 
                                                                   P.cdPessoa AS cdPessoa,
                                                                   P.nrCPF AS CPFServidor,
                                                                   F.cdMatricula AS cdMatricula, 
                                                                   F.sqContrato, 
                                                                   F.dtAdmissao AS DataAdmissao, 
                                                                   F.inSituacaoFuncional,
                                                                   FFH.dtCompetencia AS DataMovimentacao,
                                                                   FFH.cdCargo AS CodigoCargo, 
                                                                   COALESCE(TVGP.cdTipoVinculo, -1) AS TipoVinculo,
                                                                   COALESCE(TVGP.cdTipoVinculo, -1) AS cdTipoVinculo,
                                                                   COALESCE(TRTGP.cdTipoRegimeTrabalho, 0) AS RegimeTrabalho,
                                                                   {4} AS TipoAtoPessoal,
                                                                   {5} AS TipoMovimentacao,
                                                                   FFH.cdEstruturaSalarial,
                                                                   FFH.cdGrupoFaixaSalarial,
                                                                   FFH.nrSequenciaFaixa,
                                                                   FFH.nrNivelCargo

                                                              FROM {1}.dbo.FUNCIONARIO F
                                                             INNER JOIN {1}.dbo.PESSOA P ON P.cdPessoa = F.cdPessoa
                                                             INNER JOIN {1}.dbo.FICHAFINANCEIRAHEADER FFH ON FFH.cdMatricula = F.cdMatricula
                                                                                                         AND FFH.sqContrato = F.sqContrato
                                                                                                         AND FFH.tpRegistro = (SELECT MAX(tpRegistro)
                                                                                                                                 FROM {1}.dbo.FICHAFINANCEIRAHEADER FFH1
                                                                                                                                WHERE FFH1.cdMatricula = FFH.cdMatricula
                                                                                                                                  AND FFH1.sqContrato = FFH.sqContrato
                                                                                                                                  AND FFH1.dtCompetencia = FFH.dtCompetencia) 
                                                             INNER JOIN {1}.dbo.FICHAFINANCEIRAHEADER FFH2 ON FFH2.cdMatricula = FFH.cdMatricula
                                                                                                          AND FFH2.sqContrato = FFH.sqContrato
                                                                                                          AND FFH2.dtCompetencia = DATEADD(M, -1, FFH.dtCompetencia)
                                                                                                          AND FFH2.tpRegistro = (SELECT MAX(tpRegistro)
                                                                                                                                   FROM {1}.dbo.FICHAFINANCEIRAHEADER FFH1
                                                                                                                                  WHERE FFH1.cdMatricula = FFH2.cdMatricula
                                                                                                                                    AND FFH1.sqContrato = FFH2.sqContrato
                                                                                                                                    AND FFH1.dtCompetencia = FFH2.dtCompetencia) 
                                                              LEFT JOIN {1}.dbo.SOLLERIO_TipoVinculoGP TVGP ON TVGP.cdTipoCargoGP = FFH.CdvinculoEmpregaticio
                                                              LEFT JOIN {1}.dbo.SOLLERIO_TipoRegimeTrabalho_GP TRTGP ON TRTGP.cdTipoRegimeTrabalhoGP = FFH.CdvinculoEmpregaticio
                                               
                                                             WHERE COALESCE(FFH.dtCompetencia, '12/31/2999') BETWEEN '{2}' AND '{3}'
                                                               AND FFH.CdvinculoEmpregaticio <> FFH2.CdvinculoEmpregaticio";

        /// <summary>
        /// Workplace change: pairs each header in [{2}, {3}] with the same contract's header one
        /// month earlier, each at its highest tpRegistro. A row is kept when cdLocalTrabalho
        /// differs, and Lotacao reports the new value only. A NULL workplace in either month is
        /// never counted as a change. FFH is not tied to competence {2}, so a contract that moves
        /// twice in a period of several months appears once for each move. {4} and {5} are inserted
        /// as the act and movement types, and no TipoMovimento column is produced.
        /// </summary>
        public const string SQL_MudancaLotacao = @"SELECT {0} AS cdEmpresa, 
                                                          P.cdPessoa AS cdPessoa,
                                                          P.nrCPF AS CPFServidor,
                                                          F.cdMatricula AS cdMatricula, 
                                                          F.sqContrato, 
                                                          F.dtAdmissao AS DataAdmissao, 
                                                          F.inSituacaoFuncional,
                                                          FFH.dtCompetencia AS DataMovimentacao,
                                                          FFH.cdCargo AS CodigoCargo, 
                                                          FFH.cdLocalTrabalho AS Lotacao,
                                                          COALESCE(TVGP.cdTipoVinculo, -1) AS TipoVinculo,
                                                          COALESCE(TVGP.cdTipoVinculo, -1) AS cdTipoVinculo,
                                                          {4} AS TipoAtoPessoal,
                                                          {5} AS TipoMovimentacao,
                                                          FFH.cdEstruturaSalarial,
                                                          FFH.cdGrupoFaixaSalarial,
                                                          FFH.nrSequenciaFaixa,
                                                          FFH.nrNivelCargo

                                                     FROM {1}.dbo.FUNCIONARIO F
                                                    INNER JOIN {1}.dbo.PESSOA P ON P.cdPessoa = F.cdPessoa
                                                    INNER JOIN {1}.dbo.FICHAFINANCEIRAHEADER FFH ON FFH.cdMatricula = F.cdMatricula
                                                                                                AND FFH.sqContrato = F.sqContrato
                                                                                                AND FFH.tpRegistro = (SELECT MAX(tpRegistro)
                                                                                                                        FROM {1}.dbo.FICHAFINANCEIRAHEADER FFH1
                                                                                                                       WHERE FFH1.cdMatricula = FFH.cdMatricula
                                                                                                                         AND FFH1.sqContrato = FFH.sqContrato
                                                                                                                         AND FFH1.dtCompetencia = FFH.dtCompetencia) 
                                                    INNER JOIN {1}.dbo.FICHAFINANCEIRAHEADER FFH2 ON FFH2.cdMatricula = FFH.cdMatricula
                                                                                                 AND FFH2.sqContrato = FFH.sqContrato
                                                                                                 AND FFH2.dtCompetencia = DATEADD(M, -1, FFH.dtCompetencia)
                                                                                                 AND FFH2.tpRegistro = (SELECT MAX(tpRegistro)
                                                                                                                          FROM {1}.dbo.FICHAFINANCEIRAHEADER FFH1
                                                                                                                         WHERE FFH1.cdMatricula = FFH2.cdMatricula
                                                                                                                           AND FFH1.sqContrato = FFH2.sqContrato
                                                                                                                           AND FFH1.dtCompetencia = FFH2.dtCompetencia) 
                                                     LEFT JOIN {1}.dbo.SOLLERIO_TipoVinculoGP TVGP ON TVGP.cdTipoCargoGP = FFH.CdvinculoEmpregaticio
                                      
                                                    WHERE COALESCE(FFH.dtCompetencia, '12/31/2999') BETWEEN '{2}' AND '{3}'
                                                      AND FFH.cdLocalTrabalho <> FFH2.cdLocalTrabalho";
    }
}
