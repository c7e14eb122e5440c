/*
 * Maps a row of HistoricoAfastamento through Dapper.Contrib: one absence period of a contract with
 * its reason, CID code, benefit, occurrence and court-process data.
 */
using System;
using Dapper.Contrib.Extensions;

namespace GARMETIX.eSocial.Model
{
    [Table("HistoricoAfastamento")]
    public class HistoricoAfastamento
    {
        public string cdCID { get; set; }
        public DateTime DtGravacao { get; set; }
        /// <summary>
        /// CdMatricula, SqContrato and DtInicioAfastamento form a composite key that the caller
        /// supplies. Dapper.Contrib puts all three in the WHERE clause of updates and deletes, so
        /// rows of one contract differ by start date.
        /// </summary>
        [ExplicitKey]
        public int CdMatricula { get; set; }
        [ExplicitKey]
        public int SqContrato { get; set; }
        [ExplicitKey]
        public DateTime DtInicioAfastamento { get; set; }
        /// <summary>
        /// Not part of the key, so changing the end date updates the same row.
        /// </summary>
        public DateTime DtFimAfastamento { get; set; }
        public int CdMotivoAfastamento { get; set; }
        public string dsObservacao { get; set; }
        public int inParticipaSefip { get; set; }
        public int cdEspecieBeneficioINSS { get; set; }
        public float nrBeneficioINSS { get; set; }
        public string DsObservacoes { get; set; }
        public int tpAcidTransito { get; set; }
        public string nmEmit { get; set; }
        public int IdeOC { get; set; }
        public string NrOC { get; set; }
        public string UFOC { get; set; }
        public int InfOnusRemun { get; set; }
        public int inAfastConcomitante { get; set; }
        public string nrProcJudBeneficio { get; set; }
        public int tpProcessoJudBeneficio { get; set; }
        /// <summary>
        /// A plain int copied to and from its column; nothing in this class reads or sets it.
        /// </summary>
        public int codMotAfasteSocialAnt { get; set; }
    }
}
