/*
 * Reads, for one employee contract, the leave of absence in force at a date and the data of the
 * contract it was transferred from, and fills the cadIni and indPriEmpr fields of a dynamic item.
 * Results are ExpandoCustom objects that stay empty when nothing applies.
 */
using System;
using System.Data;
using System.Linq;
using System.Text;
using GARMETIX.eSocial.DAL;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.eSocial.Utils;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Layouts;
using System.Data.SqlClient;
using Dapper;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.AcessoDados.Bancos;
using GARMETIX.GP.Utils;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2200 : DAOEventosNaoPeriodicosGP
    {
        public object ObterAfastamento(int cdEmpresa, int cdMatricula, int sqContrato, DateTime dataInicioNaoPeriodicos)
        {
            dynamic retorno = new ExpandoCustom();

            // Takes the first leave for which VigenteEm holds on the date, in the order
            // ObterAfastamentos returns them.
            var afastamento = daoAfastamentoeSocial.ObterAfastamentos(cdEmpresa, cdMatricula, sqContrato)
                .Where(af => af.VigenteEm(dataInicioNaoPeriodicos)).FirstOrDefault();

            // The strict less-than leaves out a leave starting exactly on the date, so the result
            // stays empty in that case as well as when no leave is found.
            if (afastamento != null && afastamento.Inicio < dataInicioNaoPeriodicos)
            {
                retorno.dtIniAfast = afastamento.Inicio;
                retorno.dtFimAfast = afastamento.Fim;
                retorno.codMotAfast = afastamento.CodigoMotivoESocial;
            }
            return retorno;
        }


        /// <summary>
        /// cadIni is computed first because the same boolean also feeds ObterIndPriEmpr; item is
        /// rewritten in place through ref.
        /// </summary>
        private void BuscaCadIni(Empresa empresa, ref dynamic item)
        {
            bool cadIni = EhCadIni(item, empresa.AmbienteESocial);
            item.cadIni = cadIni ? "S" : "N";
            item.indPriEmpr = this.ObterIndPriEmpr(cadIni, item);
        }

        /// <summary>
        /// Returns the transfer-origin row for the given matricula and contract, with cnpjEmpregAnt
        /// added, or an empty ExpandoCustom.
        /// </summary>
        public dynamic ObterSucessaoVinculo(Empresa empresa, int cdMatricula, int sqContrato)
        {
            dynamic retorno = new ExpandoCustom();

            StringBuilder sql = new StringBuilder();
            sql.AppendLine(" SELECT ");
            sql.AppendLine("      F.cdEmpresaOrigem ");
            sql.AppendLine("     ,F.cdMatriculaOrigem ");
            sql.AppendLine("     ,F.sqContratoOrigem ");
            sql.AppendLine("     ,F.cd_Matricula_esocial as matricAnt");
            sql.AppendLine("     ,F.cdMatricula as cdMatriculaDestino ");
            sql.AppendLine("     ,F.SqContrato as sqContratoDestino ");
            sql.AppendLine("     ,F.dtTransfOrigem as dtTransf ");
            sql.AppendLine(" FROM FUNCIONARIO F ");
            sql.AppendLine("     INNER JOIN PESSOA P ON P.cdPessoa = F.cdPessoa ");
            sql.AppendLine("     LEFT JOIN EMPRESA EMP ON F.cdEmpresaOrigem = EMP.cdEmpresa ");
            sql.AppendLine(" WHERE F.cdMatricula = @cdMatricula ");
            sql.AppendLine("     AND F.SqContrato = @sqContrato ");

            using (IDbConnection cn = Conexoes.ObterConexao(empresa.CdEmpresa).Connection)
            {
                cn.Open();
                var retornoSql = cn.Query(sql.ToString(), new
                {
                    cdMatricula = cdMatricula,
                    sqContrato = sqContrato
                }).ToList();

                if(retornoSql.Count > 0)
                {
                    // When several rows match, only the last one returned is used.
                    var retornoTransf = retornoSql.LastOrDefault();
                    // A row with an origin company code of zero or less is dropped, and the empty
                    // result is returned; otherwise NrInsc of that company becomes cnpjEmpregAnt.
                    if(retornoTransf.cdEmpresaOrigem > 0)
                    {
                        DAOEmpresa daoEmpresa = new DAOEmpresa(Conexoes);
                        Empresa empresaTransf = daoEmpresa.ObterDadosEmpresa(retornoTransf.cdEmpresaOrigem);
                        retornoTransf.cnpjEmpregAnt = empresaTransf.NrInsc;

                        retorno = retornoTransf;
                    }
                }

                return retorno;
            }
        }

    }
}
