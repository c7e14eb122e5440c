/*
 * Holds one servant contract's data for the Movimentação file in a flat, settable shape:
 * identification, admission and termination, death, situation in GP and court terms, movement
 * kind, burden and origin entity, function, and the legal act's number, type and year.
 */
using System;
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSHistFunc;

namespace Torravo.GP.PrestacaoContas.PR.Dominio.Movimentacao
{
    /// <summary>
    /// A servant's contract as read for the movement file, and each movement built from it
    /// (cession, reception, termination, leave, change of post, death).
    /// </summary>
    public class MovimentacaoDominio
    {
        public int IdEntidadeOrigem { get; set; }
        public long NrCpf { get; set; }
        public string NmServidor { get; set; }
        public int cdMatricula { get; set; }
        public int sqContrato { get; set; }
        public string NovaMatricula { get; set; }
        public DateTime dtAdmissao { get; set; }
        /// <summary>
        /// Dates are non-nullable, so one that is never set stays DateTime.MinValue.
        /// </summary>
        public DateTime dtRescisao { get; set; }
        public int cdDesligamento { get; set; }
        public DateTime DtObito { get; set; }
        /// <summary>
        /// The situation is kept twice: as GP's own type and as the court's TipoDeSituacaoServidor.
        /// </summary>
        public TipoDeSituacaoServidorGP IdTipoSituacaoServidorGP { get; set; }
        public TipoDeSituacaoServidor IdTipoSituacaoServidor { get; set; }
        public TipoMovimentacao IdTipoMovimentacaoFuncional { get; set; }
        public TipoOnus IdMovimentacaoOnus { get; set; }
        public int IdEntidadeOrigemMovimentacao { get; set; }
        public int CdControleFuncao { get; set; }
        public string NmFuncao { get; set; }
        public DateTime DtPublicacaoAtoMovimentacao { get; set; }
        public DateTime DtInicioMovimentacao { get; set; }
        /// <summary>
        /// The act is carried both as a number (NrAtoOrigemMovimentacao) and as text
        /// (NrAtoMovimentacao).
        /// </summary>
        public int NrAtoOrigemMovimentacao { get; set; }
        public string NrAtoMovimentacao { get; set; }
        public TipoLegislacao IdTipoDocumento { get; set; }
        public string NrNumero { get; set; }
        public int NrAno { get; set; }
    }
}
