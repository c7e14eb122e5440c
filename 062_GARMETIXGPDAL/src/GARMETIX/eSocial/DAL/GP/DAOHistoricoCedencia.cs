/*
 * Reads assignment-history rows for a registration and contract, and tests whether a worker has an
 * assignment row covering a given date.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using Dapper;
using GARMETIX.eSocial.Model;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.AcessoDados.Bancos;

namespace GARMETIX.eSocial.DAL.GP
{
    public class DAOHistoricoCedencia : RepositorioGenerico<HistoricoCedencia>
    {
        private readonly BancoGP BancoGP;

        public DAOHistoricoCedencia(BancoGP bancoGP) : base(bancoGP)
        {
            BancoGP = bancoGP;
        }

        public IEnumerable<HistoricoCedencia> GetByMatricula(int cdMatricula, int sqContrato)
        {
            return Find(
                "cdMatricula = @cdMat AND sqContrato = @sqCont ",
                new { cdMat = cdMatricula, sqCont = sqContrato });
        }

        /// <summary>
        /// Returns true when some row with incedido = 0 has dtInicio on or before dtVerificacao and
        /// dtFim on or after it; both bounds are inclusive, so a date equal to either end matches.
        /// </summary>
        public bool TrabalhadorEstaCedidoEm(int cdEmpresa, int cdMatricula, int sqContrato, DateTime dtVerificacao)
        {
            StringBuilder sql = new StringBuilder();
            sql.AppendLine("SELECT dtInicio FROM HistoricoCedencia");
            sql.AppendLine("  WHERE cdMatricula = @cdMatricula");
            sql.AppendLine("    AND sqContrato = @sqContrato");
            sql.AppendLine("    AND incedido = 0");
            sql.AppendLine("    AND dtInicio <= @dtVerificacao");
            // A null dtFim makes this comparison unknown in SQL, so such a row is not matched.
            sql.AppendLine("    AND dtFim >= @dtVerificacao");

            using (IDbConnection con = BancoGP.Connection)
            {
                con.Open();
                var result = con.Query<DateTime>(sql.ToString(), 
                                            new 
                                            { 
                                                cdMatricula = cdMatricula, 
                                                sqContrato = sqContrato,
                                                dtVerificacao = dtVerificacao
                                            }).FirstOrDefault();
                // FirstOrDefault gives DateTime.MinValue when no row matches, so any start date
                // later than MinValue yields true and no row yields false.
                return result > DateTime.MinValue;
            }
        }

    }
}
