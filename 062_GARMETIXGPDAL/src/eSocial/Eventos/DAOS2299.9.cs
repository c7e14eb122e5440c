/*
 * Gathers rubric and health plan data for one employee, identified by the ChaveFuncionario key.
 * PreencherVerbas copies one query row into a new dynamic rubric object. ObterinfoSaudeColet
 * queries the employee's own health plan charges for one month, passes each row to
 * PreencherPlanoSaude and returns the collected entries.
 */
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.Utils;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using Dapper;
using GARMETIX.GP.AcessoDados.Bancos;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2299 : DAOEventosNaoPeriodicosGP
    {
        /// <summary>
        /// Copies one row's rubric fields into a new object. ideTabRubr is the company code
        /// converted to text, while cdEmpresa keeps the original value.
        /// </summary>
        protected virtual dynamic PreencherVerbas(ChaveFuncionario chave, List<dynamic> lstdetVerbas, dynamic item)
        {
            dynamic verba = new ExpandoCustom();

            verba.codRubr = item.cdRubr;
            verba.inRetificacao = item.inRetificacao;
            verba.tpCategoria = item.tpCategoria;
            verba.ideTabRubr = chave.CdEmpresa.ToString();
            verba.cdEmpresa = chave.CdEmpresa;
            verba.qtdRubr = item.qtdRubr;
            verba.fatorRubr = item.fatorRubr;
            verba.qtMensal = item.qtMensal;
            verba.vrRubr = item.vrRubr;
            verba.codIncIRRF = item.codIncIRRF;


            return verba;
        }

        protected dynamic ObterinfoSaudeColet(ChaveFuncionario chave, DateTime dtRefFolha, DateTime dtCompetenciaRescisaoOrigem)
        {
            var lstPlanoSaude = new List<dynamic>();
            List<dynamic> detplanSaude = new List<dynamic>();
            dynamic infoSaudeColet = new ExpandoCustom();
            StringBuilder sb = new StringBuilder();

            sb.AppendLine(" Select ");
            sb.AppendLine("     cast(FichaFinanceiraPlanoSaudeBenef.vlFuncionario as numeric(15,2)) as vlmensal,  ");
            sb.AppendLine("     OCV.cdOperadora, ");
            sb.AppendLine("     OC.nrCNPJ, ");
            sb.AppendLine("     OC.NRANS ");
            sb.AppendLine(" From OperadoraConvenioVerba OCV ");
            sb.AppendLine("   left join OperadoraConvenio OC on OC.cdOperadora = OCV.cdOperadora ");
            sb.AppendLine(" left JOIN FichaFinanceiraPlanoSaudeBenef ON(FichaFinanceiraPlanoSaudeBenef.cdOperadora = OCV.cdOperadora  and FichaFinanceiraPlanoSaudeBenef.dtMesAno = OCV.DTMESANO) ");
            sb.AppendLine("  WHERE  ");
            // When _tpCalculo is 2, the month is taken from the original termination competence;
            // otherwise it is taken from the payroll reference date. Both dates are bound below,
            // but only one of them appears in the SQL.
            if(_tpCalculo==2)
                sb.AppendLine("  OCV.DTMESANO = @dtCompetenciaRescisaoOrigem ");
            else
                sb.AppendLine("  OCV.DTMESANO = @dtRefFolha ");

            // Because these filters test columns of the left-joined table, operator rows with no
            // matching charge are dropped. Grau parentesco 0 limits the result to the employee's
            // own amount.
            sb.AppendLine("    and FichaFinanceiraPlanoSaudeBenef.cdmatricula = @cdmatricula ");
            sb.AppendLine("    and FichaFinanceiraPlanoSaudeBenef.sqcontrato = @sqcontrato ");
            sb.AppendLine("    and FichaFinanceiraPlanoSaudeBenef.cdGrauParentesco = 0 ");
            // The connection is opened and disposed within this block, and ToList reads every row
            // before it closes.
            using (var connection = Conexoes.ObterConexao(chave.CdEmpresa).Connection)
            {
                connection.Open();

                detplanSaude = connection.Query<dynamic>(sb.ToString(), new { tpCalculo = _tpCalculo, dtRefFolha = dtRefFolha, cdmatricula = chave.CdMatricula, sqcontrato = chave.SqContrato, dtCompetenciaRescisaoOrigem = dtCompetenciaRescisaoOrigem }).ToList();
            }

            // Each row becomes one plan entry, so an empty query result returns an empty list.
            foreach (var item in detplanSaude)
                lstPlanoSaude.Add(PreencherPlanoSaude(chave, dtRefFolha, dtCompetenciaRescisaoOrigem, item));

            return lstPlanoSaude;
        }
    }
}
