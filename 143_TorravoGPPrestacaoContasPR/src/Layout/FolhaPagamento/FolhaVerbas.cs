namespace Torravo.GP.PrestacaoContas.PR.Layout.FolhaPagamento
{
    /// <summary>
    /// One line of the SIAP Folha Verbas file, its fields in file order.
    /// </summary>
    public class FolhaVerbas
    {
        public string idEntidadeOrigem { get; set; }
        public string nrCpf { get; set; }
        public string NrMatricula { get; set; }
        public string idTipoSituacaoServidor { get; set; }
        public string cdControleVerba { get; set; }
        public string nmVerba { get; set; }
        public string vlVerba { get; set; }
        public string flOperadorVerba { get; set; }
        public string nrEmpenho { get; set; }
        public string nrAnoEmpenho { get; set; }
        public string idEntidadeOrigemEmpenho { get; set; }
    }
}
