/*
 * Builds the list of staff movements for the month that starts at the configured reference date,
 * for each grouped company database, and writes that list to TCEPEArquivoHistoricoFuncional. The
 * movements are admissions, terminations, retirements, leaves, cessions, promotions, and changes
 * of pay structure, social-security regime, employment bond or workplace. BuscarDados composes one
 * SQL text per kind of movement and company, asks the two private helpers for the WHERE clauses
 * some texts lack, and runs every text over ODBC with Dapper. It then clears earlier export rows,
 * formats and inserts each distinct row, stamps the competence in TCEPEArquivoGerado, and returns
 * the sorted distinct rows. The configuration passed to the constructor is the only shared state,
 * and a start date of exactly '2016-01-01' switches to a different set of queries.
 */
using Torravo.GP.PrestacaoContas.PE.Parametros;
using Dapper;
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils;
using System.Data.Odbc;
using System.Data;

namespace Torravo.GP.PrestacaoContas.PE.Repositorio
{
    /// <summary>
    /// Besides the configuration it keeps no fields. Every date, query text and connection used by
    /// BuscarDados is rebuilt on each call, so nothing carries over between calls except what the
    /// previous call left in the database tables.
    /// </summary>
    public class HistoricoFuncionalRepositorio : IRepositorio<HistoricoFuncionalDominio>
    {
        /// <summary>
        /// Read only inside BuscarDados. DataReferencia fixes the month. EmpresasAgrupadas
        /// supplies, per company, the code injected as cdEmpresa and the physical database name
        /// used as the {1}.dbo prefix. ConnectionString opens every ODBC connection.
        /// ConcatenaEmpresa decides whether the built Matricula gets a company prefix.
        /// </summary>
        private readonly IParametrosPernambuco _configuracao;
        /// <summary>
        /// Only keeps the reference; no connection is opened and no query is built here. Values are
        /// read from this object when BuscarDados runs, so whatever the object holds at that moment
        /// is what the export uses.
        /// </summary>
        public HistoricoFuncionalRepositorio(IParametrosPernambuco configuracao)
        {
            _configuracao = configuracao;
        }

        /// <summary>
        /// Returns the admission SELECT with a WHERE clause appended. The SELECT passed in must not
        /// already have a WHERE, because the text added starts with one. Both dates arrive as
        /// 'yyyy-MM-dd' strings and are pasted in as quoted literals. In the opening competence the
        /// clause selects everyone still active during the month. In any other month it selects
        /// only those admitted within it.
        /// </summary>
        private string AddWhereSQLAdmitido(string varSQL, string dtCompetIni, string dtCompetFim)
        {
            // Both branches below overwrite this value, so the empty start never reaches the
            // caller.
            string retorno = "";

            // Exact text comparison. A reference date of 2016-01-15 gives '2016-01-15' and falls
            // to the else branch even though it is in the same month. BuscarDados applies the same
            // literal test, so the admission filter and the extra opening-competence queries are
            // always chosen together.
            if (dtCompetIni == "2016-01-01")
            {
                // Opening competence: the contract must be admitted on or before the month's last
                // day and not terminated before its first day. Trace with start 2016-01-01 and end
                // 2016-01-31: admitted 2010-05-10 with no termination passes; admitted 2016-02-03
                // fails the first test; terminated 2015-12-20 fails the second.
                retorno = varSQL + " WHERE F.dtAdmissao <= '" + dtCompetFim + "' AND (F.dtRescisao is null or F.dtRescisao >= '" + dtCompetIni + "') ";
                // A null retirement date becomes a far-future literal so it passes. A contract
                // retired before the month starts is dropped here. For example, one retired on
                // 2015-11-30 fails this test, and it is the opening-competence retiree query in
                // BuscarDados that lists it instead.
                retorno = retorno + " AND COALESCE(F.dtAposentadoria,'12/31/2999') >= '" + dtCompetIni + "' ";
                // The far-future literal is written month/day/year, the same form as the
                // retirement test above. A null termination date therefore also compares as later
                // than any start date.
                retorno = retorno + " AND COALESCE(F.dtRescisao,'12/31/2999') >= '" + dtCompetIni + "' ";
            }
            else
            {
                // Any other month keeps only contracts admitted between the first and last day,
                // both ends inclusive, that have no retirement date at all. With start 2016-03-01
                // and end 2016-03-31: admitted 2016-03-31 is included, admitted 2016-02-28 is
                // excluded, and admitted 2016-03-10 but already carrying a retirement date is
                // excluded.
                retorno = varSQL + " WHERE F.dtAdmissao BETWEEN '" + dtCompetIni + "' AND '" + dtCompetFim + "' AND F.dtAposentadoria IS NULL ";
            }

            // The caller stores this result back into the same variable and adds it to the list of
            // queries to run.
            return retorno;
        }

        /// <summary>
        /// Builds the WHERE for the opening-competence retiree snapshot. It keeps contracts retired
        /// on or before the month's last day that were not terminated before its first day. A null
        /// retirement date becomes far-future, so people never retired are excluded. Retired
        /// 2014-06-01 with no termination is kept; retired 2014-06-01 and terminated 2015-10-01 is
        /// dropped.
        /// </summary>
        private string AddWhereSQLAposentadoAntes2016(string varSQL, string dtCompetIni, string dtCompetFim)
        {
            string retorno = varSQL + " WHERE COALESCE(F.dtAposentadoria,'12/31/2999') <= '" + dtCompetFim + "' ";
            // A null termination date turns into far-future here, so retirees whose contract was
            // never terminated satisfy the second condition.
            retorno = retorno + " AND COALESCE(F.dtRescisao,'12/31/2999') >= '" + dtCompetIni + "' ";

            return retorno;
        }
        /// <summary>
        /// Entry point and the only public member. It derives the month window from DataReferencia,
        /// then builds queries per company. For the opening competence there are six queries per
        /// company: admission, termination, retirement, retiree snapshot, leave start and leave
        /// end. For any other month there are fourteen. Two companies in a normal month therefore
        /// mean 28 SELECTs run one after another before anything is written. It then deletes,
        /// inserts, updates and returns.
        /// </summary>
        public List<HistoricoFuncionalDominio> BuscarDados()
        {
            // Collects the rows of every query, including repeats of the same contract coming from
            // different queries. Removing duplicates happens only when the list is enumerated with
            // the comparer further down.
            var retorno = new List<HistoricoFuncionalDominio>();
            DateTime dtCompetIni;
            DateTime dtCompetFim;

            List<string> varSQL;
            // The start of the window is the reference date exactly as configured. Every query
            // that pins the payroll header to '{2}' matches only headers dated on that very day.
            dtCompetIni = _configuracao.DataReferencia;
            dtCompetFim = _configuracao.DataReferencia;

            dtCompetFim = _configuracao.DataReferencia;
            // The end date is one month later minus one day. A reference of 2016-02-01 becomes
            // 2016-03-01, then 2016-02-29, giving a calendar month. A reference of 2016-01-31
            // becomes 2016-02-29, then 2016-02-28, so only a first-of-month reference yields a
            // whole calendar month.
            dtCompetFim = dtCompetFim.AddMonths(1);
            dtCompetFim = dtCompetFim.AddDays(-1);

            // These text forms, not the DateTime values, are what gets inlined into every query,
            // compared with '2016-01-01' and written back to TCEPEArquivoGerado at the end.
            var varDtCompetIni = dtCompetIni.ToString("yyyy-MM-dd");
            var varDtCompetFim = dtCompetFim.ToString("yyyy-MM-dd");

            // The order of Add calls is the order of execution later: per company, the fixed
            // sequence of queries; companies follow the order of EmpresasAgrupadas.
            varSQL = new List<string>();
            //Admitido
            foreach (var empresa in _configuracao.EmpresasAgrupadas)
            {
                //Admitidos
                var sqlAdmitido = string.Format(
                    @"SELECT {0} AS cdEmpresa,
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
                                                                                          AND THC.dtInicio = HC.dtInicio", empresa.CdEmpresa,
                    empresa.NomeFisicoDB,
                    varDtCompetIni,
                    varDtCompetFim,
                    (int)Enumeradores.AtosPessoal.Admissao);
                // The SELECT above has no WHERE, and the helper adds it, so this query's row set
                // follows the opening-competence rule. The inner join keeps only contracts that
                // have a FICHAFINANCEIRAHEADER dated exactly at the start date. Among that date's
                // headers it uses the one with the highest tpRegistro. Bond type, pension regime
                // and work regime come through VINCULOEMPREGATICIO and fall back to -1, 0 and 0
                // when no mapping row exists.
                sqlAdmitido = AddWhereSQLAdmitido(sqlAdmitido, varDtCompetIni, varDtCompetFim);
                // Only this query selects OrigemUG, cdMatriculaEntidade and sqContratoEntidade,
                // taken from cession rows with inCedido = 1. Rows from every other query leave
                // those properties unmapped. A contract with several such cession rows comes back
                // once per row. TipoAtoPessoal is the mapped code of the newest legal act with
                // movement type 1, ordered by DtInicioValidade then SqMovimento, both descending.
                // It is 0 when there is no act or no mapping.
                varSQL.Add(sqlAdmitido);

                //Rescindido
                var sqlRescindido = string.Format(
                    @"SELECT {0} AS cdEmpresa,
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
                                               AND F.dtRescisao BETWEEN '{2}' AND '{3}'", empresa.CdEmpresa,
                    empresa.NomeFisicoDB,
                    varDtCompetIni,
                    varDtCompetFim,
                          (int)Enumeradores.AtosPessoal.Demissao);
                    // The termination query carries its own WHERE. It keeps rows with no
                    // retirement date, no death on or before the month's last day (a null death
                    // date becomes a late literal), and a termination date inside the month.
                    // Terminated 2016-03-15 and died 2016-03-20 is excluded in March.
                    // DataMovimentacao is the termination date. Lotacao is not selected. This
                    // query runs in both modes.
                    varSQL.Add(sqlRescindido);

                //Aposentado
                var sqlAposentado = string.Format(
                    @"SELECT {0} AS cdEmpresa, 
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
                                                WHERE COALESCE(F.dtAposentadoria, '12/31/2999') BETWEEN '{2}' AND '{3}'", empresa.CdEmpresa,
                    empresa.NomeFisicoDB,
                    varDtCompetIni,
                    varDtCompetFim,
                            (int)Enumeradores.AtosPessoal.Aposentadoria);
                // Keeps contracts whose retirement date lies in the month. A null date becomes
                // year 2999, so it never matches. DataMovimentacao is the retirement date.
                // MotivoInativacao comes from the inactivation mapping on CdTipoaposentadoria,
                // defaulting to 0. The act lookup uses movement type 4. Like the two queries
                // above, it runs for every reference month.
                varSQL.Add(sqlAposentado);

                // The opening-competence branch adds the retiree snapshot and the two leave
                // queries. The block after it tests the exact negation of the same string
                // comparison, so exactly one of the two blocks runs for a given start date.
                if (varDtCompetIni == "2016-01-01")
                {
                    // Same columns and joins as the retirement query above, but with two
                    // differences. TipoMovimento receives the Admissao enum value, and the
                    // legal-act lookup filters on movement type 1. Its WHERE is not in the
                    // template; it comes from AddWhereSQLAposentadoAntes2016.
                    string sqlAposentado1 = string.Format(@"SELECT {0} AS cdEmpresa, 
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
                                                LEFT JOIN {1}.dbo.SOLLERIO_AtoPessoal AP ON AP.cdAtoPessoal = APGP.cdAtoPessoal", empresa.CdEmpresa,
                    empresa.NomeFisicoDB,
                    varDtCompetIni,
                    varDtCompetFim,
                            (int)Enumeradores.AtosPessoal.Admissao);
                    // With the helper's WHERE, this lists everyone retired by the month's end and
                    // still linked to the company. Someone retiring during January 2016 matches
                    // this query, the monthly retirement query, and also the admission query,
                    // because their retirement date is on or after the start. So retorno can hold
                    // several rows for one contract with different TipoMovimento values.
                    sqlAposentado1 = AddWhereSQLAposentadoAntes2016(sqlAposentado1, varDtCompetIni, varDtCompetFim);
                    varSQL.Add(sqlAposentado1);

                    //Afastado menor do que comptência
                    var sqlAfastadoIni = string.Format(
                        @"SELECT {0} AS cdEmpresa, 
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
                                           
                                              WHERE COALESCE({4}, '12/31/2099') BETWEEN '{2}' AND '{3}'", empresa.CdEmpresa,
                        empresa.NomeFisicoDB,
                        varDtCompetIni,
                        varDtCompetFim,
                        "HA.dtInicioAfastamento",
                        "APGP.cdAtoPessoal",
                        (int)Enumeradores.MovimentacaoPessoal.Afastado,
                              (int)Enumeradores.AtosPessoal.Afastamento);

                    // Joins every leave record of the contract and keeps those whose
                    // dtInicioAfastamento falls in the month. {4} is a column name, not a value,
                    // so it lands unquoted both in the SELECT as DataMovimentacao and in the
                    // WHERE. A null start becomes a 2099 literal and never matches. TipoAtoPessoal
                    // is the mapped code of the newest type-5 act, or 0 when none exists.
                    varSQL.Add(sqlAfastadoIni);

                    //Afastado menor do que comptência
                    var sqlAfastadoFim = string.Format(
                        @"SELECT {0} AS cdEmpresa, 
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
                                           
                                              WHERE COALESCE({4}, '12/31/2099') BETWEEN '{2}' AND '{3}'", empresa.CdEmpresa,
                        empresa.NomeFisicoDB,
                        varDtCompetIni,
                        varDtCompetFim,
                        "HA.dtFimAfastamento",
                        "APGP.cdAtoPessoal + 20",
                        (int)Enumeradores.MovimentacaoPessoal.Reafastado,
                              (int)Enumeradores.AtosPessoal.Afastamento);
                    // Mirror of the leave-start query on dtFimAfastamento, with the act code plus
                    // 20 and Reafastado as the movement. A leave from 2016-01-10 to 2016-01-25
                    // yields one row from each query. A leave from 2015-12-01 to 2016-01-05 yields
                    // only the end row. A leave with no end date yields no end row.
                    varSQL.Add(sqlAfastadoFim);
                }

                //Reintegração
                if (varDtCompetIni != "2016-01-01")
                {
                    // Outside the opening competence only. This lists contracts whose
                    // reintegration date falls in the month. Unlike the earlier queries, no legal
                    // act is looked up: TipoAtoPessoal and TipoMovimentacao are the fixed
                    // Reintegracao and Reintegrado enum values. Workplace, pension regime and work
                    // regime come from the month's payroll header and its bond, exactly as in the
                    // admission query.
                    var sqlReintegrado = string.Format(
                        @"SELECT {0} AS cdEmpresa, 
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
                                                
                                                 WHERE COALESCE(F.dtReintegracao, '12/31/2999') BETWEEN '{2}' AND '{3}'", empresa.CdEmpresa,
                        empresa.NomeFisicoDB,
                        varDtCompetIni,
                        varDtCompetFim,
                    (int)Enumeradores.AtosPessoal.Reintegracao,
                            (int)Enumeradores.MovimentacaoPessoal.Reintegrado);

                    // Even this and the later queries still require a payroll header dated exactly
                    // at the start date, or the nine in this block that pin it. A contract with no
                    // header that month produces no row at all.
                    varSQL.Add(sqlReintegrado);

                    //Óbito
                    var sqlObito = string.Format(
                        @"SELECT {0} AS cdEmpresa, 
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

                                              WHERE COALESCE(P.dtObito, '12/31/2999') BETWEEN '{2}' AND '{3}'", empresa.CdEmpresa,
                        empresa.NomeFisicoDB,
                        varDtCompetIni,
                        varDtCompetFim,
                    (int)Enumeradores.AtosPessoal.ObitoExoneracao,
                                    (int)Enumeradores.MovimentacaoPessoal.Obito);

                    // Lists people whose death date falls in the month. DataMovimentacao and
                    // DataObito both carry that date. Nothing filters on termination or retirement
                    // here. A person with two contracts that both have a header for the month
                    // yields two rows, one per matricula and sqContrato.
                    varSQL.Add(sqlObito);

                    //Promoção
                    var sqlPromocao = string.Format(
                        @"SELECT {0} AS cdEmpresa,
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
                                                      AND FFH.tpRegistro <> FFH2.tpRegistro", empresa.CdEmpresa,
                        empresa.NomeFisicoDB,
                        varDtCompetIni,
                        varDtCompetFim,
                    (int)Enumeradores.AtosPessoal.PromocaoProgresso,
                                (int)Enumeradores.AtosPessoal.Aproveitamento,
                                        (int)Enumeradores.MovimentacaoPessoal.Promovido,
                                                    (int)Enumeradores.MovimentacaoPessoal.Aproveitamento);

                    // Does not pin the header to the start date. It takes every header whose
                    // dtCompetencia is in the window and joins the previous month's header
                    // (DATEADD month -1), each at its highest tpRegistro, keeping pairs whose
                    // tpRegistro differs. Example: March 3, February 2 gives PromocaoProgresso and
                    // Promovido. March 1, February 2 gives Aproveitamento. With no February
                    // header, the inner join drops the contract.
                    varSQL.Add(sqlPromocao);


                    //Cedido
                    var sqlCedenciaIni = string.Format(
                        @"SELECT {0} AS cdEmpresa, 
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
                                           
                                            WHERE COALESCE({4}, '12/31/2099') BETWEEN '{2}' AND '{3}'",
                        empresa.CdEmpresa,
                        empresa.NomeFisicoDB,
                        varDtCompetIni,
                        varDtCompetFim,
                        "HC.dtInicio",
                        (int)Enumeradores.AtosPessoal.Cedenciaonusempresa,
                        (int)Enumeradores.AtosPessoal.Cedenciaonusrecebedor,
                        (int)Enumeradores.MovimentacaoPessoal.Cedido);
                    // Joins cession rows with inCedido = 0 and keeps those whose dtInicio falls in
                    // the month. When inPagamento is 0 the act is Cedenciaonusempresa. Any other
                    // value, NULL included because the WHEN test is then not true, gives
                    // Cedenciaonusrecebedor. TipoMovimentacao is always Cedido. A contract with
                    // two cessions starting in the same month gives two rows.
                    varSQL.Add(sqlCedenciaIni);

                    //Cedido
                    var sqlCedenciaFim = string.Format(
                        @"SELECT {0} AS cdEmpresa, 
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
                                           
                                            WHERE COALESCE({4}, '12/31/2099') BETWEEN '{2}' AND '{3}'",
                        empresa.CdEmpresa,
                        empresa.NomeFisicoDB,
                        varDtCompetIni,
                        varDtCompetFim,
                        "HC.dtFim",
                        (int)Enumeradores.AtosPessoal.Cedenciaonusempresa + 20,
                        (int)Enumeradores.AtosPessoal.Cedenciaonusrecebedor + 20,
                        (int)Enumeradores.MovimentacaoPessoal.Recedido);
                    // End-of-cession twin of the query above. It filters on dtFim and uses the two
                    // start act codes each plus 20, with Recedido as the movement. A cession from
                    // 2016-03-05 to 2016-03-28 produces both a start and an end row in March. A
                    // cession with a null dtFim never produces an end row.
                    varSQL.Add(sqlCedenciaFim);

                    
                    //Afastado menor do que comptência
                    var sqlAfastadoIni = string.Format(
                        @"SELECT {0} AS cdEmpresa, 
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
                                           
                                              WHERE COALESCE({4}, '12/31/2099') BETWEEN '{2}' AND '{3}'", empresa.CdEmpresa,
                        empresa.NomeFisicoDB,
                        varDtCompetIni,
                        varDtCompetFim,
                        "HA.dtInicioAfastamento",
                        "APGP.cdAtoPessoal",
                          (int)Enumeradores.MovimentacaoPessoal.Afastado,
                              (int)Enumeradores.AtosPessoal.Afastamento);

                    // Same text and arguments as the leave-start query of the opening-competence
                    // block. The two declarations live in separate blocks, so the variable names
                    // do not clash, and leave rows are produced in every month.
                    varSQL.Add(sqlAfastadoIni);

                    //Afastado menor do que comptência
                    var sqlAfastadoFim = string.Format(
                        @"SELECT {0} AS cdEmpresa, 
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
                                           
                                              WHERE COALESCE({4}, '12/31/2099') BETWEEN '{2}' AND '{3}'", empresa.CdEmpresa,
                        empresa.NomeFisicoDB,
                        varDtCompetIni,
                        varDtCompetFim,
                        "HA.dtFimAfastamento",
                        "APGP.cdAtoPessoal + 20",
                        (int)Enumeradores.MovimentacaoPessoal.Reafastado,
                              (int)Enumeradores.AtosPessoal.Afastamento);
                    // Same as the opening-competence leave-end query: end date in the month, act
                    // code plus 20, Reafastado movement.
                    varSQL.Add(sqlAfastadoFim);

                    //Alteração da estrutura salarial
                    var sqlAlteracaoEstruturaSalarial = string.Format(
                        @"SELECT {0} AS cdEmpresa, 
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
                                                 AND TVGP.cdTipoVinculo IN (4,9,14)", empresa.CdEmpresa,
                        empresa.NomeFisicoDB,
                        varDtCompetIni,
                        varDtCompetFim,
                        140,
                            5);


                    // Compares each in-window header with the previous month's. It emits a row if
                    // the structure, group or sequence differs and the mapped bond type is 4, 9 or
                    // 14. Without a bond mapping, TVGP.cdTipoVinculo is NULL and the IN test drops
                    // the row. TipoAtoPessoal 140 and TipoMovimentacao 5 are literals.
                    // nrNivelCargo is neither selected nor compared, so a level-only change
                    // produces no row.
                    varSQL.Add(sqlAlteracaoEstruturaSalarial);

                    // Alterações de Matrículas
                    var sqlAlteracaoVinculo = string.Format(
                        @"SELECT {0} AS cdEmpresa, 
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
                                                                     AND VE.tpINSS<> VE1.tpINSS", empresa.CdEmpresa,
                        empresa.NomeFisicoDB,
                        varDtCompetIni,
                        varDtCompetFim,
                        141,
                            5);


                    // Emits a row when the pension type (tpINSS) of the bond in the current
                    // month's header differs from that of the previous month's bond. If either
                    // bond has no VINCULOEMPREGATICIO row, the comparison is NULL and the pair is
                    // dropped. RegimePrevidenciario reflects the current month. TipoAtoPessoal 141
                    // and TipoMovimentacao 5 are literals.
                    varSQL.Add(sqlAlteracaoVinculo);

                    // Emits a row whenever the bond code on the header changes from one month to
                    // the next, with RegimeTrabalho taken from the current bond's mapping (0 if
                    // unmapped) and the literals 142 and 5. A bond change that also changes tpINSS
                    // appears both here and in the query above.
                    var sqlAlteracaoRegimeTrabalho = string.Format(
                        @"SELECT {0} AS cdEmpresa, 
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
                                                               AND FFH.CdvinculoEmpregaticio <> FFH2.CdvinculoEmpregaticio", empresa.CdEmpresa,
                        empresa.NomeFisicoDB,
                        varDtCompetIni,
                        varDtCompetFim,
                        142,
                            5);


                    // Appended after the bond-change query, so in retorno its rows follow those
                    // rows for the same company.
                    varSQL.Add(sqlAlteracaoRegimeTrabalho);

                    //Mudança de Lotação
                    var sqlMudancaLotacao = string.Format(
                        @"SELECT {0} AS cdEmpresa, 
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
                                                      AND FFH.cdLocalTrabalho <> FFH2.cdLocalTrabalho", empresa.CdEmpresa,
                        empresa.NomeFisicoDB,
                        varDtCompetIni,
                        varDtCompetFim,
                        (int)Enumeradores.AtosPessoal.MudancaLotacao,
                            (int)Enumeradores.MovimentacaoPessoal.MudancaLotacao);
                    // Emits a row when the header's cdLocalTrabalho differs from the previous
                    // month's. Lotacao carries the new workplace and both codes come from the
                    // MudancaLotacao enum values. This is the last query per company in a normal
                    // month, making the fourteenth Add in this block.
                    varSQL.Add(sqlMudancaLotacao);
                }
            }

            // One connection object serves every SELECT. Dapper opens it for each call when it is
            // closed and closes it again afterwards, and the using block disposes it once the loop
            // ends.
            using (OdbcConnection conn = new OdbcConnection(_configuracao.ConnectionString))
            {
                // Every query aliases the person and contract tables as P and F, so this suffix is
                // valid after each WHERE. It orders rows only within one query; the combined list
                // is sorted again in memory at the end.
                string varFinal = " ORDER BY cdEmpresa, P.cdPessoa, F.cdMatricula";
                foreach (string sql in varSQL)
                {
                    // Each query gets a timeout of 30 * 60 = 1800 seconds. Columns are mapped to
                    // HistoricoFuncionalDominio by name, and properties a query does not select
                    // keep their initial values. An exception from any query leaves this method
                    // before the DELETE below, so the export table keeps its earlier contents.
                    retorno.AddRange(conn.Query<HistoricoFuncionalDominio>(sql + varFinal, commandTimeout: 30 * 60));
                }
            }

            using (OdbcConnection conn = new OdbcConnection(_configuracao.ConnectionString))
            {
                // Runs only after all SELECTs succeeded and removes the previous export rows with
                // Idarquivo 4. The delete and the inserts below each run on their own connection
                // with no shared transaction. A failure partway through therefore leaves the table
                // holding only the rows inserted so far.
                conn.Execute("DELETE FROM TCEPEArquivoHistoricoFuncional WHERE Idarquivo = 4");
            }

            // HistoricoFuncionalDominioComparer decides which rows count as the same. Distinct
            // keeps the first object it meets in each equal group, and retorno is in query order,
            // so the earlier query's row wins. The objects yielded are the ones stored in retorno,
            // so the changes made below remain visible in them.
            foreach (var detalhe in retorno.Distinct(new HistoricoFuncionalDominioComparer()))
            {
                // The CPF is reformatted before the insert, so NrCpf is stored in the form
                // FormataCPF produces, and the returned objects carry that form as well.
                detalhe.CPFServidor = Formatar.FormataCPF(detalhe.CPFServidor);

                if (!String.IsNullOrWhiteSpace(detalhe.cdMatricula))
                {
                    // The contract is left-padded to nine digits and the sequence appended as two.
                    // For cdMatricula "1234" and sqContrato 1, that gives "000001234" + "01" =
                    // "00000123401", which ConcatenaEmpresa may prefix depending on the configured
                    // flag. A cdMatricula longer than nine characters is left as is. Matricula is
                    // not part of the insert.
                    detalhe.Matricula = Utils.ConcatenaEmpresa(_configuracao.ConcatenaEmpresa, detalhe.cdEmpresa, detalhe.cdMatricula.PadLeft(9, '0') + detalhe.sqContrato.ToString("00"));
                }

                if (!String.IsNullOrWhiteSpace(detalhe.Lotacao))
                {
                    // Here the prefix flag is always true, whatever the configuration says.
                    // Lotacao "12" becomes "0012" before ConcatenaEmpresa is applied. Only the
                    // returned objects see this value, because the insert below does not write
                    // Lotacao.
                    detalhe.Lotacao = Utils.ConcatenaEmpresa(true, detalhe.cdEmpresa, detalhe.Lotacao.PadLeft(4, '0'));
                }

                if (detalhe.cdEstruturaSalarial > 0)
                {
                    // Built only when a structure code exists. With structure 3, group 15,
                    // sequence 2 and level 1, the parts are "03", "0015", "02" and "01", giving
                    // "0300150201". The change-of-structure query does not select nrNivelCargo, so
                    // its rows end with whatever value that property starts with.
                    detalhe.ClasseNivelFaixa = detalhe.cdEstruturaSalarial.ToString("00") + detalhe.cdGrupoFaixaSalarial.ToString("0000") + detalhe.nrSequenciaFaixa.ToString("00") + detalhe.nrNivelCargo.ToString("00");
                }

                if (detalhe.cdMatriculaEntidade > 0)
                {
                    // Set only for rows with a positive entity matricula, which only the admission
                    // query selects. With cdMatriculaEntidade 5678 the text is "5678".
                    detalhe.OrigemMatricula = detalhe.cdMatriculaEntidade.ToString();
                    if (detalhe.sqContatoEntidade > 0)
                    {
                        // The sequence is appended as two digits when positive. A sequence of 3
                        // turns "5678" into "567803"; zero leaves "5678".
                        detalhe.OrigemMatricula += detalhe.sqContatoEntidade.ToString("00");
                    }
                }

                // ODBC binds '?' markers by position. The parameter names given below are ignored
                // for binding, so the order of the AddWithValue calls must match the column list
                // exactly. Swapping two lines would store values in the wrong columns.
                var sql = "INSERT INTO TCEPEArquivoHistoricoFuncional (cdEmpresa, cdPessoa, NrCpf, cdMatricula, sqContrato, cdCargo, cdTipoVinculo, DtAdmissao, tpAtoPessoal, dtMovimentacao, Idarquivo) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)";

                // A new connection and command are created for each distinct row and disposed
                // after one statement. N rows mean N separate open, execute and close cycles.
                using (OdbcConnection conn = new OdbcConnection(_configuracao.ConnectionString))
                using (OdbcCommand cmd = new OdbcCommand(sql, conn))
                {
                    cmd.Parameters.AddWithValue("cdEmpresa", detalhe.cdEmpresa);
                    // A null reference becomes DBNull, so the column is written as SQL NULL rather
                    // than failing on a null parameter value.
                    cmd.Parameters.AddWithValue("cdPessoa", (object)detalhe.cdPessoa ?? DBNull.Value);
                    cmd.Parameters.AddWithValue("NrCpf", (object)detalhe.CPFServidor ?? DBNull.Value);
                    cmd.Parameters.AddWithValue("cdMatricula", (object)detalhe.cdMatricula ?? DBNull.Value);
                    cmd.Parameters.AddWithValue("sqContrato", detalhe.sqContrato);
                    // CodigoCargo is bound here, before the company prefix below is applied, so
                    // the table stores the bare cargo code.
                    cmd.Parameters.AddWithValue("cdCargo", (object)detalhe.CodigoCargo ?? DBNull.Value);
                    cmd.Parameters.AddWithValue("cdTipoVinculo", (object)detalhe.cdTipoVinculo ?? DBNull.Value);
                    // Both dates are sent as 'yyyy-MM-dd' text, and the database converts them to
                    // the column type. The time part of DataAdmissao and DataMovimentacao is
                    // dropped.
                    cmd.Parameters.AddWithValue("DtAdmissao", detalhe.DataAdmissao.ToString("yyyy-MM-dd"));
                    // The act code is cast to int. For leave and cession end rows this is the
                    // start code plus 20 computed in SQL.
                    cmd.Parameters.AddWithValue("tpAtoPessoal", (int)detalhe.TipoAtoPessoal);
                    cmd.Parameters.AddWithValue("dtMovimentacao", detalhe.DataMovimentacao.ToString("yyyy-MM-dd"));
                    // Idarquivo comes from the enum, while the DELETE above and the UPDATE below
                    // use the literal 4.
                    cmd.Parameters.AddWithValue("Idarquivo", (int)Enumeradores.TipoArquivo.HistoricoFuncional);
                    // The connection is opened explicitly because the ADO.NET command, unlike the
                    // Dapper calls, does not open it. Disposal at the end of the using closes it.
                    conn.Open();
                    cmd.ExecuteNonQuery();
                }


                if (!String.IsNullOrWhiteSpace(detalhe.CodigoCargo))
                {
                    // Runs after the insert on purpose in effect: the table keeps the raw code and
                    // only the returned object gets the padded, company-prefixed form. Cargo "7"
                    // becomes "0007" and then gets the prefix. Moving this block above the insert
                    // would change what is stored.
                    detalhe.CodigoCargo = Utils.ConcatenaEmpresa(true, detalhe.cdEmpresa, detalhe.CodigoCargo.PadLeft(4, '0'));
                }
            }
            using (OdbcConnection conn = new OdbcConnection(_configuracao.ConnectionString))
            {
                // Records the competence start date, as 'yyyy-MM-dd' text, on the
                // TCEPEArquivoGerado rows with Idarquivo 4. It runs only after every insert
                // succeeded, so any earlier exception leaves the previous stamp in place.
                conn.Execute("UPDATE TCEPEArquivoGerado SET dtCompetencia = '" + varDtCompetIni + "' WHERE Idarquivo = 4");
            }



            // The list is passed through the same comparer again and then sorted in memory by
            // company, person and the raw cdMatricula, not the built Matricula. The objects carry
            // the formatted CPF, Matricula, Lotacao, ClasseNivelFaixa, OrigemMatricula and
            // prefixed CodigoCargo set in the loop above.
            return retorno.Distinct(new HistoricoFuncionalDominioComparer()).OrderBy(x => x.cdEmpresa).ThenBy(x => x.cdPessoa).ThenBy(x => x.cdMatricula).ToList();

        }
    }
}
