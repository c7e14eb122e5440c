/*
 * Loads worker rows for the S-2200 event from a company database and enriches each row in place
 * with career, dependents, schedule, leave, succession, first-employment and salary data.
 * ObterDadosTrabalhador builds the SQL through ObterSQLBuscaTrabalhador, picks a reference date,
 * runs the query with Dapper, then fills extra properties on each dynamic row by calling helpers
 * of the partial class.
 */
using Dapper;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2200: DAOEventosNaoPeriodicosGP
    {
        public List<dynamic> ObterDadosTrabalhador(Empresa empresa, int cdMatricula, int sqContrato)
        {
            // A positive registration or contract number selects a single worker; zero for both
            // means every worker the query returns.
            bool isUmTrabalhador = cdMatricula > 0 || sqContrato > 0;
            List<dynamic> dados = new List<dynamic>();
            StringBuilder query = ObterSQLBuscaTrabalhador(empresa.AmbienteESocial, cdMatricula, sqContrato);
            DateTime dtReferencia = DateTime.MinValue;
            DateTime dtInicioNaoPeriodico = daoESocialParametrosExtrator.ObterDataInicioNaoPeriodicos(empresa.AmbienteESocial);

            // In bulk mode the reference date is the start of non-periodic events; for one worker
            // it is the day before the same day of the next month, so a payroll date on the 1st of
            // a 30-day month gives its 30th.
            if (!isUmTrabalhador)
                dtReferencia = dtInicioNaoPeriodico;
            else
            {
                DateTime dtProximaFolha = empresa.DtFolha.AddMonths(1);
                dtReferencia = dtProximaFolha.AddDays(-1);
            }

            // ToList reads every row before the using block disposes the connection.
            using (var conn = conexoesGP.ObterConexao(empresa.CdEmpresa).Connection)
            {
                conn.Open();
                dados = conn.Query<dynamic>(query.ToString(), new
                {
                    cdEmpresa = empresa.CdEmpresa,
                    dtFolha = empresa.DtFolha,
                    dtReferencia = dtReferencia,
                    cdMatricula = cdMatricula,
                    sqContrato = sqContrato,
                    dtInicio = dtInicioNaoPeriodico
                }).ToList();
            }

            foreach (var dado in dados)
            {
                #region Dados carreira

                // Only public-administration companies keep a career code, taken from the role
                // code; others get null for both career fields.
                if(empresa.EhAdministracaoPublica())
                {
                    dado.codCarreira = dado.cdCargo;
                    dado.dtIngrCarr = dado.dtIngrCarr;
                }
                else
                {
                    dado.codCarreira = null;
                    dado.dtIngrCarr = null;
                }

                #endregion Dados carreira

                #region Dados dependentes

                dado.Dependentes = ObterDependentes(empresa, dado.cdPessoa);

                #endregion Dados dependentes

                #region Dados Horários

                // A null journey type is passed as 0.
                dado.Horarios = RetornaHorario(
                    empresa,
                    dado.nrDiasEscala,
                    dado.escalaDia,
                    dado.codHorContrat,
                    dado.tpJornada ?? 0);

                #endregion Dados Horários

                #region Dados de afastamentos

                dado.afastamento = ObterAfastamento(
                    dado.cdEmpresa,
                    dado.cdMatricula,
                    dado.sqContrato,
                    dtInicioNaoPeriodico);

                #endregion Dados de afastamentos

                #region Dados de sucessão de vínculo

                // When the check fails, the row gets no sucessaoVinc property.
                if (DeveGerarDadosDeSucessaoVinculoTrabalhista(dado))
                {
                    var vinc = ObterSucessaoVinculo(empresa, dado.cdMatricula, dado.sqContrato);
                    dado.sucessaoVinc = vinc;
                }

                #endregion Dados de sucessão de vínculo

                #region Dados de lotação/tributação

                // The same flag sets cadIni to "S" or "N" and feeds ObterIndPriEmpr.
                bool indPriEmpr = EhCadIni(dado, empresa.AmbienteESocial);
                dado.cadIni = indPriEmpr ? "S" : "N";
                dado.indPriEmpr = ObterIndPriEmpr(indPriEmpr, dado);

                #endregion Dados de lotação/tributação

                #region Dados de remuneração de funcionário

                // The row's salary is replaced only when the helper accepts the payroll date and
                // dismissal date.
                if (HeNecessarioObterValorSalarioFuncionarioRecendido(empresa.DtFolha, dado.dtDeslig))
                {
                    dado.vrSalFx = ObterValorSalarioFuncionarioRecindido(empresa.CdEmpresa, dado.cdMatricula, dado.sqContrato, dado.dtDeslig);
                }

                #endregion Dados de remuneração de funcionário
            }

            // Returns the queried list, which is empty when no worker matched.
            return dados;
        }
    }
}
