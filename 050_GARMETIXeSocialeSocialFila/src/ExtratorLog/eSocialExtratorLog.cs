/*
 * Reads and purges extractor log entries by delegating every call to a DAOExtratorLog built on the
 * extractor database connection. The _Interop class only forwards listing to an eSocialExtratorLog
 * it creates, and each instance opens its own DAO.
 */
using System.Collections.Generic;
using GARMETIX.Extrator.DAL;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.Utils;
using GARMETIX.eSocial.Model;
using System.Data.SqlClient;
using Dapper;
using GARMETIX.GP.AcessoDados.ConnFactory;

namespace GARMETIX.eSocial.eSocialFila.ExtratorLog
{
    public class eSocialExtratorLog_Interop
    {
        #region "Propriedades"

        public eSocialExtratorLog eSocialExtratorLog { get; set; }

        public DAOExtratorLog daoExtratorLog { get; set; }

        #endregion

        public eSocialExtratorLog_Interop()
        {
            // Every wrapper instance gets its own eSocialExtratorLog, and therefore a separate
            // DAO.
            this.eSocialExtratorLog = new eSocialExtratorLog();
            daoExtratorLog = new DAOExtratorLog(GARMETIX.GP.AcessoDados.ConnFactory.ConnectionFactory.ConexoesExtrator.BancoExtrator);
        }

        public List<ExtratorLogModel> ObterListaExtratorLog()
        {
            return this.eSocialExtratorLog.ObterListaExtratorLog();
        }
    }

    public class eSocialExtratorLog
    {
        #region "Propriedades"

        public DAOExtratorLog DAOExtratorLog { get; set; }

        #endregion

        public eSocialExtratorLog()
        {
            DAOExtratorLog = new DAOExtratorLog(GARMETIX.GP.AcessoDados.ConnFactory.ConnectionFactory.ConexoesExtrator.BancoExtrator);
        }

        public List<ExtratorLogModel> ObterListaExtratorLog()
        {
            return DAOExtratorLog.ObterEventosListaExtratorLog();
        }

        /// <summary>
        /// Purging is reachable only through this class, not the _Interop wrapper; which entries
        /// are removed is decided inside the DAO.
        /// </summary>
        public void ExpurgarLogs()
        {
            DAOExtratorLog.ExpurgarLogs();
        }
    }
}
