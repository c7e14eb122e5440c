namespace Torravo.GP.PrestacaoContas.PR.Layout.FolhaPagamento
{
    /// <summary>
    /// The header line of the SIAP Folha file, its fields in file order.
    /// </summary>
    public class Folha
    {
        public string idEntidadeOrigem { get; set; }
        public string cdControleTipoFolha { get; set; }
        public string nrMes { get; set; }
        public string nrAno { get; set; }
        public string dtPagamentoFolha { get; set; }
        public string nrCpfResponsavelGeracao { get; set; }
    }
}
