/*
 * Builds the establishment part of an S1005 event from one branch row read from the database.
 * ObtemDadosFilial runs a single query that joins the FPAS installation, company and branch tables
 * of the company database with the process, suspension and coded-item tables of the GPG database.
 * It returns that row as a dynamic object, or null. ObtemInfoEstab takes such a row with a
 * ChaveS1005 key and copies chosen fields into an ExpandoCustom, handing the rate and worker parts
 * to other methods of the class. The query's column aliases must match the property names that
 * ObtemInfoEstab and those helpers read.
 */
using Dapper;
using GARMETIX.eSocial.DAL;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.GP.AcessoDados.Bancos;
using GARMETIX.GP.Utils;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using System.Text;
using System.Xml.Serialization;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS1005 : DAOEventosTabelaGP
    {
        /// <summary>
        /// The establishment id always comes from the key. The other fields are set only when a row
        /// exists, so a null row yields an object holding ideEstab alone.
        /// </summary>
        private dynamic ObtemInfoEstab(dynamic dadosRetorno, ChaveS1005 chave)
        {
            dynamic infoEstab = new ExpandoCustom();

            infoEstab.ideEstab = ObterIdEstab(chave);

            if (dadosRetorno != null)
            {
                // A missing CNAE becomes 0 instead of staying null.
                infoEstab.cnaePrep = dadosRetorno.cnaePrep != null ? dadosRetorno.cnaePrep : 0;
                infoEstab.aliqGilrat = ObterAliqGilrat(dadosRetorno);
                infoEstab.infoTrab = ObtemDadosInfoTrab(dadosRetorno);
                // The FPAS enviaFap value is passed through unchanged under a different property
                // name.
                infoEstab.GerarFAPSemProcesso = dadosRetorno.enviaFap;
            }

            return infoEstab;
        }

        /// <summary>
        /// nmFisicoDB is pasted into the table names as the company database prefix, while
        /// cdEmpresa and cdFilial travel as Dapper parameters.
        /// </summary>
        private dynamic ObtemDadosFilial(int cdEmpresa, string nmFisicoDB, int cdFilial)
        {
            // retorno da query
            dynamic dadosRetorno = new ExpandoCustom();

            StringBuilder query = new StringBuilder();
            query.AppendLine(" SELECT ");
            query.AppendLine("    cdSat as aliqRat, ");
            query.AppendLine("    vlRATReajustado as aliqRatAjust, ");
            query.AppendLine("    vlFAP, ");
            query.AppendLine("    SUSRAT.CD_SUSPENSAO as cdSuspensaoRAT, ");
            query.AppendLine("    ADMJUD_RAT.nrProcesso as nrProcessoRAT, ");
            query.AppendLine("    SCI_RAT.CD_ITEM as tpProcessoRAT, ");
            query.AppendLine("    SUSFAP.CD_SUSPENSAO AS cdSuspensaoFAP, ");
            query.AppendLine("    ADMJUD_FAP.nrProcesso as nrProcessoFAP, ");
            query.AppendLine("    SCI_FAP.CD_ITEM as tpProcessoFAP, ");
            query.AppendLine("    Emp.cnaePreponderante as cnaePrep, ");
            query.AppendLine("    Fil.NaFilial as NaNomeAbr, ");
            query.AppendLine("    SCI_contApr.CD_ITEM AS contApr, ");
            query.AppendLine("    SCI_regPt.CD_ITEM AS regPt, ");
            query.AppendLine("    SCI_contEntEd.CD_ITEM AS contEntEd, ");
            // Unlike the other coded items, contPCD is converted to INT in SQL before it is
            // returned.
            query.AppendLine("    CAST(SCI_contPCD.CD_ITEM AS INT) AS contPCD, ");
            query.AppendLine("    ADMJUD_PCD.nrProcesso as nrProcJudPCD, ");
            query.AppendLine("    ADMJUD_Apr.nrProcesso as nrProcJudAprendiz, ");
            query.AppendLine("    Emp.cdEmpresa, ");
            query.AppendLine("    Fil.cdFilial, ");
            query.AppendLine("    Emp.TpInscricao, ");
            // The 14-zero format pads the inscription on the left, so 123 becomes 00000000000123.
            query.AppendLine("    FORMAT(Emp.nrinscricao,'00000000000000') AS NrInscricao, ");
            query.AppendLine("    Fil.NrInscricao as FilialNrInscricao,");
            query.AppendLine("    EE.nmFisicoDB, ");
            query.AppendLine("    Fpas.enviaFap ");
            query.AppendLine("  FROM " + nmFisicoDB + ".dbo.InstalacaoFPAS as Fpas ");
            query.AppendLine("    LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.PROCESSO_ADM_JUD_SUSPENSAO SUSRAT ON (FPAS.ID_PROCESSO_SUSPENSAO_RAT = SUSRAT.ID) ");
            query.AppendLine("    LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.ProcessoAdmJud ADMJUD_RAT ON (ADMJUD_RAT.ID = FPAS.ID_PROCESSO_RAT) ");
            query.AppendLine("    LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem SCI_RAT ON (SCI_RAT.ID = ADMJUD_RAT.TpProcesso) ");
            query.AppendLine("    LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.PROCESSO_ADM_JUD_SUSPENSAO SUSFAP ON (FPAS.ID_PROCESSO_SUSPENSAO_FAP = SUSFAP.ID) ");
            query.AppendLine("    LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.ProcessoAdmJud ADMJUD_FAP ON (ADMJUD_FAP.ID = FPAS.ID_PROCESSO_FAP) ");
            query.AppendLine("    LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem SCI_FAP ON (SCI_FAP.ID = ADMJUD_FAP.TpProcesso) ");
            // Both sides are formatted the same way, so the company is matched to its FPAS row by
            // comparing text with text.
            query.AppendLine("   INNER JOIN " + nmFisicoDB + ".dbo.Empresa Emp ON  (FORMAT(Emp.nrInscricao,'00000000000000') = FORMAT(Fpas.NrInscricao,'00000000000000') and emp.TpInscricao = Fpas.TpInscricao) ");//Divergência de tipo de dados (varchar X bigint)
            // The branch is matched only by the @cdFilial parameter and not by any company column,
            // so each matching FPAS and company pair is combined with that branch.
            query.AppendLine("   INNER JOIN " + nmFisicoDB + ".dbo.Filial Fil ON  (Fil.cdFilial = @cdFilial) ");
            query.AppendLine("    LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem SCI_regPt ON (SCI_regPt.ID = Fil.regPt) ");
            query.AppendLine("    LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem SCI_contApr ON (SCI_contApr.ID = Fil.contApr) ");
            query.AppendLine("    LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem SCI_contEntEd ON (SCI_contEntEd.ID = Fil.contEntEd) ");
            query.AppendLine("    LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem SCI_contPCD ON (SCI_contPCD.ID = Fil.contPCD) ");
            query.AppendLine("    LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.ProcessoAdmJud ADMJUD_PCD ON (ADMJUD_PCD.ID = FIL.nrProcJudPCD) ");
            query.AppendLine("    LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.ProcessoAdmJud ADMJUD_Apr ON (ADMJUD_Apr.ID = FIL.nrProcJudAprendiz) ");
            // This is an inner join, so a company missing from this view yields no row at all.
            query.AppendLine("    INNER JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco  + ".dbo.GPview_esocial_empresa EE ON (EE.cdempresa = Emp.cdEmpresa) ");
            query.AppendLine(" WHERE Emp.cdEmpresa = @cdEmpresa");
            // Only FPAS rows with activity type 'N' are considered.
            query.AppendLine(" and Fpas.TpAtividade = 'N'");
            // The connection is chosen per company and is disposed when the block ends.
            using (IDbConnection dbGestao = Conexoes.ObterConexao(cdEmpresa).Connection)
            {
                dbGestao.Open();
                // SingleOrDefault gives null when nothing matches and throws when more than one
                // row matches, for example two 'N' FPAS rows for the same company.
                dadosRetorno = dbGestao.Query(query.ToString(), new { cdEmpresa, cdFilial }).SingleOrDefault();
            }

            // The ExpandoCustom created at the start has been replaced by the query result, so
            // callers receive null when no row was found.
            return dadosRetorno;
        }
    }
}
