using Torravo.GP.PrestacaoContas.Utils.BaixaLogica.CampoAttribute;

namespace Torravo.GP.PrestacaoContas.PR.Layout.Movimentacao
{
    /// <summary>
    /// One line of the SIAP Movimentação file (career history), its fields in file order. A
    /// movement is known from one month to the next by servant, kind and start date.
    /// </summary>
    public class MovimentacaoHistorico
    {
        public int idEntidadeOrigem { get; set; }
        [CampoChave]
        public string nrCpf { get; set; }
        [CampoChave]
        public string nrMatricula { get; set; }
        public string idTipoSituacaoServidor { get; set; }
        [CampoChave]
        public string idTipoMovimentacaoFuncional { get; set; }
        public string idMovimentacaoOnus { get; set; }
        public string idEntidadeOrigemMovimentacao { get; set; }
        public string cdControleFuncao { get; set; }
        public string nmFuncao { get; set; }
        public string nrAtoMovimentacao { get; set; }
        public string dtPublicacaoAtoMovimentacao { get; set; }
        [CampoChave]
        public string dtInicioMovimentacao { get; set; }
        public string idTipoDocumentacao { get; set; }
        public string nrNumero { get; set; }
        public string nrAno { get; set; }
        public string dtObito { get; set; }
        public string nrAtoOrigemMovimentacao { get; set; }
    }
}
