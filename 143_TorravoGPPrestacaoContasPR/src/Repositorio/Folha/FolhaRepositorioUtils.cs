/*
 * Static helpers for the Paraná payroll report. Three of them open a new ODBC connection from the
 * configured connection string, run a fixed query through Dapper and dispose the connection. The
 * fourth maps a payroll type code to a fixed description. No state is kept between calls, and they
 * can be called in any order.
 */
using Dapper;
using Torravo.GP.PrestacaoContas.PR.Dominio;
using Torravo.GP.PrestacaoContas.Utils;
using System.Collections.Generic;
using System.Data.Odbc;
using System.Linq;

namespace Torravo.GP.PrestacaoContas.PR.Repositorio.Folha
{
    public static class FolhaRepositorioUtils
    {
        /// <summary>
        /// Metodo para obter codigo da empresa
        /// </summary>
        /// <param name="configuracao"></param>
        /// <returns></returns>
        public static string ObterCodigoEmpresa(IParametrosParana configuracao)
        {
            string query = "select cdempresa from EMPRESA";
            string codigoEmpresa = "";

            using (OdbcConnection connetionNP = new OdbcConnection(configuracao.ConnectionString))
            {
                // ExecuteScalar reads only the first column of the first row. Appending it to an
                // empty string turns a null result, from an empty table or a NULL value, into ""
                // rather than null.
                codigoEmpresa += connetionNP.ExecuteScalar<string>(query);                
            }

            return codigoEmpresa;
        }

        /// <summary>
        /// Metodo para buscar a Descricao da Folha TCE
        /// </summary>
        /// <param name="tipoFolha"></param>
        /// <returns></returns>
        public static string BuscarDescricaoFolhaTCE(string tipoFolha)
        {
            string descricao = "";

            // Only "1" and "2" get their own text. Any other value, including null or empty, falls
            // through to the specific-funds description.
            if (tipoFolha == "1")
                descricao = "Folha Normal - Verbas Gerais";
            else if (tipoFolha == "2")
                descricao = "Folha Complementar - Verbas Gerais";
            else
                descricao = "Folha Normal - Verbas Específicas";

            return descricao;
        }

        public static string ObterCNPJEmpresa(IParametrosParana configuracao)
        {
            string query = "select NrInscricao from EMPRESA";
            string cnpj = "";

            using (OdbcConnection connetionNP = new OdbcConnection(configuracao.ConnectionString))
            {
                // Same first-row read and null-to-empty behaviour as the company code lookup.
                cnpj += connetionNP.ExecuteScalar<string>(query);
            }

            return cnpj;
        }

        /// <summary>
        /// Metodo para obter verbas SIAP parametrizadas
        /// </summary>
        /// <param name="configuracao"></param>
        /// <returns></returns>
        public static List<VerbaSIAPDominio> ObterVerbasSIAPParametrizadas(IParametrosParana configuracao)
        {
            List<VerbaSIAPDominio> lista = new List<VerbaSIAPDominio>();
            // "top 1" caps the result at one row, so the list holds zero or one item. The alias
            // lets Dapper map pkid onto a member named VerbaGP.
            string query = "select top 1 pkid as VerbaGP  " +
                           "from TCPR_VERBA";

            using (OdbcConnection connetionNP = new OdbcConnection(configuracao.ConnectionString))
            {
                lista = connetionNP.Query<VerbaSIAPDominio>(query).ToList();
            }

            return lista;
        }
    }
}
