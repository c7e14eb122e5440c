/*
 * Reads and prunes the eSocial_Extrator_Log table through Dapper on the base repository's
 * connection. Both methods write any exception to the class's NLog logger and then rethrow it, so
 * callers still receive the original error.
 */
namespace GARMETIX.Extrator.DAL
{
    using GARMETIX.eSocial.Model;
    using GARMETIX.GP.AcessoDados;
    using GARMETIX.GP.AcessoDados.Bancos;
    using System;
    using System.Collections.Generic;
    using System.Data;
    using System.Linq;

    public class DAOExtratorLog : RepositorioGenerico<ExtratorLogModel>
    {
        private static NLog.Logger logger = NLog.LogManager.GetCurrentClassLogger();

        public DAOExtratorLog(BancoBase bancoExtrator) : base(bancoExtrator)
        {

        }

        /// <summary>
        /// Loads every log row with no filter or paging, so the list's size follows the table's
        /// until ExpurgarLogs prunes it.
        /// </summary>
        public List<ExtratorLogModel> ObterEventosListaExtratorLog()
        {
            List<ExtratorLogModel> lista = new List<ExtratorLogModel>();

            try
            {
                using (IDbConnection conn = this.Banco.Connection)
                {
                    string txtQuery = " SELECT * FROM  eSocial_Extrator_Log";
                    conn.Open();
                    lista = Dapper.SqlMapper.Query<ExtratorLogModel>(conn, txtQuery, new { }).ToList();
                }
                
            }
            catch (Exception e)
            {
                logger.Error(e);
                throw;
            }

            return lista;
        }

        public void ExpurgarLogs()
        {
            try
            {
                using (IDbConnection conn = this.Banco.Connection)
                {
                    // Above one million rows the whole table is truncated; otherwise only rows
                    // logged 60 or more days before the server's current time are deleted, e.g.
                    // with 500,000 rows on day 70, rows logged by day 10 go.
                    string txtQuery = "IF ((SELECT COUNT(ID) FROM [dbo].[eSocial_Extrator_Log]) > 1000000) \r\n    BEGIN \r\n        TRUNCATE TABLE [dbo].[eSocial_Extrator_Log]\r\n    END\r\nELSE \r\n    BEGIN\r\n        DELETE FROM eSocial_Extrator_Log where Logged <= DATEADD(DAY, -60, GETDATE())\r\n    END";
                    conn.Open();

                    Dapper.SqlMapper.Query<ExtratorLogModel>(conn, txtQuery);
                }
            }
            catch (Exception e)
            {
                logger.Error(e);
                throw;
            }
        }
    }
}
