namespace GARMETIX.eSocial.Utils.Enumeradores
{
    /// <summary>
    /// The eSocial environment (tpAmb) as the employer's parameters keep it; Indefinido is a
    /// company whose environment was never chosen.
    /// </summary>
    public enum EnumTipoAmbiente
    {
        Indefinido = 0,
        Producao = 1,
        ProducaoRestrita = 2
    }

    /// <summary>
    /// The event's emitter (procEmi): 1 is the employer's own application.
    /// </summary>
    public enum EnumTipoEmissao
    {
        Aplicativo = 1
    }
}
