namespace Torravo.GP.PrestacaoContas.PR.Layout.FolhaPagamento
{
    /// <summary>
    /// One line of the SIAP Folha Servidor file, its fields in file order.
    /// </summary>
    public class FolhaServidor
    {
        public string idEntidadeOrigem { get; set; }
        public string nrCpf { get; set; }
        public string nrMatricula { get; set; }
        public string idTipoSituacaoServidor { get; set; }
        public string idTipoAtivo { get; set; }
        public string cdControleFuncao { get; set; }
        public string nmFuncao { get; set; }
        public string dsLotacao { get; set; }
        public string nrPercentualPatronal { get; set; }
        public string nrPercentualDescontoServidor { get; set; }
        public string idTipoVinculo { get; set; }
    }
}
