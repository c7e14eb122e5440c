/*
 * Loads the installation parameter rows (idPessoa and inQuebraLotacao from TCPR2Instalacao) over
 * ODBC with Dapper. Columns are mapped to ParametrosInstalacaoDominio properties by name, and each
 * call opens its own connection from the configured connection string.
 */
using System.Data.Odbc;
using Torravo.GP.PrestacaoContas.PR.Dominio;
using System.Collections.Generic;
using System.Linq;
using Dapper;

namespace Torravo.GP.PrestacaoContas.PR.Repositorio
{
    public class ParametrosInstalacaoRepositorio : IRepositorio<ParametrosInstalacaoDominio>
    {
        private readonly IParametrosParana _configuracao;

        public ParametrosInstalacaoRepositorio(IParametrosParana configuracao)
        {
            _configuracao = configuracao;
        }
        public List<ParametrosInstalacaoDominio> BuscarDados()
        {
            string connectionString = _configuracao.ConnectionString;
            string query = "SELECT idPessoa,inQuebraLotacao FROM TCPR2Instalacao";
            
            using (var conn = new OdbcConnection(connectionString))
            {
                // Dapper opens the closed connection for the query and closes it again. ToList
                // copies the rows into a list before the using block disposes the connection.
                return conn.Query<ParametrosInstalacaoDominio>(query).ToList();
            }

        }
    }
}
