/*
 * Loads a job-position row with its provisioning-type item code from the GPG database, and checks
 * that code against a given value.
 */
using System.Data;
using System.Linq;
using System.Text;
using Dapper;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.AcessoDados.Bancos;
using GARMETIX.GP.AcessoDados.ConnFactory;

namespace GARMETIX.GP.DAL
{
    public class DAOCargo
    {
        private readonly IConexoesGP Conexoes;

        public DAOCargo(IConexoesGP conexoes)
        {
            Conexoes = conexoes;
        }

        public dynamic ObterDadosCargo(int cdEmpresa, int cdCargo)
        {
            StringBuilder sql = new StringBuilder();
            sql.AppendLine("SELECT C.*, CItP.CD_ITEM as cdTipoProvimento");
            sql.AppendLine(" FROM Cargo C ");
            // The LEFT JOIN keeps the position when no item matches, leaving cdTipoProvimento
            // null; the GPG database name is concatenated into the SQL text.
            sql.AppendLine("LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem CItP ON CItP.ID = C.cdTpProvimento ");
            sql.AppendLine("  WHERE C.cdcargo = @cdCargo");

            using (IDbConnection con = Conexoes.ObterConexao(cdEmpresa).Connection)
            {
                con.Open();
                // SingleOrDefault yields null when no row matches and throws when more than one
                // does.
                return con.Query(sql.ToString(), new { cdEmpresa = cdEmpresa, cdCargo = cdCargo }).SingleOrDefault();
            }
        }

        public bool VerificaCargoPorTipoDeProvimento(int cdEmpresa, int cdCargo, int cdTpProvimento)
        {
            dynamic cargo = ObterDadosCargo(cdEmpresa, cdCargo);
            // A missing position returns false without any comparison.
            if (cargo == null)
                return false;
            else
                return cargo.cdTipoProvimento == cdTpProvimento;
        }


    }
}
