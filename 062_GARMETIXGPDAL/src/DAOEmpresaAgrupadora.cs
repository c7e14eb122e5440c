/*
 * Looks up which company groups a given company and which companies belong to a group, by running
 * SQL on the connection that IConexoesGP exposes as ConexaoGPG. The queries join the company view
 * to the parameters table on inscription type and on the inscription number formatted to 14
 * digits, so one parameters row matches every company with that number. In ObterEmpresasAgrupadas,
 * groups come from that join and also, through a UNION, from the separate grouping table. Each
 * method opens and disposes its own connection. Dapper's default buffered Query reads all rows
 * before the connection is disposed, so the returned sequences stay usable.
 */
using System.Collections.Generic;
using System.Text;
using System.Linq;
using GARMETIX.eSocial.Model;
using GARMETIX.GP.AcessoDados.ConnFactory;
using Dapper;

namespace GARMETIX.GP.DAL
{
    public class DAOEmpresaAgrupadora
    {
        private readonly IConexoesGP Conexoes;
        public DAOEmpresaAgrupadora(IConexoesGP conexoes) { Conexoes = conexoes; }

        /// <summary>
        /// Returns the first row whose grouping company is cdEmpresa itself. For a row that names
        /// another grouper, it loads cdEmpresa through DAOEmpresa and returns that row only when
        /// the company's NaturezaJuridica text is FundoPúblicoDaAdministracaoDiretaMunicipal. It
        /// returns null when there are no rows or no row passes. Example: for cdEmpresa 5 and a row
        /// with cdEmpresaAgrupadora 3, the row is returned only if company 5 has that legal nature.
        /// </summary>
        public EmpresaAgrupadora ObterDadosEmpresaAgrupadora(int cdEmpresa)
        {
            var objSql = new StringBuilder();
            objSql.AppendLine("  SELECT EP.cdEmpresaAgrupadora, ");
            // The 14-zero format left-pads the number, so 1234 becomes 00000000001234; both sides
            // of the join below are compared in this padded form.
            objSql.AppendLine("         Format(EE.NrInscricao, '00000000000000') as NrInscricao , ");
            objSql.AppendLine(@"                   EE.TpInscricao, ");
            // The subquery takes nmFisicoDB from the grouping company's row in the view, not from
            // cdEmpresa's own row.
            objSql.AppendLine(@"         (SELECT EA.nmFisicoDB   ");
            objSql.AppendLine("            FROM GPview_esocial_empresa EA ");
            objSql.AppendLine("           WHERE cdEmpresa = EP.cdEmpresaAgrupadora) nmFisicoDB ");
            objSql.AppendLine(" FROM GPview_esocial_empresa EE ");
            objSql.AppendLine(" INNER JOIN esocial_parametros EP ON(EP.tpInscricao = EE.TpInscricao ");
            objSql.AppendLine("                                 AND Format(EP.nrinscricao, '00000000000000') = Format(EE.nrinscricao, '00000000000000')) ");
            objSql.AppendLine(" WHERE EE.cdEmpresa = " + cdEmpresa);

            using (var conn = Conexoes.ConexaoGPG.Connection)
            {
                conn.Open();

                var dadosEmpresa = conn.Query<EmpresaAgrupadora>(objSql.ToString());

                foreach(var empresa in dadosEmpresa)
                {
                    if (empresa.cdEmpresaAgrupadora == cdEmpresa)
                    {
                        return empresa;
                    }
                    else
                    {
                        var daoEmpresa = new DAOEmpresa(Conexoes);
                        var dadosEmpresaConsulta = daoEmpresa.ObterDadosEmpresa(cdEmpresa);

                        // The same company is loaded again for every row that reaches this branch,
                        // so the outcome is the same each time.
                        if(dadosEmpresaConsulta.NaturezaJuridica.ToString() == "FundoPúblicoDaAdministracaoDiretaMunicipal")
                        {
                            return empresa;
                        }
                    }
                }
                return null;
            }
        }

        /// <summary>
        /// Runs the same lookup and adds cdEmpresaAgrupadoraParametrizada, the grouper recorded for
        /// cdEmpresa in esocial_empresa_agrupamento. It returns the first row unchanged, or null
        /// when the query returns none, with no further check on the grouper.
        /// </summary>
        public EmpresaAgrupadora ObterDadosEmpresaAgrupadoraAtravesEmpresaAtual(int cdEmpresa)
        {
            var objSql = new StringBuilder();
            objSql.AppendLine("  SELECT EP.cdEmpresaAgrupadora, ");
            objSql.AppendLine("         Format(EE.NrInscricao, '00000000000000') as NrInscricao , ");
            objSql.AppendLine(@"                   EE.TpInscricao, ");
            objSql.AppendLine(@"         (SELECT EA.nmFisicoDB   ");
            objSql.AppendLine("            FROM GPview_esocial_empresa EA ");
            objSql.AppendLine("           WHERE cdEmpresa = EP.cdEmpresaAgrupadora) nmFisicoDB, ");
            objSql.AppendLine($"           (SELECT TOP 1 cdEmpresa_agrupadora FROM esocial_empresa_agrupamento EAA WHERE cdempresa = {cdEmpresa}) cdEmpresaAgrupadoraParametrizada ");
            objSql.AppendLine(" FROM GPview_esocial_empresa EE ");
            objSql.AppendLine(" INNER JOIN esocial_parametros EP ON(EP.tpInscricao = EE.TpInscricao ");
            objSql.AppendLine("                                 AND Format(EP.nrinscricao, '00000000000000') = Format(EE.nrinscricao, '00000000000000')) ");
            objSql.AppendLine(" WHERE EE.cdEmpresa = " + cdEmpresa);

            using (var conn = Conexoes.ConexaoGPG.Connection)
            {
                conn.Open();

                var dadosEmpresa = conn.Query<EmpresaAgrupadora>(objSql.ToString());

                    foreach (var empresa in dadosEmpresa)
                    {
                        return empresa;
                    }
                    return null;
                
            }
        }

        /// <summary>
        /// Lists the companies whose inscription matches a parameters row for cdEmpresaAgrupadora.
        /// When the grouping table has any rows, every grouping-table row is appended whatever its
        /// grouper, and UNION drops rows that both parts return.
        /// </summary>
        public virtual IEnumerable<EmpresaAgrupada> ObterEmpresasAgrupadas(int cdEmpresaAgrupadora)
        {
            var objSql = new StringBuilder();

            objSql.AppendLine(" SELECT EP.cdEmpresaAgrupadora, cdempresa, nmFisicoDB, EE.tpInscricao, format(EE.NrInscricao, '00000000000000') as NrInscricao ");
            objSql.AppendLine("  FROM GPview_esocial_empresa EE");
            objSql.AppendLine(" INNER JOIN esocial_parametros EP ");
            objSql.AppendLine("     ON EP.tpInscricao = EE.TpInscricao AND Format(EP.nrinscricao, '00000000000000') = Format(EE.nrinscricao, '00000000000000') ");
            objSql.AppendLine("    AND EP.cdEmpresaAgrupadora = " + cdEmpresaAgrupadora);

            // This check sends ObterEmpresasParametrizadas as a separate query on its own
            // connection before the main query runs.
            if (ObterEmpresasParametrizadas().ToList().Count > 0)
            {
                objSql.AppendLine("UNION ");
                objSql.AppendLine(" SELECT EG.cdEmpresa_agrupadora as cdEmpresaAgrupadora, cdempresa as cdEmpresa, nmFisicoDB, tpInscricao, format(NrInscricao, '00000000000000') as NrInscricao FROM esocial_empresa_agrupamento EG");
                objSql.AppendLine(" INNER JOIN GPview_esocial_empresa EE ON EE.cdempresa = EG.cdEmpresa_agrupada ");
            }


            using (var conn = this.Conexoes.ConexaoGPG.Connection)
            {
                conn.Open();
                return conn.Query<EmpresaAgrupada>(objSql.ToString());
            }
        }

        /// <summary>
        /// Returns every pair in the grouping table, joined to the view through the grouped
        /// company, so name and inscription come from the grouped company's row.
        /// </summary>
        public virtual IEnumerable<EmpresaAgrupada> ObterEmpresasParametrizadas()
        {
            var objSql = new StringBuilder();
            objSql.AppendLine(" SELECT EG.cdEmpresa_agrupadora as cdEmpresaAgrupadora, cdempresa as cdEmpresa, nmFisicoDB, tpInscricao, format(NrInscricao, '00000000000000') as NrInscricao FROM esocial_empresa_agrupamento EG");
            objSql.AppendLine(" INNER JOIN GPview_esocial_empresa EE ON EE.cdempresa = EG.cdEmpresa_agrupada ");

            using (var conn = this.Conexoes.ConexaoGPG.Connection)
            {
                conn.Open();
                return conn.Query<EmpresaAgrupada>(objSql.ToString());
            }
        }

        public virtual IEnumerable<EmpresaAgrupada> ObterEmpresasParametrizadas(int cdEmpresaAgrupadora)
        {
            var objSql = new StringBuilder();
            objSql.AppendLine(" SELECT EG.cdEmpresa_agrupadora as cdEmpresaAgrupadora, cdempresa as cdEmpresa, nmFisicoDB, tpInscricao, format(NrInscricao, '00000000000000') as NrInscricao FROM esocial_empresa_agrupamento EG");
            objSql.AppendLine(" INNER JOIN GPview_esocial_empresa EE ON EE.cdempresa = EG.cdEmpresa_agrupada ");
            objSql.AppendLine(" WHERE eg.cdempresa_agrupadora = " + cdEmpresaAgrupadora);

            using (var conn = this.Conexoes.ConexaoGPG.Connection)
            {
                conn.Open();
                return conn.Query<EmpresaAgrupada>(objSql.ToString());
            }
        }

        /// <summary>
        /// The grouper is the lowest cdempresa whose NrInscricao equals NrInsc. When nothing
        /// matches, MIN yields NULL, the comparison selects no rows and the result is empty. A null
        /// NrInsc is bound as an empty string.
        /// </summary>
        public virtual IEnumerable<EmpresaAgrupada> ObterEmpresasParametrizadas(string NrInsc)
        {
            var objSql = new StringBuilder();
            objSql.AppendLine(" SELECT EG.cdEmpresa_agrupadora as cdEmpresaAgrupadora, cdempresa as cdEmpresa, nmFisicoDB, tpInscricao, format(NrInscricao, '00000000000000') as NrInscricao FROM esocial_empresa_agrupamento EG");
            objSql.AppendLine(" INNER JOIN GPview_esocial_empresa EE ON EE.cdempresa = EG.cdEmpresa_agrupada ");
            objSql.AppendLine(" WHERE EG.cdempresa_agrupadora = (SELECT MIN(cdempresa) FROM gpview_esocial_empresa WHERE NrInscricao = @NrInsc)");

            using (var conn = this.Conexoes.ConexaoGPG.Connection)
            {
                conn.Open();
                return conn.Query<EmpresaAgrupada>(objSql.ToString(), new { NrInsc = NrInsc ?? "" });
            }
        }
    }
}
