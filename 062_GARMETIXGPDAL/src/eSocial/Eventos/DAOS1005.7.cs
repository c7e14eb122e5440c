/*
 * Returns the registration numbers of the educational entities linked to one company branch, as
 * layout items for the S1005 event. A SQL text joins the branch-to-entity link table with Filial
 * and EntidadeExterna in the company's own database and filters by the branch code. Each returned
 * row with a nonzero number becomes one ExpandoCustom holding nrInsc.
 */
using GARMETIX.eSocial.GP.DAL;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using Dapper;
using GARMETIX.GP.Utils;
using GARMETIX.eSocial.DAL;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.AcessoDados.ConnFactory;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    /// <summary>
    /// Classe criada para criar instanciar os dados da Rotina e enviar modelos do Layout
    /// </summary>
    public partial class DAOS1005 : DAOEventosTabelaGP
    {
        /// <summary>
        /// Consulta Info de Ent Educ 
        /// </summary>
        /// <param name="dadosEmpresa">Detalhes da empresa</param>
        /// <returns>Lista com S1000 EmpregadorEnt_EducInfo</returns>
        private List<object> ObtemInfoEntEduc(dynamic dadosEmpresa)
        {
            List<object> resultado = new List<object>();

            StringBuilder sbEntEduc = new StringBuilder();
            sbEntEduc.AppendLine("SELECT Ent.NRINSCRICAO AS NrInsc");
            // The database name from dadosEmpresa.nmFisicoDB is put into the SQL text, so the
            // query reads that company's tables, while the branch code is passed as the @cdFilial
            // parameter.
            sbEntEduc.AppendLine("  FROM " + dadosEmpresa.nmFisicoDB + ".dbo.FILIAL_ENTIDADEEDUCATIVA Fil_EDU");
            sbEntEduc.AppendLine(" INNER JOIN " + dadosEmpresa.nmFisicoDB + ".dbo.Filial FilOri ON (FilOri.CDFILIAL = Fil_EDU.CD_FILIAL)");
            sbEntEduc.AppendLine(" INNER JOIN " + dadosEmpresa.nmFisicoDB + ".dbo.EntidadeExterna Ent ON (Ent.ID = Fil_EDU.ID_ENTIDADE_EXTERNA)");
            sbEntEduc.AppendLine(" WHERE FilOri.cdFilial = @cdFilial");

            object parametros = new { cdFilial = (object)dadosEmpresa.cdFilial };

            // The connection is chosen by dadosEmpresa.cdEmpresa and is disposed when the using
            // block ends.
            using (IDbConnection conexao = Conexoes.ObterConexao(dadosEmpresa.cdEmpresa).Connection)
            {
                conexao.Open();
                var resultadoS1000 = conexao.Query<object>(sbEntEduc.ToString(), parametros).ToList();
                foreach (dynamic ent_Educ in resultadoS1000)
                {
                    dynamic itemLayout = new ExpandoCustom();
                    // A row with NrInsc 0 adds no item, so a branch with numbers 0 and 123 yields
                    // a single item.
                    if (ent_Educ.NrInsc != 0) // Campo Obrig 1..1
                    {
                        itemLayout.nrInsc = ent_Educ.NrInsc;
                        resultado.Add(itemLayout);
                    }
                }
            }
            // The list is empty when the branch has no linked entity or every number is 0.
            return resultado;
        }
    }
}
