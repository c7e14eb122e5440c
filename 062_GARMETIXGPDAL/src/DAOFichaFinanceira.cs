/*
 * Reads competence dates from FICHAFINANCEIRA for one contract, in the company database that
 * IConexoesGP.ObterConexao(cdEmpresa) selects. Each method opens its own connection and disposes
 * it before returning. ObtemCompetenciaDaRescisao returns the latest matching competence.
 * BuscarFuncionarioSemFichaFinanceiraRescisao looks for a row in the termination month. Both
 * return DateTime.MinValue when nothing matches.
 */
using Dapper;
using GARMETIX.eSocial.Model;
using GARMETIX.GP.AcessoDados.Bancos;
using GARMETIX.GP.AcessoDados.ConnFactory;
using System;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using System.Text;

namespace GARMETIX.GP.DAL
{
    public class DAOFichaFinanceira
    {
        private readonly IConexoesGP Conexoes;

        public DAOFichaFinanceira(IConexoesGP conexoes)
        {
            Conexoes = conexoes;
        }

        public DateTime ObtemCompetenciaDaRescisao(int cdEmpresa, int cdMatricula, int sqContrato)
        {
            StringBuilder sb = new StringBuilder();
            // MAX without GROUP BY always yields exactly one row, holding NULL when no row passes
            // the filters, so FirstOrDefault below always gets a row. cdEmpresa only selects the
            // database; the SQL filters on matricula and contract alone.
            sb.AppendLine("Select Top 1 MAX(DTCOMPETENCIA) as dtCompetencia from fichafinanceira ff ");
            sb.AppendLine("							         Where FF.tpcalculo = 1 ");
            sb.AppendLine("								                    and FF.sqHabilitacao > 0 ");
            sb.AppendLine("								                    and FF.cdmatricula = @cdMatricula ");
            sb.AppendLine("								                    and FF.sqcontrato = @sqcontrato ");


            using (IDbConnection conn = ((BancoBase)Conexoes.ObterConexao(cdEmpresa)).Connection)
            {
                conn.Open();
                dynamic comp = conn.Query(sb.ToString(),
                                   new
                                   {
                                       cdMatricula = cdMatricula,
                                       sqContrato = sqContrato
                                   }).FirstOrDefault();

                // A NULL maximum, meaning no matching rows, maps to DateTime.MinValue instead of a
                // date.
                if (comp.dtCompetencia != null)
                {
                    return comp.dtCompetencia;
                }
                else
                    return DateTime.MinValue;
            }
        }
        public DateTime BuscarFuncionarioSemFichaFinanceiraRescisao(int cdEmpresa, int cdMatricula, int sqContrato, DateTime dtRescisao)
        {
            using (IDbConnection conn = ((BancoBase)Conexoes.ObterConexao(cdEmpresa)).Connection)
            {
                conn.Open();
                // Dapper's ExecuteScalar<DateTime> gives default(DateTime), that is
                // DateTime.MinValue, when no row matches, so callers can test for MinValue to
                // detect a missing row.
                var result = conn.ExecuteScalar<DateTime>("SELECT TOP 1 dtCompetencia " +
                                                            "FROM FICHAFINANCEIRA " +
                                                            "WHERE cdMatricula = @cdMatricula AND sqContrato = @sqContrato " +
                                                            "AND dtCompetencia = @dtRescisao", new
                                                            {
                                                                cdMatricula = cdMatricula,
                                                                sqContrato = sqContrato,
                                                                dtRescisao = Convert.ToDateTime("01/" + dtRescisao.ToString("MM/yyyy"))
                                                            });

                return result;
            }
        }
    }
}
