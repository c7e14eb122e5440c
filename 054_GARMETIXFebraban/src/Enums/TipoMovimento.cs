/*
 * Explicit values skip 6 and 8; every value fits the one-digit ServicoMovimento.Tipo field.
 */
namespace GARMETIX.Febraban.Enums
{
    public enum TipoMovimento
    {
        Inclusao = 0,
        Consulta = 1,
        Suspensao = 2,
        Estorno_SomenteParaRetorno = 3,
        Reativacao = 4,
        Alteracao = 5,
        Liquidacao = 7,
        Exclusao = 9
    }
}
