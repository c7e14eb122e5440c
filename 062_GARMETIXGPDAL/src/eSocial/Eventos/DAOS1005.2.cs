/*
 * Gathers the establishment data for the S1005 event. It reads the company parameters to find the
 * physical database name, then queries that database's active branches. Those rows pass through
 * ObterFiliaisParaEnviarESocial. Each branch that remains is loaded in full with ObtemDadosFilial
 * and tagged with its branch code.
 */
using Dapper;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.GP.Utils;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    /// <summary>
    /// S1005 - Tabela de Estabelecimentos, Obras ou Unidades de Órgãos Públicos
    /// </summary>
    public partial class DAOS1005 : DAOEventosTabelaGP
    {
        private List<object> ObterDadosestabelecimento(ChaveS1005 chave)
        {
            List<object> retorno = new List<object>();
            dynamic item = new ExpandoCustom();
            // The nmFisicoDB value from these parameters is spliced into the FROM clause and also
            // bound as @nmFisico.
            dynamic dadosEmpresa = parametrosDaEmpresa(chave.CdEmpresa);
            StringBuilder sql = new StringBuilder();
            sql.AppendLine(" SELECT DISTINCT E.cdEmpresa , ");
            sql.AppendLine("   FORMAT(E.nrinscricao,'00000000000000') AS NrInscricao , ");
            sql.AppendLine("   E.TpInscricao , ");
            sql.AppendLine("   F.nrInscricao as NrInscricaoFilial, ");
            sql.AppendLine("   @nmFisico as NmFisico , ");
            sql.AppendLine("   F.cdfilial , ");
            // EhFilialMatriz is 1 when the company's CdFilial equals the branch row's. For
            // example, a company with CdFilial 1 marks branch 1 as 1 and every other branch as 0.
            sql.AppendLine("   CAST(CASE ");
            sql.AppendLine("            WHEN (E.CdFilial = F.CdFilial) THEN 1 ELSE 0 ");
            sql.AppendLine("        END ");
            sql.AppendLine("   AS BIT) as EhFilialMatriz ");
            sql.AppendLine(" FROM " + dadosEmpresa.nmFisicoDB + ".dbo.Filial as F, ");
            sql.AppendLine("  " + dadosEmpresa.nmFisicoDB + ".dbo.Empresa as E ");
            // When cdCodigo is positive, only that branch is returned. Zero or a negative value
            // returns every branch with no deactivation date.
            if (chave.cdCodigo > 0)
            {
                sql.AppendLine(" WHERE F.DT_DESATIVACAO IS NULL ");
                sql.AppendLine("    AND F.cdFilial = @cdFilial");
            }
            else
            {
                sql.AppendLine(" WHERE F.DT_DESATIVACAO IS NULL ");
            }

            using (var connection = Conexoes.ObterConexao(chave.CdEmpresa).Connection)
            {
                connection.Open();
                List<object> retornosql = connection.Query<object>(sql.ToString(), new { cdEmpresa = chave.CdEmpresa, nmFisico = (string)dadosEmpresa.nmFisicoDB, cdFilial = chave.cdCodigo }).ToList();
                if (retornosql != null)
                {
                    // Only the rows kept by ObterFiliaisParaEnviarESocial are expanded into full
                    // branch objects.
                    foreach (var itemDynamic in ObterFiliaisParaEnviarESocial(retornosql))
                    {
                        item = ObtemDadosFilial(chave.CdEmpresa, dadosEmpresa.nmFisicoDB, itemDynamic.cdfilial);
                        // The branch code is copied from the query row onto the loaded object.
                        item.cdFilial = itemDynamic.cdfilial;
                        retorno.Add(item);
                    }
                }
            }
            return retorno;
        }
    }
}
