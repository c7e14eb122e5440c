/*
 * Reads the tax-related process links recorded for one employee contract at a reference date and
 * turns them into dynamic objects with a tax type code, a process number and a suspension code.
 * The history table is read through the company connection. The process and suspension tables are
 * read from the database named by ConexaoGPG. The shared _tpCalculo field decides which of the two
 * dates is matched.
 */
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.GP.AcessoDados.Bancos;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using System.Text;
using Dapper;
using GARMETIX.GP.Utils;
using GARMETIX.eSocial.Layouts;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2299 : DAOEventosNaoPeriodicosGP
    {
      
        /// <summary>
        /// The result is empty when no history row covers the date or every process column is null.
        /// Several matching history rows give one entry per non-null process in each row, so
        /// duplicates can appear.
        /// </summary>
        protected List<object> ObterProcessoJudTrab(ChaveFuncionario chave, DateTime dtRefFolha, DateTime dtCompetenciaRescisaoOrigem)
        {
            List<object> proc = new List<object>();
            var procs = new List<object>();
            StringBuilder sQuery = new StringBuilder();
            sQuery.AppendLine(" select PAJINSS.nrProcesso ProcessoInss, ");
            sQuery.AppendLine("        PAJIRRF.nrProcesso ProcessoIrrf, ");
            sQuery.AppendLine("        PAJFGTS.nrProcesso ProcessoFgts, ");
            sQuery.AppendLine("        SUSPIRRF.codSuspIRRF,  ");
            sQuery.AppendLine("        SUSPINSS.codSuspINSS ");
            sQuery.AppendLine("   from HISTORICOFUNCIONARIOPROCESSO HFP ");
            // LEFT JOIN keeps the history row when a process ID is null or unresolved. That column
            // then comes back null and is skipped in the loop below.
            sQuery.AppendLine(" LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.ProcessoAdmJud PAJINSS ON PAJINSS.ID = HFP.ID_PROCESSO_INSS ");
            sQuery.AppendLine(" LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.ProcessoAdmJud PAJIRRF ON PAJIRRF.ID = HFP.ID_PROCESSO_IRRF ");
            sQuery.AppendLine(" LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.ProcessoAdmJud PAJFGTS ON PAJFGTS.ID = HFP.ID_PROCESSO_FGTS ");
            // TOP 1 ordered by dtDecisao descending picks the suspension code of the latest
            // decision. A process with no suspension still returns its row, with a null code.
            sQuery.AppendLine(" OUTER APPLY (SELECT TOP 1 SUSPIRRF.CD_SUSPENSAO codSuspIRRF ");
            sQuery.AppendLine("                FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.PROCESSO_ADM_JUD_SUSPENSAO SUSPIRRF ");
            sQuery.AppendLine("               WHERE SUSPIRRF.ID_PROCESSO = PAJIRRF.ID ");
            sQuery.AppendLine("               ORDER BY SUSPIRRF.dtDecisao DESC) SUSPIRRF ");
            sQuery.AppendLine(" OUTER APPLY(SELECT TOP 1 SUSPINSS.CD_SUSPENSAO codSuspINSS ");
            sQuery.AppendLine("               FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.PROCESSO_ADM_JUD_SUSPENSAO SUSPINSS ");
            sQuery.AppendLine("              WHERE SUSPINSS.ID_PROCESSO = PAJINSS.ID ");
            sQuery.AppendLine("              ORDER BY SUSPINSS.dtDecisao DESC) SUSPINSS ");
            sQuery.AppendLine(" Where  ");
            // Both dates are always sent as parameters, but only the one chosen here appears in
            // the SQL text.
            if (_tpCalculo == 2)
            {
                sQuery.AppendLine(" @dtCompetenciaRescisaoOrigem BETWEEN HFP.DT_INICIO AND HFP.DT_TERMINO ");
            }
            else
            {
                sQuery.AppendLine(" @dtRefFolha BETWEEN HFP.DT_INICIO AND HFP.DT_TERMINO ");
            }
            sQuery.AppendLine("   and   HFP.cd_matricula = @cdmatricula ");
            sQuery.AppendLine("   and   HFP.sq_contrato = @sqcontrato ");
            using (IDbConnection dbConnection1 = Conexoes.ObterConexao(chave.CdEmpresa).Connection)
            {
                dbConnection1.Open();
                // Dapper's non-generic Query returns dynamic rows, so the loop reads columns by
                // the aliases given in the select list.
                procs = dbConnection1.Query(sQuery.ToString(), new { dtRefFolha, cdmatricula = chave.CdMatricula, sqcontrato = chave.SqContrato, dtCompetenciaRescisaoOrigem }).ToList();
            }
            // Example: a row with ProcessoInss "A", a null ProcessoIrrf and ProcessoFgts "B" adds
            // two entries: tpTrib 2 with "A" and codSuspINSS, then tpTrib 3 with "B" and a null
            // codSusp.
            foreach (dynamic item in procs)
            {
                if (item.ProcessoInss != null)
                {
                    dynamic newProc = new ExpandoCustom();
                    newProc.tpTrib = 2;
                    newProc.nrProcJud = item.ProcessoInss;
                    newProc.codSusp = item.codSuspINSS;
                    proc.Add(newProc);
                }
                if (item.ProcessoIrrf != null)
                {
                    dynamic newProc = new ExpandoCustom();
                    newProc.tpTrib = 1;
                    newProc.nrProcJud = item.ProcessoIrrf;
                    newProc.codSusp = item.codSuspIRRF;
                    proc.Add(newProc);
                }
                if (item.ProcessoFgts != null)
                {
                    dynamic newProc = new ExpandoCustom();
                    newProc.tpTrib = 3;
                    newProc.nrProcJud = item.ProcessoFgts;
                    // The query fetches no suspension for FGTS, so codSusp is set to null
                    // explicitly and the property still exists on the object.
                    newProc.codSusp = null;
                    proc.Add(newProc);
                }
            }
            return proc;
        }



    }
}
