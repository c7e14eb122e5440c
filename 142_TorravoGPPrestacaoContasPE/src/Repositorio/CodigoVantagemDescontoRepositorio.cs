/*
 * Lists the pay items of every grouped company that SOLLERIO_Verba_GP maps to one of a fixed set
 * of TCE types. It then builds each item's report code and marks the item as a benefit or a
 * deduction.
 */
namespace Torravo.GP.PrestacaoContas.PE.Repositorio
{
    using Dapper;
    using Parametros;
    using System.Collections.Generic;
    using System.Data.Odbc;
    using System.Linq;
    using System.Text;

    public class CodigoVantagemDescontoRepositorio : IRepositorio<Dominio.CodigoVantagemDescontoDominio>
    {
        private readonly IParametrosPernambuco _configuracao;

        public CodigoVantagemDescontoRepositorio(IParametrosPernambuco configuracao)
        {
            _configuracao = configuracao;
        }

        public List<Dominio.CodigoVantagemDescontoDominio> BuscarDados()
        {
            var lstCodigo = new List<Dominio.CodigoVantagemDescontoDominio>();
            var sb = new StringBuilder();

            foreach (var e in _configuracao.EmpresasAgrupadas)
            {
                sb.Clear();

                sb.Append(" SELECT {0} AS cdEmpresa,");
                sb.Append("        V.cdVerba,");
                sb.Append("        V.tpCategoria,");
                sb.Append("        V.dsVerba as Descricao,");
                sb.Append("        TCVGP.Tipo CodigoVantagemDescontoTCE");
                sb.Append("   FROM {1}.dbo.VERBA V");
                sb.Append("  INNER JOIN {1}.dbo.SOLLERIO_Verba_GP TCVGP ON TCVGP.cdVerbaGP = V.CdVerba");
                // Only verbas whose mapped Tipo is in this list are returned. A verba with several
                // listed mappings comes back once per mapping, because of the inner join.
                sb.Append("  WHERE TCVGP.Tipo in (900001, 900002, 900003, 900005, 910001)");

                string query = string.Format(sb.ToString(), e.CdEmpresa.ToString(), e.NomeFisicoDB);

                using (var conexao = new OdbcConnection(_configuracao.ConnectionString))
                {
                    lstCodigo.AddRange(conexao.Query<Dominio.CodigoVantagemDescontoDominio>(query, commandTimeout: 1800).ToList());
                }
            }

            foreach (var cod in lstCodigo)
            {
                // Unlike the position code, the company prefix here depends on the
                // ConcatenaEmpresa setting: company 3 and verba 12 give "030012" with it on and
                // "0012" with it off.
                cod.CodigoVantagemDesconto = Utils.ConcatenaEmpresa(_configuracao.ConcatenaEmpresa, cod.cdEmpresa, cod.cdVerba.ToString("0000"));

                // Only the exact category "D" counts as a deduction; any other value, null
                // included, is treated as a benefit.
                if (cod.tpCategoria == "D")
                {
                    cod.TipoLancamento = Enums.TipoLancamentoPE.Desconto;
                }
                else
                {
                    cod.TipoLancamento = Enums.TipoLancamentoPE.Vantagem;
                }
            }

            return lstCodigo;
        }
    }
}
