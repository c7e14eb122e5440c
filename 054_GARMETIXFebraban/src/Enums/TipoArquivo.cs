/*
 * Values start at 1, so default(TipoArquivo) is 0, which matches no member.
 */
namespace GARMETIX.Febraban.Enums
{
    public enum TipoArquivo
    {
        Remessa = 1,
        Retorno = 2
    }
}
