namespace JALTENOR.AR.Aplicacao.Utilidades
{
    /// <summary>
    /// Operation codes of a tax-credit entry as the court takes them (the other services write
    /// 1 for a launch and 3 for a cancellation).
    /// </summary>
    public enum ARTipoOperacao : short
    {
        LANCAMENTO = 1,
        REVISAO = 2,
        CANCELAMENTO = 3
    }
}
