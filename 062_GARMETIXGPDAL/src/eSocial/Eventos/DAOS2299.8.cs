/*
 * Reads payroll ledger rows (fichafinanceira joined to verba) for one employee contract through
 * Dapper and turns them into dynamic objects for the S-2299 event. All three queries use the same
 * filter: when _tpCalculo is 2, rows come from calculation type 1 at dtCompetenciaRescisaoOrigem,
 * and otherwise from the current calculation type at dtRefFolha. The two private methods return
 * code/value pairs for fixed lists of verba codes. The protected method returns detailed rubric
 * rows, each built by PreencherVerbas. Each method opens its own connection for chave.CdEmpresa
 * and disposes it before processing results.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using Dapper;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.GP.AcessoDados.Bancos;
using GARMETIX.GP.Utils;
using GARMETIX.eSocial.Layouts.Chaves.GP;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2299 : DAOEventosNaoPeriodicosGP
    {

        /// <summary>
        /// Collects cdVerba and vlIntegral for verba codes 1209, 1039, 1213, 1430 and 3159. When
        /// the query returns no rows, the result is the initial empty ExpandoCustom rather than a
        /// list, so callers receive one of two shapes.
        /// </summary>
        private object ObterVerbasComporTetoInssFolha(ChaveFuncionario chave, DateTime dtRefFolha, DateTime dtCompetenciaRescisaoOrigem)
        {
            var retorno = new List<object>();
            var detalheVerbas = new List<dynamic>();
            dynamic detalheVerba = new ExpandoCustom();

            var cmd = new StringBuilder();

            cmd.AppendLine(" Select ff.cdverba       as cdVerba, ");
            cmd.AppendLine("        cast(ff.vlIntegral as numeric(15,2))   as vlIntegral ");
            cmd.AppendLine("   from fichafinanceira ff ");
            cmd.AppendLine("  inner join verba v on v.cdverba = ff.cdverba ");
            cmd.AppendLine("  where ");
            // With _tpCalculo 2, the rows of calculation type 1 for the origin competence are read
            // instead of the current calculation. For example, _tpCalculo 3 keeps ff.tpcalculo = 3
            // and filters on @dtRefFolha.
            if (_tpCalculo == 2)
            {
                cmd.AppendLine("    ff.tpcalculo = 1 ");
                cmd.AppendLine("    and ff.dtcompetencia = @dtCompetenciaRescisaoOrigem ");
            }
            else
            {
                cmd.AppendLine("    ff.tpcalculo = @tpCalculo ");
                cmd.AppendLine("    and ff.dtcompetencia = @dtRefFolha ");
            }
            // Only rows with a positive sqHabilitacao for this matricula and contract are
            // considered.
            cmd.AppendLine("    and ff.sqHabilitacao > 0 ");
            cmd.AppendLine("    and ff.cdmatricula =  @cdmatricula ");
            cmd.AppendLine("    and ff.sqcontrato = @sqcontrato ");
            cmd.AppendLine("    and ff.cdverba in(1209, 1039, 1213, 1430, 3159) ");

            using (var cx = Conexoes.ObterConexao(chave.CdEmpresa).Connection)
            {
                cx.Open();
                // The parameter object carries both dates, so whichever date parameter the chosen
                // branch references is bound. The connection is disposed when the using block
                // ends, before the rows are processed.
                detalheVerbas = cx.Query<dynamic>(cmd.ToString(),
                      new { tpCalculo = _tpCalculo, dtRefFolha = dtRefFolha, cdmatricula = chave.CdMatricula, sqcontrato = chave.SqContrato,
                          dtCompetenciaRescisaoOrigem
                      }).ToList();
            }

            // The result is replaced with the list only when at least one row exists.
            if (detalheVerbas != null && detalheVerbas.Count > 0)
            {
                foreach (var item in detalheVerbas)
                {
                    // Each row is copied into a new ExpandoCustom holding just the code and the
                    // value cast to numeric(15,2).
                    dynamic operando = new ExpandoCustom();
                    operando.cdVerba = item.cdVerba;


                    operando.vlIntegral = item.vlIntegral;

                    retorno.Add(operando);
                }
                detalheVerba = retorno;
            }

            return detalheVerba;
        }

        /// <summary>
        /// Same query shape as the payroll variant, but for verba codes 1186, 1042 and 1210. It
        /// always returns a list, which is empty when nothing matches.
        /// </summary>
        private object ObterVerbasComporTetoInss13s(ChaveFuncionario chave, DateTime dtRefFolha, DateTime dtCompetenciaRescisaoOrigem)
        {
            var retorno = new List<object>();
            var detalheVerbas = new List<dynamic>();
            var detalheVerba = new ExpandoCustom();

            var cmd = new StringBuilder();

            cmd.AppendLine(" Select ff.cdverba       as cdVerba, ");
            cmd.AppendLine("       cast(ff.vlIntegral as numeric(15,2)) as vlIntegral ");
            cmd.AppendLine("   from fichafinanceira ff ");
            cmd.AppendLine("  inner join verba v on v.cdverba = ff.cdverba ");
            cmd.AppendLine("  where ");
            if (_tpCalculo == 2)
            {
                cmd.AppendLine("        ff.tpcalculo = 1 ");
                cmd.AppendLine("    and ff.dtcompetencia = @dtCompetenciaRescisaoOrigem ");
            }
            else
            {
                cmd.AppendLine("        ff.tpcalculo = @tpCalculo ");
                cmd.AppendLine("    and ff.dtcompetencia = @dtRefFolha ");
            }
            cmd.AppendLine("    and ff.sqHabilitacao > 0 ");
            cmd.AppendLine("    and ff.cdmatricula =  @cdmatricula ");
            cmd.AppendLine("    and ff.sqcontrato = @sqcontrato ");
            cmd.AppendLine("    and ff.cdverba in(1186, 1042, 1210) ");

            using (var cx = Conexoes.ObterConexao(chave.CdEmpresa).Connection)
            {
                cx.Open();
                detalheVerbas = cx.Query<dynamic>(cmd.ToString(),
                     new { 
                         tpCalculo = _tpCalculo,
                         dtRefFolha = dtRefFolha,
                         cdmatricula = chave.CdMatricula,
                         sqcontrato = chave.SqContrato,
                         dtCompetenciaRescisaoOrigem = dtCompetenciaRescisaoOrigem
                    }).ToList();
            }

            // No null or count guard is used here, so zero rows simply produce an empty list.
            foreach (var item in detalheVerbas)
            {
                dynamic operando = new ExpandoCustom();
                operando.cdVerba = item.cdVerba;


                operando.vlIntegral = item.vlIntegral;

                retorno.Add(operando);
            }
            return retorno;
        }
        /// <summary>
        /// Builds the rubric detail rows: code, complement as quantity, factor, monthly quantity,
        /// monthly value, IRRF incidence code, retification flag and category. Verbas with category
        /// 'F' and nature codes 9203 and 9213 are excluded.
        /// </summary>
        protected object ObterDetalhesVerbas(ChaveFuncionario chave, DateTime dtRefFolha, DateTime dtCompetenciaRescisaoOrigem)
        {
            var retorno = new List<object>();
            var detalheVerbas = new List<dynamic>();
            var detalheVerba = new ExpandoCustom();

            var cmd = new StringBuilder();

            cmd.AppendLine(" Select ff.cdverba       as cdRubr, ");
            cmd.AppendLine("        ff.vlComplemento as qtdRubr, ");
            cmd.AppendLine("        cast(v.fatorrubr as numeric(5,2))     as fatorRubr, ");
            cmd.AppendLine("        ff.qtMensal      as qtMensal, ");
            cmd.AppendLine("       cast(ff.vlmensal as numeric(15,2))      as vrRubr, ");
            cmd.AppendLine("   campoitemIrrf.CD_ITEM as codIncIRRF, ");
            cmd.AppendLine("        ff.inRetificacao as inRetificacao, ");
            cmd.AppendLine("        v.tpCategoria as tpCategoria ");
            cmd.AppendLine("   from fichafinanceira ff ");
            cmd.AppendLine("  inner join verba v on v.cdverba = ff.cdverba ");
            // The incidence table is addressed by the full database name from ConexaoGPG. Because
            // it is a left join, codIncIRRF is null when v.codIncIRRF has no match.
            cmd.AppendLine("   left join " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.esocial_campoitem campoitemIrrf on campoitemIrrf.ID = v.codIncIRRF ");
            cmd.AppendLine("  where v.TpCategoria <> 'F' ");
            cmd.AppendLine("    and v.cdNaturezaRubrica not in (9203, 9213)");
            // With _tpCalculo 2, the OR returns both the current calculation rows at dtRefFolha
            // and the type 1 rows at the origin competence, so both sets come back in one result.
            if (_tpCalculo == 2)
            {
                cmd.AppendLine("  and ((ff.tpcalculo = @tpCalculo and ff.dtcompetencia = @dtRefFolha) ");
                cmd.AppendLine("  or   (ff.tpcalculo = 1 and ff.dtcompetencia =  @dtCompetenciaRescisaoOrigem)) ");
            }
            else
            {
                cmd.AppendLine("    and ff.tpcalculo = @tpCalculo ");
                cmd.AppendLine("    and ff.dtcompetencia = @dtRefFolha ");
            }
            #region Sem Ficha de Rescisão
            // The date is replaced after the SQL text is built but before the query runs. Because
            // @dtRefFolha is bound only at execution, the value found for employees without a
            // rescission record is the one applied.
            if (dtRefFolha == DateTime.MinValue)
            {
                dtRefFolha = ObterDataRescisaoFuncionarioSemFichaRescisao(chave, daoFichaFinanceira, dtRefFolha);
            }
            #endregion
            cmd.AppendLine("    and ff.sqHabilitacao > 0 ");
            cmd.AppendLine("    and ff.cdmatricula =  @cdmatricula ");
            cmd.AppendLine("    and ff.sqcontrato = @sqcontrato ");

            using (var cx = Conexoes.ObterConexao(chave.CdEmpresa).Connection)
            {
                cx.Open();
                detalheVerbas = cx.Query<dynamic>(cmd.ToString(),
                    new
                    {
                        tpCalculo = _tpCalculo,
                        dtRefFolha = dtRefFolha,
                        cdmatricula = chave.CdMatricula,
                        sqcontrato = chave.SqContrato,
                        dtCompetenciaRescisaoOrigem = dtCompetenciaRescisaoOrigem
                    }).ToList();
            }
            
            // PreencherVerbas receives the list under construction together with the current row,
            // and its return value is appended to that list.
            foreach (var item in detalheVerbas)
                retorno.Add(PreencherVerbas(chave, retorno, item));
            return retorno;
        }


    }
}
