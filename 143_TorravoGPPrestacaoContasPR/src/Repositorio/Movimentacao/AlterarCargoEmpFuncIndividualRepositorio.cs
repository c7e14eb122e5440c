/*
 * Decides whether a contract had a change of position recorded in the competence month, and finds
 * the legal act behind that change. EhAlterarCargoEmpFuncIndividual lazily loads the month's
 * movement-type-3 acts through SetarListaDados, matches them against a MovimentacaoDominio, and on
 * a match stores the position code and name in the public cdCargo and nmCargo properties. Callers
 * read those two properties after a true result. BuscarAtoLegal loads every type-3 act once,
 * regardless of date, and returns the one with the latest validity start for the contract.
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

    public class AlterarCargoEmpFuncIndividualRepositorio
    {
        private DateTime _competencia { get; set; }
        private string _conexaoString { get; set; }
        /// <summary>
        /// Every type-3 legal-act row with no date filter, loaded on the first BuscarAtoLegal call.
        /// </summary>
        private List<AlterarCargoEmpFuncIndDominio> _listaDadosAtoLegal { get; set; }
        /// <summary>
        /// Type-3 movement rows whose DtInicioValidade falls in the competence month; null until
        /// EhAlterarCargoEmpFuncIndividual first needs them.
        /// </summary>
        private List<AlterarCargoEmpFuncIndDominio> _listaDados { get; set; }
        /// <summary>
        /// Set only when EhAlterarCargoEmpFuncIndividual returns true. After a false result it
        /// keeps whatever an earlier call left there.
        /// </summary>
        public int cdCargo { get; set; }
        public string nmCargo { get; set; }

        public AlterarCargoEmpFuncIndividualRepositorio(string conexaoString, DateTime dataCompetencia)
        {
            _conexaoString = conexaoString;
            _competencia = dataCompetencia;
        }

        /// <summary>
        /// Método que verifica se o registro precisa ser criado no arquivo de movimentação com o código 3.
        /// </summary>
        /// <param name="movimento"> Moviemnto que está sendo criado no arquivo.  </param>
        public bool EhAlterarCargoEmpFuncIndividual(MovimentacaoDominio movimento)
        {
            // This class's SetarListaDados has no guard of its own, so this null check is what
            // keeps the query to one run per instance.
            if(_listaDados == null)
            {
                SetarListaDados();
            }

            if (_listaDados.Count == 0)
            {
                return false;
            }

            // A row matches when the contract agrees, the act's cdCargo equals the movement's
            // CdControleFuncao, and the act's date differs from the admission date. Rows dated on
            // the admission day are skipped.
            var listaDados = _listaDados.Where(p => p.cdMatricula == movimento.cdMatricula
                                                && p.sqContrato == movimento.sqContrato
                                                && movimento.CdControleFuncao == p.cdCargo
                                                && p.DtMovimentacao != movimento.dtAdmissao)
                                                .OrderByDescending(p => p.DtMovimentacao).ToList();

            if (listaDados.Count() == 0)
            {
                return false;
            }

            // With several matching rows, the one with the latest DtMovimentacao supplies cdCargo
            // and nmCargo.
            var dados = listaDados.First();
            cdCargo = dados.cdCargo;
            nmCargo = dados.nmCargo;
            return true;
        }

        /// <summary>
        /// Método que buscas os ato legal a partir do movimento
        /// </summary>
        /// <param name="movimento"> Movimento do servidor</param>
        public AlterarCargoEmpFuncIndDominio BuscarAtoLegal(MovimentacaoDominio movimento)
        {
            if (_listaDadosAtoLegal == null)
            {
                setarDadosAtoLegal();
            }

            if (_listaDadosAtoLegal.Count == 0)
            {
                return new AlterarCargoEmpFuncIndDominio()
                {
                    idTipoDocumento = 0,
                    nrNumero = string.Empty,
                    nrAno = 0
                };
            }

            // The newest act is chosen by DtMovimentacao (the act's DtInicioValidade), not by
            // publication date.
            var listaDadosOrdenado = _listaDadosAtoLegal
                                    .Where(p => p.cdMatricula == movimento.cdMatricula
                                                && p.sqContrato == movimento.sqContrato)
                                                .OrderByDescending(p => p.DtMovimentacao).ToList();

            if (listaDadosOrdenado.Count() == 0)
            {
                // This placeholder is identical to the one for an empty list, so callers cannot
                // tell whether no act exists at all or none exists for this contract.
                return new AlterarCargoEmpFuncIndDominio()
                {
                    idTipoDocumento = 0,
                    nrNumero = string.Empty,
                    nrAno = 0
                };
            }

            return listaDadosOrdenado.First();
        }

        private void setarDadosAtoLegal()
        {
            // Set before the query, so a query that throws leaves an empty list that later calls
            // treat as having no acts.
            _listaDadosAtoLegal = new List<AlterarCargoEmpFuncIndDominio>();

            #region Comando
            var cm = new StringBuilder();

            cm.Append("            select MAL.nrDocumentoLegal as nrNumero ");
            cm.Append("                 , MAL.cdMatricula      ");
            cm.Append("                 , MAL.sqContrato       ");
            cm.Append("                 , dl.DtAnoDocumentoLegal as nrAno ");
            cm.Append("			        , mal.DtInicioValidade as DtMovimentacao ");
            cm.Append("                 ,TCPR_TIPO_DOCUMENTO_LEGAL.CD_TIPO_DOCUMENTO_LEGAL_TC idTipoDocumento ");
            cm.Append("                 ,DL.DtPublicacao ");
            cm.Append("                 ,DL.DtEmissao ");
            cm.Append("             from  MOVIMENTOATOLEGAL MAL   ");
            cm.Append("             inner join DocumentoLegal DL on dl.nrDocumentoLegal = MAL.nrDocumentoLegal ");
            cm.Append("                                            and dl.DtAnoDocumentoLegal = mal.DtAnoDocumentoLegal ");
            cm.Append("                                            and dl.CdTipoDocumentoLegal = mal.CdTipoDocumentoLegal ");
            // A left join, so idTipoDocumento can come back empty when a document type has no
            // mapping row.
            cm.Append("             left join TCPR_TIPO_DOCUMENTO_LEGAL on  TCPR_TIPO_DOCUMENTO_LEGAL.CD_TIPO_DOCUMENTO_LEGAL_GP = DL.CdTipoDocumentoLegal ");
            cm.Append("              WHERE MAL.cdTipoMovimentoAto = 3  ");
            #endregion

            using (var consulta = new OdbcConnection(_conexaoString))
            {
                _listaDadosAtoLegal = consulta.Query<AlterarCargoEmpFuncIndDominio>(cm.ToString()).ToList();
            }
        }

        private void SetarListaDados()
        {
            // Replaces any earlier list unconditionally; only the caller's null check stops it
            // from running again.
            _listaDados = new List<AlterarCargoEmpFuncIndDominio>();

            DateTime compIncial = new DateTime(_competencia.Year, _competencia.Month, 1);
            DateTime compFinal = _competencia.BuscarDataUltimoDiaMes();

            var cm = new StringBuilder();
            cm.Append("   select  MVTOLEGAL.CdMatricula ");
            cm.Append("          ,MVTOLEGAL.SqContrato    ");
            cm.Append("			 ,MVTOLEGAL.cdCargo    ");
            cm.Append("          ,CARGO.nmCargo     ");
            // This alias feeds DtMovimentacao, which both the ordering and the admission-date
            // comparison rely on.
            cm.Append("			,MVTOLEGAL.DtInicioValidade DtMovimentacao ");
            cm.Append("   from MOVIMENTOATOLEGAL MVTOLEGAL ");
            // A left join keeps the act even when its cdCargo has no CARGO row, in which case
            // nmCargo comes back empty.
            cm.Append("     left join CARGO on CARGO.CdCargo = MVTOLEGAL.cdCargo ");
            cm.Append("   where DtInicioValidade between '{0}' and '{1}' ");
            cm.Append("    and cdTipoMovimentoAto = 3  ");

            // Fills both placeholders with the month's first and last day as yyyy-MM-dd. For a
            // competence in March 2024 the lower bound is 2024-03-01.
            var comando = string.Format(cm.ToString(), compIncial.ToString("yyyy-MM-dd"), compFinal.ToString("yyyy-MM-dd"));

            using (var consulta = new OdbcConnection(_conexaoString))
            {
                _listaDados = consulta.Query<AlterarCargoEmpFuncIndDominio>(comando).ToList();
            }
        }
    }
}
