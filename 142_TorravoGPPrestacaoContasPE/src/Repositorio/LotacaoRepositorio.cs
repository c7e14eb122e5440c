/*
 * Builds one combined list of local records for the reference date by running the same query
 * against each grouped company's physical database. Each query returns the distinct locals that
 * have a financial header for that competence date, tagged with the company code. Once all
 * companies are read, each record gets a combined code made from the company and its four-digit
 * local code.
 */
using Dapper;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.PE.Parametros;
using System.Collections.Generic;
using System.Data.Odbc;
using System.Linq;
using System.Text;

namespace Torravo.GP.PrestacaoContas.PE.Repositorio
{
    public class LotacaoRepositorio : IRepositorio<LotacaoDominio>
    {
        private readonly IParametrosPernambuco _configuracao;
        public LotacaoRepositorio(IParametrosPernambuco configuracao)
        {
            _configuracao = configuracao;
        }
        public List<LotacaoDominio> BuscarDados()
        {
            var retorno = new List<LotacaoDominio>();

            // The date is formatted as yyyy-MM-dd because it is placed as a quoted literal in the
            // WHERE clause.
            var data = _configuracao.DataReferencia.ToString("yyyy-MM-dd");

            var sb = new StringBuilder();

            foreach (EmpresasAgrupadasDominio item in _configuracao.EmpresasAgrupadas)
            {
                // The builder is reused for each company, so without clearing it the SQL text of
                // earlier companies would pile up in front of the new query.
                sb.Clear();
                sb.Append(" SELECT DISTINCT {0} AS cdEmpresa,");
                sb.Append("        L.cdLocal,");
                sb.Append("        L.dsLocalEstendido AS Nome");
                sb.Append("   FROM {1}.dbo.LOCAL L");
                sb.Append("  INNER JOIN {1}.dbo.FICHAFINANCEIRAHEADER FFH ON FFH.cdLocalTrabalho = L.cdLocal");
                sb.Append("  WHERE FFH.dtCompetencia = '{2}'");
                // Fills {0} with the company code, {1} with the database name that prefixes the
                // tables, and {2} with the date.
                var sql = string.Format(sb.ToString(), item.CdEmpresa.ToString(), item.NomeFisicoDB, data);

                // A new connection is opened and closed for each company, and its rows are
                // appended to the shared result.
                using (var db = new OdbcConnection(_configuracao.ConnectionString))
                {
                    retorno.AddRange(db.Query<LotacaoDominio>(sql, commandTimeout: 1800).ToList()); //COD.EMPRESA (ITEM 20) + COD. DO LOTAÇÃO 
                }
            }

            // Runs only after every company has been queried, so the combined codes are set on the
            // full list.
            foreach (LotacaoDominio item in retorno)
            {
                // The local code is padded to four digits, so local 7 becomes "0007".
                item.LotacaoCodigo = Utils.ConcatenaEmpresa(true, item.cdEmpresa, item.cdLocal.ToString("0000"));
            }

            return retorno;
        }


    }
}
