using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using Dapper;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.GP.Utils;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    /// <summary>DAO para Preenchimento dos dados do evento de posiçao de desligamento do trabalhador</summary>
    public partial class DAOS2399 : DAOS2299
    {
        #region Métodos Privados
        /// <summary>Preenche os dados da verba preparado para XML eSocial</summary>
        /// <param name="chave">Parâmetros da chave do evento S2399</param>
        /// <param name="lstdetVerbas">lista de verbas</param>
        /// <param name="item">item comparado na lista de verbas</param>
        /// <returns>Preenchimento da verba</returns>
        protected object PreencherVerbas(ChaveS2399 chave, List<dynamic> lstdetVerbas, dynamic item)
        {
            dynamic ret = new ExpandoCustom();
            ret.codRubr = item.cdRubr;
            // The rubric table identifier is the company code as text, so every pay item in one
            // report points to the same table.
            ret.ideTabRubr = chave.CdEmpresa.ToString();
            ret.qtdRubr = item.qtdRubr;
            ret.fatorRubr = item.fatorRubr;
            ret.vrUnit = item.vrUnit;
            ret.vrRubr = item.vrRubr;
            return ret;
        }

        /// <summary>Preenche os dados de plano de saude preparado para XML eSocial</summary>
        /// <param name="chave">Parâmetros da chave do evento S2399</param>
        /// <param name="dtRefFolha">Data de referencia da folha utlimo dia do mês da rescisão</param>
        /// <param name="dtCompetenciaRescisaoOrigem">Dt de competencia da rescisão de origem quando utilizado rescisão complemnentar siginifica que a
        /// dtCompetenciaRescisaoOrigem por tanto for view VW_FL_DATA_FOLHA_FECHADA é o que fornece o mês de compentencia da rescisão de origem desconsiderando a complementar
        /// quando é o fluxo de uma rescisão normal a data de dtCompetenciaRescisaoOrigem e dtRefFolha é igual por tanto a busca retorna apenas 1 informção
        /// para ambos os anos e o mês retornado.</param>
        /// <param name="item">item comparado na lista de Planos de Saude</param>
        /// <returns>Preenchimento dos dados de planos de saúde</returns>
        protected virtual object PreencherPlanoSaude(
            ChaveS2399 chave,
            DateTime dtRefFolha,
            DateTime dtCompetenciaRescisaoOrigem,
            dynamic item)
        {
            dynamic ret = new ExpandoCustom();
            ret.cnpjOper = item.nrCNPJ;
            ret.regANS = item.NRANS;
            ret.vrPgTit = item.vlmensal;
            ret.detPlano = new ExpandoCustom();
            // The placeholder object assigned just above is replaced here by the dependent
            // health-plan data, so detPlano holds whatever that lookup returns, including null.
            ret.detPlano = this.ObterinfoDependetePlanoSaude(
                chave,
                dtRefFolha,
                dtCompetenciaRescisaoOrigem,
                item);
            return ret;
        }

        /// <summary>Obtem os dados de categoria trabalhar para enviar no evento S2399 a partir unicamente
        /// da entidade funcionario.Isto porque é necessário o envio dos dados mesmo que o trabalhador esteja
        /// no eSocial como excluído.O que acontece nas procedures de busca do eSocial como a
        /// PROC_ESOCIAL_LISTAR_EVT_DESLIGAMENTO. Esta busca somente eventos de trabalhadores aptos/existentes.
        /// Fato que é inviavel porque o S2399 deve ser enviado antes da exclusão do vinculo empregatício do trabalhador.
        /// </summary>
        /// <param name="chave">Chave do funcionario para busca da categoria</param>
        /// <returns>Retorna o objeto dynamic</returns>
        private dynamic ObterDadosCategoria(ChaveFuncionario chave)
        {
            StringBuilder sql = new StringBuilder();
            sql.AppendLine("SELECT CT.CD_CATEGORIA_TRABALHADOR codCateg ");
            sql.AppendLine(" FROM FUNCIONARIO FUNC ");
            sql.AppendLine(" LEFT JOIN VinculoEmpregaticio VincEmp on VincEmp.cdVinculoEmpregaticio = func.CdVinculoEmpregaticio ");
            // LEFT JOINs keep the employee row even when the employment link or its category is
            // missing, in which case codCateg comes back null rather than the row being dropped.
            sql.AppendLine(" LEFT JOIN {0}.dbo.eSocial_Categoria_Trabalhador CT ON CT.PKID = VincEmp.cdCategoriaTrabalhador_eSocial ");
            sql.AppendLine(" WHERE FUNC.cdMatricula = @cdMatricula ");
            sql.AppendLine(" AND FUNC.sqContrato = @sqContrato ");

            // The connection is chosen by the company code of the key and is disposed when the
            // block ends, including on a query failure.
            using (IDbConnection conn = Conexoes.ObterConexao(chave.CdEmpresa).Connection)
            {
                // The {0} placeholder takes the full name of the GPG database, so the category
                // table is read from that database while the employee tables come from the company
                // connection; only the name is formatted in, the key values stay bound parameters.
                string sqlFormatado = string.Format(sql.ToString(), Conexoes.ConexaoGPG.NomeCompletoBanco);
                conn.Open();
                List<dynamic> lstRet;
                lstRet = conn
                    .Query(sqlFormatado,
                    new { cdMatricula = chave.CdMatricula, sqContrato = chave.SqContrato }).ToList();

                // When more than one row matches the registration and contract sequence, the last
                // one returned is used; an empty result gives null, so callers must handle a
                // missing category.
                if (lstRet.Count > 0)
                {
                    //Está tratando se retornar mais de 1 registro confrome feito no EventosUtils pois a estrutura
                    //OPENXML não permite determinar o nível dos objetos evento
                    return lstRet.Last();
                }

                return null;
            }
        }
        #endregion
    }
}
