/*
 * Classifies a worker's movement as one kind of termination within a single competence period, and
 * finds the legal act linked to that worker's contract. BuscarTipoMovimentacao runs six predicates
 * in a fixed order. Each one needs a rescission date inside the period and a mapping row whose GP
 * code equals the movement's termination code and whose TCE code is that predicate's own. The
 * mapping table and the legal-act rows are each queried once, through Dapper over ODBC, on first
 * use. Both are then cached in private lists for the life of the instance.
 */
using Dapper;
using Torravo.GP.PrestacaoContas.PR.Dominio;
using Torravo.GP.PrestacaoContas.PR.Dominio.Movimentacao;
using Torravo.GP.PrestacaoContas.Utils;
using System;
using System.Collections.Generic;
using System.Data.Odbc;
using System.Linq;
using System.Text;

namespace Torravo.GP.PrestacaoContas.PR.Repositorio.Movimentacao
{
    public class DesligamentoRepositorio
    {
        /// <summary>
        /// Null means not yet queried; the predicates load it on first use. Empty means it was
        /// loaded with no rows, and each predicate then returns false.
        /// </summary>
        private List<DesligamentoDominio> _listaDesligamentos { get; set; }
        /// <summary>
        /// Uses the same lazy pattern, filled by setarDadosAtoLegal on the first call to
        /// BuscarAtoLegal.
        /// </summary>
        private List<DesligamentoDominio> _listaDadosAtoLegal { get; set; }
        private string _connectionString { get; set; }
        private DateTime _competenciaIni { get; set; }
        private DateTime _competenciaFim { get; set; }

        /// <summary>
        /// The start of the window is the given date exactly as passed, so a date later than the
        /// month's first day shuts out earlier rescissions from every check.
        /// </summary>
        public DesligamentoRepositorio(string conexaoString, DateTime dataCompetencia)
        {
            _connectionString = conexaoString;
            _competenciaIni = dataCompetencia;
            // The end comes from Data.BuscarDataUltimoDiaMes applied to the start, and both bounds
            // are inclusive.
            _competenciaFim = Data.BuscarDataUltimoDiaMes(_competenciaIni);
        }

        public Boolean EhDataDemissaoDentroCompetencia(DateTime dataDesligamento)
        {
            return dataDesligamento >= _competenciaIni && dataDesligamento <= _competenciaFim;
        }

        /// <summary>
        /// The order decides ties. If one GP code maps to several TCE codes, the first match wins,
        /// testing TCE 4, 6, 11, 12, 14, then 13. For example, a code mapped to both 11 and 12
        /// yields Exoneracao, never Demissao.
        /// </summary>
        public ENUMSHistFunc.TipoMovimentacao BuscarTipoMovimentacao(MovimentacaoDominio movimento)
        {
            if (EhCancelamentoReversaoInativacao(movimento)) return ENUMSHistFunc.TipoMovimentacao.Cancelamento_ReversaoInativacao;

            if (EhFalecimento(movimento)) return ENUMSHistFunc.TipoMovimentacao.Falecimento;

            if (EhExoneracao(movimento)) return ENUMSHistFunc.TipoMovimentacao.Exoneracao;

            if (EhDemissao(movimento)) return ENUMSHistFunc.TipoMovimentacao.Demissao;

            if (EhCencelamentoPesao(movimento)) return ENUMSHistFunc.TipoMovimentacao.CancelamentoPensao;

            if (EhInativacao(movimento)) return ENUMSHistFunc.TipoMovimentacao.Inativacao;

            // Reached when there is no rescission date, the date is outside the window, the
            // mapping table is empty or no mapping row matches.
            return ENUMSHistFunc.TipoMovimentacao.Nenhum;
        }

        private bool EhInativacao(MovimentacaoDominio movimento)
        {
            if (_listaDesligamentos == null)
                SetdarDadosDesligamento();

            if (_listaDesligamentos.Count == 0)
                return false;

            bool Eh = false;
            // DateTime.MinValue marks a movement with no rescission recorded, which can never
            // count as a termination.
            if (movimento.dtRescisao != DateTime.MinValue && EhDataDemissaoDentroCompetencia(movimento.dtRescisao))
            {
                // Inactivation is the mapping row with TCE code 13.
                Eh = _listaDesligamentos.Exists(p => p.codigo_GP == movimento.cdDesligamento && p.codigo_TCE == 13);
            }
            return Eh;
        }

        private bool EhCencelamentoPesao(MovimentacaoDominio movimento)
        {
            if (_listaDesligamentos == null)
                SetdarDadosDesligamento();

            if (_listaDesligamentos.Count == 0)
                return false;

            bool Eh = false;
            if (movimento.dtRescisao != DateTime.MinValue && EhDataDemissaoDentroCompetencia(movimento.dtRescisao))
            {
                // Pension cancellation is TCE code 14.
                Eh = _listaDesligamentos.Exists(p => p.codigo_GP == movimento.cdDesligamento && p.codigo_TCE == 14);
            }
            return Eh;
        }

        private bool EhDemissao(MovimentacaoDominio movimento)
        {
            if (_listaDesligamentos == null)
                SetdarDadosDesligamento();

            if (_listaDesligamentos.Count == 0)
                return false;

            bool Eh = false;
            if (movimento.dtRescisao != DateTime.MinValue && EhDataDemissaoDentroCompetencia(movimento.dtRescisao))
            {
                // Dismissal is TCE code 12.
                Eh = _listaDesligamentos.Exists(p => p.codigo_GP == movimento.cdDesligamento && p.codigo_TCE == 12);
            }
            return Eh;
        }

        private bool EhExoneracao(MovimentacaoDominio movimento)
        {
            if (_listaDesligamentos == null)
                SetdarDadosDesligamento();

            if (_listaDesligamentos.Count == 0)
                return false;

            bool Eh = false;
            if (movimento.dtRescisao != DateTime.MinValue && EhDataDemissaoDentroCompetencia(movimento.dtRescisao))
            {
                // Exoneration is TCE code 11.
                Eh = _listaDesligamentos.Exists(p => p.codigo_GP == movimento.cdDesligamento && p.codigo_TCE == 11);
            }
            return Eh;
        }

        private bool EhFalecimento(MovimentacaoDominio movimento)
        {
            if (_listaDesligamentos == null)
                SetdarDadosDesligamento();

            if (_listaDesligamentos.Count == 0)
                return false;

            bool Eh = false;
            if (movimento.dtRescisao != DateTime.MinValue && EhDataDemissaoDentroCompetencia(movimento.dtRescisao))
            {
                // Death is TCE code 6.
                Eh = _listaDesligamentos.Exists(p => p.codigo_GP == movimento.cdDesligamento && p.codigo_TCE == 6);
            }
            return Eh;
        }

        private bool EhCancelamentoReversaoInativacao(MovimentacaoDominio movimento)
        {
            if (_listaDesligamentos == null)
                SetdarDadosDesligamento();

            if (_listaDesligamentos.Count == 0)
                return false;

            bool Eh = false;
            if (movimento.dtRescisao != DateTime.MinValue && EhDataDemissaoDentroCompetencia(movimento.dtRescisao))
            {
                // Cancellation or reversal of inactivation is TCE code 4, tested first by
                // BuscarTipoMovimentacao.
                Eh = _listaDesligamentos.Exists(p => p.codigo_GP == movimento.cdDesligamento && p.codigo_TCE == 4);
            }
            return Eh;
        }

        /// <summary>
        /// Returns a placeholder instead of null when nothing is found, so callers can read its
        /// fields without a null check.
        /// </summary>
        public DesligamentoDominio BuscarAtoLegal(MovimentacaoDominio movimento)
        {
            if (_listaDadosAtoLegal == null)
                setarDadosAtoLegal();
            if (_listaDadosAtoLegal.Count == 0)
                return new DesligamentoDominio { NrDocumentoLegal = string.Empty, DtPublicacao = DateTime.MinValue };

            // Matches only on registration and contract, not on the movement date. With several
            // acts, the most recent DtPublicacao wins. Because OrderByDescending is stable, acts
            // with equal publication dates keep the order the query returned them in.
            var result = _listaDadosAtoLegal.Where(p => p.cdMatricula == movimento.cdMatricula && p.sqContrato == movimento.sqContrato)
                                                  .OrderByDescending(p => p.DtPublicacao)
                                                  .ToList();

            if (result.Count == 0)
                return new DesligamentoDominio { NrDocumentoLegal = string.Empty, nrNumero = string.Empty, DtPublicacao = DateTime.MinValue };

            return result.First();
        }

        private void setarDadosAtoLegal()
        {
            // The list is reset before the query runs. If the query throws, the empty list stays
            // in place and later calls return the placeholder without querying again.
            this._listaDadosAtoLegal = new List<DesligamentoDominio>();

            StringBuilder Sql = new StringBuilder();
            Sql.Append("select MAL.nrDocumentoLegal as nrNumero ");
            Sql.Append("     , MAL.cdMatricula ");
            Sql.Append("     , MAL.sqContrato ");
            Sql.Append("     , dl.DtAnoDocumentoLegal as nrAno ");
            Sql.Append("     , mal.DtInicioValidade as DtMovimentacao ");
            Sql.Append("     , TCPR_TIPO_DOCUMENTO_LEGAL.CD_TIPO_DOCUMENTO_LEGAL_TC idTipoDocumento ");
            Sql.Append("     , DL.DtPublicacao ");
            Sql.Append("     , DL.DtEmissao ");
            Sql.Append(" from  MOVIMENTOATOLEGAL MAL ");
            Sql.Append(" inner join DocumentoLegal DL on dl.nrDocumentoLegal = MAL.nrDocumentoLegal ");
            Sql.Append("                                and dl.DtAnoDocumentoLegal = mal.DtAnoDocumentoLegal ");
            Sql.Append("                               and dl.CdTipoDocumentoLegal = mal.CdTipoDocumentoLegal ");
            // The left join keeps acts whose document type has no TC mapping; for those,
            // idTipoDocumento comes back null.
            Sql.Append(" left join TCPR_TIPO_DOCUMENTO_LEGAL on  TCPR_TIPO_DOCUMENTO_LEGAL.CD_TIPO_DOCUMENTO_LEGAL_GP = DL.CdTipoDocumentoLegal ");
            // Only acts with movement types 2 and 17 are loaded, for all workers at once.
            // Filtering by worker happens later in memory.
            Sql.Append("  where MAL.cdTipoMovimentoAto in (2, 17)");

            // Dapper opens the closed connection for the query, and the using block disposes it
            // afterwards.
            using (OdbcConnection _connection = new OdbcConnection(_connectionString))
            {
                // The column aliases (nrNumero, nrAno, DtMovimentacao, idTipoDocumento) decide
                // which DesligamentoDominio properties Dapper fills.
                _listaDadosAtoLegal = _connection.Query<DesligamentoDominio>(Sql.ToString()).ToList();
            }
        }

        private void SetdarDadosDesligamento()
        {
            // The same reset-before-query rule as the legal-act load applies here, so a failed
            // query leaves the predicates returning false.
            this._listaDesligamentos = new List<DesligamentoDominio>();
            StringBuilder Sql = new StringBuilder();
            Sql.Append("  select CODIGO_GP ");
            Sql.Append("        ,CODIGO_TCE ");
            Sql.Append(" from TCPR_TIPO_MOVIMENTACAO_SIAP ");
            var db = Sql.ToString();
            using (OdbcConnection _connection = new OdbcConnection(_connectionString))
            {
                // Dapper matches CODIGO_GP and CODIGO_TCE to codigo_GP and codigo_TCE without
                // regard to case. The whole table is loaded, so every lookup is done in memory.
                _listaDesligamentos = _connection.Query<DesligamentoDominio>(db).ToList();
            }
        }
    }
}
