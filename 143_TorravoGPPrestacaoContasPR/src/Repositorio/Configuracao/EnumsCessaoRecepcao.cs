namespace Torravo.GP.PrestacaoContas.PR.Repositorio.Configuracao
{
    /// <summary>
    /// HistoricoCedencia.inCedido: 0 the servant is ceded to another entity, 1 the servant is
    /// received from one.
    /// </summary>
    public enum TipoCedente
    {
        Cedido = 0,
        Cedente = 1
    }

    /// <summary>
    /// HistoricoCedencia.inPagamento: 0 the company pays the servant (the ônus stays with the
    /// origin of a cession), 1 the other entity pays.
    /// </summary>
    public enum InPagamento
    {
        Sim = 0,
        Nao = 1
    }

    /// <summary>
    /// MOVIMENTOATOLEGAL.cdTipoMovimentoAto of the acts of a cession (5) and of a reception (18).
    /// </summary>
    public enum CdTipoMovimentoAto
    {
        Cessao = 5,
        Recepcao = 18
    }
}
