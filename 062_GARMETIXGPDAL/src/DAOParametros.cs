/*
 * Loads the PARAMETROS row from the GPG database and keeps it on the instance, so only the first
 * successful call per DAOParametros queries the database. The row is not tied to any company.
 */
using Dapper;
using GARMETIX.eSocial.Model;
using GARMETIX.GP.AcessoDados.Bancos;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.Utils;
using System.Data;
using System.Data.SqlClient;
using System.Linq;

namespace GARMETIX.GP.DAL
{
    public class DAOParametros
    {
        private readonly IConexoesGP Conexoes;
        private Parametros _parametrosCache { get; set; }

        public DAOParametros(IConexoesGP conexoes)
        {
            Conexoes = conexoes;
        }

        public Parametros ObterParametros()
        {
            if (_parametrosCache != null)
            {
                return _parametrosCache;
            }

            string query = "SELECT * from PARAMETROS ";

            using (IDbConnection conn = ((BancoBase)Conexoes.ConexaoGPG).Connection)
            {
                conn.Open();
                // First throws when the table is empty; the cache then stays null and the next
                // call queries again.
                _parametrosCache = conn.Query<Parametros>(query).First();

                return _parametrosCache;
            }
        }

    }
}
