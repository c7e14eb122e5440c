/*
 * Builds a municipality code from the Filial table of the company database chosen by cdEmpresa.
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
    public class DAOTenant
    {
        private readonly IConexoesGP Conexoes;
        public DAOTenant(IConexoesGP conexoes)
        {
            Conexoes = conexoes;
        }


        public string BuscarCodigoIBGE(int cdEmpresa)
        {
            // Concatenates cduf with CdMunicipio left-padded to five digits, so cduf 3 and
            // CdMunicipio 42 give "300042". With no ORDER BY, which row comes first is not fixed.
            string query = "select cast(cduf as varchar(2)) + '' + RIGHT('00000' + cast(CdMunicipio as varchar(10)),5) ibge from filial";

            using (IDbConnection conn = ((BancoBase)Conexoes.ObterConexao(cdEmpresa)).Connection)
            {
                conn.Open();
                var result = conn.Query<string>(query);

                if (result != null)
                    return result.First();
                else
                    return "";
            }
        }
    }
}
