/*
 * Reads an employee's leave history to build the data for the S-2230 event. ObterDadosEvento loads
 * the company, stores the rectification indicator in a field, and hands the key to the leave path
 * or the vacation path depending on the generation type. ObterInfoMesmoMtv answers "S" or "N" for
 * whether the latest leave's CID repeats within a 60-day window. It first calls
 * BuscarUltimoAfastamentoComCid to find that leave. Each query opens its own connection, chosen by
 * the key's company code.
 */
using System;
using System.Collections.Generic;

using Dapper;
using NLog;

using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.Utils;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.Extrator.DAL;
using System.Linq;
using System.Text;
using GARMETIX.eSocial.Layouts.Chaves.GP;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    /// <summary>
    /// Classe que busca dados de um empregado para a montagem do envio do evento S-2230
    /// </summary>
    public partial class DAOS2230 : DAOEventosNaoPeriodicosGP
    {
        /// <summary>
        /// Contrutor
        /// </summary>
        /// <param name="conexoes"></param>
        public DAOS2230(IConexoesGP conexoes, IConexoesExtrator conexoesExtrator) : base(conexoes)
        {
            // Builds the parameter DAO from the extractor database connection, so callers only
            // supply connection holders.
            daoESocialParametrosExtrator = new DAOESocialParametrosExtrator(conexoesExtrator.BancoExtrator);

        }

        /// <summary>
        /// Takes an existing parameter DAO instead of building one from an extractor connection.
        /// </summary>
        public DAOS2230(IConexoesGP conexoes, IDAOESocialParametrosExtrator daoESocialParametrosExtrator) : base(conexoes)
        {
            this.daoESocialParametrosExtrator = daoESocialParametrosExtrator;
        }

        private readonly IDAOESocialParametrosExtrator daoESocialParametrosExtrator;

        private IndicacaoRetificacao _indRetif;

        /// <summary>
        /// Obtém os dados do evento S-2230.
        /// </summary>
        /// <param name="chave">Chave -> Tabela: HistoricoAfastamento -> CdEmpresa, CdMatricula e DtInicioAfastamento</param>
        /// <param name="tpAfastamentoTemp">Preenchido na montagem do lote de eventos retroativos para utilizar o VO do objeto de acordo com o tipo do evento.</param>
        /// <param name="indRetif">Indica se é uma retificação ou evento originário.</param>
        /// <returns></returns>
        public virtual List<object> ObterDadosEvento(ChaveS2230 chave, TipoGeracaoAfastTemporario tpAfastamentoTemp, IndicacaoRetificacao indRetif = IndicacaoRetificacao.Original, DateTime? dataRecisao = null)
        {
            DAOEmpresa daoEmpresa = new DAOEmpresa(Conexoes);
            daoEmpresa.ObterDadosEmpresa(chave.CdEmpresa);

            // Kept in instance state, so each call overwrites the value left by the previous call
            // before the chosen path runs.
            _indRetif = indRetif;

            if(tpAfastamentoTemp == TipoGeracaoAfastTemporario.Afastamento)
            {
                return ObterEventoAfastamento(chave);
            }
            else if(tpAfastamentoTemp == TipoGeracaoAfastTemporario.Ferias)
            {
                return ObterEventoFerias(chave, dataRecisao);
            }

            // Any generation type other than leave or vacation yields null rather than a list, so
            // callers must check for null.
            return null;
        }


        public string ObterInfoMesmoMtv(ChaveS2230 chave)
        {
            StringBuilder sql = new StringBuilder();
            sql.AppendLine(" SELECT  ");
            // Rows are grouped by CID, and only the latest leave's CID is passed in, so the query
            // returns at most one row.
            sql.AppendLine("     cdCId,  COUNT(cdCID) as QtdAfastamentosMesmoCIDNosUltimos60Dias ");
            sql.AppendLine(" FROM ");
            sql.AppendLine("     HISTORICOAFASTAMENTO histAfast WITH(NOLOCK) ");
            sql.AppendLine(" LEFT JOIN motivoafastamento MotivoAfast WITH(NOLOCK) ");
            sql.AppendLine("     ON MotivoAfast.cdAfastamento = histAfast.CdMotivoAfastamento  ");
            sql.AppendLine("     AND  MotivoAfast.codMotAfast_eSocial IN (1,3)  ");
            sql.AppendLine(" WHERE ");
            sql.AppendLine("     histAfast.cdCid = @cdCid AND ");
            sql.AppendLine("     histAfast.cdMatricula = @cdMatricula AND histAfast.sqContrato = @sqContrato AND ");
            // The window runs from 60 days before the latest leave's start up to the current time.
            // If that leave started on day 100, rows from day 40 onward count.
            sql.AppendLine("     histAfast.DtInicioAfastamento >= @SessentaDiasAtras AND ");
            sql.AppendLine("     histAfast.DtInicioAfastamento <= @Hoje ");
            sql.AppendLine(" GROUP BY cdCID ");
            // A count of two means the latest leave plus at least one other with the same CID,
            // employee and contract in the window.
            sql.AppendLine(" HAVING COUNT(cdCID) >= 2 ");

            var informacoes = this.BuscarUltimoAfastamentoComCid(chave);

            // With no qualifying leave, or one lacking a CID or start date, the answer is "N"
            // without running the count query.
            if (informacoes?.cdCid == null || informacoes?.DtInicioAfastamento == null)
                return "N";

            using (var conn = Conexoes.ObterConexao(chave.CdEmpresa).Connection)
            {
                conn.Open();

                var retorno = conn.Query<dynamic>(sql.ToString(), new
                {
                    cdMatricula = chave.CdMatricula,
                    sqContrato = chave.SqContrato,
                    SessentaDiasAtras = informacoes.DtInicioAfastamento.AddDays(-60),
                    Hoje = DateTime.Now,
                    cdCid = informacoes.cdCid
                });

                // Any returned group means the HAVING threshold was met, giving "S".
                return retorno != null && retorno.Count() > 0 ? "S" : "N";
            }
        }

        public dynamic BuscarUltimoAfastamentoComCid(ChaveS2230 chave)
        {
            StringBuilder sql = new StringBuilder();
            // Descending order with TOP (1) picks the most recent leave. The CID is trimmed before
            // it is returned and reused as a parameter.
            sql.AppendLine(" SELECT top (1) DtInicioAfastamento, LTRIM(RTRIM(cdCid)) cdCid   ");
            sql.AppendLine(" FROM HISTORICOAFASTAMENTO ha WITH(NOLOCK) ");
            sql.AppendLine("     LEFT JOIN motivoafastamento ma ON ma.cdAfastamento = ha.CdMotivoAfastamento ");
            sql.AppendLine(" WHERE ha.cdMatricula = @cdMatricula AND ha.sqContrato = @sqContrato ");
            // Because this filter sits in WHERE, rows whose motive does not match codes 1 or 3, or
            // has no motive, are excluded.
            sql.AppendLine("     AND ma.codMotAfast_eSocial IN(1,3) ");
            sql.AppendLine(" ORDER BY DtInicioAfastamento DESC");


            using (var conn = Conexoes.ObterConexao(chave.CdEmpresa).Connection)
            {
                conn.Open();
                // On error the transaction is rolled back and the exception is logged, then
                // rethrown unchanged to the caller.
                using (var transaction = conn.BeginTransaction())
                {
                    try
                    {
                        var afast = conn.Query<dynamic>(sql.ToString(), new
                        {
                            cdMatricula = chave.CdMatricula,
                            sqContrato = chave.SqContrato
                        }, transaction).FirstOrDefault();

                        // Returns the first row, or null when the employee has no matching leave.
                        if (afast != null)
                            return afast;
                        else
                            return null;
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
    }
}
