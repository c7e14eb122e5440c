/*
 * Holds SQL Server query templates that list the personnel movements of one company database over
 * a period, one template per kind of movement. Every template returns columns named cdEmpresa,
 * cdPessoa, nrCPF, cdMatricula, sqContrato, cdCargo, cdTipoVinculo, dtAdmissao, tpAtoPessoal and
 * dtMovimentacao. All of them join FUNCIONARIO to PESSOA and to the FICHAFINANCEIRAHEADER row with
 * the highest tpRegistro for the contract and month. Eight pin that header to the competence in
 * {2}, and most of those test an event date on the employee, the person or a history table against
 * {2} to {3}. The other five pair each month's header with the previous month's and report
 * contracts where a chosen field changed. {0} becomes cdEmpresa and {1} is the database name that
 * prefixes the table names.
 */
namespace Torravo.GP.PrestacaoContas.PE.Repositorio
{
    /// <summary>
    /// Static holder of const strings; nothing here runs SQL. The {n} holes are pasted into the
    /// text verbatim. {2} and {3} sit inside single quotes, so they must be date strings the server
    /// can convert. {0}, {4}, {5} and {6} sit bare, so they must already be valid SQL literals or
    /// expressions. If the strings are filled with string.Format, any literal brace added to a
    /// query must be doubled. Because these are const, the compiler copies their values into every
    /// assembly that references them, so a change reaches those assemblies only after they are
    /// rebuilt.
    /// </summary>
    public static class HistoricoFuncionalCorrecaoSQL
    {
        /// <summary>
        /// Admission rows. dtMovimentacao is the admission date itself. There is no WHERE, so every
        /// contract with a header in competence {2} is returned whatever its admission date, and
        /// {3} is not referenced. The act type comes from the newest MOVIMENTOATOLEGAL entry with
        /// cdTipoMovimentoAto 1: the latest DtInicioValidade, with the highest SqMovimento breaking
        /// a tie. OUTER APPLY keeps the contract when no such entry exists, and then the COALESCE
        /// gives 0. An act with no SOLLERIO_AtoPessoal_GP mapping also gives 0. TVGP is reached
        /// through VINCULOEMPREGATICIO, so a header whose vinculo code is absent there gets
        /// cdTipoVinculo -1.
        /// </summary>
        public const string SQL_Admitido = @"SELECT {0} AS cdEmpresa,
                                                    P.cdPessoa AS cdPessoa,
                                                    P.nrCPF,
                                                    F.cdMatricula,
                                                    F.sqContrato,
                                                    FFH.cdCargo, 
                                                    COALESCE(TVGP.cdTipoVinculo, -1) AS cdTipoVinculo,
                                                    F.dtAdmissao, 
                                                    COALESCE(APGP.cdAtoPessoal, 0) AS tpAtoPessoal,
                                                    F.dtAdmissao AS dtMovimentacao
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
        /// Dismissal rows dated by F.dtRescisao. A row is kept only when three conditions hold: the
        /// rescission falls between {2} and {3} inclusive, the contract has no retirement date, and
        /// the person either has no death date or died after {3}. A null death date is replaced by
        /// a far-future sentinel so that it passes the strict &gt; test. Example: a death on
        /// exactly {3} fails the &gt; test, so the row is dropped. The act type uses the newest
        /// cdTipoMovimentoAto 2 entry, otherwise 0. Here cdCargo comes before cdMatricula and
        /// sqContrato, so a reader taking columns by position sees a different layout than in the
        /// other templates.
        /// </summary>
        public const string SQL_Demitido = @"SELECT {0} AS cdEmpresa, 
                                                    P.cdPessoa AS cdPessoa,
                                                    P.nrCPF,
                                                    FFH.cdCargo, 
                                                    F.cdMatricula,
                                                    F.sqContrato,
                                                    COALESCE(TVGP.cdTipoVinculo, -1) AS cdTipoVinculo,
                                                    F.dtAdmissao, 
                                                    COALESCE(APGP.cdAtoPessoal, 0) AS tpAtoPessoal,
                                                    F.dtRescisao AS dtMovimentacao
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
        /// Retirement rows dated by F.dtAposentadoria. A null retirement date becomes a far-future
        /// sentinel before the BETWEEN, so a contract that was never retired drops out unless {3}
        /// reaches that sentinel. The sentinel literals here and in the other templates are written
        /// month first. Under a day-first date format setting they would fail to convert, since 31
        /// is not a month. The act type is the newest cdTipoMovimentoAto 4 entry mapped through
        /// SOLLERIO_AtoPessoal_GP, else 0. The tpRegistro subquery keeps only the header with the
        /// highest tpRegistro for that contract and month. Example: if rows with tpRegistro 1 and 2
        /// both exist for competence {2}, only the row with 2 joins.
        /// </summary>
        public const string SQL_Aposentado = @"SELECT {0} AS cdEmpresa, 
                                                      P.cdPessoa AS cdPessoa,
                                                      P.nrCPF,
                                                      F.cdMatricula,
                                                      F.sqContrato,
                                                      FFH.cdCargo, 
                                                      COALESCE(TVGP.cdTipoVinculo, -1) AS cdTipoVinculo,
                                                      F.dtAdmissao, 
                                                      COALESCE(APGP.cdAtoPessoal, 0) AS tpAtoPessoal,
                                                      F.dtAposentadoria AS dtMovimentacao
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
        /// Same select list and joins as SQL_Aposentado, with dtMovimentacao again taken from
        /// F.dtAposentadoria. There is no WHERE, though. Every contract with a header in competence
        /// {2} is returned, including contracts whose retirement date is null, in which case
        /// dtMovimentacao is null. {3} is not referenced. tpAtoPessoal comes from the newest
        /// MOVIMENTOATOLEGAL entry with cdTipoMovimentoAto 1, ordered by DtInicioValidade and then
        /// SqMovimento, both descending. It falls back to 0 when no entry exists or the entry has
        /// no SOLLERIO_AtoPessoal_GP mapping.
        /// </summary>
        public const string SQL_AposentadoAntes2016 = @"SELECT {0} AS cdEmpresa, 
                                                      P.cdPessoa AS cdPessoa,
                                                      P.nrCPF,
                                                      F.cdMatricula,
                                                      F.sqContrato,
                                                      FFH.cdCargo, 
                                                      COALESCE(TVGP.cdTipoVinculo, -1) AS cdTipoVinculo,
                                                      F.dtAdmissao, 
                                                      COALESCE(APGP.cdAtoPessoal, 0) AS tpAtoPessoal,
                                                      F.dtAposentadoria AS dtMovimentacao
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
        /// Reinstatement rows dated by F.dtReintegracao and kept when that date falls within {2} to
        /// {3}. A null date becomes the far-future sentinel and is excluded. No MOVIMENTOATOLEGAL
        /// lookup is made. Instead, {4} is emitted bare as tpAtoPessoal on every row, so it must be
        /// a SQL literal such as a number. cdTipoVinculo goes through VINCULOEMPREGATICIO as in
        /// SQL_Admitido, so a vinculo code missing there gives -1. Because the header is pinned to
        /// competence {2}, a contract reinstated within the period is not returned unless it has a
        /// payroll header for {2}.
        /// </summary>
        public const string SQL_Reintegrado = @"SELECT {0} AS cdEmpresa, 
                                                       P.cdPessoa AS cdPessoa,
                                                       P.nrCPF,
                                                       F.cdMatricula,
                                                       F.sqContrato,
                                                       FFH.cdCargo, 
                                                       COALESCE(TVGP.cdTipoVinculo, -1) AS cdTipoVinculo,  
                                                       F.dtAdmissao,
                                                       {4} AS tpAtoPessoal,
                                                       F.dtReintegracao AS dtMovimentacao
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
        /// Death rows dated by P.dtObito, which is the person's date rather than the contract's. A
        /// person holding two contracts that both have a header in competence {2} therefore yields
        /// one row per contract, both with the same date. A null death date becomes the far-future
        /// sentinel and falls outside the period. {4} is a bare act code applied to every row, with
        /// no MOVIMENTOATOLEGAL lookup. No condition on retirement is applied, so a contract can
        /// appear both here and in SQL_Aposentado for the same period.
        /// </summary>
        public const string SQL_Falecido = @"SELECT {0} AS cdEmpresa, 
                                                    P.cdPessoa AS cdPessoa,
                                                    P.nrCPF,
                                                    F.cdMatricula,
                                                    F.sqContrato,
                                                    FFH.cdCargo, 
                                                    COALESCE(TVGP.cdTipoVinculo, -1) AS cdTipoVinculo,
                                                    F.dtAdmissao, 
                                                    {4} AS tpAtoPessoal,
                                                    P.dtObito AS dtMovimentacao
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
        /// Compares each month's header with the previous month's. FFH is not pinned to {2};
        /// instead its competence is filtered to between {2} and {3}. FFH2 is the
        /// highest-tpRegistro header of the same contract one month earlier, found with DATEADD. A
        /// month whose previous month has no header for the contract produces nothing, because the
        /// join is INNER. Rows appear only when the highest tpRegistro changed: {4} is emitted when
        /// it rose and {5} when it fell. Example: a previous month at 1 and a current month at 3
        /// gives {4}; 3 then 1 gives {5}. dtMovimentacao is the competence, so there is one row per
        /// month in which a change occurred.
        /// </summary>
        public const string SQL_CargoConfianca = @"SELECT {0} AS cdEmpresa, 
                                                          P.cdPessoa AS cdPessoa,
                                                          P.nrCPF,
                                                          F.cdMatricula,
                                                          F.sqContrato,
                                                          FFH.cdCargo, 
                                                          COALESCE(TVGP.cdTipoVinculo, -1) AS cdTipoVinculo,
                                                          F.dtAdmissao, 
                                                          CASE
                                                             WHEN FFH.tpRegistro > FFH2.tpRegistro THEN {4}
                                                          ELSE {5}
                                                          END AS tpAtoPessoal,
                                                          FFH.dtCompetencia AS dtMovimentacao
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
        /// Assignment rows come from HISTORICOCEDENCIA entries with inCedido 0, one row per such
        /// entry of the contract. {4} is a raw SQL date expression pasted unquoted into both the
        /// select list and the WHERE, so it must compile in both places. When it yields null, the
        /// far-future sentinel replaces it and the row drops out. tpAtoPessoal is {5} when
        /// HC.inPagamento is 0 and {6} otherwise. That includes a null inPagamento, because the
        /// WHEN test is then not true. Example: inPagamento 1 gives {6}. The contract still needs a
        /// header in competence {2}.
        /// </summary>
        public const string SQL_Cedido = @"SELECT {0} AS cdEmpresa, 
                                                  P.cdPessoa AS cdPessoa,
                                                  P.nrCPF,
                                                  F.cdMatricula,
                                                  F.sqContrato,
                                                  FFH.cdCargo, 
                                                  COALESCE(TVGP.cdTipoVinculo, -1) AS cdTipoVinculo,
                                                  F.dtAdmissao, 
							                      CASE 
							                          WHEN HC.inPagamento = 0 THEN {5}
						                              ELSE {6}
                                                  END AS tpAtoPessoal, 
                                                  {4} AS dtMovimentacao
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
        /// Leaves come from HISTORICOAFASTAMENTO. As in the assignment query, {4} is a raw SQL date
        /// expression over HA that serves as both the event date and the period filter. {5} is
        /// emitted only when the latest leave act (cdTipoMovimentoAto 5) maps through
        /// SOLLERIO_AtoPessoal_GP. Otherwise the act type is 0. One row is returned per leave entry
        /// whose date falls in the period.
        /// </summary>
        public const string SQL_Afastado = @"SELECT {0} AS cdEmpresa, 
                                                    P.cdPessoa AS cdPessoa,
                                                    P.nrCPF,
                                                    F.cdMatricula,
                                                    F.sqContrato,
                                                    FFH.cdCargo, 
                                                    COALESCE(TVGP.cdTipoVinculo, -1) AS cdTipoVinculo,
                                                    F.dtAdmissao, 
                                                    CASE
							                            WHEN APGP.cdAtoPessoal IS NOT NULL THEN {5}
							                            ELSE 0
                                                    END AS tpAtoPessoal,
                                                    {4} AS dtMovimentacao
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
        /// Month-over-month comparison like SQL_CargoConfianca. A row appears when the current
        /// header differs from the previous month's in cdEstruturaSalarial, cdGrupoFaixaSalarial or
        /// nrSequenciaFaixa, and any one difference suffices. Example: the same structure and
        /// group, with sequence 2 last month and 3 now, gives a row. A null on either side makes
        /// that &lt;&gt; unknown, so that column alone cannot qualify the row. The final condition
        /// tests TVGP.cdTipoVinculo directly rather than the COALESCE. A vinculo with no TVGP
        /// mapping is therefore excluded despite the LEFT JOIN, and only codes 4, 9 and 14 pass.
        /// {4} is a bare act code used on every row.
        /// </summary>
        public const string SQL_Promocao = @"SELECT {0} AS cdEmpresa, 
                                                    P.cdPessoa AS cdPessoa,
                                                    P.nrCPF,
                                                    F.cdMatricula,
                                                    F.sqContrato,
                                                    FFH.cdCargo, 
                                                    COALESCE(TVGP.cdTipoVinculo, -1) AS cdTipoVinculo,
                                                    F.dtAdmissao, 
                                                    {4} AS tpAtoPessoal,
                                                    FFH.dtCompetencia AS dtMovimentacao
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
        /// Flags months where the tpINSS of the current header's vinculo differs from that of the
        /// previous month's vinculo. Both vinculos are looked up in VINCULOEMPREGATICIO, as VE for
        /// the current header and VE1 for the previous one. If either code has no row there, its
        /// tpINSS is null, the &lt;&gt; is unknown and the month is skipped. A change of vinculo
        /// code that keeps the same tpINSS produces no row here. It does produce one in
        /// SQL_AlteracaoRegimeTrabalho, which compares the codes themselves. {4} is a bare act
        /// code, and dtMovimentacao is the competence of the month in which the change appears.
        /// </summary>
        public const string SQL_AlteracaoRegimePrevidenciario = @"SELECT {0} AS cdEmpresa, 
                                                                         P.cdPessoa AS cdPessoa,
                                                                         P.nrCPF,
                                                                         F.cdMatricula,
                                                                         F.sqContrato,
                                                                         FFH.cdCargo, 
                                                                         COALESCE(TVGP.cdTipoVinculo, -1) AS cdTipoVinculo,
                                                                         F.dtAdmissao, 
                                                                         {4} AS tpAtoPessoal,
                                                                         FFH.dtCompetencia AS dtMovimentacao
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
        /// Flags months where FFH.CdvinculoEmpregaticio differs from the previous month's header.
        /// The codes are compared directly, without VINCULOEMPREGATICIO, so any code change counts.
        /// Example: code 10 in the previous month and 12 now gives one row, dated at the current
        /// competence, with the bare {4} as the act type. A null code on either side makes the
        /// comparison unknown and excludes the month. Each side uses the header with the highest
        /// tpRegistro for its month. Another header in the same month with a lower tpRegistro
        /// therefore never takes part in the comparison.
        /// </summary>
        public const string SQL_AlteracaoRegimeTrabalho = @"SELECT {0} AS cdEmpresa, 
                                                                   P.cdPessoa AS cdPessoa,
                                                                   P.nrCPF,
                                                                   F.cdMatricula,
                                                                   F.sqContrato,
                                                                   FFH.cdCargo, 
                                                                   COALESCE(TVGP.cdTipoVinculo, -1) AS cdTipoVinculo,
                                                                   F.dtAdmissao, 
                                                                   {4} AS tpAtoPessoal,
                                                                   FFH.dtCompetencia AS dtMovimentacao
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
        /// Flags months where cdLocalTrabalho on the current header differs from the previous
        /// month's. It uses the same pairing of highest-tpRegistro headers one month apart as the
        /// other comparison queries. A month whose previous month has no header for the contract
        /// never yields a row, even if it lies within {2} to {3}. A null cdLocalTrabalho on either
        /// side does not count as a difference. Each qualifying month gives one row, dated at its
        /// competence, with the bare {4} as the act type. A contract that moves in two consecutive
        /// months therefore returns two rows.
        /// </summary>
        public const string SQL_MudancaLotacao = @"SELECT {0} AS cdEmpresa, 
                                                          P.cdPessoa AS cdPessoa,
                                                          P.nrCPF,
                                                          F.cdMatricula,
                                                          F.sqContrato,
                                                          FFH.cdCargo, 
                                                          COALESCE(TVGP.cdTipoVinculo, -1) AS cdTipoVinculo,
                                                          F.dtAdmissao, 
                                                          {4} AS tpAtoPessoal,
                                                          FFH.dtCompetencia AS dtMovimentacao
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
