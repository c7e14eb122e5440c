/*
 * Lists the active branches of one company database: Filial rows with no DT_DESATIVACAO, ordered
 * by registration number and then branch code. NrInscricao is aliased to NrInscFilial so that
 * Dapper fills that Filial property.
 */
using Dapper;
using GARMETIX.eSocial.Model;
using GARMETIX.GP.AcessoDados.Bancos;
using GARMETIX.GP.AcessoDados.ConnFactory;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using System.Text;

namespace GARMETIX.GP.DAL
{
    public class DAOFilial
    {
        private readonly IConexoesGP Conexoes;

        public DAOFilial(IConexoesGP conexoes)
        {
            Conexoes = conexoes;
        }

        public object ObterDadosFilial(int cdEmpresa)
        {
            StringBuilder sb = new StringBuilder();
            sb.AppendLine("SELECT CdFilial, NrInscricao as NrInscFilial ");
            sb.AppendLine(" FROM Filial ");
            sb.AppendLine(" Where DT_DESATIVACAO IS NULL");
            sb.AppendLine(" order by NrInscricao, cdFilial ");

            using (IDbConnection conn = ((BancoBase)Conexoes.ObterConexao(cdEmpresa)).Connection)
            {
                conn.Open();
                var result = conn.Query<Filial>(sb.ToString()).ToList();

                // The List<Filial> is returned typed as object, so callers must cast it back.
                return result;
            }
        }
    }
}
