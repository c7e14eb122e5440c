/*
 * Counts, per company grouping in the configuration, the HABILITACAOCALCULO rows of the reference
 * competência with filter option 'T' and situation 'C' or 'E', querying each grouping's own
 * database. Each grouping yields one domain object whose CalculoHabilitado is set from its count.
 */
using System.Collections.Generic;
using System.Data.Odbc;
using System.Linq;
using System.Text;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.PE.Parametros;
using Dapper;

namespace Torravo.GP.PrestacaoContas.PE.Repositorio
{
    public class HabilitacaoCalculoRepositorio: IRepositorio<HabilitacaoCalculoDominio>
    {
        private readonly IParametrosPernambuco _configuracao;

        public HabilitacaoCalculoRepositorio(IParametrosPernambuco configuracao)
        {
            _configuracao = configuracao;
        }

        public List<HabilitacaoCalculoDominio> BuscarDados()
        {
            var lista = new List<HabilitacaoCalculoDominio>();

            string dataReferencia = _configuracao.DataReferencia.ToString("yyyy-MM-dd");

            var sql = new StringBuilder();

            // The builder is cleared and refilled per grouping; a COUNT without GROUP BY returns
            // one row even when nothing matches.
            foreach (var agrupamento in _configuracao.EmpresasAgrupadas)
            {
                sql.Clear();
                sql.Append(" SELECT {0} AS cdEmpresa, Count(*) as QtdeCalculoHabilitado ");
                sql.Append("   FROM {1}.dbo.HABILITACAOCALCULO ");
                sql.Append("  WHERE inOpcaoFiltragem = 'T' ");
                sql.Append("    AND (inSituacao = 'C' or inSituacao = 'E')");
                sql.Append("    AND dtCompetencia = '{2}'");

                var sqlCompleto = string.Format(sql.ToString(), agrupamento.CdEmpresa.ToString(), agrupamento.NomeFisicoDB, dataReferencia);

                // A new ODBC connection is opened and disposed per grouping, with an 1800-second
                // timeout per query.
                using (var con = new OdbcConnection(_configuracao.ConnectionString))
                {
                    lista.AddRange(con.Query<HabilitacaoCalculoDominio>(sqlCompleto, commandTimeout: 1800).ToList());
                }
            }

            foreach (var pe in lista)
            {
                // True only when the count is zero; a count of 3 gives false.
                pe.CalculoHabilitado = pe.QtdeCalculoHabilitado == 0;
            }

            return lista;
        }
    }
}
