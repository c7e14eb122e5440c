/*
 * Builds correction records for the functional-history export by comparing movement rows queried
 * from each company's payroll database with rows already stored in TCEPEArquivoHistoricoFuncional.
 * BuscarDados formats one SQL string per movement kind, such as admission, dismissal, retirement,
 * leave, assignment, return, bond and workplace change. Each string gets the company code, the
 * company database name, and a start and end date derived from DataReferencia. Two private helpers
 * append the WHERE clauses that depend on the start date. Dapper runs every statement over ODBC,
 * and LINQ set operations with two comparers turn the two result lists into change records and
 * deletion records.
 */
using Dapper;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.PE.Parametros;
using System.Collections.Generic;
using System.Data.Odbc;
using System.Linq;

namespace Torravo.GP.PrestacaoContas.PE.Repositorio
{
    /// <summary>
    /// Repository for HistoricoFuncionalCorrecaoDominio records. It keeps no data between calls,
    /// since its only field is the parameters object. Every call to BuscarDados therefore rebuilds
    /// the SQL, opens new ODBC connections and reruns all queries against whatever the databases
    /// hold at that moment. Nothing is cached, so two calls with the same parameters can return
    /// different lists if the underlying tables change in between.
    /// </summary>
    public class HistoricoFuncionalCorrecaoRepositorio : IRepositorio<HistoricoFuncionalCorrecaoDominio>
    {
        /// <summary>
        /// Source of every input the queries need. DataReferencia fixes the period, and
        /// EmpresasAgrupadas lists the companies with CdEmpresa and NomeFisicoDB. ConnectionString
        /// is used for both ODBC connections. The properties are read while BuscarDados runs, so
        /// changes made to the object before a call affect that call.
        /// </summary>
        private readonly IParametrosPernambuco _configuracao;

        /// <summary>
        /// Stores the reference without checking it. With a null argument, construction succeeds
        /// and the first property read inside BuscarDados throws a NullReferenceException instead.
        /// </summary>
        public HistoricoFuncionalCorrecaoRepositorio(IParametrosPernambuco configuracao)
        {
            _configuracao = configuracao;
        }

        #region private functions
        /// <summary>
        /// Completes the Admitido SELECT by appending its WHERE clause and returns the combined
        /// text. The dates must already be yyyy-MM-dd strings, because they are placed inside
        /// single quotes without conversion. The rule is chosen by exact text comparison: only the
        /// string 2016-01-01 selects the wide rule, and every other start date, including other
        /// January 2016 days, selects the narrow one. The result ends with the WHERE clause, which
        /// the caller relies on when it appends ORDER BY.
        /// </summary>
        private string AddWhereSQLAdmitido(string varSQL, string dtCompetIni, string dtCompetFim)
        {
            string varWhere = "";

            // With the wide rule, the admission query returns every contract active at some point
            // in the period, not only the ones hired in it. Example for 2016-01-01 to 2016-01-31:
            // admitted 2010-05-03 with no termination is included. Admitted 2010-05-03 and
            // terminated 2015-12-20 is excluded. Admitted 2016-02-01 is excluded.
            if (dtCompetIni == "2016-01-01")
            {
                // The admission date is compared with the end date rather than the start, so
                // long-standing contracts qualify. The termination test accepts a null or a date
                // on or after the start, so a contract terminated during January 2016 still gets a
                // row.
                varWhere = varSQL + " WHERE F.dtAdmissao <= '" + dtCompetFim + "' AND (F.dtRescisao is null or F.dtRescisao >= '" + dtCompetIni + "') ";
                // The literal 12/31/2999 stands in for a missing retirement date, so a contract
                // with no retirement passes the comparison with the start date. A retirement on
                // 2015-11-30 fails against a 2016-01-01 start and removes the row. A retirement on
                // 2016-01-15 passes, so people retiring during that month still get an admission
                // row.
                varWhere = varWhere + " AND COALESCE(F.dtAposentadoria,'12/31/2999') >= '" + dtCompetIni + "' ";
                varWhere = varWhere + " AND COALESCE(F.dtRescisao,'12/31/2999') >= '" + dtCompetIni + "' ";
            }
            else
            {
                // Narrow rule for every other start date: only contracts whose admission date lies
                // inside the period, both ends inclusive, and that have no retirement date at all.
                // Example for 2016-03-01 to 2016-03-31: admitted 2016-03-31 is included, while
                // admitted 2016-02-29 or 2016-04-01 is excluded. A contract with any
                // dtAposentadoria is excluded whatever its admission date. Termination is not
                // tested here, so a contract admitted and terminated in the same month still
                // appears.
                varWhere = varSQL + " WHERE F.dtAdmissao BETWEEN '" + dtCompetIni + "' AND '" + dtCompetFim + "' AND F.dtAposentadoria IS NULL ";
            }

            // The string is returned without ORDER BY because BuscarDados appends one when the
            // query runs, so this clause has to remain the last part of the statement.
            return varWhere;
        }

        /// <summary>
        /// Completes the retirement query that only the 2016-01-01 start adds. Unlike the per-month
        /// Aposentado query, it keeps every retirement on or before the end date, however old. The
        /// contract must not have been terminated before the start. Example for 2016-01-01 to
        /// 2016-01-31: retired 2009-07-01 and never terminated is included, but retired 2009-07-01
        /// and terminated 2012-02-10 is excluded.
        /// </summary>
        private string AddWhereSQLAposentadoAntes2016(string varSQL, string dtCompetIni, string dtCompetFim)
        {
            // Both dates use the 12/31/2999 sentinel. A missing retirement date fails the first
            // test, because 12/31/2999 is later than an end date such as 2016-01-31. A missing
            // termination date passes the second test.
            string varWhere = varSQL + " WHERE COALESCE(F.dtAposentadoria,'12/31/2999') <= '" + dtCompetFim + "' " +
                         " AND COALESCE(F.dtRescisao,'12/31/2999') >= '" + dtCompetIni + "' ";

            // Like the admission helper, it returns text ending in the WHERE clause, so the ORDER
            // BY suffix added in BuscarDados stays valid.
            return varWhere;
        }
        #endregion

        /// <summary>
        /// Builds and returns the correction rows in three stages. It formats one SQL string per
        /// movement kind for each company, then runs the stored-row query and every movement query
        /// into two lists, and finally compares those lists. Change records come first in the
        /// returned list and deletion records after them. Each query has a command timeout of 1800
        /// seconds. A database error propagates to the caller, which then gets no list at all.
        /// </summary>
        public List<HistoricoFuncionalCorrecaoDominio> BuscarDados()
        {
            // Receives every row returned by the movement queries of all companies. The same
            // contract can appear several times, for example once as an admission and once as a
            // leave start. The comparisons below therefore call Distinct with a comparer before
            // using this list.
            List<HistoricoFuncionalCorrecaoDominioAux> ret = new List<HistoricoFuncionalCorrecaoDominioAux>();
            // Receives the rows already stored in TCEPEArquivoHistoricoFuncional, the baseline for
            // the comparison. Stored rows with no counterpart among the new rows become deletions.
            // A stored row with the same cdPessoa supplies the earlier values when a change record
            // is built.
            List<HistoricoFuncionalCorrecaoDominioAux> lstHistFuncionaisCorrecao = new List<HistoricoFuncionalCorrecaoDominioAux>();
            // The list handed back to the caller. It stays empty unless the new rows or the stored
            // rows contain something, and it is never replaced, so the method never returns null.
            List<HistoricoFuncionalCorrecaoDominio> retArquivo = new List<HistoricoFuncionalCorrecaoDominio>();

            // Start of the period as yyyy-MM-dd text. This one string is quoted into every SQL
            // statement and compared with 2016-01-01 to choose the query set. It is also the exact
            // dtCompetencia that most payroll header joins must match. A DataReferencia that is
            // not the first day of a month would make those joins look for a competence on that
            // other day.
            var dtCompetIni = _configuracao.DataReferencia.ToString("yyyy-MM-dd");
            // End of the period: one month after DataReferencia, minus one day, giving an
            // inclusive range for every BETWEEN filter. With DataReferencia 2016-03-01 the end is
            // 2016-03-31, and with 2016-02-01 it is 2016-02-29, because AddMonths and AddDays
            // follow the calendar. With 2016-01-31, AddMonths gives 2016-02-29, so the end becomes
            // 2016-02-28.
            var dtCompetFim = _configuracao.DataReferencia.AddMonths(1).AddDays(-1).ToString("yyyy-MM-dd");

            // Collects the complete SELECT statements to execute. Each entry ends with its WHERE
            // clause and has no ORDER BY, because a common suffix is appended at execution time.
            // Each company adds six statements for the 2016-01-01 start and fourteen for any other
            // start date.
            List<string> queries = new List<string>();

            // Each company supplies two values to every template. {0} is its code, written as a
            // literal cdEmpresa column. {1} is its physical database name, used as the prefix of
            // every table so one connection string can reach each company's database by three-part
            // names. {2} and {3} are the start and end dates. The first template, the admission
            // query, has no WHERE clause because AddWhereSQLAdmitido adds one that depends on the
            // start date.
            foreach (var empresa in _configuracao.EmpresasAgrupadas)
            {
                //Admitido
                string varWhere = string.Format(@"SELECT {0} AS cdEmpresa,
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
                                                                                          AND THC.dtInicio = HC.dtInicio"
                                                                              , empresa.CdEmpresa, empresa.NomeFisicoDB, dtCompetIni, dtCompetFim, 1);
                // All movement queries share one core: FUNCIONARIO joined to PESSOA and to
                // FICHAFINANCEIRAHEADER rows carrying the highest tpRegistro for that contract and
                // competence. A contract without a header for the joined competence yields
                // nothing. OUTER APPLY takes the newest type 1 MOVIMENTOATOLEGAL row by
                // DtInicioValidade, then SqMovimento. A contract with no such row, or with an
                // unmapped act, still appears with tpAtoPessoal 0. An unmapped bond gives
                // cdTipoVinculo -1.
                varWhere = AddWhereSQLAdmitido(varWhere, dtCompetIni, dtCompetFim);
                // Two queries follow for every start date. Demitido keeps terminations inside the
                // period for contracts with no retirement date and no death on or before the end
                // date, counting a null dtObito as 12/31/2099, and dates the row by dtRescisao.
                // Aposentado keeps retirement dates inside the period, dated by dtAposentadoria; a
                // null becomes 12/31/2999 and falls outside. Each reads the newest legal movement
                // of its own type, 2 or 4. Dapper maps columns by name, so Demitido's different
                // column order does not matter.
                queries.Add(varWhere);

                //Demitido
                queries.Add(string.Format(@"SELECT {0} AS cdEmpresa, 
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
                                               AND F.dtRescisao BETWEEN '{2}' AND '{3}'"
                                                                , empresa.CdEmpresa, empresa.NomeFisicoDB, dtCompetIni, dtCompetFim, 2));

                //Aposentado
                queries.Add(string.Format(@"SELECT {0} AS cdEmpresa, 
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
                                                WHERE COALESCE(F.dtAposentadoria, '12/31/2999') BETWEEN '{2}' AND '{3}'"
                                                                , empresa.CdEmpresa, empresa.NomeFisicoDB, dtCompetIni, dtCompetFim, 4));

                // Only the exact start date 2016-01-01 takes this branch, and the next test is its
                // negation, so each company gets exactly one of the two blocks. This branch adds
                // three queries: every retirement up to the end date, leave starts inside the
                // period, and leave ends inside the period. Reintegration, death, return,
                // assignment, bond and workplace change queries are not run for this start date.
                if (dtCompetIni == "2016-01-01")
                {
                    // Same select list and joins as the Aposentado query, with dtAposentadoria as
                    // dtMovimentacao, but the template has no WHERE clause. The helper applied on
                    // the next line supplies one that reaches back before the period. A row can
                    // therefore carry a movement date years before the start, such as a 2009
                    // retirement reported for January 2016, provided the contract still has a
                    // payroll header for 2016-01-01.
                    string varWhereApos = string.Format(@"SELECT {0} AS cdEmpresa, 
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
                                                LEFT JOIN {1}.dbo.SOLLERIO_AtoPessoal AP ON AP.cdAtoPessoal = APGP.cdAtoPessoal"
                                                            , empresa.CdEmpresa, empresa.NomeFisicoDB, dtCompetIni, dtCompetFim, 1);
                    // Applying the helper before adding the string keeps the rule that each list
                    // entry ends with its WHERE clause and has no ORDER BY.
                    varWhereApos = AddWhereSQLAposentadoAntes2016(varWhereApos, dtCompetIni, dtCompetFim);
                    queries.Add(varWhereApos);


                    // Leave start rows. The INNER JOIN to HISTORICOAFASTAMENTO gives one candidate
                    // row per leave record of the contract, so two leaves starting in the period
                    // yield two rows. {4} is the column name HA.dtInicioAfastamento, pasted as SQL
                    // text into both the select list and the WHERE clause. A null start date
                    // becomes 12/31/2099 and drops out. {5} is APGP.cdAtoPessoal, so tpAtoPessoal
                    // is the mapped code of the newest type 5 legal movement, or 0 without a
                    // mapping.
                    queries.Add(string.Format(@"SELECT {0} AS cdEmpresa, 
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
                                           
                                              WHERE COALESCE({4}, '12/31/2099') BETWEEN '{2}' AND '{3}'"
                                                                            , empresa.CdEmpresa, empresa.NomeFisicoDB, dtCompetIni, dtCompetFim, "HA.dtInicioAfastamento", "APGP.cdAtoPessoal", 3, 3));


                    // Leave end rows: the same statement with {4} set to HA.dtFimAfastamento and
                    // {5} set to APGP.cdAtoPessoal + 20, so an end row carries the start code
                    // shifted by 20. Example: a mapped code of 7 gives 7 on the start row and 27
                    // on the end row. An unmapped act gives 0 on both, so the offset separates
                    // them only when a mapping exists. A leave with a null end date counts as
                    // 12/31/2099 and is not reported.
                    queries.Add(string.Format(@"SELECT {0} AS cdEmpresa, 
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
                                           
                                              WHERE COALESCE({4}, '12/31/2099') BETWEEN '{2}' AND '{3}'"
                                                                            , empresa.CdEmpresa, empresa.NomeFisicoDB, dtCompetIni, dtCompetFim, "HA.dtFimAfastamento", "APGP.cdAtoPessoal + 20", 4, 3));
                }

                #region Regras para competências diferentes de 01/01/2016
                // Every other start date gets eleven per-event queries. Reintegrado keeps
                // dtReintegracao inside the period with the fixed tpAtoPessoal 20, and Óbito keeps
                // dtObito inside the period with 80. Retorno compares the month's header with the
                // previous month's (FFH2, DATEADD of -1 month). It emits 100 when tpRegistro rose,
                // 120 when it fell, and nothing when equal: previous 1 and current 2 gives 100,
                // previous 3 and current 1 gives 120. A contract with no prior-month header is
                // dropped by that INNER JOIN.
                if (dtCompetIni != "2016-01-01")
                {
                    //Reintegrado
                    queries.Add(string.Format(@"SELECT {0} AS cdEmpresa, 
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
                                                
                                                 WHERE COALESCE(F.dtReintegracao, '12/31/2999') BETWEEN '{2}' AND '{3}'", empresa.CdEmpresa, empresa.NomeFisicoDB, dtCompetIni, dtCompetFim, 20, 1));

                    //Óbito
                    queries.Add(string.Format(@"SELECT {0} AS cdEmpresa, 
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

                                              WHERE COALESCE(P.dtObito, '12/31/2999') BETWEEN '{2}' AND '{3}'", empresa.CdEmpresa, empresa.NomeFisicoDB, dtCompetIni, dtCompetFim, 80, 2));

                    //Retorno Férias / Licença Pagamento
                    queries.Add(string.Format(@"SELECT {0} AS cdEmpresa, 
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
                                                      AND FFH.tpRegistro <> FFH2.tpRegistro", empresa.CdEmpresa, empresa.NomeFisicoDB, dtCompetIni, dtCompetFim, 100, 120, 3, 4));

                    //Cedência Pagamento
                    queries.Add(string.Format(@"SELECT {0} AS cdEmpresa, 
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
                                           
                                            WHERE COALESCE({4}, '12/31/2099') BETWEEN '{2}' AND '{3}'", empresa.CdEmpresa, empresa.NomeFisicoDB, dtCompetIni, dtCompetFim, "HC.dtInicio"
                                                                                           , 101, 102, 3));

                    //Cedência Término Pagamento
                    queries.Add(string.Format(@"SELECT {0} AS cdEmpresa, 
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
                                           
                                            WHERE COALESCE({4}, '12/31/2099') BETWEEN '{2}' AND '{3}'", empresa.CdEmpresa, empresa.NomeFisicoDB, dtCompetIni, dtCompetFim, "HC.dtFim"
                                                                                           , 121, 122, 4));
                    //Afastado
                    queries.Add(string.Format(@"SELECT {0} AS cdEmpresa, 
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
                                           
                                              WHERE COALESCE({4}, '12/31/2099') BETWEEN '{2}' AND '{3}'", empresa.CdEmpresa, empresa.NomeFisicoDB, dtCompetIni, dtCompetFim, "HA.dtInicioAfastamento", "APGP.cdAtoPessoal", 3, 3));


                    // The assignment queries come before this statement and use only
                    // HISTORICOCEDENCIA rows with inCedido = 0. The first is dated by HC.dtInicio,
                    // with tpAtoPessoal 101 when inPagamento is 0 and 102 otherwise. The second is
                    // dated by HC.dtFim, with 121 and 122. Next comes the leave start query,
                    // identical to the one in the 2016-01-01 block. This statement is its leave
                    // end counterpart, with dtFimAfastamento inside the period and the mapped act
                    // code plus 20, or 0 without a mapping.
                    queries.Add(string.Format(@"SELECT {0} AS cdEmpresa, 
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
                                           
                                              WHERE COALESCE({4}, '12/31/2099') BETWEEN '{2}' AND '{3}'", empresa.CdEmpresa, empresa.NomeFisicoDB, dtCompetIni, dtCompetFim, "HA.dtFimAfastamento", "APGP.cdAtoPessoal + 20", 4, 3));

                    //Alteraçãoo de Vínculo
                    queries.Add(string.Format(@"SELECT {0} AS cdEmpresa, 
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
                                                 AND TVGP.cdTipoVinculo IN (4,9,14)", empresa.CdEmpresa, empresa.NomeFisicoDB, dtCompetIni, dtCompetFim, 140, 5));


                    // The statement before this one emits 140 when cdEstruturaSalarial,
                    // cdGrupoFaixaSalarial or nrSequenciaFaixa differs from the previous month's
                    // header. It applies only to mapped cdTipoVinculo 4, 9 or 14, so an unmapped
                    // bond gives null and fails the IN test. This one emits 141 when the tpINSS of
                    // the current month's VINCULOEMPREGATICIO row (VE) differs from the previous
                    // month's (VE1). If either side is null, the <> comparison is not true and no
                    // 141 row is produced.
                    queries.Add(string.Format(@"SELECT {0} AS cdEmpresa, 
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
                                                     AND VE.tpINSS<> VE1.tpINSS", empresa.CdEmpresa, empresa.NomeFisicoDB, dtCompetIni, dtCompetFim, 141, 5));


                    // Emits 142 when CdvinculoEmpregaticio itself differs between the two months'
                    // headers, and the block's final statement emits 143 when cdLocalTrabalho
                    // differs. Like 140 and 141, both are dated by FFH.dtCompetencia and need a
                    // header in both months. A contract whose first header falls in the period
                    // therefore never produces these codes. One contract can receive several of
                    // the codes 140 to 143 for the same month when several values change together.
                    queries.Add(string.Format(@"SELECT {0} AS cdEmpresa, 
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
                                                               AND FFH.CdvinculoEmpregaticio <> FFH2.CdvinculoEmpregaticio", empresa.CdEmpresa, empresa.NomeFisicoDB, dtCompetIni, dtCompetFim, 142, 5));

                    //Alteração de Local de Trabalho
                    queries.Add(string.Format(@"SELECT {0} AS cdEmpresa, 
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
                                                      AND FFH.cdLocalTrabalho <> FFH2.cdLocalTrabalho", empresa.CdEmpresa, empresa.NomeFisicoDB, dtCompetIni, dtCompetFim, 143, 5));
                }
                #endregion

                // Reads the stored rows for Idarquivo 4, using the same column names the movement
                // queries produce so both lists share HistoricoFuncionalCorrecaoDominioAux. The
                // statement filters neither by company nor by period, so it returns every stored
                // row with that Idarquivo. Rows are ordered by company, person and registration,
                // and that order decides which row FirstOrDefault picks when a change record is
                // built.
                string strSQLArq = "SELECT cdEmpresa, cdPessoa, NrCpf, cdMatricula, sqContrato, cdCargo, cdTipoVinculo, DtAdmissao, tpAtoPessoal, dtMovimentacao FROM TCEPEArquivoHistoricoFuncional WHERE Idarquivo = 4 ORDER BY cdEmpresa, cdPessoa, cdMatricula";
                // Dapper opens the closed connection for the call, and the using block disposes it
                // afterwards, including when the query throws.
                using (OdbcConnection connArq = new OdbcConnection(_configuracao.ConnectionString))
                {
                    // The positional arguments mean no parameters, no transaction, buffered
                    // results and a command timeout of 1800 seconds. ToList copies the rows before
                    // AddRange appends them.
                    lstHistFuncionaisCorrecao.AddRange(connArq.Query<HistoricoFuncionalCorrecaoDominioAux>(strSQLArq, null, null, true, 1800).ToList());
                }

                // A second connection runs the movement statements one after another. An exception
                // from any of them leaves the method immediately, so the caller gets no list
                // rather than a partial one.
                using (OdbcConnection conn = new OdbcConnection(_configuracao.ConnectionString))
                {
                    // Appended to every statement, which is why each entry must end with its WHERE
                    // clause. The suffix uses the aliases P and F and the cdEmpresa output column,
                    // which every template defines. The resulting order of ret decides which of
                    // several equal rows Distinct keeps later.
                    string SQLOrder = " ORDER BY cdEmpresa, P.cdPessoa, F.cdMatricula";
                    // Statements run in the order they were added, so within one company the
                    // admission rows come before the dismissal and retirement rows in ret.
                    foreach (string SQL in queries)
                    {
                        // Dapper maps result columns to HistoricoFuncionalCorrecaoDominioAux
                        // properties by name, which is why every SELECT uses the same aliases. A
                        // column renamed in one template would leave that property at its default
                        // value for that query's rows.
                        ret.AddRange(conn.Query<HistoricoFuncionalCorrecaoDominioAux>(SQL + SQLOrder, null, null, true, 1800));
                    }
                }
            }

            // Distinct with HistoricoFuncionalCorrecaoDominioComparer collapses the new rows that
            // this comparer treats as equal, keeping the first of each group in ret's order. The
            // block runs when either list has rows. When both are empty it is skipped and the
            // method returns the still empty retArquivo.
            if (ret.Distinct(new HistoricoFuncionalCorrecaoDominioComparer()).Any() || lstHistFuncionaisCorrecao.Any())
            {

                // Change candidates: Intersect yields each distinct new row that
                // HistoricoFuncionalCorrecaoDominioDiferente finds equal to at least one stored
                // row, in ret's order and without repeats under that comparer. Like the deletion
                // query below, it is deferred and runs only when AddRange enumerates it.
                var aptosAlteracao = ret.Distinct(new HistoricoFuncionalCorrecaoDominioComparer())
                                .Intersect(lstHistFuncionaisCorrecao, new HistoricoFuncionalCorrecaoDominioDiferente());

                // Deletion candidates: Except yields the stored rows that match no distinct new
                // row under HistoricoFuncionalCorrecaoDominioComparer. Stored rows that this
                // comparer considers equal are returned once.
                var aptosExclusao = lstHistFuncionaisCorrecao
                                .Except(ret.Distinct(new HistoricoFuncionalCorrecaoDominioComparer()), new HistoricoFuncionalCorrecaoDominioComparer());
                // Each change record combines the new row with the first stored row having the
                // same cdPessoa. For a person with several stored rows, that is the first in the
                // stored query's order by cdEmpresa and then cdMatricula. FirstOrDefault returns
                // null when no stored row shares that cdPessoa, and criaDadosAlteracao then
                // receives that null.
                retArquivo.AddRange(aptosAlteracao.Select(x => x.criaDadosAlteracao(lstHistFuncionaisCorrecao.FirstOrDefault(a => a.cdPessoa == x.cdPessoa))));
                // Deletion records are appended after all change records, which gives the returned
                // list its changes-then-deletions order.
                retArquivo.AddRange(aptosExclusao.Select(x => x.criaDadosExclusao()));
            }

            // Returns the list built above, which is empty when neither the new rows nor the
            // stored rows produced a record.
            return retArquivo;
        }
    }
}
