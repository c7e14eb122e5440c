/*
 * Loads the single parameter record for the export in one batch that returns two result sets. The
 * first result set holds the unit code and layout version. The second holds the companies to
 * process: every grouped company plus the configured company. Each company then gets its payroll
 * date from a separate query against its own physical database. The caller receives a list that
 * holds just this one record.
 */
using Dapper;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.PE.Parametros;
using System;
using System.Collections.Generic;
using System.Data.Odbc;
using System.Linq;
using System.Text;

namespace Torravo.GP.PrestacaoContas.PE.Repositorio
{
    public class ParametrosPernambucoRepositorio : IRepositorio<ParametrosPernambucoDominio>
    {
        private readonly IParametrosPernambuco _configuracao;

        public ParametrosPernambucoRepositorio(IParametrosPernambuco configuracao)
        {
            _configuracao = configuracao;
        }

        List<ParametrosPernambucoDominio> IRepositorio<ParametrosPernambucoDominio>.BuscarDados()
        {
            List<ParametrosPernambucoDominio> retorno = new List<ParametrosPernambucoDominio>();

            StringBuilder sb = new StringBuilder();
            // The first statement must stay ahead of the company query, because the result sets
            // are read in statement order below.
            sb.Append(" SELECT cdUnidadeGestora as CodigoUJ, DS_VERSAO_TCE as VersaoLayout  FROM OrgaoTCEPE ");

            sb.Append("SELECT RolEmpresas.cdEmpresa as CdEmpresa, RolEmpresas.nmFisicoDB as NomeFisicoDB");
            sb.Append("    FROM RolEmpresas ");
            sb.Append("    INNER JOIN SOLLERIO_EmpresaAgrupada on (SOLLERIO_EmpresaAgrupada.cdEmpresaAgrupada = RolEmpresas.CdEmpresa )\t");
            sb.Append("    UNION ");
            sb.Append("    SELECT RolEmpresas.cdEmpresa, RolEmpresas.nmFisicoDB");
            sb.Append("    FROM RolEmpresas ");
            // The configured company is added by UNION, so a row that matches a grouped company
            // exactly appears only once.
            sb.Append("    WHERE RolEmpresas.CdEmpresa = {0} ;");

            var sql = string.Format(sb.ToString(), _configuracao.CodigoEmpresa);

            using (OdbcConnection db = new OdbcConnection(_configuracao.ConnectionString))
            using (SqlMapper.GridReader multi = db.QueryMultiple(sql))
            {
                // Single throws unless OrgaoTCEPE returns exactly one row.
                ParametrosPernambucoDominio IntegracaoTC = multi.Read<ParametrosPernambucoDominio>().Single();
                List < EmpresasAgrupadasDominio > empresasAgrupadas = multi.Read<EmpresasAgrupadasDominio>().ToList();

                IntegracaoTC.EmpresasAgrupadas = empresasAgrupadas;

                // Each company triggers its own query and connection while the batch reader is
                // still open.
                foreach (EmpresasAgrupadasDominio item in IntegracaoTC.EmpresasAgrupadas)
                {
                    item.dtFolha = RetornaDataFolhaEmpresa(item);
                }

                retorno.Add(IntegracaoTC);
            }

            return retorno;
        }


        /// <summary>
        /// Reads dtFolha from the EMPRESA table in the company's physical database, filtered by its
        /// company code. The query goes through a dynamic row, so the value is converted to
        /// DateTime only on return.
        /// </summary>
        public DateTime RetornaDataFolhaEmpresa(EmpresasAgrupadasDominio item)
        {
            List<dynamic> Empresa = new List<dynamic>();

            StringBuilder sb = new StringBuilder();
            sb.Clear();
            sb.Append(" SELECT dtFolha ");
            sb.Append("   FROM {0}.dbo.EMPRESA ");
            sb.Append("  WHERE cdEmpresa = {1}");
            var sql = string.Format(sb.ToString(), item.NomeFisicoDB, item.CdEmpresa.ToString());

            using (var db = new OdbcConnection(_configuracao.ConnectionString))
            {
                Empresa = db.Query(sql, commandTimeout: 1800).ToList();
       
            }
            // If no row matches, retorno is null and reading dtFolha below throws.
            var retorno = Empresa.FirstOrDefault();

            return retorno.dtFolha;
        }


    }
}
