using System;

namespace Torravo.GP.PrestacaoContas.PR.Dominio.Movimentacao
{
    /// <summary>
    /// A leave of the servant (HISTORICOAFASTAMENTO) with the court movement code its reason maps
    /// to, or the legal act of a leave.
    /// </summary>
    public class AfastamentoDominio : AtoLegalDominio
    {
        public DateTime DtInicioAfastamento { get; set; }
        public DateTime DtFimAfastamento { get; set; }
        public int CdMotivoAfastamento { get; set; }
        public int codigoTCE { get; set; }
    }
}
