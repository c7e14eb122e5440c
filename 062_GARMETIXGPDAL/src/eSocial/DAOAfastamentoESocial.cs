/*
 * Reads a worker's leave periods for the eSocial events and finds the one in force on a given
 * date. ObterAfastamentos builds a UNION query. One part lists ordinary leaves from
 * HistoricoAfastamento with their eSocial motive code, looked up in a table of the GPG database.
 * The other part lists maternity concessions from PERIODOCONCESSAO with a fixed motive code. The
 * query runs through Dapper inside a transaction on the company's connection. The "vigente"
 * methods load the complete history and pick, among the periods covering the date, the one that
 * starts last.
 */
using Dapper;
using GARMETIX.eSocial.Model;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.Utils;
using GARMETIX.Extrator.DAL;
using NLog;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace GARMETIX.GP.DAL.eSocial
{
    public class DAOAfastamentoESocial
    {
        /// <summary>
        /// Shared by all instances; records query failures before they are rethrown.
        /// </summary>
        private static Logger logger = LogManager.GetCurrentClassLogger();
        private readonly IConexoesGP Conexoes;
        private readonly DAOESocialParametrosExtrator daoESocialParametrosExtrator;

        public DAOAfastamentoESocial(IConexoesGP conexoes, IConexoesExtrator conexoesExtrator)
        {
            this.Conexoes = conexoes;
            // The extractor parameters DAO is created from the extractor connection's
            // BancoExtrator at construction time.
            this.daoESocialParametrosExtrator = new DAOESocialParametrosExtrator(conexoesExtrator.BancoExtrator);
        }

        public List<AfastamentoESocial> ObterAfastamentos(int cdEmpresa, int cdMatricula, int sqContrato)
        {
            // Passes DateTime.MinValue and DateTime.MaxValue as the window, each run through
            // ToSafeSqlDate before reaching SQL, so every period of the contract is requested.
            return ObterAfastamentos(cdEmpresa, cdMatricula, sqContrato, DateTime.MinValue, DateTime.MaxValue);
        }

        /// <summary>
        /// Obtém a lista de afastamentos de um trabalhador em uma determinada datas de análise.
        /// </summary>
        public List<AfastamentoESocial> ObterAfastamentos(int cdEmpresa, int cdMatricula, int sqContrato, DateTime comecaAPartirDe, DateTime vaiAte)
        {
            // A period is returned only when it lies wholly inside the window: start at or after
            // comecaAPartirDe and end at or before vaiAte. With a window from day 10 to day 20, a
            // leave from day 5 to day 15 is left out.
            StringBuilder queryAfalstamentosBuilder = new StringBuilder();
            queryAfalstamentosBuilder.AppendLine("SELECT HA.CdMatricula  \t\t                    AS CdMatricula,                 ");
            queryAfalstamentosBuilder.AppendLine("       HA.SqContrato\t\t                        AS SqContrato,                  ");
            queryAfalstamentosBuilder.AppendLine("       HA.DtInicioAfastamento                    AS Inicio,                      ");
            queryAfalstamentosBuilder.AppendLine("       HA.DtFimAfastamento                       AS Fim ,                        ");
            // Through the two LEFT JOINs, a leave whose motive has no eSocial mapping still
            // appears, with motive code 0.
            queryAfalstamentosBuilder.AppendLine("       ISNULL(eSocialMotAfast.cd_motivo_afastamento, 0) AS CodigoMotivoESocial,  ");
            // The TipoAfastamento enum value is written into the SQL as an integer literal, so
            // every row from this part carries the Normal type.
            queryAfalstamentosBuilder.AppendLine("     " + ((int)GARMETIX.eSocial.Layouts.TipoAfastamento.Normal).ToString() + " AS TipoAfastamento             ");
            queryAfalstamentosBuilder.AppendLine(" FROM HistoricoAfastamento HA                                                    ");
            queryAfalstamentosBuilder.AppendLine(" \tLEFT JOIN MotivoAfastamento MA ON MA.cdAfastamento = HA.cdMotivoAfastamento ");
            // Cross-database join: the GPG database's full name is concatenated into the query
            // text.
            queryAfalstamentosBuilder.AppendLine(" \tLEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_Motivo_Afastamento eSocialMotAfast ");
            queryAfalstamentosBuilder.AppendLine("      \t   ON eSocialMotAfast.PKID = MA.codMotAfast_eSocial                     ");
            queryAfalstamentosBuilder.AppendLine(" WHERE HA.cdMatricula = @cdMatricula                                             ");
            queryAfalstamentosBuilder.AppendLine("   AND HA.sqContrato = @sqContrato                                               ");
            queryAfalstamentosBuilder.AppendLine("   AND HA.DtInicioAfastamento >= @comecaAPartirDe                                ");
            queryAfalstamentosBuilder.AppendLine("   AND HA.DtFimAfastamento <= @vaiAte                                            ");

            // UNION, not UNION ALL, so identical rows from both parts appear once.
            queryAfalstamentosBuilder.AppendLine(" UNION                                                                           ");

            queryAfalstamentosBuilder.AppendLine("SELECT percon.CdMatricula  \t\t                AS CdMatricula ,                ");
            queryAfalstamentosBuilder.AppendLine("       percon.SqContrato\t\t                    AS SqContrato ,                 ");
            queryAfalstamentosBuilder.AppendLine("       percon.DtInicioConcessao                  AS Inicio ,                     ");
            queryAfalstamentosBuilder.AppendLine("       percon.DtFimConcessao                     AS Fim ,                        ");
            // Every concession row reports motive code 15 and the Maternidade type, regardless of
            // the concession's own data.
            queryAfalstamentosBuilder.AppendLine("       15                                        AS CodigoMotivoESocial,         ");
            queryAfalstamentosBuilder.AppendLine("     " + ((int)GARMETIX.eSocial.Layouts.TipoAfastamento.Maternidade).ToString() + "     AS TipoAfastamento              ");
            queryAfalstamentosBuilder.AppendLine(" FROM PERIODOCONCESSAO percon                                                    ");
            queryAfalstamentosBuilder.AppendLine(" WHERE percon.CdMatricula = @cdMatricula                                         ");
            queryAfalstamentosBuilder.AppendLine("   AND percon.SqContrato = @sqContrato                                           ");
            queryAfalstamentosBuilder.AppendLine("   AND percon.DtInicioConcessao >= @comecaAPartirDe                              ");
            queryAfalstamentosBuilder.AppendLine("   AND percon.DtFimConcessao <= @vaiAte                                          ");
            // Concessions with situation 'F' or type 'R' are left out.
            queryAfalstamentosBuilder.AppendLine("   AND percon.inSituacaoConcessao <> 'F' ");
            queryAfalstamentosBuilder.AppendLine("   AND percon.InTipoConcessao <> 'R'     ");
            // The ORDER BY applies to the combined result: by start date, then by motive code.
            queryAfalstamentosBuilder.AppendLine("  ORDER BY Inicio, codigomotivoesocial ASC ");

            using (var conn = Conexoes.ObterConexao(cdEmpresa).Connection)
            { 
            conn.Open();
            using (var trans = conn.BeginTransaction())
            {
                try
                {
                    var sqlAfastamentos = string.Format(queryAfalstamentosBuilder.ToString(), Conexoes.ConexaoGPG.NomeCompletoBanco);
                    // The anonymous object's property names match the @ parameters in the query
                    // text; the window dates are converted with ToSafeSqlDate first.
                    return conn.Query<AfastamentoESocial>(sqlAfastamentos, new { cdMatricula, sqContrato, comecaAPartirDe = comecaAPartirDe.ToSafeSqlDate(), vaiAte = vaiAte.ToSafeSqlDate() }, trans).ToList();
                }
                catch (Exception ex)
                {
                    // On any failure, the transaction is rolled back and the error logged, then
                    // the original exception is rethrown with its stack intact.
                    trans.Rollback();
                    logger.Error(ex);
                    throw;
                }
            }
            }
        }

        public AfastamentoESocial ObterAfastamentoVigenteHoje(int cdEmpresa, int cdMatricula, int sqContrato)
        {
            List<AfastamentoESocial> lstAfastamentosConsultar = ObterAfastamentos(cdEmpresa, cdMatricula, sqContrato);

            return ObterAfastamentoVigenteHoje(lstAfastamentosConsultar);
        }

        /// <summary>
        /// Both ends are inclusive against the current local time. If several periods cover now,
        /// the one with the latest start wins: with starts on day 1 and day 10, the day-10 period
        /// is returned. Returns null when none cover now.
        /// </summary>
        public AfastamentoESocial ObterAfastamentoVigenteHoje(List<AfastamentoESocial> lstAfastamentosConsultar)
        {
            return lstAfastamentosConsultar.Where(a => a.Inicio <= DateTime.Now &&
                                                          a.Fim >= DateTime.Now)
                                           .OrderBy(a => a.Inicio)
                                           .LastOrDefault();
        }

        /// <summary>
        /// True when at least one period covers dataReferencia, inclusive at both ends.
        /// </summary>
        public bool TrabalhadorTemAfastamentoEm(int cdEmpresa, int cdMatricula, int sqContrato, DateTime dataReferencia)
        {
            return (ObterAfastamentoVigenteEm(cdEmpresa, cdMatricula, sqContrato, dataReferencia) != null);
        }

        /// <summary>
        /// Runs a fresh full-history query on each call, then applies the same latest-start rule as
        /// ObterAfastamentoVigenteHoje, but for dataReferencia.
        /// </summary>
        public AfastamentoESocial ObterAfastamentoVigenteEm(int cdEmpresa, int cdMatricula, int sqContrato, DateTime dataReferencia)
        {
            List<AfastamentoESocial> lstAfastamentosConsultar = ObterAfastamentos(cdEmpresa, cdMatricula, sqContrato);

            return lstAfastamentosConsultar.Where(a => a.Inicio <= dataReferencia &&
                                                       a.Fim >= dataReferencia)
                                           .OrderBy(a => a.Inicio)
                                           .LastOrDefault();
        }
    }
}
