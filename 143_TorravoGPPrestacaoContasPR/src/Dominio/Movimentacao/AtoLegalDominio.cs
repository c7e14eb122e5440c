using System;

namespace Torravo.GP.PrestacaoContas.PR.Dominio.Movimentacao
{
    /// <summary>
    /// The legal act (MOVIMENTOATOLEGAL and DocumentoLegal) behind a servant's movement: number,
    /// year, court document type and dates.
    /// </summary>
    public class AtoLegalDominio
    {
        public int cdMatricula { get; set; }
        public int sqContrato { get; set; }
        public string NrDocumentoLegal { get; set; }
        public string nrNumero { get; set; }
        public int nrAno { get; set; }
        public int idTipoDocumento { get; set; }
        public DateTime DtMovimentacao { get; set; }
        public DateTime DtPublicacao { get; set; }
        public DateTime DtEmissao { get; set; }
    }
}
