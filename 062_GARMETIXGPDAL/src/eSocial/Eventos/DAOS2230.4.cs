/*
 * Reads the rows behind the S2230 event for one employee contract from the payroll database:
 * vacation concession periods, absence-history records, and the start of any vacation that spans a
 * termination date. Each method builds SQL text in a StringBuilder and opens a connection for the
 * key's company. It runs the query with Dapper inside a transaction, binding the key's matricula,
 * contract sequence and leave start date as parameters. Reference tables live in another database
 * whose full name, from Conexoes.ConexaoGPG, is spliced into the text. On failure the transaction
 * is rolled back, the exception is logged through the shared logger and then rethrown.
 */
using Dapper;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.GP.AcessoDados.Bancos;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;

namespace GARMETIX.GP.DAL.eSocial.Eventos

{
    public partial class DAOS2230 : DAOEventosNaoPeriodicosGP
    {
        /// <summary>
        /// Returns one row per vacation concession that starts on or after
        /// chave.dtInicioAfastamento and is neither situation 'F' nor type 'R', earliest first.
        /// Each row joins the acquisition period with the same period number and carries
        /// codMotAfast fixed at 15.
        /// </summary>
        private List<dynamic> ObterDadosFerias(ChaveS2230 chave)
        {
            StringBuilder sbDados = new StringBuilder();
            DAOEmpresa daoEmpresa = new DAOEmpresa(Conexoes);
            var dadosEmpresa = daoEmpresa.ObterDadosEmpresa(chave.CdEmpresa);
            var dadosEmpresaESocial = dadosEmpresa.DtFolha;

            // The company code is concatenated as a literal column, so every row echoes
            // chave.CdEmpresa.
            sbDados.AppendLine(@"SELECT " + chave.CdEmpresa + " cdEmpresa ");
            // FORMAT left-pads the CPF to 11 digits, e.g. 1234567 becomes 00001234567.
            sbDados.AppendLine(@"       ,FORMAT(PESSOA.NrCpf, '00000000000') as cpfTrab ");
            sbDados.AppendLine(@"	      ,FUNC.cdMatricula  ");
            sbDados.AppendLine(@"	      ,FUNC.cd_Matricula_esocial as cdMatriculaESocial ");
            // Regime 'C' maps to 1; any other value, including NULL, maps to 2.
            sbDados.AppendLine(@"	      ,CASE WHEN VE.tpRegimeContrato = 'C' THEN 1 ELSE 2 END AS tpRegimeContrato");
            sbDados.AppendLine(@"	      ,FUNC.sqContrato	 ");
            sbDados.AppendLine(@"	      ,CT.CD_CATEGORIA_TRABALHADOR codCateg -- Ver a Regra ");
            sbDados.AppendLine(@"	      ,percon.DtInicioConcessao AS dtIniAfast ");
            sbDados.AppendLine(@"	      ,percon.DtFimConcessao AS dtFimAfast ");
            sbDados.AppendLine(@"	      ,percon.dtInterrupcao AS dtInterrupcao ");
            sbDados.AppendLine(@"	      ,peraq.DtInicioPeriodo AS dtInicio ");
            sbDados.AppendLine(@"	      ,peraq.DtFimPeriodo AS dtFim ");
            sbDados.AppendLine(@"	      ,peraq.NrPeriodo AS perAquis ");
            sbDados.AppendLine(@"	      ,15 as codMotAfast	  ");
            sbDados.AppendLine(@"  FROM PERIODOCONCESSAO percon WITH(NOLOCK) ");
            // The acquisition period must belong to the same matricula and contract and share the
            // concession's period number; the last condition sits on the next line.
            sbDados.AppendLine(@" INNER JOIN PERIODOAQUISICAO peraq WITH(NOLOCK) ON peraq.cdMatricula = @cdMatricula ");
            sbDados.AppendLine(@"                            AND peraq.SqContrato =  @sqContrato AND percon.Nrperiodo = peraq.Nrperiodo");
            sbDados.AppendLine(@" INNER JOIN FUNCIONARIO FUNC WITH(NOLOCK) ON  FUNC.cdMatricula = @cdMatricula ");
            sbDados.AppendLine(@"                            AND FUNC.SqContrato =  @sqContrato   ");
            sbDados.AppendLine(@" INNER JOIN PESSOA WITH(NOLOCK) ON PESSOA.CdPessoa = FUNC.CdPessoa   ");
            sbDados.AppendLine(@" INNER JOIN VinculoEmpregaticio VE WITH(NOLOCK) ON VE.cdvinculoempregaticio = FUNC.cdvinculoempregaticio ");
            // The {0} placeholder is filled by string.Format before execution, so any literal
            // brace later added to this query must be doubled.
            sbDados.AppendLine(@"  LEFT JOIN {0}.dbo.eSocial_Categoria_Trabalhador CT WITH(NOLOCK) ON CT.PKID = VE.cdCategoriaTrabalhador_eSocial  ");
            sbDados.AppendLine(@" WHERE percon.CdMatricula = @cdMatricula ");
            sbDados.AppendLine(@"   AND percon.SqContrato =  @sqContrato ");
            // Concessions starting before the key's leave date are excluded.
            sbDados.AppendLine(@"   AND percon.DtInicioConcessao >= @dtInicioAfastamento ");
            sbDados.AppendLine(@"   AND percon.inSituacaoConcessao <> 'F' ");
            sbDados.AppendLine(@"   AND percon.InTipoConcessao <> 'R'     ");
            sbDados.AppendLine(@"  ORDER BY dtIniAfast ASC ");

            // Each call opens its own connection for the key's company; the using blocks close it
            // and the transaction when the method returns or throws.
            using (IDbConnection conn = Conexoes.ObterConexao(chave.CdEmpresa).Connection)
            {
                conn.Open();
                using (IDbTransaction transaction = conn.BeginTransaction())
                {
                    try
                    {
                        var sqlComBancoDinamico = string.Format(sbDados.ToString(), Conexoes.ConexaoGPG.NomeCompletoBanco);
                        // ToList reads every row while the connection is still open; returning the
                        // lazy sequence would fail once the using blocks dispose the connection.
                        return conn.Query<dynamic>(sqlComBancoDinamico,
                                                   new
                                                   {
                                                       cdMatricula = chave.CdMatricula,
                                                       sqContrato = chave.SqContrato,
                                                       dtInicioAfastamento = chave.dtInicioAfastamento
                                                   },
                                                  transaction).ToList();
                    }
                    catch (Exception ex)
                    {
                        // The rollback runs before logging, and the bare throw keeps the original
                        // stack trace for the caller.
                        transaction.Rollback();
                        logger.Error(ex);
                        throw;
                    }
                }
            }
        }

        /// <summary>
        /// Returns the start date of the earliest non-'R' concession whose inclusive range contains
        /// dataRescisao, or DateTime.MinValue when none does. E.g. a concession from the 10th to
        /// the 29th with termination on the 29th returns the 10th, because BETWEEN includes both
        /// ends.
        /// </summary>
        public DateTime EmFeriasNaRescisao(ChaveS2230 chave, DateTime dataRescisao)
        {
            StringBuilder sbDados = new StringBuilder();
            sbDados.AppendLine("SELECT pc.DtInicioConcessao as DtIniAfastamento");
            sbDados.AppendLine(" FROM Periodoconcessao pc WITH(NOLOCK) ");
            sbDados.AppendLine(" WHERE pc.cdmatricula = @cdMatricula ");
            sbDados.AppendLine("   AND pc.sqcontrato = @sqContrato ");
            sbDados.AppendLine("   AND pc.InTipoConcessao <> 'R' ");
            sbDados.AppendLine("   AND @dtRescisao between pc.DtInicioConcessao and pc.DtFimConcessao ");
            sbDados.AppendLine("  ORDER BY DtIniAfastamento ASC ");

            // MinValue is the "not on vacation" result that callers receive when no row matches.
            DateTime retorno = DateTime.MinValue;

            using (IDbConnection conn = Conexoes.ObterConexao(chave.CdEmpresa).Connection)
            {
                conn.Open();
                using (IDbTransaction transaction = conn.BeginTransaction())
                {
                    try
                    {
                        // This query has no placeholder, so Format returns it unchanged, but a
                        // literal brace in it would make Format throw.
                        var sqlComBancoDinamico = string.Format(sbDados.ToString(), Conexoes.ConexaoGPG.NomeCompletoBanco);
                        var dados = conn.Query<dynamic>(sqlComBancoDinamico,
                                                new
                                                {
                                                    cdMatricula = chave.CdMatricula,
                                                    sqContrato = chave.SqContrato,
                                                    dtRescisao = dataRescisao
                                                },
                                               transaction).FirstOrDefault();

                        // A missing row or a NULL start date leaves the MinValue result in place.
                        if (dados != null && dados.DtIniAfastamento != null)
                            retorno = dados.DtIniAfastamento;
                    }
                    catch (Exception ex)
                    {
                        transaction.Rollback();
                        logger.Error(ex);
                        throw;
                    }
                }
            }

            return retorno;
        }

        /// <summary>
        /// Returns the absence-history rows whose start date equals chave.dtInicioAfastamento
        /// exactly. Each row is enriched with the eSocial category, motive, accident-type and onus
        /// codes, the reincidence settings of the local motive, and the union's CNPJ.
        /// </summary>
        private List<dynamic> ObterDadosAfastamento(ChaveS2230 chave)
        {
            StringBuilder sbDados = new StringBuilder();

            DAOEmpresa daoEmpresa = new DAOEmpresa(Conexoes);
            var dadosEmpresa = daoEmpresa.ObterDadosEmpresa(chave.CdEmpresa);
            var dadosEmpresaESocial = dadosEmpresa.DtFolha;
            // Unlike the vacation query, the database name is concatenated directly into the text,
            // so this SQL is never passed through string.Format.
            string nomeBancoDados = Conexoes.ConexaoGPG.NomeCompletoBanco;

            sbDados.AppendLine(@"SELECT " + chave.CdEmpresa + " cdEmpresa ");
            sbDados.AppendLine(@" ,FORMAT(PESSOA.NrCpf, '00000000000') as cpfTrab ");
            sbDados.AppendLine(@" ,FUNC.cdMatricula ");
            sbDados.AppendLine(@" ,FUNC.cd_Matricula_esocial as cdMatriculaESocial ");
            sbDados.AppendLine(@"	,FUNC.sqContrato	  ");
            // A contract whose bond has no linked category yields 0 instead of NULL.
            sbDados.AppendLine(@"	,COALESCE(CT.CD_CATEGORIA_TRABALHADOR, 0) codCateg");
            sbDados.AppendLine(@"	,histAfast.DtInicioAfastamento AS dtIniAfast ");
            // A local motive without an eSocial mapping, or no local motive at all, yields 0.
            sbDados.AppendLine(@"	,COALESCE(eSocialMotAfast.cd_motivo_afastamento, 0) as codMotAfast ");
            // The stored value is an item ID that is translated to its CD_ITEM code. A NULL ID is
            // looked up as 0, and when no item has that ID the subquery returns NULL, which the
            // CAST keeps.
            sbDados.AppendLine(@" ,CAST((SELECT CD_ITEM FROM " + nomeBancoDados + ".dbo.eSocial_CampoItem WHERE ID = COALESCE(histAfast.tpAcidTransito, 0))   AS INT) as tpAcidTransito ");
            sbDados.AppendLine(@"	,histAfast.DsObservacoes as observacao  ");
            sbDados.AppendLine(@"	 ,MotivoAfast.nrDiasReincidenciaAfast");
            sbDados.AppendLine(@"	 ,MotivoAfast.inConsideraCIDAfastamento");
            sbDados.AppendLine(@"	 ,histAfast.DtFimAfastamento AS dtTermAfast ");
            // The onus field is translated through the same item table and the same rule as the
            // accident type.
            sbDados.AppendLine(@"  ,CAST((SELECT CD_ITEM FROM " + nomeBancoDados + ".dbo.eSocial_CampoItem WHERE ID = COALESCE(histAfast.InfOnusRemun, 0))   AS INT) as infOnusRemun ");
            sbDados.AppendLine(@"	 ,sindicato.nrCGC AS cnpjSind ");
            sbDados.AppendLine(@"  FROM HISTORICOAFASTAMENTO histAfast WITH(NOLOCK) ");
            sbDados.AppendLine(@"  INNER JOIN FUNCIONARIO FUNC WITH(NOLOCK) ON  FUNC.cdMatricula = @cdMatricula ");
            sbDados.AppendLine(@"  AND FUNC.SqContrato = @sqContrato ");
            sbDados.AppendLine(@"  INNER JOIN PESSOA WITH(NOLOCK) ON PESSOA.CdPessoa = FUNC.CdPessoa ");
            sbDados.AppendLine(@"  INNER JOIN VinculoEmpregaticio VE WITH(NOLOCK) ON VE.cdvinculoempregaticio = FUNC.cdvinculoempregaticio ");
            sbDados.AppendLine(@"  LEFT JOIN  " + nomeBancoDados + ".dbo.eSocial_Categoria_Trabalhador CT WITH(NOLOCK) ON CT.PKID = VE.cdCategoriaTrabalhador_eSocial ");
            // The motive and the union are joined with LEFT JOIN, so an absence with no matching
            // motive or union still returns its row, with NULLs in those columns.
            sbDados.AppendLine(@"  LEFT JOIN  motivoafastamento MotivoAfast WITH(NOLOCK) ON MotivoAfast.cdAfastamento = histAfast.CdMotivoAfastamento ");
            sbDados.AppendLine(@"  LEFT JOIN  " + nomeBancoDados + ".dbo.eSocial_Motivo_Afastamento eSocialMotAfast WITH(NOLOCK) on eSocialMotAfast.PKID = MotivoAfast.codMotAfast_eSocial ");
            sbDados.AppendLine(@"  LEFT JOIN sindicato WITH(NOLOCK) ON sindicato.CdSindicato = FUNC.CdSindicato ");
            sbDados.AppendLine(@"  WHERE histAfast.CdMatricula = @cdMatricula  ");
            sbDados.AppendLine(@"  AND histAfast.SqContrato = @sqContrato ");
            // Only an exact start-date match is returned, not a range.
            sbDados.AppendLine(@"  AND histAfast.DtInicioAfastamento = @dtInicioAfastamento ");
            sbDados.AppendLine(@"  ORDER BY dtIniAfast ASC ");



            using (IDbConnection conn = Conexoes.ObterConexao(chave.CdEmpresa).Connection)
            {
                conn.Open();
                using (IDbTransaction transaction = conn.BeginTransaction())
                {
                    try
                    {
                        // The text is executed as built, with no Format step.
                        return conn.Query<dynamic>(sbDados.ToString(),
                                                   new
                                                   {
                                                       cdMatricula = chave.CdMatricula,
                                                       sqContrato = chave.SqContrato,
                                                       dtInicioAfastamento = chave.dtInicioAfastamento
                                                   },
                                                  transaction).ToList();
                    }
                    catch (Exception ex)
                    {
                        transaction.Rollback();
                        logger.Error(ex);
                        throw;
                    }
                }
            }
        }

        /// <summary>
        /// One static logger is shared by every instance and method of this partial class.
        /// </summary>
        private static NLog.Logger logger = NLog.LogManager.GetCurrentClassLogger();
    }
}
