/*
 * Fills the event identification with the emission process, the program version and the
 * environment type. The version comes from PARAMETROS. The environment comes from
 * esocial_parametros, matched to the company's inscription through a view, all on the shared GPG
 * connection. If the stored environment is Indefinido, restricted production and application
 * emission are applied again.
 */
using Dapper;
using GARMETIX.eSocial.DAL.DAOEventos.Comuns;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.GP.AcessoDados.ConnFactory;
using System.Data;
using System.Text;

namespace GARMETIX.GP.DAL.eSocial.Eventos.Comuns
{
    public class DAOIdeEventoGP : IDAOIdeEvento
    {
        protected readonly IConexoesGP Conexoes;

        public DAOIdeEventoGP(IConexoesGP conexoes)
        {
            this.Conexoes = conexoes;
        }
        public ITIdeCadastro ObterDadosIdeEvento(int cdEmpresa)
        {
            ITIdeCadastro itIdeCadastro = new TIdeCadastro();
            // These defaults are overwritten by the query result at the parse below and are
            // restored only in the Indefinido branch.
            itIdeCadastro.tpAmb = (int)GARMETIX.eSocial.Utils.Enumeradores.EnumTipoAmbiente.ProducaoRestrita;
            itIdeCadastro.procEmi = (int)GARMETIX.eSocial.Utils.Enumeradores.EnumTipoEmissao.Aplicativo;
            using (IDbConnection cn = Conexoes.ConexaoGPG.Connection)
            {
                cn.Open();
                // Takes nrVersao from the first row. With no rows the scalar is null and ToString
                // throws.
                var versao = cn.ExecuteScalar(" select nrVersao from PARAMETROS ");
                itIdeCadastro.verProc = versao.ToString();

                string strSql = ObterQueryTpAmbEmpresaAgrupadoraApartirQualquerEmpresa(cdEmpresa);
                strSql = string.Format(strSql, cdEmpresa);
                var consultaTipoAmbiente = cn.ExecuteScalar(strSql);
                // int.Parse throws if no esocial_parametros row matches the company's inscription,
                // because the scalar is then null.
                itIdeCadastro.tpAmb = int.Parse(consultaTipoAmbiente.ToString());
            }
            if (itIdeCadastro.tpAmb == (int)GARMETIX.eSocial.Utils.Enumeradores.EnumTipoAmbiente.Indefinido)
            {
                // Como o tpAmb pelo menos tem que ser 1 ou 2, vamos colocar o
                // padrão como 2, Produção em Amb restrita e Emissor do Aplicativo empregador.
                itIdeCadastro.tpAmb = (int)GARMETIX.eSocial.Utils.Enumeradores.EnumTipoAmbiente.ProducaoRestrita;
                itIdeCadastro.procEmi = (int)GARMETIX.eSocial.Utils.Enumeradores.EnumTipoEmissao.Aplicativo;
            }
            return itIdeCadastro;
        }

        /// <summary>
        /// The join matches on both inscription type and number. The company code is concatenated
        /// directly into the text, so the string already contains it before it is returned.
        /// </summary>
        private string ObterQueryTpAmbEmpresaAgrupadoraApartirQualquerEmpresa(int cdEmpresa)
        {
            StringBuilder consulta = new StringBuilder();
            consulta.AppendLine(" SELECT EP.inAmbiente ");
            consulta.AppendLine(" FROM GPview_esocial_empresa EE ");
            consulta.AppendLine(" INNER JOIN esocial_parametros EP ON(EP.tpInscricao = EE.TpInscricao ");
            consulta.AppendLine("                                 AND EP.nrInscricao = EE.nrInscricao) ");
            consulta.AppendLine(" WHERE EE.cdEmpresa = " + cdEmpresa.ToString());
            return consulta.ToString();
        }
    }

}
