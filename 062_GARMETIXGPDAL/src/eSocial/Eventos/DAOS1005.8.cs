/*
 * Builds the pieces of company data for event S-1005. One method reads a company row by code, and
 * the others copy its columns into ExpandoCustom objects for the person-with-disability quota and
 * the RAT and FAP administrative or judicial process groups. Each builder takes the dynamic row
 * that the query returns.
 */
using Dapper;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.eSocial.Layouts.Chaves;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.AcessoDados.Bancos;
using GARMETIX.GP.Utils;
using System.Data;
using System.Linq;
using System.Text;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS1005 : DAOEventosTabelaGP
    {

        private object ObtemDadosInfoPCD(dynamic dadosEmpresa)
        {
            dynamic pcd = new ExpandoCustom();

            // A negative contPCD returns an empty object, so the group carries no fields.
            if (dadosEmpresa.contPCD >= 0)
            {
                pcd.contPCD = dadosEmpresa.contPCD;

                // The court process number is added only when contPCD is 1; for example, a value
                // of 0 yields just contPCD.
                if (dadosEmpresa.contPCD == 1)
                {
                    pcd.nrProcJud = dadosEmpresa.nrProcJudPCD;
                }
            }

            return pcd;
        }

        private object ObtemProcAdmJudRat(dynamic dadosEmpresa)
        {
            // The same three process fields are filled from columns with an RAT suffix, while the
            // FAP builder below reads the FAP-suffixed columns.
            dynamic processoRAT = new ExpandoCustom();
            processoRAT.tpProc = dadosEmpresa.tpProcessoRAT;
            processoRAT.nrProc = dadosEmpresa.nrProcessoRAT;
            processoRAT.codSusp = dadosEmpresa.cdSuspensaoRAT;

            return processoRAT;
        }

        private object ObtemprocAdmJudFap(dynamic dadosEmpresa)
        {
            dynamic processoFAP = new ExpandoCustom();
            processoFAP.tpProc = dadosEmpresa.tpProcessoFAP;
            processoFAP.nrProc = dadosEmpresa.nrProcessoFAP;
            processoFAP.codSusp = dadosEmpresa.cdSuspensaoFAP;

            return processoFAP;
        }

        private object parametrosDaEmpresa(int cdEmpresa)
        {
            dynamic dadosEmpresa = new ExpandoCustom();
            StringBuilder stb = new StringBuilder();

            // Both sides of the join pad the inscription number to 14 digits, so 1234 compares as
            // 00000000001234 and matches however each table stores it.
            stb.AppendLine(string.Concat(" SELECT cdempresa, nmFisicoDB, EE.tpInscricao, FORMAT(EE.nrInscricao,'00000000000000') as nrInscricao",
                                      "    FROM ", Conexoes.ConexaoGPG.NomeCompletoBanco, ".dbo.GPview_esocial_empresa EE",
                                      "   INNER JOIN ", Conexoes.ConexaoGPG.NomeCompletoBanco, ".dbo.esocial_parametros EP ON ((EP.tpInscricao = EE.TpInscricao)",
                                      "     AND (FORMAT(EP.nrInscricao,'00000000000000') = FORMAT(EE.nrInscricao,'00000000000000')))",
                                      "   WHERE cdEmpresa = @cdEmpresa "));

            using (IDbConnection con = Conexoes.ObterConexao(cdEmpresa).Connection)
            {
                con.Open();
                // SingleOrDefault returns null when no row matches and throws when more than one
                // does.
                dadosEmpresa = con.Query<dynamic>(stb.ToString(), new { cdEmpresa }).SingleOrDefault();
            }

            return dadosEmpresa;
        }
    }
}
