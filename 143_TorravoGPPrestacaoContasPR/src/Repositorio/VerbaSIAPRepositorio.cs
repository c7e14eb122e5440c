/*
 * Reads, over ODBC with Dapper, the distinct VERBA codes found in FICHAFINANCEIRA rows for the
 * configured TipoFolha and period, each paired with its TCPR_VERBA code where one exists.
 * BuscarDados first derives two SQL fragments from TipoFolha: a date condition from the switch,
 * and a tpCalculo IN list from BuscarFiltroTipoFolha. It splices both into one query and runs it.
 * A new connection is created and disposed on every call.
 */
using Dapper;
using Torravo.GP.PrestacaoContas.PR.Dominio;
using Torravo.GP.PrestacaoContas.PR.Repositorio;
using System.Collections.Generic;
using System.Data.Odbc;
using System.Linq;

namespace Torravo.GP.PrestacaoContas.PR.Repositorio
{
    public class VerbaSIAPRepositorio : IRepositorio<VerbaSIAPDominio>
    {
        private readonly IParametrosParana _configuracao;

        public VerbaSIAPRepositorio(IParametrosParana configuracao)
        {
            _configuracao = configuracao;
        }
        public List<VerbaSIAPDominio> BuscarDados()
        {
            List<VerbaSIAPDominio> query = new List<VerbaSIAPDominio>();
            string filtroTipoCalculo = string.Empty;
            string filtroTipoFolha = string.Empty;

            // Dates are turned into yyyy-MM-dd text wrapped in single quotes so they can be
            // inserted straight into the SQL string as literals.
            string Datainicio = "'" + _configuracao.ObjetosParametros.FolhaParametros.DataInicio.ToString("yyyy-MM-dd") + "'";
            string DataFim = "'" + _configuracao.ObjetosParametros.FolhaParametros.DataFim.ToString("yyyy-MM-dd") + "'";
            filtroTipoFolha = BuscarFiltroTipoFolha(_configuracao.ObjetosParametros.FolhaParametros.TipoFolha);

            // For TipoFolha 1, 3 and 4, rows must have a competence date equal to DataInicio, and
            // DataFim is not used. For 2, the payment date must fall in the inclusive BETWEEN
            // range. Any other value adds no date condition.
            switch (_configuracao.ObjetosParametros.FolhaParametros.TipoFolha)
            {
                case "1" :
                case "3" :
                case "4" :
                    filtroTipoCalculo = " AND FF.dtCompetencia = " + Datainicio + " ";
                    break;
                case "2" :
                    filtroTipoCalculo = " AND FF.dtPagamento BETWEEN " + Datainicio + " AND " + DataFim + " ";
                    break;
                default:
                    break;
            }

            // The LEFT JOIN keeps VERBA codes that have no TCPR_VERBA row, so VERBATC comes back
            // null for them. DISTINCT collapses the many FICHAFINANCEIRA rows per code. The
            // VERBAGP and VERBATC aliases are the column names Dapper matches to VerbaSIAPDominio
            // members.
            string sql = $@"SELECT DISTINCT VERBA.CdVerba AS VERBAGP,
                                  TCPR_VERBA.CD_VERBA_TC AS VERBATC
                             FROM VERBA
                            INNER JOIN FICHAFINANCEIRA FF on FF.cdVerba = VERBA.CdVerba
                             LEFT JOIN TCPR_VERBA ON  TCPR_VERBA.CD_VERBA_GP = FF.CdVerba
                            WHERE VERBA.TpCategoria IN ('V', 'D', 'P'){filtroTipoCalculo}
                              AND FF.tpCalculo {filtroTipoFolha}
                            ORDER BY VERBA.CdVerba";

            using (OdbcConnection conexao = new OdbcConnection( _configuracao.ConnectionString))
            {
                // Dapper opens the closed connection itself. buffered: true reads every row into
                // memory before the connection is disposed. commandTimeout is in seconds, so 900
                // allows fifteen minutes.
                query = conexao.Query<VerbaSIAPDominio>(sql, buffered: true,commandTimeout: 900).ToList();
            }
            return query;
        }

        /// <summary>
        /// Maps the TipoFolha code to the IN list used for FF.tpCalculo; for example, "2" gives "
        /// IN (2, 10) ". Codes other than 1 to 4 return an empty string.
        /// </summary>
        private string BuscarFiltroTipoFolha(string tipoFolha)
        {
            string result = string.Empty;
            switch (tipoFolha)
            {
                case "1" :
                    result = " IN (9) ";
                    break;
                case "2" :
                    result = " IN (2, 10) ";
                    break;
                case "3" :
                    result = " IN (1, 3 , 5, 6) ";
                    break;
                case "4" :
                    result = " IN (0) ";
                    break;
                default:
                    break;
            }
            return result;
        }
    }
}
