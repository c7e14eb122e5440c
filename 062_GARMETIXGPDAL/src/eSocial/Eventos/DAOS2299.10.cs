/*
 * Assembles the health-plan block for one employee: PreencherPlanoSaude copies the operator's
 * CNPJ, ANS registration and the holder's monthly value from a caller-supplied row. It then asks
 * ObterinfoDependetePlanoSaude for the dependents billed under that operator. The dependents come
 * from one SQL query on the company's database, joined to a mapping table in a second database.
 * Each result row is copied into an ExpandoCustom object. The reference month depends on the
 * _tpCalculo field.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using Dapper;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.eSocial.Utils;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.GP.Utils;
using GARMETIX.eSocial.DAL;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.AcessoDados.Bancos;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2299 : DAOEventosNaoPeriodicosGP
    {

        /// <summary>
        /// item must expose nrCNPJ, NRANS, vlmensal and cdOperadora; the last is passed on to
        /// filter the dependents query.
        /// </summary>
        protected virtual dynamic PreencherPlanoSaude(ChaveFuncionario chave, DateTime dtRefFolha, DateTime dtCompetenciaRescisaoOrigem, dynamic item)
        {
            dynamic planoSaude = new ExpandoCustom();

            //Operadora
            planoSaude.cnpjOper = item.nrCNPJ;
            planoSaude.regANS = item.NRANS;
            planoSaude.vrPgTit = item.vlmensal;
            planoSaude.detPlano = new ExpandoCustom();
            // detPlano ends up holding a list of dependent objects, empty when the query finds
            // none.
            planoSaude.detPlano = ObterinfoDependetePlanoSaude(chave, dtRefFolha, dtCompetenciaRescisaoOrigem, item);

            return planoSaude;
        }

        protected dynamic ObterinfoDependetePlanoSaude(ChaveFuncionario chave, DateTime dtRefFolha, DateTime dtCompetenciaRescisaoOrigem, dynamic parItem)
        {
            List<dynamic> dependentesPlanoSaude = new List<dynamic>();
            List<dynamic> dependentesPlanoSaudeOrigem = new List<dynamic>();
            dynamic dependentePlanoSaude;

            StringBuilder sb = new StringBuilder();
            sb.AppendLine("Select p.nmpessoa as nmDep, ");
            sb.AppendLine("       p.nrcpf as cpfDep,  ");
            sb.AppendLine("       p.DtNascimento as dtNascto,");
            sb.AppendLine("       campoGrauDep.cd_item as tpDep,");
            // Rounds the dependent's share to two decimals in SQL, so vlrPgDep arrives with that
            // scale.
            sb.AppendLine("       cast(FichaFinanceiraPlanoSaudeBenef.vlFuncionario as numeric(15,2)) as vlrPgDep");
            sb.AppendLine("  From FichaFinanceiraPlanoSaudeBenef ");
            sb.AppendLine("  inner join planobeneficiariodep on (planobeneficiariodep.cdMatricula = FichaFinanceiraPlanoSaudeBenef.cdmatricula and");
            sb.AppendLine("                                      planobeneficiariodep.sqcontrato = FichaFinanceiraPlanoSaudeBenef.sqcontrato and");
            sb.AppendLine("                                      planobeneficiariodep.cdoperadora = FichaFinanceiraPlanoSaudeBenef.cdOperadora and");
            sb.AppendLine("                                      planobeneficiariodep.nrDependente = FichaFinanceiraPlanoSaudeBenef.nrDependente) ");
            // A left join keeps dependents with no Pessoa row, which then have null name, CPF and
            // birth date.
            sb.AppendLine("  left Join Pessoa P on P.CdPessoa = planobeneficiariodep.cdPessoaDep");
            // An inner join drops any dependent whose kinship code has no GrauDependencia row.
            sb.AppendLine("  inner Join GrauDependencia on (GrauDependencia.CdGrauDependencia = planobeneficiariodep.cdGrauParentesco)");
            // The mapping table sits in the database behind ConexaoGPG, so its full name is
            // spliced into the text. The left join leaves tpDep null when no mapping exists.
            sb.AppendLine("  left join " + ((BancoBase)Conexoes.ConexaoGPG).NomeCompletoBanco + ".dbo.esocial_campoitem campoGrauDep on campoGrauDep.ID = GrauDependencia.cdGrauDependencia_eSocial");
            sb.AppendLine(" Where FichaFinanceiraPlanoSaudeBenef.cdOperadora = @cdOperadora");
            if (_tpCalculo == 2)
            {
                sb.AppendLine("   AND FichaFinanceiraPlanoSaudeBenef.dtMesAno = @dtCompetenciaRescisaoOrigem");
            }
            else
            {
                sb.AppendLine("   AND FichaFinanceiraPlanoSaudeBenef.dtMesAno = @dtRefFolha");
            }
            sb.AppendLine("   AND FichaFinanceiraPlanoSaudeBenef.cdMatricula = @cdmatricula");
            sb.AppendLine("   AND FichaFinanceiraPlanoSaudeBenef.sqContrato = @sqcontrato");
            if (_tpCalculo == 2)
            {
                sb.AppendLine("   AND (planobeneficiariodep.dtInclusao <= @dtCompetenciaRescisaoOrigem)");
            }
            else
            {
                sb.AppendLine("   AND (planobeneficiariodep.dtInclusao <= @dtRefFolha)");
            }
            // A dependent counts while it has no end date or its end date is on or after the
            // billed month.
            sb.AppendLine("   AND (planobeneficiariodep.dtFim IS NULL OR planobeneficiariodep.dtFim >= FichaFinanceiraPlanoSaudeBenef.dtMesAno)");

            // The connection is chosen by the key's company and disposed when the using block
            // ends.
            using (var connection = ((BancoBase)Conexoes.ObterConexao(chave.CdEmpresa)).Connection)
            {
                connection.Open();
                // Both dates are always sent as parameters, and the query text references only the
                // one chosen above.
                dependentesPlanoSaudeOrigem = connection.Query<dynamic>(sb.ToString(), new { parItem.cdOperadora, dtRefFolha, cdmatricula = chave.CdMatricula, sqcontrato = chave.SqContrato, dtCompetenciaRescisaoOrigem }).ToList();
            }

            // Rows are copied into fresh ExpandoCustom objects so the returned list carries only
            // these five fields.
            foreach (dynamic item in dependentesPlanoSaudeOrigem)
            {
                dependentePlanoSaude = new ExpandoCustom();
                dependentePlanoSaude.tpDep = item.tpDep;
                dependentePlanoSaude.cpfDep = item.cpfDep;
                dependentePlanoSaude.nmDep = item.nmDep;
                dependentePlanoSaude.dtNascto = item.dtNascto;
                dependentePlanoSaude.vlrPgDep = item.vlrPgDep;

                dependentesPlanoSaude.Add(dependentePlanoSaude);
            }

            return dependentesPlanoSaude;
        }
    }
}
