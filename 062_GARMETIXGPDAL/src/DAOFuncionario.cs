/*
 * Answers yes/no and date questions about one contract, identified by cdMatricula and sqContrato,
 * in the company database chosen by cdEmpresa. Each query method opens its own connection through
 * IConexoesGP and disposes it before returning. EhTrabalhadorSemVinculo also joins a table in the
 * GPG database, named through ConexaoGPG. Cession checks are passed on to DAOHistoricoCedencia.
 */
using Dapper;
using GARMETIX.eSocial.DAL.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.Extrator.DAL;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.Utils;
using System;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using System.Text;

namespace GARMETIX.GP.DAL
{
    public class DAOFuncionario
    {
        private readonly IConexoesGP Conexoes;
        private readonly GARMETIX.GP.AcessoDados.ConnFactory.IConexoesExtrator conexoesExtrator;
        private readonly DAOESocialParametrosExtrator daoESocialParametrosExtrator;

        public DAOFuncionario(IConexoesGP conexoes, IConexoesExtrator conexoesExtrator)
        {
            Conexoes = conexoes;
            // Builds the extractor-parameters DAO from the extractor database; the cast requires
            // BancoExtrator to be a BancoBase.
            daoESocialParametrosExtrator = new DAOESocialParametrosExtrator((AcessoDados.Bancos.BancoBase)conexoesExtrator.BancoExtrator);
        }

        public bool FuncionarioEstaDemitido(int cdEmpresa, int cdMatricula, int sqContrato)
        {
            // Only rows whose dtRescisao is still null are selected, so the method returns true
            // when no such row exists. That includes the case where the contract is not found at
            // all.
            string sql = "SELECT dtRescisao " +
                "FROM Funcionario " +
                "WHERE cdMatricula = @cdMatricula AND sqContrato = @sqContrato " +
                "AND dtRescisao is null";

            using (IDbConnection conn = ((AcessoDados.Bancos.BancoBase)Conexoes.ObterConexao(cdEmpresa)).Connection)
            {
                conn.Open();
                // Rows are mapped onto Empresa only to be counted; no column value is read.
                var result = conn.Query<Empresa>(sql, new
                {
                    cdMatricula = cdMatricula,
                    sqContrato = sqContrato
                }).ToList();

                return result.Count == 0;
            }
        }

        public bool FuncionarioEhEstatutario(int cdEmpresa, int cdMatricula, int sqContrato)
        {
            string sql = "select ve.tpRegimeContrato from VinculoEmpregaticio ve join FUNCIONARIO f " +
                " on ve.cdVinculoEmpregaticio = f.cdVinculoEmpregaticio where f.cdMatricula = @cdMatricula " +
                " and SqContrato = @sqContrato";

            using (IDbConnection conn = ((AcessoDados.Bancos.BancoBase)Conexoes.ObterConexao(cdEmpresa)).Connection)
            {
                conn.Open();
                string tipoRegimeBase = conn.Query<string>(sql, new
                {
                    cdMatricula = cdMatricula,
                    sqContrato = sqContrato
                }).FirstOrDefault();

                // Only an exact, case-sensitive "E" in the first row's tpRegimeContrato gives
                // true. No row, a null value or any other code falls through to false.
                if ("E".Equals(tipoRegimeBase))
                    return true;
            }


            return false;
        }


        public bool EhTrabalhadorSemVinculo(int cdEmpresa, int cdMatricula, int sqContrato)
        {

            StringBuilder sql = new StringBuilder();
            sql.AppendLine("SELECT F.cdMatricula, F.SqContrato, CT.CD_CATEGORIA_TRABALHADOR codCateg");
            sql.AppendLine("  FROM FUNCIONARIO F");
            sql.AppendLine(" INNER JOIN VinculoEmpregaticio VE ON VE.cdvinculoempregaticio = F.cdvinculoempregaticio");
            // The category table sits in the GPG database and is reached by its fully qualified
            // name. Because the WHERE clause tests CT.CD_CATEGORIA_TRABALHADOR, contracts with no
            // matching category row are filtered out, so this LEFT JOIN behaves like an inner
            // join.
            sql.AppendLine("  LEFT JOIN " + ((AcessoDados.Bancos.BancoBase)Conexoes.ConexaoGPG).NomeCompletoBanco + ".dbo.eSocial_Categoria_Trabalhador CT ON CT.PKID = VE.cdCategoriaTrabalhador_eSocial");
            sql.AppendLine(" WHERE CT.CD_CATEGORIA_TRABALHADOR in (201, 202, 721, 722, 723, 731, 734, 738, 761, 771, 401, 410, 901, 902, 903, 308) ");
            sql.AppendLine("   AND F.cdMatricula = @cdMatricula AND F.sqContrato = @sqContrato");

            using (IDbConnection conn = ((AcessoDados.Bancos.BancoBase)Conexoes.ObterConexao(cdEmpresa)).Connection)
            {
                conn.Open();
                var cat = conn.Query<string>(sql.ToString(),
                                            new
                                            {
                                                cdMatricula = cdMatricula,
                                                sqContrato = sqContrato
                                            }).ToList();

                // Returns true when at least one row passes the category list; the selected values
                // themselves are not examined.
                return (cat.Count > 0);
            }
        }

        public bool TrabalhadorEstaCedidoEm(int cdEmpresa, int cdMatricula, int sqContrato, DateTime dtVerificacao)
        {
            // The history DAO is built on the same company connection that cdEmpresa picks.
            DAOHistoricoCedencia DAO_HistCedencia = new DAOHistoricoCedencia(Conexoes.ObterConexao(cdEmpresa));
            return DAO_HistCedencia.TrabalhadorEstaCedidoEm(cdEmpresa, cdMatricula, sqContrato, dtVerificacao);
        }

        public DateTime ObterDtRescisaoFuncionario(int cdEmpresa, int cdMatricula, int sqContrato)
        {
            string sql = "SELECT dtRescisao " +
                "FROM Funcionario " +
                "WHERE cdMatricula = @cdMatricula AND sqContrato = @sqContrato";

            using (IDbConnection conn = ((AcessoDados.Bancos.BancoBase)Conexoes.ObterConexao(cdEmpresa)).Connection)
            {
                conn.Open();
                // When the contract has no row or dtRescisao is null, Dapper returns
                // default(DateTime), so the caller receives DateTime.MinValue rather than an
                // exception.
                DateTime dtRescisao = conn.ExecuteScalar<DateTime>(sql, new
                {
                    cdMatricula = cdMatricula,
                    sqContrato = sqContrato
                });

                return Convert.ToDateTime(dtRescisao);
            }
        }
    }
}
