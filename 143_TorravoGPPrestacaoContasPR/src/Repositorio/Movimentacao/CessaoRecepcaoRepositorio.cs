/*
 * Loads cessão and recepção (staff assignment) data from an ODBC database through Dapper and
 * answers per-contract questions about it for one reference month. Each public method checks
 * whether its backing list is null and, if so, calls the matching loader. The first call therefore
 * runs one query, and later calls only filter the cached rows in memory. One list holds cedência
 * periods overlapping the month, another holds periods ending in the month, and a third holds
 * legal acts. The month is fixed at construction, so another month needs a new instance.
 */
using Dapper;
using Newtonsoft.Json;
using Torravo.GP.PrestacaoContas.PR.Dominio;
using Torravo.GP.PrestacaoContas.PR.Dominio.Movimentacao;
using Torravo.GP.PrestacaoContas.PR.Repositorio.Configuracao;
using Torravo.GP.PrestacaoContas.Utils;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using System.Text;
using System.Data.Odbc;
using System.Collections;
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSHistFunc;

namespace Torravo.GP.PrestacaoContas.PR.Repositorio.Movimentacao
{
    public class CessaoRecepcaoRepositorio
    {
        private string _connectionString { get; set; }
        /// <summary>
        /// Filled by SetarDadosCessaoRecepcao. Null means not loaded yet; an empty list means
        /// loaded with no rows, which the callers test separately.
        /// </summary>
        private List<CessaoRecepcaoDominio> _listaDadosCesaoRecepcao { get; set; }
        /// <summary>
        /// Filled by SetarDadosFimCessaoRecepcao with rows whose end date falls inside the
        /// reference month.
        /// </summary>
        private List<CessaoRecepcaoDominio> _listaDadosFimCesaoRecepcao { get; set; }
        /// <summary>
        /// Filled by setarDadosAtoLegal; unlike the other lists it is not restricted to the
        /// reference month.
        /// </summary>
        private List<CessaoRecepcaoDominio> _listaDadosAtoLegal { get; set; }

        public List<CessaoRecepcaoDominio> ListaRecepcaoFuncionario { get; private set; }

        /// <summary>
        /// Only its year and month matter to the loaders, which derive the first and last day of
        /// that month from it.
        /// </summary>
        private DateTime _dataCompetencia { get; set; }

        /// <summary>
        /// Configuração do repositorio CessaoRecepcao
        /// </summary>
        /// <param name="connectionString"></param>
        public CessaoRecepcaoRepositorio(string connectionString,DateTime dataCompetencia)
        {
            _connectionString = connectionString;
            _dataCompetencia = dataCompetencia;
        }

        #region CessaoRecepcao

        /// <summary>
        /// Cessao looks for the contract's row flagged Cedido and Recepcao for the one flagged
        /// Cedente. InPagamento equal to Sim gives Origem, any other value gives Destino, and any
        /// other movement type gives Nenhum.
        /// </summary>
        public TipoOnus BuscarOnus(TipoMovimentacao tipoMovimentacao, MovimentacaoDominio movimento)
        {
            if (_listaDadosCesaoRecepcao == null)
            {
                SetarDadosCessaoRecepcao();
            }

            IEnumerable<CessaoRecepcaoDominio> lista = null;

            if (tipoMovimentacao == TipoMovimentacao.Cessao)
            {
                lista = _listaDadosCesaoRecepcao.Where(p => p.cdMatricula == movimento.cdMatricula && p.sqContrato == movimento.sqContrato && p.inCedido == (int)TipoCedente.Cedido);
            }
            else if (tipoMovimentacao == TipoMovimentacao.Recepcao)
            {
                lista = _listaDadosCesaoRecepcao.Where(p => p.cdMatricula == movimento.cdMatricula && p.sqContrato == movimento.sqContrato && p.inCedido == (int)TipoCedente.Cedente);
            }

            // Where never returns null, so lista is null only when the movement type is neither
            // Cessao nor Recepcao.
            if (lista != null)
            {
                // First throws when no row matches, so a matching row must exist; EhCessao and
                // EhRecepcao test the same filters. With several matching rows the pick follows
                // database order, as nothing is sorted.
                var total = lista.First();

                if (total.InPagamento == (int)InPagamento.Sim)
                {
                    return TipoOnus.Origem;
                }
                else
                {
                    return TipoOnus.Destino;
                }
            }

            return TipoOnus.Nenhum;
        }

        /// <summary>
        /// True when the contract has a Cedido row among the periods overlapping the month; in this
        /// class a cessão corresponds to the Cedido flag.
        /// </summary>
        public bool EhCessao(MovimentacaoDominio movimento)
        {
            if (_listaDadosCesaoRecepcao == null)
            {
                SetarDadosCessaoRecepcao();
            }

            // Empty-list shortcut; the filter below would also yield false.
            if (_listaDadosCesaoRecepcao.Count == 0)
                return false;

            if (_listaDadosCesaoRecepcao.Where(p => p.cdMatricula == movimento.cdMatricula && p.sqContrato == movimento.sqContrato && p.inCedido == (int)TipoCedente.Cedido).ToList().Count() != 0)
                return true;

            return false;
        }

        /// <summary>
        /// Same test as EhCessao but for rows flagged Cedente, which this class treats as recepção.
        /// </summary>
        public bool EhRecepcao(MovimentacaoDominio movimento)
        {
            if (_listaDadosCesaoRecepcao == null)
            {
                SetarDadosCessaoRecepcao();
            }


            if (_listaDadosCesaoRecepcao.Count == 0)
                return false;

            if (_listaDadosCesaoRecepcao.Where(p => p.cdMatricula == movimento.cdMatricula && p.sqContrato == movimento.sqContrato && p.inCedido == (int)TipoCedente.Cedente).Count() != 0)
                return true;

            return false;
        }

        /// <summary>
        /// Uses the list of periods ending in the month, so it is true only when a Cedente row for
        /// the contract closes within that month.
        /// </summary>
        public bool EhFimRecepcao(MovimentacaoDominio movimento)
        {
            if (_listaDadosFimCesaoRecepcao == null)
            {
                SetarDadosFimCessaoRecepcao();
            }

            if (_listaDadosFimCesaoRecepcao.Count == 0)
                return false;

            if (_listaDadosFimCesaoRecepcao.Where(p => p.cdMatricula == movimento.cdMatricula && p.sqContrato == movimento.sqContrato && p.inCedido == (int)TipoCedente.Cedente).Count() != 0)
                return true;

            return false;
        }

        /// <summary>
        /// Counterpart of EhFimRecepcao for Cedido rows ending in the month.
        /// </summary>
        public bool EhFimCessao(MovimentacaoDominio movimento)
        {
            if (_listaDadosFimCesaoRecepcao == null)
            {
                SetarDadosFimCessaoRecepcao();
            }

            if (_listaDadosFimCesaoRecepcao.Count == 0)
                return false;

            if (_listaDadosFimCesaoRecepcao.Where(p => p.cdMatricula == movimento.cdMatricula && p.sqContrato == movimento.sqContrato && p.inCedido == (int)TipoCedente.Cedido).Count() != 0)
                return true;

            return false;
        }

        /// <summary>
        /// Returns the contract's recepção act with the latest DtPublicacao. When none exists, it
        /// returns a placeholder with an empty document number and DateTime.MinValue, so callers
        /// get an object rather than null.
        /// </summary>
        public CessaoRecepcaoDominio BuscarAtoLegalRecepcao(int cdMatricula, int sqContrato)
        {
            if (_listaDadosAtoLegal == null)
            {
                setarDadosAtoLegal();
            }

            if (_listaDadosAtoLegal.Count == 0)
                return new CessaoRecepcaoDominio { NrDocumentoLegal = string.Empty, DtPublicacao = DateTime.MinValue };

            var lista = _listaDadosAtoLegal.Where(p => p.cdMatricula == cdMatricula && p.sqContrato == sqContrato && p.cdTipoMovimentoAto == (int)CdTipoMovimentoAto.Recepcao)
                .OrderByDescending(p => p.DtPublicacao).ToList();

            if (lista.Count == 0)
                return new CessaoRecepcaoDominio { NrDocumentoLegal = string.Empty, DtPublicacao = DateTime.MinValue };

            return lista.First();
        }

        /// <summary>
        /// Same lookup as BuscarAtoLegalRecepcao, filtered to the Cessao act type.
        /// </summary>
        public CessaoRecepcaoDominio BuscarAtoLegalCessao(int cdMatricula, int sqContrato)
        {
            if (_listaDadosAtoLegal == null)
            {
                setarDadosAtoLegal();
            }

            if (_listaDadosAtoLegal.Count == 0)
                return new CessaoRecepcaoDominio { NrDocumentoLegal = string.Empty, DtPublicacao = DateTime.MinValue };

            var lista = _listaDadosAtoLegal.Where(p => p.cdMatricula == cdMatricula && p.sqContrato == sqContrato && p.cdTipoMovimentoAto == (int)CdTipoMovimentoAto.Cessao)
                .OrderByDescending(p => p.DtPublicacao).ToList();

            // Unlike the empty-list placeholder above, this one also sets nrNumero to an empty
            // string.
            if (lista.Count == 0)
                return new CessaoRecepcaoDominio { NrDocumentoLegal = string.Empty, nrNumero = string.Empty, DtPublicacao = DateTime.MinValue };

            return lista.First();
        }

        #endregion CessaoRecepcao

        #region DadosAtoLegal

        /// <summary>
        /// Joins each movement act to its DocumentoLegal on number, year and type. The left join
        /// keeps acts whose type has no entry in TCPR_TIPO_DOCUMENTO_LEGAL, leaving idTipoDocumento
        /// empty. All rows for both movement types are cached in one list.
        /// </summary>
        private void setarDadosAtoLegal()
        {
            _listaDadosAtoLegal = new List<CessaoRecepcaoDominio>();

            var query = new StringBuilder();

            // Column aliases let Dapper map columns onto CessaoRecepcaoDominio properties by name.
            query.Append(" select MAL.nrDocumentoLegal as nrNumero ");
            query.Append("       ,MAL.cdMatricula ");
            query.Append("       ,MAL.sqContrato ");
            query.Append("       ,dl.DtAnoDocumentoLegal as nrAno ");
            query.Append("       ,mal.DtInicioValidade as DtMovimentacao ");
            query.Append("       ,TCPR_TIPO_DOCUMENTO_LEGAL.CD_TIPO_DOCUMENTO_LEGAL_TC idTipoDocumento ");
            query.Append("       ,DL.DtPublicacao ");
            query.Append("       ,DL.DtEmissao ");
            query.Append("       ,MAL.cdTipoMovimentoAto ");
            query.Append("    from  MOVIMENTOATOLEGAL MAL ");
            query.Append(" inner join DocumentoLegal DL on dl.nrDocumentoLegal = MAL.nrDocumentoLegal ");
            query.Append("                                and dl.DtAnoDocumentoLegal = mal.DtAnoDocumentoLegal ");
            query.Append("                                and dl.CdTipoDocumentoLegal = mal.CdTipoDocumentoLegal ");
            query.Append(" left join TCPR_TIPO_DOCUMENTO_LEGAL on  TCPR_TIPO_DOCUMENTO_LEGAL.CD_TIPO_DOCUMENTO_LEGAL_GP = DL.CdTipoDocumentoLegal");
            query.Append(" where MAL.cdTipoMovimentoAto in (18,5)");

            using (var sql = new OdbcConnection(_connectionString))
            {
                _listaDadosAtoLegal = sql.Query<CessaoRecepcaoDominio>(query.ToString()).ToList();
            }
        }

        #endregion DadosAtoLegal

        #region HistoricoCedenciaDataFim

        /// <summary>
        /// Builds the first day of the competence month and takes dtFim from the
        /// BuscarDataUltimoDiaMes extension; for example, a reference date on the 15th gives the
        /// 1st of that month as dtInicio.
        /// </summary>
        private void SetarDadosFimCessaoRecepcao()
        {
            _listaDadosFimCesaoRecepcao = new List<CessaoRecepcaoDominio>();

            var dtInicio = new DateTime(_dataCompetencia.Year, _dataCompetencia.Month, 1);
            var dtFim = _dataCompetencia.BuscarDataUltimoDiaMes();

            var query = new StringBuilder();
            query.Append(" select cdMatricula ");
            query.Append("      ,sqContrato ");
            query.Append("      ,inCedido   ");
            query.Append(" from  HistoricoCedencia HC ");
            // Open periods (null dtFim) are given a far-future date, so they never fall between
            // the month bounds and stay out of this list.
            query.Append(" where COALESCE(HC.dtFim, '12/31/2999') between '{0}' AND  '{1}'");
            // The dates are formatted as yyyy-MM-dd and written into the SQL text through
            // string.Format, filling {0} and {1} in order.
            var queryFim = string.Format(query.ToString(),dtInicio.ToString("yyyy-MM-dd"), dtFim.ToString("yyyy-MM-dd"));

            using (var sql = new OdbcConnection(_connectionString))
            {
                _listaDadosFimCesaoRecepcao = sql.Query<CessaoRecepcaoDominio>(queryFim).ToList();
            }
        }

        #endregion

        #region HistoricoCedenciaEntidade

        /// <summary>
        /// Returns the contract's first row from the month's periods, whatever its inCedido flag.
        /// When the whole list is empty it returns entity 0, but when only this contract is missing
        /// it returns the EntidadeOrigem passed in.
        /// </summary>
        public CessaoRecepcaoDominio BuscarEntidadeOrigemMovimentacao(int cdMatricula, int sqContrato, int EntidadeOrigem)
        {
            if (_listaDadosCesaoRecepcao == null)
            {
                SetarDadosCessaoRecepcao();
            }

            if (_listaDadosCesaoRecepcao.Count == 0)
                return new CessaoRecepcaoDominio { idEntidadeOrigemMovimentacao = 0 };

            var lista = _listaDadosCesaoRecepcao.Where(p => p.cdMatricula == cdMatricula && p.sqContrato == sqContrato).ToList();
                
            if (lista.Count == 0)
                return new CessaoRecepcaoDominio { idEntidadeOrigemMovimentacao = EntidadeOrigem };

            return lista.First();
        }

        /// <summary>
        /// Selects cedência periods that overlap the reference month: started on or before the last
        /// day and ended, or still open, on or after the first day.
        /// </summary>
        private void SetarDadosCessaoRecepcao()
        {
            _listaDadosCesaoRecepcao = new List<CessaoRecepcaoDominio>();

            var dtInicio = new DateTime(_dataCompetencia.Year, _dataCompetencia.Month, 1);
            var dtFim = _dataCompetencia.BuscarDataUltimoDiaMes();

            var query = new StringBuilder();
            query.Append("select HC.cdMatricula");
            query.Append("       ,HC.sqContrato ");
            query.Append("       ,HC.inCedido   ");
            query.Append("       ,HC.inPagamento ");
            query.Append("       ,HC.inPagamento ");
            query.Append("       ,HCTCE.CdEntidade as idEntidadeOrigemMovimentacao ");
            query.Append("  from HistoricoCedencia HC ");
            // The left join keeps periods without a TCPRHistoricoCedencia record, in which case
            // the database returns no value for idEntidadeOrigemMovimentacao.
            query.Append(" LEFT JOIN TCPRHistoricoCedencia HCTCE on HCTCE.cdMatricula = HC.cdMatricula ");
            query.Append("                                and HCTCE.sqContrato = HC.sqContrato ");
            query.Append("                                and HCTCE.dtInicio = HC.dtInicio ");
            // The overlap test needs start <= month end and end >= month start; this is why {0}
            // takes dtFim and {1} takes dtInicio below.
            query.Append("  where (HC.dtInicio <= '{0}' AND COALESCE(HC.dtFim, '12/31/2999') >= '{1}') ");
            var queryFim = string.Format(query.ToString(), dtFim.ToString("yyyy-MM-dd"), dtInicio.ToString("yyyy-MM-dd"));

            using (var sql = new OdbcConnection(_connectionString))
            {
                _listaDadosCesaoRecepcao = sql.Query<CessaoRecepcaoDominio>(queryFim).ToList();
            }
        }

        #endregion

    }
}
