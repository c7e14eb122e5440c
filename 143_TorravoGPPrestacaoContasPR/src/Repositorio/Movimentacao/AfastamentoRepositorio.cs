/*
 * Answers yes/no questions about employee leave (afastamento) records for a single competence
 * month, and finds the latest legal act tied to a contract's leave. Each public check calls
 * PossuiDados, which loads the month's leave rows once through SetarListaDados and caches them in
 * _listaDados. The checks then match a MovimentacaoDominio by cdMatricula and sqContrato, plus a
 * codigoTCE value and, for most checks, a date window. BuscarAtoLegal separately loads and caches
 * every legal-act row of movement type 5 and returns the newest one for the contract.
 */
namespace Torravo.GP.PrestacaoContas.PR.Repositorio.Movimentacao
{
    using Dapper;
    using Dominio.Movimentacao;
    using Torravo.GP.PrestacaoContas.Utils;
    using System;
    using System.Collections.Generic;
    using System.Data.Odbc;
    using System.Linq;
    using System.Text;

    public class AfastamentoRepositorio
    {
        private string _conexaoString { get; set; }
        private DateTime _competencia { get; set; }
        /// <summary>
        /// Leave rows for the competence month, filled once by SetarListaDados; null means not
        /// loaded yet, and an empty list means the load ran and found nothing.
        /// </summary>
        private List<AfastamentoDominio> _listaDados { get; set; }
        /// <summary>
        /// Legal-act rows of movement type 5 with no date filter, filled on the first
        /// BuscarAtoLegal call and reused afterwards.
        /// </summary>
        private List<AfastamentoDominio> _listaDadosAtoLegal { get; set; }

        /// <summary>
        /// No database access happens here; the competence passed in fixes the month window that
        /// every later check and the cached query use.
        /// </summary>
        public AfastamentoRepositorio(string conexaoString, DateTime competencia)
        {
            _conexaoString = conexaoString;
            _competencia = competencia;
        }

        /// <summary>
        /// The load runs only on the first call, so all checks on one instance share a single query
        /// result.
        /// </summary>
        private bool PossuiDados()
        {
            SetarListaDados();
            return _listaDados.Count != 0;
        }

        public bool EhCassacaoMandatoEletivo(MovimentacaoDominio movimento)
        {
            if (!PossuiDados())
            {
                return false;
            }

            // Looks only at the cached rows, so it can match only what the join in SetarListaDados
            // lets through.
            return _listaDados.Exists(p => p.cdMatricula == movimento.cdMatricula
                                        && p.sqContrato == movimento.sqContrato
                                        && p.codigoTCE == 16);
        }

        public bool EhDisponibilidade(MovimentacaoDominio movimento)
        {
            if (!PossuiDados())
            {
                return false;
            }

            // For a competence of 2024-03-15, compIncial is 2024-03-01 and compFinal is whatever
            // BuscarDataUltimoDiaMes returns for that date.
            DateTime compIncial = new DateTime(_competencia.Year, _competencia.Month, 1);
            DateTime compFinal = _competencia.BuscarDataUltimoDiaMes();

            // The first condition is a code-5 leave for this contract that starts inside the
            // competence month.
            if (_listaDados.Exists(p => p.cdMatricula == movimento.cdMatricula
                                     && p.sqContrato == movimento.sqContrato
                                     && p.codigoTCE == 5
                                     && p.DtInicioAfastamento >= compIncial
                                     && p.DtInicioAfastamento <= compFinal))
            {
                // Any code-5 leave that ends from the first day up to this date (one day before
                // compFinal) cancels the result. An end on compFinal itself, or later, still
                // counts as Disponibilidade.
                DateTime dataPenultimaDia = compFinal.AddDays(-1);

                // This search is separate from the first one, so the ending record does not have
                // to be the same leave that started in the month.
                if (_listaDados.Exists(p => p.cdMatricula == movimento.cdMatricula
                                         && p.sqContrato == movimento.sqContrato
                                         && p.codigoTCE == 5
                                         && p.DtFimAfastamento >= compIncial
                                         && p.DtFimAfastamento <= dataPenultimaDia))
                {
                    return false;
                }

                return true;
            }

            return false;
        }

        public bool EhFastamentoInicioLicencaSemVencimentos(MovimentacaoDominio movimento)
        {
            if (!PossuiDados())
            {
                return false;
            }

            DateTime compIncial = new DateTime(_competencia.Year, _competencia.Month, 1);
            DateTime compFinal = _competencia.BuscarDataUltimoDiaMes();

            // True when a code-999 leave for this contract starts within the month. Its end date
            // is not looked at.
            return _listaDados.Exists(p => p.cdMatricula == movimento.cdMatricula
                                        && p.sqContrato == movimento.sqContrato
                                        && p.codigoTCE == 999
                                        && p.DtInicioAfastamento >= compIncial
                                        && p.DtInicioAfastamento <= compFinal);
        }

        public bool EhFastamentoFimLicencaSemVencimentos(MovimentacaoDominio movimento)
        {
            if (!PossuiDados())
            {
                return false;
            }

            DateTime compIncial = new DateTime(_competencia.Year, _competencia.Month, 1);
            DateTime compFinal = _competencia.BuscarDataUltimoDiaMes();

            // The same check as the start version, but on DtFimAfastamento, so one leave that
            // starts and ends in the month makes both methods return true.
            return _listaDados.Exists(p => p.cdMatricula == movimento.cdMatricula
                                        && p.sqContrato == movimento.sqContrato
                                        && p.codigoTCE == 999
                                        && p.DtFimAfastamento >= compIncial
                                        && p.DtFimAfastamento <= compFinal);
        }

        public AfastamentoDominio BuscarAtoLegal(MovimentacaoDominio movimento)
        {
            // Loads on first use only; later calls filter the cached list in memory.
            if (_listaDadosAtoLegal == null)
            {
                setarDadosAtoLegal();
            }

            // When the query returned no rows at all, a placeholder with an empty document number
            // and DateTime.MinValue publication date is returned instead of null.
            if (_listaDadosAtoLegal.Count == 0)
            {
                return new AfastamentoDominio()
                {
                    NrDocumentoLegal = string.Empty,
                    DtPublicacao = DateTime.MinValue
                };
            }

            // Keeps the rows for this contract and puts the most recently published act first.
            var listaDadosOrdenado = _listaDadosAtoLegal
                                    .Where(p => p.cdMatricula == movimento.cdMatricula
                                                && p.sqContrato == movimento.sqContrato)
                                                .OrderByDescending(p => p.DtPublicacao).ToList();

            if (listaDadosOrdenado.Count == 0)
            {
                // This placeholder also sets nrNumero to an empty string, which the earlier
                // placeholder does not.
                return new AfastamentoDominio()
                {
                    NrDocumentoLegal = string.Empty,
                    nrNumero = string.Empty,
                    DtPublicacao = DateTime.MinValue
                };
            }

            return listaDadosOrdenado.First();
        }

        private void setarDadosAtoLegal()
        {
            // Assigned before the query runs, so a failing query leaves an empty list.
            // BuscarAtoLegal then keeps returning placeholders without trying again.
            _listaDadosAtoLegal = new List<AfastamentoDominio>();

            #region Comando
            var cm = new StringBuilder();

            // Column aliases such as nrNumero, nrAno and DtMovimentacao are what let Dapper map
            // each column onto an AfastamentoDominio property of the same name.
            cm.Append(" select MAL.nrDocumentoLegal as nrNumero ");
            cm.Append("       ,MAL.cdMatricula ");
            cm.Append("       ,MAL.sqContrato ");
            cm.Append("       ,dl.DtAnoDocumentoLegal as nrAno ");
            cm.Append("       ,mal.DtInicioValidade as DtMovimentacao ");
            cm.Append("       ,TCPR_TIPO_DOCUMENTO_LEGAL.CD_TIPO_DOCUMENTO_LEGAL_TC idTipoDocumento ");
            cm.Append("       ,DL.DtPublicacao ");
            cm.Append("       ,DL.DtEmissao ");
            cm.Append("    from  MOVIMENTOATOLEGAL MAL ");
            cm.Append(" inner join DocumentoLegal DL on dl.nrDocumentoLegal = MAL.nrDocumentoLegal ");
            cm.Append("                                and dl.DtAnoDocumentoLegal = mal.DtAnoDocumentoLegal ");
            cm.Append("                                and dl.CdTipoDocumentoLegal = mal.CdTipoDocumentoLegal ");
            // A left join, so idTipoDocumento comes back empty when a document type has no row in
            // TCPR_TIPO_DOCUMENTO_LEGAL.
            cm.Append(" left join TCPR_TIPO_DOCUMENTO_LEGAL on  TCPR_TIPO_DOCUMENTO_LEGAL.CD_TIPO_DOCUMENTO_LEGAL_GP = DL.CdTipoDocumentoLegal");
            cm.Append(" where MAL.cdTipoMovimentoAto = 5");
            #endregion

            using (var consulta = new OdbcConnection(_conexaoString))
            {
                _listaDadosAtoLegal = consulta.Query<AfastamentoDominio>(cm.ToString()).ToList();
            }
        }

        private void SetarListaDados()
        {
            // The null check makes this a one-time load. The empty list assigned next stays in
            // place if the query throws, so later checks just return false.
            if (_listaDados == null)
            {
                _listaDados = new List<AfastamentoDominio>();

                DateTime compIncial = new DateTime(_competencia.Year, _competencia.Month, 1);
                DateTime compFinal = _competencia.BuscarDataUltimoDiaMes();

                var cm = new StringBuilder();
                cm.Append(" select HISTORICOAFASTAMENTO.CdMatricula ");
                cm.Append("       ,HISTORICOAFASTAMENTO.SqContrato");
                cm.Append("       ,HISTORICOAFASTAMENTO.DtInicioAfastamento");
                cm.Append("       ,HISTORICOAFASTAMENTO.DtFimAfastamento");
                cm.Append("       ,HISTORICOAFASTAMENTO.CdMotivoAfastamento");
                cm.Append("       ,movSIAP.CODIGO_TCE as codigoTCE");
                cm.Append("  from HISTORICOAFASTAMENTO");
                cm.Append("  inner join TCPR_TIPO_MOVIMENTACAO_SIAP movSIAP on movSIAP.CODIGO_GP = HISTORICOAFASTAMENTO.CdMotivoAfastamento ");
                // The inner join drops every leave whose motive has no mapping to codigoTCE 999 or
                // 5.
                cm.Append("                                                                          and (movSIAP.CODIGO_TCE = 999 or movSIAP.CODIGO_TCE = 5)");
                // A leave is kept when either its start or its end date falls in the month, so it
                // can be picked up by both the start-based and end-based checks.
                cm.Append("  where DtInicioAfastamento between '{0}' and '{1}'");
                cm.Append("     or DtFimAfastamento between '{0}' and '{1}'");

                // Both dates are written as yyyy-MM-dd text into the placeholders, which the query
                // uses as between bounds.
                var comando = string.Format(cm.ToString(), compIncial.ToString("yyyy-MM-dd"), compFinal.ToString("yyyy-MM-dd"));

                using (var consulta = new OdbcConnection(_conexaoString))
                {
                    _listaDados = consulta.Query<AfastamentoDominio>(comando).ToList();
                }
            }
        }
    }
}
