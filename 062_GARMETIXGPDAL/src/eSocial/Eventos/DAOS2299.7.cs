/*
 * Reads payroll data for one employee contract and shapes it into dynamic ExpandoCustom models for
 * this partial DAOS2299 class. Both methods build SQL text, open a connection for the key's
 * company and run the query through Dapper, filtering by matricula and contrato. When _tpCalculo
 * is 2 they filter on the origin termination competence date, and otherwise on the payroll
 * reference date. The multiple-employment method also calls the two ObterVerbasComporTetoInss
 * methods and attaches their results.
 */
using Dapper;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.GP.AcessoDados.Bancos;
using GARMETIX.GP.Utils;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2299 : DAOEventosNaoPeriodicosGP
    {

        /// <summary>
        /// Returns a model whose nrProcJud is the FGTS process number from the employee's process
        /// history row valid on the chosen date, or null when none matches.
        /// </summary>
        protected object ObterProcessoContribuicaoSocial(ChaveFuncionario chave, DateTime dtRefFolha, DateTime dtCompetenciaRescisaoOrigem)
        {
            dynamic Model = new ExpandoCustom();

            StringBuilder sbSql = new StringBuilder();
            sbSql.AppendLine(" select top 1 PAJFGTS.nrProcesso ProcessoFgts ");
            sbSql.AppendLine("   from HISTORICOFUNCIONARIOPROCESSO HFP ");
            // The LEFT JOIN keeps a matching history row even without a linked process, so
            // ProcessoFgts can come back null.
            sbSql.AppendLine(" LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.ProcessoAdmJud PAJFGTS ON PAJFGTS.ID = HFP.ID_PROCESSO_FGTS ");
            sbSql.AppendLine(" Where ");
            // Both dates go into the parameter object so that either branch finds its parameter.
            if (_tpCalculo == 2)
            {
                sbSql.AppendLine("  @dtCompetenciaRescisaoOrigem BETWEEN HFP.DT_INICIO AND HFP.DT_TERMINO ");
            }
            else
            {
                sbSql.AppendLine("  @dtRefFolha BETWEEN HFP.DT_INICIO AND HFP.DT_TERMINO ");
            }
            sbSql.AppendLine("   and   HFP.cd_matricula = @cdmatricula ");
            sbSql.AppendLine("   and   HFP.sq_contrato = @sqcontrato ");
            // With top 1, descending DT_TERMINO picks the latest-ending period when several
            // overlap the date, so SingleOrDefault sees at most one row.
            sbSql.AppendLine(" order by HFP.dt_termino desc ");


            using (IDbConnection cnx = Conexoes.ObterConexao(chave.CdEmpresa).Connection)
            {
                cnx.Open();
                var Retorno = cnx.Query<dynamic>(sbSql.ToString(), new { dtRefFolha, cdmatricula = chave.CdMatricula, sqcontrato = chave.SqContrato, dtCompetenciaRescisaoOrigem }).SingleOrDefault();
                if (Retorno != null)
                    Model.nrProcJud = Retorno.ProcessoFgts;
                else
                    Model.nrProcJud = null;
            }
            return Model;
        }

        /// <summary>
        /// Builds indMV, the two INSS ceiling value sets and remunOutrEmpr, one entry per
        /// multiple-employment row valid on the chosen date.
        /// </summary>
        protected object ObterDadosMultiplosVinculos(ChaveFuncionario chave, DateTime dtRefFolha, DateTime dtCompetenciaRescisaoOrigem)
        {
            dynamic Model = new ExpandoCustom();
            List<dynamic> listModel = new List<dynamic>();
            List<dynamic> lstMV = new List<dynamic>();

            StringBuilder sbSql = new StringBuilder();
            sbSql.AppendLine("SELECT M.TP_INSCRICAO AS tpInsc ");
            sbSql.AppendLine("  ,M.NR_INSCRICAO AS nrInsc ");
            sbSql.AppendLine("  ,CT.CD_CATEGORIA_TRABALHADOR AS codCateg ");
            // Casting to numeric(14,2) keeps the remuneration at two decimal places.
            sbSql.AppendLine("  ,cast(M.VL_REMUNERACAO as numeric(14,2)) AS vlrRemunOE ");
            sbSql.AppendLine("FROM MovimentoMultiploVinculo M ");
            sbSql.AppendLine("LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_Categoria_Trabalhador CT ON CT.CD_CATEGORIA_TRABALHADOR = M.cdCategoriaTrabalhador_eSocial ");
            sbSql.AppendLine(" Where M.cd_verba = 1039 ");
            // Same date choice as the process query, driven by _tpCalculo.
            if (_tpCalculo == 2)
            {
                sbSql.AppendLine("   and @dtCompetenciaRescisaoOrigem BETWEEN M.DT_INICIO AND M.DT_TERMINO ");
            }
            else
            {
                sbSql.AppendLine("   and @dtRefFolha BETWEEN M.DT_INICIO AND M.DT_TERMINO ");
            }
            sbSql.AppendLine("   and M.cd_matricula = @cdmatricula ");
            sbSql.AppendLine("   and M.sq_contrato = @sqcontrato ");
            sbSql.AppendLine(" ORDER BY M.dt_termino DESC  ");

            using (IDbConnection cnx = Conexoes.ObterConexao(chave.CdEmpresa).Connection)
            {
                cnx.Open();
                lstMV = cnx.Query<dynamic>(sbSql.ToString(), new { dtRefFolha, cdmatricula = chave.CdMatricula, sqcontrato = chave.SqContrato, dtCompetenciaRescisaoOrigem }).ToList();
            }

            Model.indMV = null;

            // Each call receives the same key and both dates.
            Model.valoresBaseInnsFolha = ObterVerbasComporTetoInssFolha(chave, dtRefFolha, dtCompetenciaRescisaoOrigem);

            Model.valoresBaseInns13S = ObterVerbasComporTetoInss13s(chave, dtRefFolha, dtCompetenciaRescisaoOrigem);


            foreach (var item in lstMV)
            {
                dynamic infoOE = new ExpandoCustom();

                // tpInsc is cast to int.
                infoOE.tpInsc = (int)item.tpInsc;
                infoOE.nrInsc = item.nrInsc;
                infoOE.codCateg = item.codCateg;

                infoOE.vlrRemunOE = item.vlrRemunOE;
                listModel.Add(infoOE);
            }

            Model.remunOutrEmpr = new ExpandoCustom();
            // remunOutrEmpr ends up as the list, which is empty when no rows matched.
            Model.remunOutrEmpr = listModel;
            return Model;
        }
    }
}
