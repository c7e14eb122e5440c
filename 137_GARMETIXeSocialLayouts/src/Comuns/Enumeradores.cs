namespace GARMETIX.eSocial.Layouts.Comuns.Enumeradores
{
    /// <summary>
    /// The event's indRetif: 1 an original event, 2 the rectification of one already sent.
    /// </summary>
    public enum EnumTipoRetificacao
    {
        TipoRetificacaoOriginal = 1,
        TipoRetificacaoRetificacao = 2
    }
}
