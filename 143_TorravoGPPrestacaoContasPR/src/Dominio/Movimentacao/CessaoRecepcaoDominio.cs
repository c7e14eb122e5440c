namespace Torravo.GP.PrestacaoContas.PR.Dominio.Movimentacao
{
    /// <summary>
    /// A cession or reception of the servant (HistoricoCedencia), or the legal act of one.
    /// </summary>
    public class CessaoRecepcaoDominio : AtoLegalDominio
    {
        public int inCedido { get; set; }
        public int InPagamento { get; set; }
        public int idEntidadeOrigemMovimentacao { get; set; }
        public int cdTipoMovimentoAto { get; set; }
    }
}
